' Manages the geotechnical results view: ticking analyses by group, routing mouse-wheel zoom to
' the plan, building plan colour schemes from the reports, filtering result lists from plan picks,
' and toggling the side panel. ImpostaSchemiColore reads the SLUgeoA, SLUgeoB and SLE report
' collections of modelGeo in that order and turns them into PlanColorScheme objects, with envelope
' schemes over each section and over everything. The plan control then raises scheme-selection and
' line-click events. Their handlers copy matching items from the hidden "Default" list views into
' the visible ones, so those Default lists must already be filled with items whose Tag holds the
' matching report type.
Imports _3DMCore
Imports _3DMGeoCore
Imports lang3dm

Partial Public Class frmGEO
    Inherits ThemeManagementUI.FormBase

    Private Sub ButtonSelezionaTutto_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSelezionaTutto.Click
        For Each Item As ListViewItem In Me.ListViewAnalisi.Items
            Item.Checked = True
        Next

    End Sub

    Private Sub ButtonDeseleziona_Click(sender As System.Object, e As System.EventArgs) Handles ButtonDeseleziona.Click
        For Each Item As ListViewItem In Me.ListViewAnalisi.Items
            Item.Checked = False
        Next
    End Sub

    ''' <summary>
    ''' Items in groups 0 and 1 are ticked and every other item is unticked, so the list must have
    ''' at least two groups.
    ''' </summary>
    Private Sub ButtonSelezionaNonSimiche_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSelezionaNonSimiche.Click
        For Each Item As ListViewItem In Me.ListViewAnalisi.Items
            If (Item.Group Is Me.ListViewAnalisi.Groups(0)) Or (Item.Group Is Me.ListViewAnalisi.Groups(1)) Then
                Item.Checked = True
            Else
                Item.Checked = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only items in group 2 end up ticked. Group 2 must exist, because indexing a missing group
    ''' throws.
    ''' </summary>
    Private Sub ButtonSelezionaSismiche_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSelezionaSismiche.Click
        For Each Item As ListViewItem In Me.ListViewAnalisi.Items
            If (Item.Group Is Me.ListViewAnalisi.Groups(2)) Then
                Item.Checked = True
            Else
                Item.Checked = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns True and zooms only when the cursor lies strictly inside the plan control's client
    ''' area. The comparisons are strict, so the edge pixels count as outside. For example, with the
    ''' client corner at screen (100,50) and width 400, X=100 and X=500 give False while X=101 gives
    ''' True. On False the caller is left to handle the wheel itself.
    ''' </summary>
    Public Function TryMouseWheelZoom(ByVal delta As Integer) As Boolean
        'verifico se il fare del mouse è sul PlanView (escluse 3D view)
        Dim dxMousePosition As Single = System.Windows.Forms.Control.MousePosition.X
        Dim dyMousePosition As Single = System.Windows.Forms.Control.MousePosition.Y
        ' Converting client (0,0) to screen coordinates gives the top-left of the client area,
        ' which is compared against the screen-space mouse position.
        Dim P As System.Drawing.Point = Me.PlanControlGeo1.PointToScreen(New Point(0, 0)) ' Return Client Area Corner
        If (dxMousePosition > P.X) And (dxMousePosition < P.X + PlanControlGeo1.ClientRectangle.Width) _
            And (dyMousePosition > P.Y) And (dyMousePosition < P.Y + PlanControlGeo1.ClientRectangle.Height) Then
            ' PlanViewMouseWheel takes client coordinates, so the screen position is converted
            ' back before the call.
            Dim p2 As Point = Me.PlanControlGeo1.PointToClient(New Point(CInt(dxMousePosition), CInt(dyMousePosition)))
            Call PlanControlGeo1.PlanViewMouseWheel(p2.X, p2.Y, delta)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Rebuilds all colour schemes from scratch. Each section groups consecutive reports with the
    ''' same name into one scheme. Reports whose foundation FindFoundation cannot resolve are
    ''' skipped.
    ''' </summary>
    Public Sub ImpostaSchemiColore()
        PlanControlGeo1.ColorSchemes.Clear()
        ' The list is already cleared here, so with no reports the plan keeps no schemes. Neither
        ' update call at the end is made in that case.
        If (modelGeo.ReportsSLUgeoA.Count + modelGeo.ReportsSLUgeoB.Count + modelGeo.ReportsSLE.Count) = 0 Then Exit Sub
        Dim currentschema As PlanColorScheme = Nothing
        ' The scheme count at the start of each section is the first index passed to AddEnvelope
        ' for that section.
        Dim i As Integer 'indice del primo colorscheme della sezione
        Dim SectionName As String = ""
        ' This flag is not reset per report. A CodeError matching no Case keeps the value left by
        ' the previous report.
        Dim IsCrashVerifyed As Boolean
        Dim SectionHasResult As Boolean
        SectionHasResult = False
        ' Set when any of the three sections has at least one report with CodeError none. It gates
        ' the overall envelope at the end.
        Dim RiportaLostatoCoerente As Boolean = False
        'Seziona SLUGA
        i = PlanControlGeo1.ColorSchemes.Count
        For Each r As ReportSLUgeoA In modelGeo.ReportsSLUgeoA
            Call FindFoundation(r)
            If (r.foundation Is Nothing) Then Continue For
            ' This name is the grouping key for schemes.
            Dim SName As String = lang3dm.Language.GetFromDictionary("frmGEO", "frmGEO_Msg140") & r.IdCombinazione & " - " & r.Condizione & " - " & r.CoeffSic
            Select Case r.CodeError
                Case ReportSLUgeoA.CodeErrorEnum.none
                    SectionHasResult = True
                    IsCrashVerifyed = False
                Case ReportSLUgeoA.CodeErrorEnum.ErrorResults
                    IsCrashVerifyed = False
                Case ReportSLUgeoA.CodeErrorEnum.ErrorNoStabilita
                    IsCrashVerifyed = False
                Case ReportSLUgeoA.CodeErrorEnum.FsCrashVerifyed
                    IsCrashVerifyed = True
                Case ReportSLUgeoA.CodeErrorEnum.FsCrashVerifyedAndError
                    IsCrashVerifyed = True
            End Select
            ' SectionName carries over from report to report and across sections, so only adjacent
            ' reports with equal names share a scheme. A name that reappears after a different one
            ' starts a new scheme.
            If SName <> SectionName Then 'nuova sezione
                currentschema = New PlanColorScheme(SName)
                currentschema.Add(r.AUStatic, r.foundation.Trace, r.IsNotError, IsCrashVerifyed, r.FsGauge)
                PlanControlGeo1.ColorSchemes.Add(currentschema)
                SectionName = SName
            Else
                currentschema.Add(r.AUStatic, r.foundation.Trace, r.IsNotError, IsCrashVerifyed, r.FsGauge)
            End If
            ' When the foundation belongs to a line master, every other trace on the same wall
            ' whose foundation shares that master is painted with this report's values. The
            ' master's own foundation is excluded.
            If Not (r.foundation.LineFondationMaster Is Nothing) Then
                For Each tr As _3DMCore.Trace In r.foundation.Trace.wall.Traces
                    If Not (tr.Foundation Is Nothing) AndAlso tr.Foundation.LineFondationMaster Is r.foundation.LineFondationMaster AndAlso Not (tr.Foundation Is tr.Foundation.LineFondationMaster) Then
                        currentschema.Add(r.AUStatic, tr.Foundation.Trace, r.IsNotError, IsCrashVerifyed, r.FsGauge)
                    End If
                Next
            End If

        Next
        RiportaLostatoCoerente = SectionHasResult
        ' Count > i + 1 means this section added at least two schemes. For example, with i=0 and
        ' three schemes, 3 > 1 holds and the envelope covers from index 0. A single scheme, or a
        ' section with no error-free report, gets no envelope.
        If SectionHasResult AndAlso (PlanControlGeo1.ColorSchemes.Count > (i + 1)) Then     'Aggiungo gruppo
            PlanControlGeo1.ColorSchemes.AddEnvelope(lang3dm.Language.GetFromDictionary("frmGEO", "frmGEO_Msg141"), i)
        End If

        'Sezione SLUGB
        SectionHasResult = False
        ' i is read after the previous envelope may have been added, so this section's range
        ' starts after it.
        i = PlanControlGeo1.ColorSchemes.Count
        For Each r As ReportSLUgeoB In modelGeo.ReportsSLUgeoB
            Call FindFoundation(r)
            If (r.foundation Is Nothing) Then Continue For
            Dim SName As String = lang3dm.Language.GetFromDictionary("frmGEO", "frmGEO_Msg142") & r.IdCombinazione & " - " & r.Condizione & " - " & r.CoeffSic
            Select Case r.CodeError
                Case ReportSLUgeoB.CodeErrorEnum.none
                    IsCrashVerifyed = False
                    SectionHasResult = True
                Case ReportSLUgeoB.CodeErrorEnum.ErrorResults
                    IsCrashVerifyed = False
                Case ReportSLUgeoB.CodeErrorEnum.ErrorNoStabilita
                    IsCrashVerifyed = False
                Case ReportSLUgeoB.CodeErrorEnum.FsCrashVerifyed
                    IsCrashVerifyed = True
            End Select

            If SName <> SectionName Then 'nuova sezione
                currentschema = New PlanColorScheme(SName)
                currentschema.Add(r.AUStatic, r.foundation.Trace, r.IsNotError, IsCrashVerifyed, r.FsGauge)
                PlanControlGeo1.ColorSchemes.Add(currentschema)
                SectionName = SName
            Else
                currentschema.Add(r.AUStatic, r.foundation.Trace, r.IsNotError, IsCrashVerifyed, r.FsGauge)
            End If
            If Not (r.foundation.LineFondationMaster Is Nothing) Then
                For Each tr As _3DMCore.Trace In r.foundation.Trace.wall.Traces
                    If Not (tr.Foundation Is Nothing) AndAlso tr.Foundation.LineFondationMaster Is r.foundation.LineFondationMaster AndAlso Not (tr.Foundation Is tr.Foundation.LineFondationMaster) Then
                        currentschema.Add(r.AUStatic, tr.Foundation.Trace, r.IsNotError, IsCrashVerifyed, r.FsGauge)
                    End If
                Next
            End If
        Next
        ' The flags are OR-ed together, so a valid result in any earlier section keeps the overall
        ' envelope enabled.
        RiportaLostatoCoerente = RiportaLostatoCoerente Or SectionHasResult
        If SectionHasResult AndAlso (PlanControlGeo1.ColorSchemes.Count > (i + 1)) Then     'Aggiungo gruppo
            PlanControlGeo1.ColorSchemes.AddEnvelope(lang3dm.Language.GetFromDictionary("frmGEO", "frmGEO_Msg143"), i)
        End If

        'Sezione SLE
        SectionHasResult = False
        i = PlanControlGeo1.ColorSchemes.Count
        For Each r As ReportSLE In modelGeo.ReportsSLE
            Call FindFoundation(r)
            If (r.foundation Is Nothing) Then Continue For
            ' Str puts a leading space before non-negative numbers, so the name reads "Pos= 3"
            ' rather than "Pos=3".
            Dim SName As String = lang3dm.Language.GetFromDictionary("frmGEO", "frmGEO_Msg144") & r.IdCombinazione & " - " & r.Condizione & " - Pos=" & Str(r.Posizione)
            Select Case r.CodeError
                Case ReportSLE.CodeErrorEnum.none
                    IsCrashVerifyed = False
                    SectionHasResult = True
                Case ReportSLE.CodeErrorEnum.ErrorResults
                    IsCrashVerifyed = False
                Case ReportSLE.CodeErrorEnum.ErrorAccidentalWithoutSeismic
                    IsCrashVerifyed = False
                Case ReportSLE.CodeErrorEnum.ErrorLoadFactors
                    IsCrashVerifyed = True
                Case ReportSLE.CodeErrorEnum.ErrorSeismicLoad
                    IsCrashVerifyed = True
                Case ReportSLE.CodeErrorEnum.ErrorAccidentalWithMultipleDss
                    IsCrashVerifyed = True
            End Select

            If SName <> SectionName Then 'nuova sezione
                currentschema = New PlanColorScheme(SName)
                currentschema.Add(r.AUStatic, r.foundation.Trace, r.IsNotError, IsCrashVerifyed, r.FsGauge)
                PlanControlGeo1.ColorSchemes.Add(currentschema)
                SectionName = SName
            Else
                currentschema.Add(r.AUStatic, r.foundation.Trace, r.IsNotError, IsCrashVerifyed, r.FsGauge)
            End If
            If Not (r.foundation.LineFondationMaster Is Nothing) Then
                For Each tr As _3DMCore.Trace In r.foundation.Trace.wall.Traces
                    If Not (tr.Foundation Is Nothing) AndAlso tr.Foundation.LineFondationMaster Is r.foundation.LineFondationMaster AndAlso Not (tr.Foundation Is tr.Foundation.LineFondationMaster) Then
                        currentschema.Add(r.AUStatic, tr.Foundation.Trace, r.IsNotError, IsCrashVerifyed, r.FsGauge)
                    End If
                Next
            End If
        Next
        RiportaLostatoCoerente = RiportaLostatoCoerente Or SectionHasResult
        If SectionHasResult AndAlso (PlanControlGeo1.ColorSchemes.Count > (i + 1)) Then     'Aggiungo gruppo
            PlanControlGeo1.ColorSchemes.AddEnvelope(lang3dm.Language.GetFromDictionary("frmGEO", "frmGEO_Msg145"), i)
        End If

        ' The overall envelope starts at index 0, so it spans every scheme built above. It is
        ' added only when some section had a valid result and more than one scheme exists.
        If RiportaLostatoCoerente AndAlso PlanControlGeo1.ColorSchemes.Count > 1 Then
            PlanControlGeo1.ColorSchemes.AddEnvelope(lang3dm.Language.GetFromDictionary("frmGEO", "frmGEO_Msg146"), 0)
        End If

        ' With several schemes, the last one added is selected, which is the overall envelope when
        ' that was created. A single scheme only triggers a refresh.
        If PlanControlGeo1.ColorSchemes.Count > 1 Then
            PlanControlGeo1.ColorSchemeUpdated_and_SelectLastColorScheme()
        Else
            PlanControlGeo1.ColorSchemesUpdated()
        End If
    End Sub

    ''' <summary>
    ''' A scheme with no AUStatic shows the list of checks performed instead. Otherwise each visible
    ''' list is refilled from its Default list, keeping items whose report holds the very same
    ''' AUStatic object (reference comparison).
    ''' </summary>
    Private Sub PlanControlGeo1_ToolStripDropDownButton1(ByVal sender As Object, ByVal CurrentColorSchemes As _3DMCore.PlanColorScheme) Handles PlanControlGeo1.ToolStripDropDownButton1
        If CurrentColorSchemes.AUStatic Is Nothing Then VisualizzaVerificheEseguite() : Exit Sub
        ListViewCapacitaPortante.Items.Clear()
        For Each ListViewFondazione As ListViewItem In ListViewCapacitaPortanteDefault.Items
            If CType(ListViewFondazione.Tag, ReportSLUgeoA).AUStatic Is CurrentColorSchemes.AUStatic Then
                ' A ListViewItem can belong to only one ListView, so a clone is added and the
                ' Default list keeps its original.
                ListViewFondazione = CType(ListViewFondazione.Clone, ListViewItem)
                ListViewCapacitaPortante.Items.Add(ListViewFondazione)
            End If
        Next
        ListViewScorrimento.Items.Clear()
        For Each ListViewFondazione As ListViewItem In ListViewScorrimentoDefault.Items
            If CType(ListViewFondazione.Tag, ReportSLUgeoB).AUStatic Is CurrentColorSchemes.AUStatic Then
                ListViewFondazione = CType(ListViewFondazione.Clone, ListViewItem)
                ListViewScorrimento.Items.Add(ListViewFondazione)
            End If
        Next
        ListViewCedimenti.Items.Clear()
        For Each ListViewFondazione As ListViewItem In ListViewCedimentiDefault.Items
            If CType(ListViewFondazione.Tag, ReportSLE).AUStatic Is CurrentColorSchemes.AUStatic Then
                ListViewFondazione = CType(ListViewFondazione.Clone, ListViewItem)
                ListViewCedimenti.Items.Add(ListViewFondazione)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Filters the three result lists down to the foundation of the clicked trace. tr.Foundation
    ''' must not be Nothing here, since it is dereferenced.
    ''' </summary>
    Private Sub PlanControlGeo1_PlanLineClick(ByVal sender As Object, ByVal tr As _3DMCore.Trace, ByVal buttons As System.Windows.Forms.MouseButtons) Handles PlanControlGeo1.PlanLineClick
        Dim IdFondazione As Integer = tr.FoundationId
        ' For a foundation that is part of a line, the master's Id is used, so clicking any
        ' segment shows the results reported for the whole line.
        If Not (tr.Foundation.LineFondationMaster Is Nothing) Then IdFondazione = tr.Foundation.LineFondationMaster.Id
        ListViewCapacitaPortante.Items.Clear()
        For Each ListViewFondazione As ListViewItem In ListViewCapacitaPortanteDefault.Items
            If CType(ListViewFondazione.Tag, ReportSLUgeoA).IdFondazione = IdFondazione Then
                ListViewFondazione = CType(ListViewFondazione.Clone, ListViewItem)
                ListViewCapacitaPortante.Items.Add(ListViewFondazione)
            End If
        Next
        ListViewScorrimento.Items.Clear()
        For Each ListViewFondazione As ListViewItem In ListViewScorrimentoDefault.Items
            If CType(ListViewFondazione.Tag, ReportSLUgeoB).IdFondazione = IdFondazione Then
                ListViewFondazione = CType(ListViewFondazione.Clone, ListViewItem)
                ListViewScorrimento.Items.Add(ListViewFondazione)
            End If
        Next
        ListViewCedimenti.Items.Clear()
        For Each ListViewFondazione As ListViewItem In ListViewCedimentiDefault.Items
            If CType(ListViewFondazione.Tag, ReportSLE).IdFondazione = IdFondazione Then
                ListViewFondazione = CType(ListViewFondazione.Clone, ListViewItem)
                ListViewCedimenti.Items.Add(ListViewFondazione)
            End If
        Next
    End Sub


    ''' <summary>
    ''' This button and ToolStripButton4 form a pair. Each one flips the panel state, re-fits the
    ''' plan to its new size, and shows only the other button. The state is flipped rather than set,
    ''' so the two stay correct only while visibility and panel state remain in step.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        SplitContainer0.Panel2Collapsed = Not SplitContainer0.Panel2Collapsed
        PlanControlGeo1.ZoomAll()
        ToolStripButton1.Visible = False
        ToolStripButton4.Visible = True
    End Sub

    ''' <summary>
    ''' Reverses ToolStripButton1: restores the panel, zooms to fit, and shows ToolStripButton1
    ''' again.
    ''' </summary>
    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        SplitContainer0.Panel2Collapsed = Not SplitContainer0.Panel2Collapsed
        PlanControlGeo1.ZoomAll()
        ToolStripButton1.Visible = True
        ToolStripButton4.Visible = False
    End Sub

End Class
