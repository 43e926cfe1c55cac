' Hosts the MainForm logic that starts the calculation run, docks and toggles the model tree and
' property box, and refreshes the status bar. The tree and property box each sit in one of two
' nested splitter hosts: SplitContainerLeft inside SplitContainerMain.Panel1, or
' SplitContainerRight inside SplitContainerMainRight.Panel2. Panel1 of each inner container holds
' the tree and Panel2 holds the property box. The show, hide and toggle routines find the active
' side by whether the right-hand panel holds any controls. The move routines re-parent the child
' controls from one side to the other and carry the pane width across.
Imports AviFile
Imports ThemeManagementUI
Imports _3DMCore
Imports _3DMGeoCore
Imports _3DMGeoUI
Imports _3DMCore.p3dm
Imports _3DMCore.p3dm.Sections
Imports System.Resources
Imports Microsoft.DirectX.Direct3D
Imports Microsoft.VisualBasic.PowerPacks.Printing
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility
Imports System.Drawing.Printing
Imports lang3dm
Imports BaseLyr

Partial Public Class MainForm
    Inherits FormBase

#Region "CODICE PER IL PROCESSO DI CALCOLO"

    ''' <summary>
    ''' Brings the model up to date, runs the pre-run checks, hands the model to the vulnerability
    ''' form and then either shuts the application down or restores the title and 3D view, depending
    ''' on what that form returns.
    ''' </summary>
    Public Sub LaunchFormRun(Optional AnalysisToCheck As AUStatic = Nothing, Optional AutoRun As Boolean = False)
        ' The model is refreshed only when it is not blocked and reports that it needs updating,
        ' so the run always starts from current data.
        If model.BlockLevel = _3DMCore.Model.BlockLevels.None AndAlso model.NeedsUpdating Then
            model.IsToUpdate = True
            UpdateModel()
        End If
        ' Both checks must return True. If either fails, nothing below runs and the 3D view is
        ' never put into passive mode.
        If utility.SimpleBodyErrorStateCheck AndAlso utility.SimpleBodyErrorNode Then
            ' The column-corner superposition check applies only to in-plane models. A False
            ' result from it, or from the group element check on the next line, aborts the run
            ' before any UI state changes.
            If model.Behaviour = Model.BehaviourType.InPlane AndAlso Not CheckSuperpositionColumnCorner() Then Exit Sub
            If Not utility.CheckGroupElemetsForNTC18() Then Exit Sub

            ' The view mode is reset unless both toolbar buttons are already checked.
            If Not ToolStripButton37.Checked OrElse Not ToolStripButton38.Checked Then
                utility.ActivateRotateViewFreeOrElementSelection(ToolStripButton37, ToolStripButton38, False)
            End If

            Dim CurrentModelFileName As String = ""

            ' Seismic levels are computed on the model before it is passed to the vulnerability
            ' form.
            model.GetSeismicLevels()

            ' The 3D device is kept passive while the modal run form is open. SetDXActiveMode at
            ' the end of the method restores it on the path where the run form returns False.
            model.UI.SetDXPassiveMode(True)

            Dim frm As New PushsetUI.FormsVulnerability(Me, model, FormatRepositories)

            ' A True result sets the quit flags so the close does not prompt, then closes,
            ' disposes and exits the application.
            If frm.LaunchFormRun(AnalysisToCheck, AutoRun) = True Then
                BaseMain.mQuit = True
                MainUISettings.QuitNoAsk = True
                Close()
                Dispose()
                Application.Exit()
            Else
                ' When the run form returns normally, the title box is re-synchronised with the
                ' form caption.
                TitleBox.Text = Text
            End If

            ' Re-enables the 3D view after the run form has closed.
            model.UI.SetDXActiveMode()
        End If
    End Sub

#End Region

#Region "COMANDI DELLA TOOLBAR E DEL MENU PRINCIPALE"

    ''' <summary>
    ''' Opens a fresh view-options dialog, modal to this form, with 0 as the argument to Prepare.
    ''' </summary>
    Private Sub OpzioniToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpzioniToolStripMenuItem.Click
        frmDisplayOpt = New frmViewOpt
        frmDisplayOpt.Prepare(Me, 0)
        frmDisplayOpt.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Opens the same view-options dialog as the Options item, but passes 4 to Prepare.
    ''' </summary>
    Private Sub CaricoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CaricoToolStripMenuItem.Click
        frmDisplayOpt = New frmViewOpt
        frmDisplayOpt.Prepare(Me, 4)
        frmDisplayOpt.ShowDialog(Me)
    End Sub

#End Region

#Region "STRUTTURA AL ALBERO DEL MODELLO VISTA"

    Private Sub StrutturaAdAlberoDelModelloToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StrutturaAdAlberoDelModelloToolStripMenuItem.Click
        ShowHideModelTree()
    End Sub

    ''' <summary>
    ''' Cycles the model tree on whichever side it is docked. If the outer pane is closed, it opens
    ''' with the tree alone. If the tree is hidden, it is shown. If the tree is the only visible
    ''' pane, the whole outer pane closes. If the tree shares the pane with the property box, only
    ''' the tree is hidden.
    ''' </summary>
    Private Sub ShowHideModelTree()
        ' Any control in the right tree panel means the tree is docked on the right, so the
        ' right-hand splitters are used. Otherwise the left-hand set is used.
        If SplitContainerRight.Panel1.Controls.Count > 0 Then
            ' Opening the outer pane shows only the tree: its panel is expanded and the property
            ' box panel is collapsed.
            If SplitContainerMainRight.Panel2Collapsed = True Then
                SplitContainerMainRight.Panel2Collapsed = False
                SplitContainerRight.Panel1Collapsed = False
                SplitContainerRight.Panel2Collapsed = True
            Else
                ' A SplitContainer cannot collapse both panels at once, because collapsing one
                ' expands the other. So when the property box is already hidden, hiding the tree
                ' means collapsing the outer pane instead.
                If SplitContainerRight.Panel1Collapsed = True Then
                    SplitContainerRight.Panel1Collapsed = False
                Else
                    If SplitContainerRight.Panel2Collapsed = True Then
                        SplitContainerRight.Panel1Collapsed = True
                        SplitContainerMainRight.Panel2Collapsed = True
                    Else
                        SplitContainerRight.Panel1Collapsed = True
                    End If
                End If
            End If

        Else
            ' The left-docked branch repeats the right-docked logic, with
            ' SplitContainerMain.Panel1 as the outer pane.
            If SplitContainerMain.Panel1Collapsed = True Then
                SplitContainerMain.Panel1Collapsed = False
                SplitContainerLeft.Panel1Collapsed = False
                SplitContainerLeft.Panel2Collapsed = True
            Else
                If SplitContainerLeft.Panel1Collapsed = True Then
                    SplitContainerLeft.Panel1Collapsed = False
                Else
                    If SplitContainerLeft.Panel2Collapsed = True Then
                        SplitContainerLeft.Panel1Collapsed = True
                        SplitContainerMain.Panel1Collapsed = True
                    Else
                        SplitContainerLeft.Panel1Collapsed = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like the show half of ShowHideModelTree. It never hides anything, so calling it when
    ''' the tree is already visible does nothing.
    ''' </summary>
    Private Sub ShowModelTree()
        If SplitContainerRight.Panel1.Controls.Count > 0 Then
            If SplitContainerMainRight.Panel2Collapsed = True Then
                SplitContainerMainRight.Panel2Collapsed = False
                SplitContainerRight.Panel1Collapsed = False
                SplitContainerRight.Panel2Collapsed = True
            Else
                If SplitContainerRight.Panel1Collapsed = True Then
                    SplitContainerRight.Panel1Collapsed = False
                End If
            End If

        Else
            If SplitContainerMain.Panel1Collapsed = True Then
                SplitContainerMain.Panel1Collapsed = False
                SplitContainerLeft.Panel1Collapsed = False
                SplitContainerLeft.Panel2Collapsed = True
            Else
                If SplitContainerLeft.Panel1Collapsed = True Then
                    SplitContainerLeft.Panel1Collapsed = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The hide-only counterpart: it acts only when both the outer pane and the tree panel are
    ''' expanded. If the property box is also hidden, it collapses the whole outer pane.
    ''' </summary>
    Private Sub HideModelTree()
        If SplitContainerRight.Panel1.Controls.Count > 0 Then
            If SplitContainerMainRight.Panel2Collapsed = False Then
                If SplitContainerRight.Panel1Collapsed = False Then
                    If SplitContainerRight.Panel2Collapsed = True Then
                        SplitContainerRight.Panel1Collapsed = True
                        SplitContainerMainRight.Panel2Collapsed = True
                    Else
                        SplitContainerRight.Panel1Collapsed = True
                    End If

                End If

            End If
        Else
            If SplitContainerMain.Panel1Collapsed = False Then
                If SplitContainerLeft.Panel1Collapsed = False Then
                    If SplitContainerLeft.Panel2Collapsed = True Then
                        SplitContainerLeft.Panel1Collapsed = True
                        SplitContainerMain.Panel1Collapsed = True
                    Else
                        SplitContainerLeft.Panel1Collapsed = True
                    End If

                End If
            End If
        End If
    End Sub

    Private Sub ProprietàToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProprietàToolStripMenuItem.Click
        ShowHidePropertyBox()
    End Sub

    ''' <summary>
    ''' Mirrors ShowHideModelTree for the property box (Panel2 of the inner containers). Opening a
    ''' closed outer pane shows the property box alone.
    ''' </summary>
    Private Sub ShowHidePropertyBox()
        ' The docking side is decided by whether the right property panel holds controls. This
        ' test can differ from the one the tree routines use.
        If SplitContainerRight.Panel2.Controls.Count > 0 Then
            If SplitContainerMainRight.Panel2Collapsed = True Then
                SplitContainerMainRight.Panel2Collapsed = False
                SplitContainerRight.Panel2Collapsed = False
                SplitContainerRight.Panel1Collapsed = True
            Else
                If SplitContainerRight.Panel2Collapsed = True Then
                    SplitContainerRight.Panel2Collapsed = False
                Else
                    If SplitContainerRight.Panel1Collapsed = True Then
                        SplitContainerRight.Panel2Collapsed = True
                        SplitContainerMainRight.Panel2Collapsed = True
                    Else
                        SplitContainerRight.Panel2Collapsed = True
                    End If

                End If
            End If

        Else
            If SplitContainerMain.Panel1Collapsed = True Then
                SplitContainerMain.Panel1Collapsed = False
                SplitContainerLeft.Panel2Collapsed = False
                SplitContainerLeft.Panel1Collapsed = True
            Else
                If SplitContainerLeft.Panel2Collapsed = True Then
                    SplitContainerLeft.Panel2Collapsed = False
                Else
                    If SplitContainerLeft.Panel1Collapsed = True Then
                        SplitContainerLeft.Panel2Collapsed = True
                        SplitContainerMain.Panel1Collapsed = True
                    Else
                        SplitContainerLeft.Panel2Collapsed = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Show-only variant: it expands the outer pane and the property box panel, and leaves the tree
    ''' panel untouched unless the outer pane was closed.
    ''' </summary>
    Private Sub ShowPropertyBox()
        If SplitContainerRight.Panel2.Controls.Count > 0 Then
            If SplitContainerMainRight.Panel2Collapsed = True Then
                SplitContainerMainRight.Panel2Collapsed = False
                SplitContainerRight.Panel2Collapsed = False
                SplitContainerRight.Panel1Collapsed = True
            Else
                If SplitContainerRight.Panel2Collapsed = True Then
                    SplitContainerRight.Panel2Collapsed = False
                End If
            End If

        Else
            If SplitContainerMain.Panel1Collapsed = True Then
                SplitContainerMain.Panel1Collapsed = False
                SplitContainerLeft.Panel2Collapsed = False
                SplitContainerLeft.Panel1Collapsed = True
            Else
                If SplitContainerLeft.Panel2Collapsed = True Then
                    SplitContainerLeft.Panel2Collapsed = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hide-only variant: it collapses the property box panel, and collapses the outer pane too
    ''' when the tree is already hidden.
    ''' </summary>
    Private Sub HidePropertyBox()
        If SplitContainerRight.Panel2.Controls.Count > 0 Then
            If SplitContainerMainRight.Panel2Collapsed = False Then
                If SplitContainerRight.Panel2Collapsed = False Then
                    If SplitContainerRight.Panel1Collapsed = True Then
                        SplitContainerRight.Panel2Collapsed = True
                        SplitContainerMainRight.Panel2Collapsed = True
                    Else
                        SplitContainerRight.Panel2Collapsed = True
                    End If
                End If

            End If
        Else
            If SplitContainerMain.Panel1Collapsed = False Then
                If SplitContainerLeft.Panel2Collapsed = False Then
                    If SplitContainerLeft.Panel1Collapsed = True Then
                        SplitContainerLeft.Panel2Collapsed = True
                        SplitContainerMain.Panel1Collapsed = True
                    Else
                        SplitContainerLeft.Panel2Collapsed = True
                    End If

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Before the View menu opens, the tree and property box check marks are recomputed from the
    ''' splitter state, so they match panes resized or closed by other routines.
    ''' </summary>
    Private Sub ToolStripMenuItem1_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.DropDownOpening
        ' When both outer panes are collapsed, neither tool window is visible, so both items are
        ' unchecked.
        If SplitContainerMainRight.Panel2Collapsed = True And SplitContainerMain.Panel1Collapsed = True Then
            StrutturaAdAlberoDelModelloToolStripMenuItem.Checked = False
            ProprietàToolStripMenuItem.Checked = False
        Else
            ' In VB, = binds tighter than And, and And binds tighter than Or. So this reads (right
            ' outer open and right tree open) Or (left outer open and left tree open).
            StrutturaAdAlberoDelModelloToolStripMenuItem.Checked = SplitContainerMainRight.Panel2Collapsed = False And SplitContainerRight.Panel1Collapsed = False Or SplitContainerMain.Panel1Collapsed = False And SplitContainerLeft.Panel1Collapsed = False
            ProprietàToolStripMenuItem.Checked = SplitContainerMainRight.Panel2Collapsed = False And SplitContainerRight.Panel2Collapsed = False Or SplitContainerMain.Panel1Collapsed = False And SplitContainerLeft.Panel2Collapsed = False
        End If


        ' The computational-model item simply reflects the ShowComputationalModel flag.
        ToolStripMenuItem19.Checked = ShowComputationalModel
    End Sub

    ''' <summary>
    ''' Closes the property box. When the tree panel is already collapsed, the outer pane is
    ''' collapsed instead, because a SplitContainer cannot hide both panels.
    ''' </summary>
    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        If SplitContainerMainRight.Panel1Collapsed = False And SplitContainerRight.Panel2Collapsed = False Then
            If SplitContainerRight.Panel1Collapsed = True Then
                SplitContainerMainRight.Panel2Collapsed = True
            Else
                SplitContainerRight.Panel2Collapsed = True
            End If
        Else
            If SplitContainerLeft.Panel1Collapsed = True Then
                SplitContainerMain.Panel1Collapsed = True
            Else
                SplitContainerLeft.Panel2Collapsed = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves the property box to the opposite side. If the left box is hidden or the left outer
    ''' pane is closed, it moves right-to-left; otherwise left-to-right. The visible pane width is
    ''' carried across the two splitters.
    ''' </summary>
    Private Sub MovePropertyBox()

        ' Or evaluates both operands, so this is true if either left-side pane is collapsed.
        If SplitContainerLeft.Panel2Collapsed = True Or SplitContainerMain.Panel1Collapsed = True Then
            Dim d As Single
            ' Converts the right pane's splitter position into a width. For example, a 1200-wide
            ' container with SplitterDistance 900 gives d = 300, which becomes the left pane's
            ' SplitterDistance below.
            d = SplitContainerMainRight.ClientRectangle.Width - SplitContainerMainRight.SplitterDistance

            ' The destination panel is emptied first so that only the moved controls end up in it.
            SplitContainerLeft.Panel2.Controls.Clear()
            ' Setting Parent removes the control from the source collection. Index 0 therefore
            ' always names the next remaining control, and the loop runs once per original child.
            For i = SplitContainerRight.Panel2.Controls.Count - 1 To 0 Step -1
                SplitContainerRight.Panel2.Controls.Item(0).Parent = SplitContainerLeft.Panel2
            Next

            ' The source panel is already empty after the loop. The source side is then closed,
            ' collapsing its outer pane if the tree there was hidden too.
            SplitContainerRight.Panel2.Controls.Clear()
            If SplitContainerRight.Panel1Collapsed = True Then
                SplitContainerRight.Panel2Collapsed = True
                SplitContainerMainRight.Panel2Collapsed = True
            Else
                SplitContainerRight.Panel2Collapsed = True
            End If
            ' The moved box is shown. If the left outer pane was closed, it opens with the carried
            ' width and the left tree collapsed, so the box appears alone.
            SplitContainerLeft.Panel2Collapsed = False
            ' The left outer pane is re-opened after the splitter distance has been set.
            If SplitContainerMain.Panel1Collapsed = True Then
                SplitContainerMain.SplitterDistance = d
                SplitContainerLeft.Panel1Collapsed = True
                SplitContainerMain.Panel1Collapsed = False
            End If
        Else
            Dim d As Single
            ' For a left-to-right move, the left pane width is SplitterDistance itself. The right
            ' splitter is placed at Width - d so the pane keeps that width: with width 1200 and d
            ' 300, the distance is 900.
            d = SplitContainerMain.SplitterDistance

            SplitContainerRight.Panel2.Controls.Clear()
            For i = SplitContainerLeft.Panel2.Controls.Count - 1 To 0 Step -1
                SplitContainerLeft.Panel2.Controls.Item(0).Parent = SplitContainerRight.Panel2
            Next

            SplitContainerLeft.Panel2.Controls.Clear()
            If SplitContainerLeft.Panel1Collapsed = True Then
                SplitContainerLeft.Panel2Collapsed = True
                SplitContainerMain.Panel1Collapsed = True
            Else
                SplitContainerLeft.Panel2Collapsed = True
            End If
            SplitContainerRight.Panel2Collapsed = False
            If SplitContainerMainRight.Panel2Collapsed = True Then
                ' The carried width is applied only when the right outer pane was closed; an
                ' already open pane keeps its own splitter.
                SplitContainerMainRight.SplitterDistance = SplitContainerMainRight.ClientRectangle.Width - d
                SplitContainerRight.Panel1Collapsed = True
                SplitContainerMainRight.Panel2Collapsed = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' The right-to-left half of MovePropertyBox, guarded by the same condition, so it does nothing
    ''' when the box is already visible on the left.
    ''' </summary>
    Private Sub MovePropertyBoxToLeft()
        If SplitContainerLeft.Panel2Collapsed = True Or SplitContainerMain.Panel1Collapsed = True Then
            Dim d As Single
            d = SplitContainerMainRight.ClientRectangle.Width - SplitContainerMainRight.SplitterDistance

            SplitContainerLeft.Panel2.Controls.Clear()
            For i = SplitContainerRight.Panel2.Controls.Count - 1 To 0 Step -1
                SplitContainerRight.Panel2.Controls.Item(0).Parent = SplitContainerLeft.Panel2
            Next

            SplitContainerRight.Panel2.Controls.Clear()
            If SplitContainerRight.Panel1Collapsed = True Then
                SplitContainerRight.Panel2Collapsed = True
                SplitContainerMainRight.Panel2Collapsed = True
            Else
                SplitContainerRight.Panel2Collapsed = True
            End If
            SplitContainerLeft.Panel2Collapsed = False
            If SplitContainerMain.Panel1Collapsed = True Then
                SplitContainerMain.SplitterDistance = d
                SplitContainerLeft.Panel1Collapsed = True
                SplitContainerMain.Panel1Collapsed = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' The left-to-right half of MovePropertyBox. It runs only when both the left box panel and the
    ''' left outer pane are expanded.
    ''' </summary>
    Private Sub MovePropertyBoxToRight()
        If SplitContainerLeft.Panel2Collapsed = False And SplitContainerMain.Panel1Collapsed = False Then


            Dim d As Single
            d = SplitContainerMain.SplitterDistance

            SplitContainerRight.Panel2.Controls.Clear()
            For i = SplitContainerLeft.Panel2.Controls.Count - 1 To 0 Step -1
                SplitContainerLeft.Panel2.Controls.Item(0).Parent = SplitContainerRight.Panel2
            Next

            SplitContainerLeft.Panel2.Controls.Clear()
            If SplitContainerLeft.Panel1Collapsed = True Then
                SplitContainerLeft.Panel2Collapsed = True
                SplitContainerMain.Panel1Collapsed = True
            Else
                SplitContainerLeft.Panel2Collapsed = True
            End If
            SplitContainerRight.Panel2Collapsed = False
            If SplitContainerMainRight.Panel2Collapsed = True Then
                SplitContainerMainRight.SplitterDistance = SplitContainerMainRight.ClientRectangle.Width - d
                SplitContainerRight.Panel1Collapsed = True
                SplitContainerMainRight.Panel2Collapsed = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes the model tree. It follows the same pattern as ToolStripButton8_Click: the outer pane
    ''' collapses when the property box on that side is already hidden.
    ''' </summary>
    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click
        If SplitContainerMainRight.Panel1Collapsed = False And SplitContainerRight.Panel1Collapsed = False Then
            If SplitContainerRight.Panel2Collapsed = True Then
                SplitContainerMainRight.Panel2Collapsed = True
            Else
                SplitContainerRight.Panel1Collapsed = True
            End If
        Else
            If SplitContainerLeft.Panel2Collapsed = True Then
                SplitContainerMain.Panel1Collapsed = True
            Else
                SplitContainerLeft.Panel1Collapsed = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves the model tree to the opposite side. It uses the same Item(0) re-parenting loop and
    ''' width carry-over as MovePropertyBox, with the roles of Panel1 and Panel2 swapped.
    ''' </summary>
    Public Sub MoveModelTree()

        ' The tree moves to the left when the left tree panel or the left outer pane is collapsed;
        ' otherwise it moves right.
        If SplitContainerLeft.Panel1Collapsed = True Or SplitContainerMain.Panel1Collapsed = True Then
            Dim d As Single
            d = SplitContainerMainRight.ClientRectangle.Width - SplitContainerMainRight.SplitterDistance

            SplitContainerLeft.Panel1.Controls.Clear()
            For i = SplitContainerRight.Panel1.Controls.Count - 1 To 0 Step -1
                SplitContainerRight.Panel1.Controls.Item(0).Parent = SplitContainerLeft.Panel1
            Next
            SplitContainerRight.Panel1.Controls.Clear()
            If SplitContainerRight.Panel2Collapsed = True Then
                SplitContainerRight.Panel1Collapsed = True
                SplitContainerMainRight.Panel2Collapsed = True
            Else
                SplitContainerRight.Panel1Collapsed = True
            End If
            SplitContainerLeft.Panel1Collapsed = False
            If SplitContainerMain.Panel1Collapsed = True Then
                SplitContainerMain.SplitterDistance = d
                SplitContainerLeft.Panel2Collapsed = True
                SplitContainerMain.Panel1Collapsed = False
            End If
        Else
            Dim d As Single
            d = SplitContainerMain.SplitterDistance

            SplitContainerRight.Panel1.Controls.Clear()
            For i = SplitContainerLeft.Panel1.Controls.Count - 1 To 0 Step -1
                SplitContainerLeft.Panel1.Controls.Item(0).Parent = SplitContainerRight.Panel1
            Next

            SplitContainerLeft.Panel1.Controls.Clear()
            If SplitContainerLeft.Panel2Collapsed = True Then
                SplitContainerLeft.Panel1Collapsed = True
                SplitContainerMain.Panel1Collapsed = True
            Else
                SplitContainerLeft.Panel1Collapsed = True
            End If
            SplitContainerRight.Panel1Collapsed = False
            If SplitContainerMainRight.Panel2Collapsed = True Then
                ' When the right outer pane was closed, it reopens with the tree alone at the
                ' width the left pane had.
                SplitContainerMainRight.SplitterDistance = SplitContainerMainRight.ClientRectangle.Width - d
                SplitContainerRight.Panel2Collapsed = True
                SplitContainerMainRight.Panel2Collapsed = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Calls MoveModelTree only when its condition picks the right-to-left branch, so a tree
    ''' already visible on the left stays put.
    ''' </summary>
    Public Sub MoveModelTreeToLeft()
        If SplitContainerLeft.Panel1Collapsed = True Or SplitContainerMain.Panel1Collapsed = True Then
            MoveModelTree()
        End If
    End Sub

    ''' <summary>
    ''' Calls MoveModelTree only when the tree is visible on the left, which selects the
    ''' left-to-right branch.
    ''' </summary>
    Public Sub MoveModelTreeToRight()
        If SplitContainerLeft.Panel1Collapsed = False And SplitContainerMain.Panel1Collapsed = False Then
            MoveModelTree()
        End If
    End Sub

    Private Sub ToolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton11.Click
        ShowHideModelTree()
    End Sub

    Private Sub ToolStripButton14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton14.Click
        ShowHidePropertyBox()
    End Sub

#End Region

#Region "BARRA DELLO STATO IN BASSO"
    ''' <summary>
    ''' Refreshes the status bar with the regulation name, the UI version and either the solver
    ''' version or a solver-missing notice.
    ''' </summary>
    Public Sub UpdateStatusBarVersionInfo()
        If model Is Nothing Then
            ' With no model, the regulation label shows a "---" placeholder, and the UI version
            ' label is left as it was.
            ToolStripStatusLabel6.Text = Language.GetFromDictionary("MainForm", "ToolStripStatusLabel6", "Text", "Controls") & "---"
        Else
            ToolStripStatusLabel6.Text = Language.GetFromDictionary("MainForm", "ToolStripStatusLabel6", "Text", "Controls") & model.Regulations.RegulationCollection(model.CurrentRegulation).GetShortName
            ToolStripStatusLabel8.Text = UIConnection.VerString
        End If
        ' The missing-DLL notice is shown only for a loaded model using the external plastic
        ' solver. Otherwise label 1 shows the solver version and label 2 is hidden.
        If DLLCaller.SolverDllNotFound AndAlso Me.model IsNot Nothing AndAlso Me.model.SolverType = Model.SolverTypeEnum.ExternalPlastic Then
            ToolStripStatusLabel1.Text = Language.GetFromDictionary("MainForm", "ToolStripStatusLabel1", "Text", "Controls")
            ToolStripStatusLabel2.Text = Language.GetFromDictionary("MainForm", "ToolStripStatusLabel2", "Text", "Controls")
            ToolStripStatusLabel1.Visible = False
            ToolStripStatusLabel2.Visible = True
        Else
            ' With a model, its own solver version and type are shown. Without one, the version is
            ' read from DLLCaller with an empty suffix.
            If model IsNot Nothing Then
                ToolStripStatusLabel1.Text = Language.GetFromDictionary(Name, "UpdateStatusBarVersionInfoMsg02") & " " & model.GetSolverVersion(" - " & model.GetSolverType)
            Else
                ToolStripStatusLabel1.Text = Language.GetFromDictionary(Name, "UpdateStatusBarVersionInfoMsg02") & " " & DLLCaller.GetSolverVersion("")
            End If
            ToolStripStatusLabel2.Visible = False
            ToolStripStatusLabel1.Visible = True
        End If
    End Sub

    Private Sub ToolStripButton15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton15.Click
        GBox1.expandAll()
    End Sub

    Private Sub ToolStripButton16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton16.Click
        GBox1.CompressAll()
    End Sub

    Private Sub ToolStripStatusLabel4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabel4.Click
        AskToUnlockModel(False)
    End Sub

    ''' <summary>
    ''' After a Yes confirmation, clears the model block behind a wait form, then swaps the lock
    ''' indicators and refreshes the block-dependent controls. The argument is passed through to
    ''' SetBlockNone.
    ''' </summary>
    Public Sub AskToUnlockModel(Optional ByVal allResponsePath As Boolean = False)
        If ShowMessage.CustomBoxMsgs("MainForm_sblocco1", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.Yes Then
            FormWait.ShowFrmWait(Me, True, "3DMacro", 100, Nothing, False)
            FormWait.frmWait.SetString(Language.GetFromDictionary("MainForm", "AskToUnlockModelMsg01"), 0, -1)
            ' DoEvents pumps pending messages so the wait form and its text are drawn before the
            ' synchronous unlock call holds the UI thread.
            Application.DoEvents()
            Application.DoEvents()
            Application.DoEvents()
            model.SetBlockNone(False, allResponsePath)
            FormWait.HideFrmWait()
            ' The clickable lock label is hidden and label 3 is shown in its place once the block
            ' has been cleared.
            ToolStripStatusLabel4.Visible = False
            ToolStripStatusLabel3.Visible = True
            UpdateModelBlockControls()
        End If
    End Sub

#End Region

End Class
