' Builds the constructor and field set of a themed form that ties a PlanControl to toolstrip,
' list, tab and picture-box controls. The form also keeps its own plan and section view pan and
' zoom state. The constructor creates the controls, calls InitDictionary, and, when the custom
' theme is on, replaces the toolstrip icons with images from the current theme. It then stores the
' passed PlanControl and calls ShowDetails. That order means every control exists before any
' theming or detail display touches it.
Imports ThemeManagementUI

Partial Public Class frmPlanLineOutOfPlaneInfo
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Declaring the designer controls WithEvents lets handler methods attach to them through
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton17 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton25 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel14 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButton28 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton26 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl8 As UnitsControl
    Friend WithEvents SplitContainer6 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStripButton29 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton31 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton30 As System.Windows.Forms.ToolStripButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TabControl1 As ThemeManagementUI.CustomTabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents UnitsControl9 As UnitsControl
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel9 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel15 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents AccettaEChiudiTSBtn As System.Windows.Forms.ToolStripButton
    Friend WithEvents GUI_ToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Solver_ToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator

    ''' <summary>
    ''' Both display flags start False, so force positions are not marked and kins are not hidden
    ''' until something sets them.
    ''' </summary>
    Private ShowForcePosition As Boolean = False
    Private HideKins As Boolean = False
    ''' <summary>
    ''' Public, so outside code can reach this storage directly as well as through the AllKinsLeft
    ''' property.
    ''' </summary>
    Public AllKinsLeft_ As KinCollection
    Private PlanControl As PlanControl
    ''' <summary>
    ''' The plan view starts with a zero offset on both axes and a zoom factor of 1, which means it
    ''' opens unpanned and unscaled.
    ''' </summary>
    Private PlanViewTranslationX As Single = 0
    Private PlanViewTranslationY As Single = 0
    Private PlanViewZoomFactor As Single = 1
    ''' <summary>
    ''' The section view keeps a single translation value, not an X and Y pair, next to its own zoom
    ''' factor, which starts at 1.
    ''' </summary>
    Private SectionViewTranslation As Single = 0
    Private SectionViewZoomFactor As Single = 1
    ''' <summary>
    ''' A new TieSteelTypes instance is made for each form when the form is created, before the
    ''' constructor body runs.
    ''' </summary>
    Private TieSteelTypes As New TieSteelTypes
    ''' <summary>
    ''' Public, with SINGLE_STOREY as the starting value until a caller or this form changes it.
    ''' </summary>
    Public KinematicsStrategy As BaseLyr.KinematicsStrategyEnum = BaseLyr.KinematicsStrategyEnum.SINGLE_STOREY
    ''' <summary>
    ''' Both suspend flags start False.
    ''' </summary>
    Private SuspendSingleStoreyKinematicsEvents As Boolean = False
    Private SuspendAutoFrictionRestraintsEvents As Boolean = False
    ''' <summary>
    ''' WithEvents lets this panel's events be handled with Handles clauses. The panel itself is not
    ''' created here.
    ''' </summary>
    Private WithEvents SelectLevelPanel As SelectLevelPanel
    ''' <summary>
    ''' Separate drag flags for the plan and section picture boxes start False, so neither view
    ''' begins in a drag.
    ''' </summary>
    Private DragStartedPBPlan As Boolean = False
    Private DragStartedPBSection As Boolean = False

    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel6 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton13 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton18 As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' Pass-through with no checks. It reads and writes AllKinsLeft_ as it is, Nothing included, so
    ''' a set here and a direct write to the field replace the same value.
    ''' </summary>
    Public Property AllKinsLeft As KinCollection
        Get
            Return AllKinsLeft_
        End Get
        Set(value As KinCollection)
            AllKinsLeft_ = value
        End Set
    End Property

    ''' <summary>
    ''' InitializeComponent must run first, because the theme code below sets properties on
    ''' toolstrip items that exist only after it.
    ''' </summary>
    Sub New(ByVal _PlanControl As PlanControl)

        InitializeComponent()

        ' InitDictionary is called after the controls are built and before any theming or display.
        InitDictionary()

        ' Theme
        If ColorManagement.ApplyCustomTheme Then
            ' The whole form is themed first, so the explicit image assignments that follow are
            ' the last to set those items' icons.
            ColorManagement.ApplyThemeToControl(Me, False, False)
            ' Every icon below is read from this one Theme object.
            Dim rv As Theme = ColorManagement.Theme

            ' Plan
            ToolStripLabel2.ImageTransparentColor = Color.Empty
            ' ImageTransparentColor is set to Color.Empty before each new image. Then no pixel
            ' colour is keyed out as transparent, and each theme image draws exactly as supplied.
            ToolStripLabel2.Image = rv.Plan_Icon_16

            ToolStripButton9.ImageTransparentColor = Color.Empty
            ToolStripButton9.Image = rv.Search_Icon_16

            ' The same SolUp image is used here and on ToolStripButton11, and the SolDown image on
            ' AccettaEChiudiTSBtn, ToolStripButton10 and ToolStripButton28. Swapping a theme image
            ' therefore changes each of those items.
            ToolStripButton26.ImageTransparentColor = Color.Empty
            ToolStripButton26.Image = rv.SolUp_Icon_16
            AccettaEChiudiTSBtn.ImageTransparentColor = Color.Empty
            AccettaEChiudiTSBtn.Image = rv.SolDown_Icon_22

            ToolStripLabel14.ImageTransparentColor = Color.Empty
            ToolStripLabel14.Image = rv.Sol_Icon_16
            ToolStripButton20.ImageTransparentColor = Color.Empty
            ToolStripButton20.Image = rv.Coord_Redux_icon
            ToolStripButton22.ImageTransparentColor = Color.Empty
            ToolStripButton22.Image = rv.Coord_Expand_icon

            ToolStripLabel6.ImageTransparentColor = Color.Empty
            ToolStripLabel6.Image = rv.Solaio_Icon_16
            ToolStripButton4.ImageTransparentColor = Color.Empty
            ToolStripButton4.Image = rv.Coord_Expand_icon


            ' Several search-type buttons share Search_Icon_16, so they look the same under the
            ' theme.
            ToolStripButton12.ImageTransparentColor = Color.Empty
            ToolStripButton12.Image = rv.Search_Icon_16
            ToolStripButton13.ImageTransparentColor = Color.Empty
            ToolStripButton13.Image = rv.Search_Icon_16
            ToolStripButton9.ImageTransparentColor = Color.Empty
            ToolStripButton9.Image = rv.Search_Icon_16
            ToolStripButton21.ImageTransparentColor = Color.Empty
            ToolStripButton21.Image = rv.AdvancedSettings_Icon_16

            ToolStripLabel3.ImageTransparentColor = Color.Empty
            ToolStripLabel3.Image = rv.Ribaltamento_16
            ToolStripSplitButton1.ImageTransparentColor = Color.Empty
            ToolStripSplitButton1.Image = rv.Run_Icon_16
            ToolStripButton14.ImageTransparentColor = Color.Empty
            ToolStripButton14.Image = rv.Coord_Expand_icon

            ToolStripButton11.ImageTransparentColor = Color.Empty
            ToolStripButton11.Image = rv.SolUp_Icon_16
            ToolStripButton10.ImageTransparentColor = Color.Empty
            ToolStripButton10.Image = rv.SolDown_Icon_22
            ToolStripButton31.ImageTransparentColor = Color.Empty
            ToolStripButton31.Image = rv.Close_Icon_16
            ToolStripLabel7.ImageTransparentColor = Color.Empty
            ToolStripLabel7.Image = rv.DrawTrave_Icon_16
            ToolStripButton1.ImageTransparentColor = Color.Empty
            ToolStripButton1.Image = rv.Rod_plus_16
            ToolStripButton5.ImageTransparentColor = Color.Empty
            ToolStripButton5.Image = rv.Rod_16


            ' The Previous and Next images appear on two separate button groups,
            ' ToolStripButton3/2 and ToolStripButton15/16. ToolStripButton18 adds First to the
            ' second group only.
            ToolStripButton3.ImageTransparentColor = Color.Empty
            ToolStripButton3.Image = rv.Previous_16
            ToolStripButton2.ImageTransparentColor = Color.Empty
            ToolStripButton2.Image = rv.Next_16

            ToolStripButton18.ImageTransparentColor = Color.Empty
            ToolStripButton18.Image = rv.First_16
            ToolStripButton15.ImageTransparentColor = Color.Empty
            ToolStripButton15.Image = rv.Previous_16
            ToolStripButton16.ImageTransparentColor = Color.Empty
            ToolStripButton16.Image = rv.Next_16

            ToolStripButton24.ImageTransparentColor = Color.Empty
            ToolStripButton24.Image = rv.Cinematismi_Check_play_16

            ToolStripButton28.ImageTransparentColor = Color.Empty
            ToolStripButton28.Image = rv.SolDown_Icon_22

            ToolStripLabel9.ImageTransparentColor = Color.Empty
            ToolStripLabel9.Image = rv.Code_Icon_16

            ' The solver and GUI labels are the last items themed. When ApplyCustomTheme is False,
            ' no icon in this block changes and the designer images stay.
            Solver_ToolStripLabel.ImageTransparentColor = Color.Empty
            Solver_ToolStripLabel.Image = rv.Solver_Icon_16
            GUI_ToolStripLabel.ImageTransparentColor = Color.Empty
            GUI_ToolStripLabel.Image = rv.Info_Icon_16
        End If

        ' The PlanControl is stored before ShowDetails runs, so anything ShowDetails reads from
        ' this field sees the control passed in, not Nothing.
        Me.PlanControl = _PlanControl
        ' ShowDetails is the final constructor step and runs after theming, so whatever it shows
        ' is drawn on controls that are already fully set up.
        ShowDetails()

    End Sub

End Class
