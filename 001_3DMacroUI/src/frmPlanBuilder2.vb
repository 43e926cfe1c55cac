' Declares the designer half of a themed form: the menu and toolbar items it binds with
' WithEvents, a few Win32 constants, and the fields that hold the form's state. It declares no
' methods, so the class's own methods read and write these fields. The Boolean flags, filters,
' colour criteria and model references are Public, so any code holding the form can change them.
' The drag and sizing fields are Private to the class. Fields without initializers start at their
' type's default: False, 0 or Nothing.
Imports _3DMCore
Imports EDB33
Imports _3DMCore.TDB
Imports _3DMCore.Model
Imports ModelManagement
Imports System.ComponentModel
Imports _3DMCore.Math2D
Imports ThemeManagementUI
Imports _3DMCore.BaseFunctions
Imports _3DMacroUI.frmPlanBuilder2Utility
Imports _3DMCore.SelectLevelPanel
Imports ReportLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPlanBuilder2
    Inherits ThemeManagementUI.FormBase

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets any method of the class handle these items' events through a Handles clause,
    ''' so renaming or removing one of these fields breaks every handler that names it.
    ''' </summary>
    Friend WithEvents VisualizzaTuttoToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButton5 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents LineeGuidaToolStripMenuItem_ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem22 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem24 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem25 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem26 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator62 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem27 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BeamToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColumnsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FoundationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NienteToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NienteToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem48 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem35 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem57 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ApertureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem60 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpeningsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CateneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem63 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem64 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpdateAllTypanumLineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LineFoundationToolStripMunuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem65 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RuotaTraveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RinforziAmmaloramentiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem67 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InfoMeshConditiorToolSMItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LineeDiTaglio0ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem69 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BodyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreaNuovoMaschioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator63 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem66 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton51 As System.Windows.Forms.ToolStripButton
    Friend WithEvents MaschiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaschiToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem58 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GruppiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PiersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WB_PiersButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator71 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GeneraMaschiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem42 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FasceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FasceToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AggiornaIlModelloToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NascondiTuttoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NascondiTuttoToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MuraturaArmataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RinforzoArmoxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator60 As System.Windows.Forms.ToolStripSeparator

    ''' <summary>
    ''' WM_SYSCOMMAND is the Win32 message for window system commands, and SC_MINIMIZE and
    ''' SC_RESTORE are the command codes it carries. With no As clause each constant takes its
    ''' literal's type, Integer, so &amp;HF020 is 61472 and &amp;HF120 is 61728, both positive.
    ''' </summary>
    Const WM_SYSCOMMAND = &H112
    Const SC_MINIMIZE = &HF020
    Const SC_RESTORE = &HF120

    ''' <summary>
    ''' Has no initializer, so it is Nothing until code assigns it, and any member access before
    ''' that throws a NullReferenceException.
    ''' </summary>
    Public utility As frmPlanBuilder2Utility

    ''' <summary>
    ''' Model and FormatRepositories also start as Nothing, and since they are Public fields, any
    ''' caller can swap the reference that later reads see.
    ''' </summary>
    Public model As _3DMCore.Model
    Public FormatRepositories As _3DMCore.FormatRepositories

    Public Basetext As String
    Public suspendEvent As Boolean

    ''' <summary>
    ''' None of these flags has an initializer, so every display option starts as False and stays
    ''' off until code sets it.
    ''' </summary>
    Public ShowFloorContact As Boolean
    Public ShowMeshDown As Boolean
    Public ShowMeshUp As Boolean
    Public ShowPlanLineThickness As Boolean
    Public ShowPlanLineOpenings As Boolean
    Public ShowPlanLineOpeningsInfo As Boolean
    Public ShowPlanLineWindExposition As Boolean
    Public ShowPlanLineUserLateralLoads As Boolean
    Public ShowPlanLineTerrainThrust As Boolean
    Public ShowPlanLineModelPlane As Boolean
    Public ShowWallID As Boolean
    Public ShowLevels As Boolean
    Public ShowColumnsAxes As Boolean
    Public ShowColumnsInsertion As Boolean
    Public ShowTies As Boolean
    Public ShowOutOfPlaneRestraint As Boolean

    ''' <summary>
    ''' Both docking flags start False.
    ''' </summary>
    Public FormatContainerDocked As Boolean

    Public CoordinateContainerDocked As Boolean
    Public SuspendUndo As Boolean 'this boolean prevent the UpdateundoButtons from being executed

    Public DoNotChangeUnits As Boolean

    ''' <summary>
    ''' The count is stored apart from the array, so the two must be kept in step. The array stays
    ''' Nothing until it is sized, which makes a count of 0 with a Nothing array the starting state.
    ''' </summary>
    Public nAdjacentPlanLinesGroups As Integer
    Public AdjacentPlanLines() As TraceCollection
    Public ShowClipboardBasePoint As Boolean

    ''' <summary>
    ''' Private, so only this class's methods can set the renderer.
    ''' </summary>
    Private MainToolStripRenderer As TDBToolStripRenderer2

    ''' <summary>
    ''' The three filters are independent fields, each starting at its type's default until
    ''' assigned.
    ''' </summary>
    Public SelectionFilter As ElementFilter 'used to select elements
    Public ShowFilter As ElementFilter
    Public bkShowFilter As ElementFilter
    Public ShowOutOfFilterHides As Boolean

    ''' <summary>
    ''' Like the filters above, both criteria fields start at their type's default until code
    ''' assigns them.
    ''' </summary>
    Public bkColorCriterion As TDB.ColorCriteria
    Public ColorCriterion As TDB.ColorCriteria
    Public ShowReferenceSystem As Boolean


    ''' <summary>
    ''' Class-level Dim fields are Private, so only this class's methods can change this state. The
    ''' flag starts as False and both positions as 0.
    ''' </summary>
    Dim drag As Boolean
    Dim mousex As Integer
    Dim mousey As Integer

    ''' <summary>
    ''' A second, separate set of state: GripDrag starts as False and both initial sizes as 0,
    ''' independent of drag and the mouse positions above.
    ''' </summary>
    Dim GripDrag As Boolean
    Dim InitialSizeX As Integer
    Dim InitialSizeY As Integer

    ''' <summary>
    ''' Private and Nothing until assigned, so it must be set before any of its members are used.
    ''' </summary>
    Dim frmGroups As _3DMCore.frmGroups
End Class
