' Toolbar and menu handlers for the geotechnical check form. Two menu handlers rebuild the three
' visible result lists from their "Default" counterparts, which hold every item, using the report
' object stored in each item's Tag. Other buttons collapse or restore the left panel, close the
' form, run DoVerifica, or open the options dialog on modelGeo. FindFoundation resolves a report's
' foundation from its IdFondazione and caches it on the report, so later calls on that report skip
' the search.
Imports _3DMGeoCore

Partial Public Class frmGEO
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Shows only items whose report has IsNotError set to False. Each list is cleared first, so
    ''' repeated clicks never duplicate items.
    ''' </summary>
    Private Sub VisualizzaLeVerificheNonEseguiteToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles VisualizzaLeVerificheNonEseguiteToolStripMenuItem.Click
        ListViewCapacitaPortante.Items.Clear()
        For Each item As ListViewItem In ListViewCapacitaPortanteDefault.Items
            ' The Tag must hold a ReportSLUgeoA. Any other type makes CType throw, and a Tag of
            ' Nothing throws on the IsNotError access.
            If ((CType(item.Tag, ReportSLUgeoA).IsNotError) = False) Then
                ' A ListViewItem can belong to only one ListView, so the original stays in the
                ' Default list and a clone is added here.
                item = item.Clone()
                ListViewCapacitaPortante.Items.Add(item)
            End If
        Next
        ListViewScorrimento.Items.Clear()
        For Each item As ListViewItem In ListViewScorrimentoDefault.Items
            If ((CType(item.Tag, ReportSLUgeoB).IsNotError) = False) Then
                item = item.Clone()
                ListViewScorrimento.Items.Add(item)
            End If
        Next
        ListViewCedimenti.Items.Clear()
        For Each item As ListViewItem In ListViewCedimentiDefault.Items
            If ((CType(item.Tag, ReportSLE).IsNotError) = False) Then
                item = item.Clone()
                ListViewCedimenti.Items.Add(item)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Keeps reports that have no error and a safety factor of at least 1.0. For example, Fs 1.0 is
    ''' kept and 0.98 is dropped. An errored report is dropped even if its Fs is 1.5.
    ''' </summary>
    Private Sub VisualizzaLeVerificheSoddisfatteToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles VisualizzaLeVerificheSoddisfatteToolStripMenuItem.Click
        ListViewCapacitaPortante.Items.Clear()
        For Each item As ListViewItem In ListViewCapacitaPortanteDefault.Items
            Dim rs As ReportSLUgeoA = CType(item.Tag, ReportSLUgeoA)
            If ((rs.IsNotError) AndAlso (rs.Fs >= 1.0F)) Then
                item = item.Clone()
                ListViewCapacitaPortante.Items.Add(item)
            End If
        Next
        ListViewScorrimento.Items.Clear()
        For Each item As ListViewItem In ListViewScorrimentoDefault.Items
            Dim rs As ReportSLUgeoB = CType(item.Tag, ReportSLUgeoB)
            If ((rs.IsNotError) AndAlso (rs.Fs >= 1.0F)) Then
                item = item.Clone()
                ListViewScorrimento.Items.Add(item)
            End If
        Next
        ListViewCedimenti.Items.Clear()
        For Each item As ListViewItem In ListViewCedimentiDefault.Items
            Dim rs As ReportSLE = CType(item.Tag, ReportSLE)
            If ((rs.IsNotError) AndAlso (rs.Fs >= 1.0F)) Then
                item = item.Clone()
                ListViewCedimenti.Items.Add(item)
            End If
        Next
    End Sub


    Private Sub ToolStripButton2_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton2.Click
        ' Both buttons invert the same collapse flag and swap visibility, so only one of the pair
        ' is shown at a time. Each also resets the inner splitter to 32 pixels.
        SplitContainer0.Panel1Collapsed = Not SplitContainer0.Panel1Collapsed
        SplitContainer1.SplitterDistance = 32
        ToolStripButton2.Visible = False
        ToolStripButton3.Visible = True
    End Sub

    Private Sub ToolStripButton3_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton3.Click
        SplitContainer0.Panel1Collapsed = Not SplitContainer0.Panel1Collapsed
        SplitContainer1.SplitterDistance = 32
        ToolStripButton2.Visible = True
        ToolStripButton3.Visible = False
    End Sub


    Private Sub ToolStripButton6_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton6.Click
        ' Disposing the form closes it and releases its controls without asking for confirmation.
        Me.Dispose()
    End Sub

    Private Sub ToolStripButton5_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton5.Click
        DoVerifica()
    End Sub

    Private Sub ToolStripButton7_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton7.Click
        ' Using disposes the dialog once ShowDialog returns. The dialog result is not read here.
        Using modalita As frmOpzioniGeo = New frmOpzioniGeo(modelGeo)
            modalita.ShowDialog()
        End Using

    End Sub

    ''' <summary>
    ''' Searches only when the report's foundation is still Nothing. Walls are scanned in order, and
    ''' the first line foundation with a matching Id is stored. If nothing matches, foundation stays
    ''' Nothing. Any other PastableFormat type is left unchanged.
    ''' </summary>
    Private Sub FindFoundation(rs As _3DMCore.PastableFormat)
        If TypeOf (rs) Is ReportSLE Then
            If (CType(rs, ReportSLE).foundation Is Nothing) Then
                For Each wall As _3DMCore.Wall In modelGeo.model.Elements.Walls
                    Dim foundations = From w In wall.Elements.LineFoundations Where w.Id = CType(rs, ReportSLE).IdFondazione Select w
                    ' Count runs the query once, and First runs it again to take the earliest
                    ' match in this wall.
                    If (foundations.Count > 0) Then
                        CType(rs, ReportSLE).foundation = foundations.First()
                        Return
                    End If
                Next
            End If
        ElseIf TypeOf (rs) Is ReportSLUgeoA Then
            If (CType(rs, ReportSLUgeoA).foundation Is Nothing) Then
                For Each wall As _3DMCore.Wall In modelGeo.model.Elements.Walls
                    Dim foundations = From w In wall.Elements.LineFoundations Where w.Id = CType(rs, ReportSLUgeoA).IdFondazione Select w
                    If (foundations.Count > 0) Then
                        CType(rs, ReportSLUgeoA).foundation = foundations.First()
                        Return
                    End If
                Next
            End If
        ElseIf TypeOf (rs) Is ReportSLUgeoB AndAlso (CType(rs, ReportSLUgeoB).foundation Is Nothing) Then
            For Each wall As _3DMCore.Wall In modelGeo.model.Elements.Walls
                Dim foundations = From w In wall.Elements.LineFoundations Where w.Id = CType(rs, ReportSLUgeoB).IdFondazione Select w
                If (foundations.Count > 0) Then
                    CType(rs, ReportSLUgeoB).foundation = foundations.First()
                    Return
                End If
            Next
        End If
    End Sub

End Class
