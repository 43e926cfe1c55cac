' Declares the child controls and public and private state of a Windows Forms user control, and
' overrides Dispose to release its component container. The controls include tool strips, buttons,
' panels, labels, a combo box, a split container, a units control and embedded property and
' reinforcement user controls. They are held as Friend WithEvents fields, so event handlers can
' bind to them. The remaining fields hold input flags, dimensions, enum modes, model and object
' references, layout heights and images.
Imports System.Drawing.Drawing2D
Imports _3DMCore
Imports _3DMCore.PanelOverridingFeatures
Imports BaseLyr

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CoordinateContainerControl2
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods bind to these controls' events with Handles clauses, and
    ''' Friend exposes them to the rest of the assembly.
    ''' </summary>
    Friend WithEvents ToolStripLabel6 As ToolStripLabel
    Friend WithEvents ToolStripAllineamentiTrave As ToolStrip
    Friend WithEvents ToolStripButtonAllineamentoSx As ToolStripButton
    Friend WithEvents ToolStripButtonAllineamentoMidle As ToolStripButton
    Friend WithEvents ToolStripButtonAllineamentoDx As ToolStripButton
    Friend WithEvents ToolStripLabel7 As ToolStripLabel
    Friend WithEvents EditFormato As System.Windows.Forms.Panel
    Friend WithEvents EditSimpleBody As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip5 As ToolStrip
    Friend WithEvents ToolStripLabel4 As ToolStripLabel
    Friend WithEvents ToolStripButton27 As ToolStripButton
    Friend WithEvents ToolStripAllineamentiSolaio As ToolStrip
    Friend WithEvents ToolStripLabel3 As ToolStripLabel
    Friend WithEvents ToolStripButtonAllineamentoSolaioX As ToolStripButton
    Friend WithEvents ToolStripButtonAllineamentoSolaioY As ToolStripButton
    Friend WithEvents ToolStripButtonAllineamentoDoppioX As ToolStripButton
    Friend WithEvents ToolStripButtonAllineamentoDoppioY As ToolStripButton
    Friend WithEvents ToolStripButtonOrdituraCustom As ToolStripButton
    Friend WithEvents TableLayoutPanelAllineamenti As TableLayoutPanel
    Friend WithEvents SimpleBodyPropertyUserControl1 As SimpleBodyPropertyUserControl
    Friend WithEvents EditRinforzi As System.Windows.Forms.Panel
    Friend WithEvents ReinforcementToolUserControl1 As ReinforcementToolUserControl2
    Friend WithEvents CopyButton As ToolStripButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents EditPointDisp As System.Windows.Forms.Panel
    Friend WithEvents UnitsControl1 As _3DMCore.UnitsControl
    Friend WithEvents Label1 As Label
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents Label4 As Label
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents ToolStripLabel8 As ToolStripLabel
    Friend WithEvents miniToolStrip As ToolStrip
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents ToolStripButton2 As ToolStripButton

    ''' <summary>
    ''' These public fields have no initializers, so the Booleans start False and the Singles start
    ''' at 0 until something assigns them.
    ''' </summary>
    Public RegionInput As Boolean
    Public RegionDimension As Boolean
    Public CurrentDimensionX As Single
    Public CurrentDimensionY As Single

    ''' <summary>
    ''' With no initializers, these enum fields start at the member whose underlying value is zero.
    ''' </summary>
    Public InsertPoint As BaseLyr.InsertPointType
    Public CoordinateMode As BaseLyr.CoordinateModeEnum

    Public BasePoint As TDBPoint

    Public BasePointInput As Boolean

    Public model As Model
    Public Obj As TDB
    Public utility As frmPlanBuilder2Utility

    ''' <summary>
    ''' Purpose is public and can be set from outside; Position and SuspendRowRemoved are private,
    ''' so only members of this class can change them.
    ''' </summary>
    Public Purpose As BaseLyr.PurposeType
    Private Position As Integer
    Public SplitPanel As System.Windows.Forms.SplitterPanel
    Private SuspendRowRemoved As Boolean

    ''' <summary>
    ''' MultiButtonPurpose and the fields after it start at their type defaults because none has an
    ''' initializer.
    ''' </summary>
    Public MultiButtonPurpose As BaseLyr.MultiButtonPurposeType

    Public AttachedDrawingTool As TDBDrawingTool
    Public EditingObject As TDBObject
    Public CurrentFilter As TDBObject.TDBObjectType
    Public CurrentFormatFilter As _3DMCore.formatType
    ''' <summary>
    ''' SuspendEvent is a private Boolean that starts False.
    ''' </summary>
    Private SuspendEvent As Boolean

    ''' <summary>
    ''' These private heights start at 0 until assigned.
    ''' </summary>
    Private FormatFrameStandardHeight As Single
    Private FormatFrameDoubleHeight As Single

    Private PlumbingPanelHeigth As Single

    Public AllowBothPages As Boolean

    Private PlumbingLine As TDBDrawingTool.PlumbingType
    Private PlumbingColumn As TDBDrawingTool.PlumbingType
    Private TextureType As FloorTexture.TextureTypes
    Private PanelOverridingFeatures_ As _3DMCore.PanelOverridingFeatures
    Private Plumbing_In As Image
    Private Plumbing_Out As Image
    Private Plumbing_Middle As Image
    Private Plumbing_Left As Image
    Private Plumbing_Center As Image
    Private Plumbing_Right As Image

    Public Redux As Image
    Public Expand As Image

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base Dispose run even if disposing the component container
        ' throws.
        Try
            ' The container is disposed only on an explicit Dispose call (disposing True) and only
            ' when it exists. On the finalizer path (disposing False), managed components are left
            ' alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
