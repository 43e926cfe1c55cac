' Declares part of a Windows Forms form derived from ThemeManagementUI.FormBase. It holds toolbar
' and menu controls declared WithEvents, along with public fields for a model, a selected
' foundation, a plan, a level index and a selected plan line, which the rest of the class and
' other code can share. Dispose releases the designer components before the base cleanup runs.
Imports _3DMCore
Imports _3DMGeoCore
Imports System.ComponentModel


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmGEO
    Inherits ThemeManagementUI.FormBase

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in the class attach to these controls, and assigning a new
    ''' instance moves those handlers to it.
    ''' </summary>
    Friend WithEvents VisualizzaLeVerificheEseguiteENonEseguiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents VisualizzaLeVerificheNonSoddisfatteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VisualizzaLeVerificheSoddisfatteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tStatus As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents C6bis As System.Windows.Forms.ColumnHeader

    ''' <summary>
    ''' These are public and unchecked, so callers may set them directly and may leave them Nothing.
    ''' </summary>
    Public modelGeo As ModelGeo
    Dim combinazione As Combinazione
    Public FoundationSelected As LineFoundation
    Public plan As TDBPlan
    Public LevelIndex As Integer
    Public frmOutOfPlaneInfo As frmPlanLineOutOfPlaneInfo
    Public SelectedPlanLine As TDBPlanLine
    Public ShowStripID As Boolean
    Dim FsSluGeoA, FsSluGeoB, FsSleGeo As Single
    Dim HasVerifiche As Boolean

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure MyBase.Dispose still runs if components.Dispose throws.
        Try
            ' When disposing is False, as on a finalizer call, managed components are left alone,
            ' and components is Nothing if none were created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
