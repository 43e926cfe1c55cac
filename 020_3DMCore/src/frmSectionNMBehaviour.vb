' Holds the form's control fields and the model, section, plane, camera, display and analysis
' state that the rest of the class works with. The constructor builds the controls through
' InitializeComponent. Dispose releases the designer's component container before handing off to
' the base form. The public fields can be set by any code that holds the form. The private fields
' can only be read and written inside the class.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmSectionNMBehaviour
    Inherits ThemeManagementUI.FormBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        ' The container is disposed only on an explicit Dispose call (disposing True) and only if
        ' it was created. The finalizer path (disposing False) skips managed cleanup, and a
        ' Nothing container is passed over.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whichever way the check went, so the base form always releases its
        ' own resources.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring these fields WithEvents lets methods marked Handles receive the controls' events.
    ''' Assigning a new instance to a field moves those handlers from the old control to the new
    ''' one.
    ''' </summary>
    Friend WithEvents TabControl1 As ThemeManagementUI.CustomTabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents CGraph1 As cGraphS
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents ToolStrip2 As ToolStrip
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents ToolStripTextBox1 As ToolStripTextBox
    Friend WithEvents ToolStripLabel3 As ToolStripLabel
    Friend WithEvents ToolStrip4 As ToolStrip
    Friend WithEvents Asse3ToolSBtn As ToolStripButton
    Friend WithEvents ToolStripLabel5 As ToolStripLabel
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents ToolStripLabel16 As ToolStripLabel
    Friend WithEvents ToolStripTextBox12 As ToolStripTextBox
    Friend WithEvents ToolStripTextBox13 As ToolStripTextBox
    Friend WithEvents ToolStripLabel17 As ToolStripLabel
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents ToolStripLabel18 As ToolStripLabel
    Friend WithEvents ToolStripTextBox14 As ToolStripTextBox
    Friend WithEvents ToolStripTextBox15 As ToolStripTextBox
    Friend WithEvents ToolStripLabel19 As ToolStripLabel
    Friend WithEvents ToolStrip3 As ToolStrip
    Friend WithEvents Asse2ToolSBtn As ToolStripButton
    Friend WithEvents ToolStripLabel4 As ToolStripLabel
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents ToolStripLabel10 As ToolStripLabel
    Friend WithEvents ToolStripTextBox7 As ToolStripTextBox
    Friend WithEvents ToolStripTextBox8 As ToolStripTextBox
    Friend WithEvents ToolStripLabel11 As ToolStripLabel
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents ToolStripLabel12 As ToolStripLabel
    Friend WithEvents ToolStripTextBox9 As ToolStripTextBox
    Friend WithEvents ToolStripTextBox10 As ToolStripTextBox
    Friend WithEvents ToolStripLabel13 As ToolStripLabel
    Friend WithEvents ToolStripLabel6 As ToolStripLabel
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripLabel7 As ToolStripLabel
    Friend WithEvents ToolStripTextBox2 As ToolStripTextBox
    ''' <summary>
    ''' The ListView and its single ColumnHeader are declared together, so the list has one column
    ''' field to configure.
    ''' </summary>
    Friend WithEvents ListView1 As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    ''' <summary>
    ''' The labels named after quantities sit alongside the numbered Label fields. Code can write to
    ''' them by name without looking up a table cell.
    ''' </summary>
    Friend WithEvents AsseNeutroLabel As Label
    Friend WithEvents epsMaxClsLabel As Label
    Friend WithEvents sigmaMaxClsLabel As Label
    Friend WithEvents epsMinAccLabel As Label
    Friend WithEvents sigmaMinAccLabel As Label
    Friend WithEvents epsMaxAccLabel As Label
    Friend WithEvents sigmaMaxAccLabel As Label
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Button1 As Button
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripProgressBar1 As ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Friend WithEvents ToolStrip5 As ToolStrip
    Friend WithEvents ToolStripButton5 As ToolStripButton
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents ToolStripButton6 As ToolStripButton
    Friend WithEvents ToolStripButton7 As ToolStripButton
    Friend WithEvents ToolStripButton2 As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripLabel8 As ToolStripLabel
    Friend WithEvents ToolStripLabel14 As ToolStripLabel
    Friend WithEvents ToolStripLabel9 As ToolStripLabel
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents ToolStripLabel15 As ToolStripLabel
    Friend WithEvents ToolStripButton8 As ToolStripButton
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents ToolStripButton9 As ToolStripButton
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents ToolStripButton10 As ToolStripButton
    Friend WithEvents ToolStripButton11 As ToolStripButton
    Friend WithEvents ToolStripButton12 As ToolStripButton
    Friend WithEvents ToolStripLabel20 As ToolStripLabel
    Friend WithEvents ToolStripSeparator10 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator11 As ToolStripSeparator
    Friend WithEvents ToolStripButton13 As ToolStripButton
    Friend WithEvents ToolStripButton14 As ToolStripButton
    Friend WithEvents ToolStripButton16 As ToolStripButton
    Friend WithEvents ToolStripButton15 As ToolStripButton
    Friend WithEvents ToolStripButton17 As ToolStripButton
    Friend WithEvents ToolStripLabel21 As ToolStripLabel
    Friend WithEvents ToolStripSeparator12 As ToolStripSeparator
    ''' <summary>
    ''' Four graph controls sit beside CGraph1: three of type cGraphS and one, CGraphNMM, of type
    ''' cGraph3D.
    ''' </summary>
    Friend WithEvents CGraphM3M2 As cGraphS
    Friend WithEvents CGraphNM2 As cGraphS
    Friend WithEvents CGraphNM3 As cGraphS
    Friend WithEvents CGraphNMM As cGraph3D
    Friend WithEvents ToolStripButton18 As ToolStripButton
    Friend WithEvents ToolStripButton19 As ToolStripButton
    Friend WithEvents ToolStripLabel22 As ToolStripLabel
    ''' <summary>
    ''' These labels are added after the labels grouped above, but they are the same Label type and
    ''' are reached the same way.
    ''' </summary>
    Friend WithEvents epsMaxReinfLabel As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents sigmaMaxReinfLabel As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents currentMomentLabel As Label

    ''' <summary>
    ''' These public fields have no initializer, so each starts at its type's default: Nothing for
    ''' references and False for AnalizedAxis2. Code that reads them before they are assigned sees
    ''' those defaults.
    ''' </summary>
    Public model As Model
    Public Section As Section
    Public AnalizedAxis2 As Boolean
    Public CurrentPlane As PMMPlane
    Public HingeHistory As HingeHistory
    Public CameraWhichIsMoving As dxi.Camera

    ''' <summary>
    ''' All three Iso flags start True, so every one of them is enabled when the form is created.
    ''' </summary>
    Public IsoN As Boolean = True
    Public IsoM3 As Boolean = True
    Public IsoM2 As Boolean = True

    ''' <summary>
    ''' ShowPlanes starts True and ShowValues starts False explicitly. The contour flags below take
    ''' the Boolean default, False.
    ''' </summary>
    Public ShowPlanes As Boolean = True
    Public ShowValues As Boolean = False
    Public ShowContourPositive As Boolean
    Public ShowContourNegative As Boolean

    ''' <summary>
    ''' Both flags default to False, so neither option is on for a new form.
    ''' </summary>
    Public ShowComputedPoints As Boolean
    Public ShowTimeHistoryResponse As Boolean

    ''' <summary>
    ''' As Singles with no initializer, both start at 0. Until something assigns them, the minimum
    ''' and maximum are equal.
    ''' </summary>
    Private SecantNmin As Single
    Private SecantNmax As Single

    ''' <summary>
    ''' An enum field with no initializer holds the member whose value is zero.
    ''' </summary>
    Private CameraArrivedAction As CameraArrivedActionEnum

    ''' <summary>
    ''' The step index starts at 0 and the analysis reference starts as Nothing, so code using the
    ''' step has no analysis to read from until one is assigned.
    ''' </summary>
    Private CurrentResponseStep As Integer
    Private CurrentAnalysis As AUStatic

    ''' <summary>
    ''' Private and uninitialized, so it stays Nothing until code inside this class assigns a unit
    ''' set.
    ''' </summary>
    Private currentUnits As BaseLyr.UnitSet

    ''' <summary>
    ''' InitializeComponent has to run first, because every WithEvents control field is Nothing
    ''' until it does, and any access before that would fail.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
