' A form for choosing which model joints belong to the push set of each seismic or dynamic
' analysis, and the mass coefficient of each joint. Prepare must run first: it stores the model
' and lists the analyses. Selecting one analysis fills the grid with its joints, and Button2
' rebuilds that analysis's push set from the ticked rows. The grid rows follow the order of the
' analysis's ModelPoints, and saving relies on that row index.
Imports _3DMCore.PushSet
Imports _3DMCore.Analysis

Public Class frmEditPushSetMJ

    ''' <summary>
    ''' Set only by Prepare.
    ''' </summary>
    Private model As _3DMCore.Model

    Public Sub Prepare(m As _3DMCore.Model)
        Me.model = m
        Me.ListView4.Items.Clear()
        ' Only analyses of type SeismicOrDynamic are listed. Each item keeps its analysis in Tag,
        ' which the handlers cast back.
        For Each au As _3DMCore.AUStatic In Me.model.Elements.AUStatics
            If au.AUAnalysisType = _3DMCore.Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then
                Dim lvi As New ListViewItem(au.Name)
                Me.ListView4.Items.Add(lvi)
                lvi.SubItems.Add(au.GetControlTypeString())
                lvi.SubItems.Add("....")
                lvi.Tag = au
            End If
        Next
        ' The grid stays empty and disabled until exactly one analysis is selected.
        Me.DataGridView1.Rows.Clear()
        Me.DataGridView1.Enabled = False

        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub

    Private Sub ListView4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView4.SelectedIndexChanged
        ' Selecting none or several analyses clears the grid and disables it.
        If Me.ListView4.SelectedItems.Count <> 1 Then
            Me.DataGridView1.Rows.Clear()
            Me.DataGridView1.Enabled = False
        Else
            Dim au As _3DMCore.AUStatic = Me.ListView4.SelectedItems(0).Tag
            Dim i As Integer = 0
            Me.DataGridView1.Rows.Clear()
            ' With no joints, a single row shows a gray localized message in column 1, and the
            ' grid stays disabled.
            If au.ModelPoints.Count = 0 Then
                Me.DataGridView1.Rows.Add()
                Me.DataGridView1.Item(1, 0).Value = lang3dm.Language.GetFromDictionary("frmEditPushSetMJ", "frmEditPushSetMJ_Msg001")
                Me.DataGridView1.Item(1, 0).Style.ForeColor = Color.Gray
                Me.DataGridView1.Enabled = False
            Else
                For Each p As _3DMCore.AnalysisModelJoint In au.ModelPoints

                    Me.DataGridView1.Rows.Add()
                    Me.DataGridView1.Rows(i).Tag = p
                    ' The checkbox column is ticked when the joint is already in the push set.
                    Me.DataGridView1.Item(0, i).Value = p.IsInPushSet(au.PushSet)
                    Me.DataGridView1.Item(1, i).Value = p.ID
                    Me.DataGridView1.Item(2, i).Value = p.GetDescription(False)
                    Me.DataGridView1.Item(3, i).Value = p.GetZ()
                    ' Joints already in the push set show their stored coefficient; all other
                    ' joints default to 1.
                    Me.DataGridView1.Item(4, i).Value = If(p.IsInPushSet(au.PushSet), p.xMassCoefficient(au.PushSet), 1)
                    Me.DataGridView1.Item(0, i).Style.ForeColor = Color.Black
                    Me.DataGridView1.Item(1, i).Style.ForeColor = Color.Black
                    Me.DataGridView1.Item(2, i).Style.ForeColor = Color.Black
                    Me.DataGridView1.Item(3, i).Style.ForeColor = Color.Black
                    Me.DataGridView1.Item(4, i).Style.ForeColor = Color.Black
                    ' Only the checkbox and coefficient columns can be edited.
                    Me.DataGridView1.Item(0, i).ReadOnly = False
                    Me.DataGridView1.Item(1, i).ReadOnly = True
                    Me.DataGridView1.Item(2, i).ReadOnly = True
                    Me.DataGridView1.Item(3, i).ReadOnly = True
                    Me.DataGridView1.Item(4, i).ReadOnly = False
                    i += 1
                Next
                Me.DataGridView1.Enabled = True
            End If
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        If Me.ListView4.SelectedItems.Count = 1 Then
            Dim au As _3DMCore.AUStatic = Me.ListView4.SelectedItems(0).Tag
            ' The grid is not refreshed here, so the analysis must be selected again to see the
            ' new points.
            au.SetDefaultModelPoints(_3DMCore.Analysis.SetIfEnum.ALLWAYS, True)
        End If
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    Private Sub DataGridView1_CurrentCellDirtyStateChanged(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles DataGridView1.CurrentCellDirtyStateChanged

        ' End of edit on each click on check box
        If DataGridView1.IsCurrentCellDirty Then
            ' Committing at once puts the checkbox state into the cell's Value, which Button2
            ' reads.
            DataGridView1.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub


    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim pr As _3DMCore.PushSet
        If Me.ListView4.SelectedItems.Count <> 1 Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmEditPushSetMJ_needanalisysselection", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        Else
            Dim au As _3DMCore.AUStatic = Me.ListView4.SelectedItems(0).Tag
            pr = au.PushSet
            ' Replacing the collection with an empty one drops any joints left unticked.
            pr.ModelPoints = New _3DMCore.ModelPointCollection()

            For i = 0 To Me.DataGridView1.Rows.Count - 1
                ' The row index i is used for the grid, Displ and mjDisp together. For example,
                ' ticking rows 0 and 2 adds two points and copies displacements 0 and 2 into
                ' Displ(0) and Displ(2).
                If Me.DataGridView1.Item(0, i).Value = True Then

                    Dim mp As New _3DMCore.ModelPoint(DataGridView1.Rows(i).Tag)
                    pr.ModelPoints.Add(mp)
                    pr.Displ(i) = au.ForceAnalysis.AnalysisResponse.mjDisp(i)
                    ' Val gives 0 for text that does not start with a number.
                    mp.MassCoefficient = Val(DataGridView1.Item(4, i).Value)
                End If
            Next
            ' nTracks equals the number of ticked rows.
            pr.nTracks = pr.ModelPoints.Count()
        End If

    End Sub
End Class
