Imports _3DMCore
Imports BaseLyr

' The handlers of the alignment, column, slab-texture, break and point-displacement controls.
' A button is checked on MouseDown; its Click stores the choice, which the next element drawn
' takes, and gives it to the selected elements when the panel edits a selection.
Partial Public Class CoordinateContainerControl2
    Inherits UserControl

    ''' <summary>
    ''' Checks the pressed button and clears the other buttons of its strip, so one choice shows.
    ''' </summary>
    Private Sub ToolStripButtonSelect(ByVal b As ToolStripButton)
        If b.Owner IsNot Nothing Then
            For Each tsi As ToolStripItem In b.Owner.Items
                If TypeOf tsi Is ToolStripButton AndAlso tsi IsNot b Then CType(tsi, ToolStripButton).Checked = False
            Next
        End If
        b.Checked = True
    End Sub

    Private Sub RefreshPlan()
        If utility IsNot Nothing AndAlso utility._frm IsNot Nothing Then utility._frm.ExPictureBox1.Refresh()
    End Sub

#Region "Line alignment"

    Private Sub SetPlumbingLine(ByVal pl As TDBDrawingTool.PlumbingType)
        PlumbingLine = pl
        ShowPlumbing(pl)
        If Purpose = PurposeType.Edit Then
            ModelManagement.TraceOperations.ApplyPlumbing(pl)
            ModelManagement.GFrameOperations.ApplyPlumbing(pl)
            RefreshPlan()
        End If
    End Sub

    Private Sub ToolStripButtonAllineamentoSx_Click(sender As Object, e As EventArgs) Handles ToolStripButtonAllineamentoSx.Click
        SetPlumbingLine(TDBDrawingTool.PlumbingType.LeftOrInternal)
    End Sub

    Private Sub ToolStripButtonAllineamentoMidle_Click(sender As Object, e As EventArgs) Handles ToolStripButtonAllineamentoMidle.Click
        SetPlumbingLine(TDBDrawingTool.PlumbingType.Middle)
    End Sub

    Private Sub ToolStripButtonAllineamentoDx_Click(sender As Object, e As EventArgs) Handles ToolStripButtonAllineamentoDx.Click
        SetPlumbingLine(TDBDrawingTool.PlumbingType.RightOrExternal)
    End Sub

#End Region

#Region "Column alignment"

    Private Sub SetPlumbingColumn(ByVal pl As TDBDrawingTool.PlumbingType)
        PlumbingColumn = pl
        ShowPlumbing(pl)
        If Purpose = PurposeType.Edit Then
            ModelManagement.GFrameOperations.ApplyPlumbing(pl)
            RefreshPlan()
        End If
    End Sub

    Private Sub ToolStripButtonColCentre_Click(sender As Object, e As EventArgs) Handles ToolStripButtonColCentre.Click
        SetPlumbingColumn(TDBDrawingTool.PlumbingType.ColCentre)
    End Sub

    Private Sub ToolStripButtonColDownLeft_Click(sender As Object, e As EventArgs) Handles ToolStripButtonColDownLeft.Click
        SetPlumbingColumn(TDBDrawingTool.PlumbingType.DownLeft)
    End Sub

    Private Sub ToolStripButtonColDownMid_Click(sender As Object, e As EventArgs) Handles ToolStripButtonColDownMid.Click
        SetPlumbingColumn(TDBDrawingTool.PlumbingType.DownMid)
    End Sub

    Private Sub ToolStripButtonColDownRight_Click(sender As Object, e As EventArgs) Handles ToolStripButtonColDownRight.Click
        SetPlumbingColumn(TDBDrawingTool.PlumbingType.DownRight)
    End Sub

    Private Sub ToolStripButtonColMidLeft_Click(sender As Object, e As EventArgs) Handles ToolStripButtonColMidLeft.Click
        SetPlumbingColumn(TDBDrawingTool.PlumbingType.MidLeft)
    End Sub

    Private Sub ToolStripButtonColMidRight_Click(sender As Object, e As EventArgs) Handles ToolStripButtonColMidRight.Click
        SetPlumbingColumn(TDBDrawingTool.PlumbingType.MidRight)
    End Sub

    Private Sub ToolStripButtonColUpLeft_Click(sender As Object, e As EventArgs) Handles ToolStripButtonColUpLeft.Click
        SetPlumbingColumn(TDBDrawingTool.PlumbingType.UpLeft)
    End Sub

    Private Sub ToolStripButtonColUpMid_Click(sender As Object, e As EventArgs) Handles ToolStripButtonColUpMid.Click
        SetPlumbingColumn(TDBDrawingTool.PlumbingType.UpMid)
    End Sub

    Private Sub ToolStripButtonColUpRight_Click(sender As Object, e As EventArgs) Handles ToolStripButtonColUpRight.Click
        SetPlumbingColumn(TDBDrawingTool.PlumbingType.UpRight)
    End Sub

    Private Sub ToolStripButtonCol_MouseDown(sender As Object, e As MouseEventArgs) Handles ToolStripButtonColCentre.MouseDown, ToolStripButtonColDownLeft.MouseDown, ToolStripButtonColDownMid.MouseDown, ToolStripButtonColDownRight.MouseDown,
                                                                                            ToolStripButtonColMidLeft.MouseDown, ToolStripButtonColMidRight.MouseDown, ToolStripButtonColUpLeft.MouseDown, ToolStripButtonColUpMid.MouseDown, ToolStripButtonColUpRight.MouseDown
        ToolStripButtonSelect(CType(sender, ToolStripButton))
    End Sub

#End Region

#Region "Slab texture"

    ''' <summary>
    ''' Slab span: single in X (edges 0-2) or Y (edges 1-3), both ways in X or Y, or custom.
    ''' </summary>
    Private Sub SetTexture(ByVal tt As FloorTexture.TextureTypes)
        TextureType = tt
        If Purpose = PurposeType.Edit Then
            ModelManagement.SimpleBodyOperations.ApplyTexture(tt)
            RefreshPlan()
        End If
    End Sub

    Private Sub ToolStripButtonAllineamentoSolaioX_Click(sender As Object, e As EventArgs) Handles ToolStripButtonAllineamentoSolaioX.Click
        SetTexture(FloorTexture.TextureTypes.Single02)
    End Sub

    Private Sub ToolStripButtonAllineamentoSolaioY_Click(sender As Object, e As EventArgs) Handles ToolStripButtonAllineamentoSolaioY.Click
        SetTexture(FloorTexture.TextureTypes.Single13)
    End Sub

    Private Sub ToolStripButtonAllineamentoDoppioX_Click(sender As Object, e As EventArgs) Handles ToolStripButtonAllineamentoDoppioX.Click
        SetTexture(FloorTexture.TextureTypes.Uniform02)
    End Sub

    Private Sub ToolStripButtonAllineamentoDoppioY_Click(sender As Object, e As EventArgs) Handles ToolStripButtonAllineamentoDoppioY.Click
        SetTexture(FloorTexture.TextureTypes.Uniform13)
    End Sub

    Private Sub ToolStripButtonOrdituraCustom_Click(sender As Object, e As EventArgs) Handles ToolStripButtonOrdituraCustom.Click
        SetTexture(FloorTexture.TextureTypes.Custom)
    End Sub

    Private Sub ToolStripButtonSolaio_MouseDown(sender As Object, e As MouseEventArgs) Handles ToolStripButtonAllineamentoSolaioX.MouseDown, ToolStripButtonAllineamentoSolaioY.MouseDown,
                                                                                                ToolStripButtonAllineamentoDoppioX.MouseDown, ToolStripButtonAllineamentoDoppioY.MouseDown, ToolStripButtonOrdituraCustom.MouseDown
        ToolStripButtonSelect(CType(sender, ToolStripButton))
    End Sub

#End Region

#Region "Editing tools"

    Private Sub BreakElementButton_Click(sender As Object, e As EventArgs) Handles BreakElementButton.Click
        DeactiveEditButtons(BreakElementButton)
        BreakElementButton.Checked = Not BreakElementButton.Checked
        If BreakElementButton.Checked Then
            utility.modeOfUseCurrent = ModeOfUseEnum.BreakObject
        Else
            utility.modeOfUseCurrent = ModeOfUseEnum.SelectByClick
        End If
        utility.UpdatePictureBox()
    End Sub

#End Region

#Region "Point displacement"

    ''' <summary>
    ''' The selected displacement point loads take the value and the load condition being edited.
    ''' While a new load is being drawn there is none selected: it takes them when it is created.
    ''' </summary>
    Private Function SelectedPointDisps() As List(Of TDBPointLoad)
        Dim l As New List(Of TDBPointLoad)
        For Each o As Object In ModelManagement.ModelSelector.ElementsSelected
            If TypeOf o Is TDBPointLoad AndAlso CType(o, TDBPointLoad).IsDisp Then l.Add(CType(o, TDBPointLoad))
        Next
        Return l
    End Function

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        If SuspendEvent OrElse ComboBox1.SelectedItem Is Nothing Then Exit Sub
        For Each p As TDBPointLoad In SelectedPointDisps()
            p.LoadCondition = CType(ComboBox1.SelectedItem, LoadCondition)
        Next
        RefreshPlan()
    End Sub

    Private Sub UnitsControl1_ValueChanged() Handles UnitsControl1.ValueChanged
        If SuspendEvent Then Exit Sub
        For Each p As TDBPointLoad In SelectedPointDisps()
            p.Value = UnitsControl1.GetValue()
        Next
        RefreshPlan()
    End Sub

#End Region

End Class
