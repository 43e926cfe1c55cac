' Declares the state half of a designer-generated form that derives from
' ThemeManagementUI.FormBase: list, combo and split-container controls, public references to a
' _3DMCore model, push set and format repositories, and Boolean flags. No methods appear here;
' other partial declarations of frmPOvr combine with these fields at compile time.
Imports _3DMCore
Imports ThemeManagementUI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmPOvr
    Inherits ThemeManagementUI.FormBase

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods elsewhere in the class attach to these controls' events through
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ComboBoxModoVibrare As System.Windows.Forms.ComboBox
    Friend WithEvents SplitContainerCurvaRidotta As System.Windows.Forms.SplitContainer
    Friend WithEvents ListViewCurvaRidottaParametriModali As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader16 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader17 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader18 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader19 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader20 As System.Windows.Forms.ColumnHeader

    'Dichiarazione oggetti
    Public model As _3DMCore.Model
    ''' <summary>
    ''' These public reference fields start as Nothing until other code assigns them.
    ''' </summary>
    Public UIForm As System.Windows.Forms.Form
    Public ui As FormsVulnerability
    Public FormatRepositories As _3DMCore.FormatRepositories
    Public CurrentPushSet As _3DMCore.PushSet

    Private FileLoaded As Boolean

    Private CurrentTextBoxLD As System.Windows.Forms.TextBox

    ''' <summary>
    ''' These Booleans, like the private ones below, start as False.
    ''' </summary>
    Public NTUPushover As Boolean
    Public NTUControlPoint As Boolean
    Public NTUShape As Boolean
    Public NTUBilinear As Boolean
    Public NTULimitStates As Boolean
    Public NTUVulnerability As Boolean

    Private SuspendEvaluationEvents As Boolean
    Private SuspendSelectPushsetEvent As Boolean
    Private SuspendAssessment As Boolean

    Public SuspendMessageGamma As Boolean

    ''' <summary>
    ''' Stores a delegate, and stays Nothing until something assigns it.
    ''' </summary>
    Private evtWall As System.EventHandler

    Private PolyChrome As Boolean

End Class
