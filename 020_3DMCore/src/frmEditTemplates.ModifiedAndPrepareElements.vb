' Sets up the shared template editor form for editing element templates and tracks whether
' anything has changed. PrepareElements stores the format repositories and UI settings, shows only
' the toolbar menus that apply to elements, and sets the localized captions. It then passes the
' model to PostPrepare and selects the starting entry from ToolStripDropDownButton1. Modified is
' cleared last, so the setup steps themselves are not counted as edits.
Imports System.Math
Imports ThemeManagementUI
Imports Microsoft.VisualBasic.ApplicationServices
Imports lang3dm


Partial Public Class frmEditTemplates
    Inherits FormBase


#Region "Handle modifications"

    ''' <summary>
    ''' Reads and writes the Modified_ backing field directly, with no other side effects.
    ''' </summary>
    Public Property Modified As Boolean
        Get
            Return Modified_
        End Get
        Set(value As Boolean)
            Modified_ = value
        End Set
    End Property

#End Region
    Public Sub PrepareElements(m As Model, format_reps As FormatRepositories, ui_settings As ModelUISettings, Optional ByVal CurrentIndex As Integer = 0)

        FormatRepositories = format_reps
        UISettings = ui_settings

        Me.ToolStripContainer1.LeftToolStripPanelVisible = False

        Me.ToolStripDropDownButton2.Visible = False
        Me.ToolStripDropDownButton3.Visible = False
        Me.ToolStripDropDownButton8.Visible = False
        Me.ToolStripDropDownButton1.Visible = True

        Me.ToolStripDropDownButton4.Visible = False
        Me.ToolStripDropDownButton5.Visible = False
        Me.ToolStripDropDownButton9.Visible = False
        Me.ToolStripDropDownButton10.Visible = False
        Me.VincoliToolStripMenuItem.Visible = True
        Me.NLinksToolStripMenuItem.Visible = False

        Me.NastriCAMToolStripMenuItem.Visible = False
        Me.SettiInCAToolStripMenuItem.Visible = True
        Me.RinforziAFibreToolStripMenuItem.Visible = False
        ' Uses the same FRP fiber type that is later passed to PostPrepare.
        prepare_tags(FiberTypeEnum.FRP)
        Me.Text = Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg001")

        'Molti controlli non ci sono
        Me.ToolStripButton1.Visible = False
        Me.ToolStripButton14.Visible = False


        Me.ToolStripLabel6.Text = Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg002")
        Me.ToolStripButton7.Text = Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg003")
        Me.ToolStripLabel7.Text = Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg004")

        Me.WaitLabel.Visible = False
        Me.WaitProgress.Visible = False

        Purpose = PurposeType.Elements
        PostPrepare(m, ToolStripDropDownButton1, frmDetailsOnElementTemplates.CaseToPrepareType.Elements, FiberTypeEnum.FRP)
        ' CurrentIndex must be a valid index into the button's items, and that item must be a
        ' ToolStripMenuItem; otherwise the indexing or the DirectCast throws. The default of 0
        ' picks the first item.
        SetElement(DirectCast(ToolStripDropDownButton1.DropDownItems(CurrentIndex), System.Windows.Forms.ToolStripMenuItem), 0)

        UpdateColorControls()
        UpdateBlockLevelControls()

        UserCancel = True
        HelpTopic = "_Toc226637041"

        ' Reset after all the setup calls so that any changes they make are not reported as
        ' modifications.
        Modified = False

    End Sub

End Class
