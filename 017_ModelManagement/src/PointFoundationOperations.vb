Imports _3DMCore

Public Class PointFoundationOperations


    ''' <summary>
    ''' Disegna le fondazioni puntuali
    ''' </summary>
    ''' <param name="gr">contesto grafico</param>
    ''' <param name="model">oggetto Modello</param>
    ''' <param name="level">quota al di sotto della quale disegnare gli elementi</param>
    ''' <param name="ScaleFactor">fattore di scala</param>
    Friend Shared Sub Draw(ByVal gr As System.Drawing.Graphics, ByVal model As _3DMCore.Model, ByVal wall As _3DMCore.Wall, ByVal level As Single, ByVal ScaleFactor As Single, ByVal PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum)

        For Each pointFoundation As _3DMCore.PointFoundation In model.Elements.PointFoundations
            Select Case PreFilterContext
                Case BaseLyr.BaseMain.PreFilterContextEnum.planviewPrefilter
                    ' The found level objects are compared by reference, so a foundation is
                    ' drawn whenever both elevations resolve to the same level, even when they
                    ' are not equal.
                    If model.Levels.FindLevel(pointFoundation.ZLevel, False) = model.Levels.FindLevel(level, False) Then
                        DrawPB(gr, model, pointFoundation, pointFoundation.Highlighted, ScaleFactor)
                    End If


                Case BaseLyr.BaseMain.PreFilterContextEnum.wallPrefilter
                    ' The wall view draws every foundation, with no level filter.
                    DrawWB(gr, model, wall, pointFoundation, pointFoundation.Highlighted, ScaleFactor)


            End Select

        Next
    End Sub


    ''' <summary>
    ''' Disegna una pointFoundation
    ''' visualizzazione in pianta
    ''' </summary>
    ''' <param name="gr">contesto grafico</param>
    ''' <param name="model">oggetto modello</param>
    ''' <param name="pf">pointFoundation da disegnare</param>
    ''' <param name="highlight">indica se disegnare in evidenziato</param>
    ''' <param name="ScaleFactor">fattore di scala attuale</param>
    Friend Shared Sub DrawPB(ByVal gr As System.Drawing.Graphics, ByVal model As _3DMCore.Model, ByVal pf As _3DMCore.PointFoundation, ByVal highlight As Boolean, ByVal ScaleFactor As Single)


    End Sub


    ''' <summary>
    ''' Disegna una pointFoundation
    ''' Visualizzazione in parete
    ''' </summary>
    ''' <param name="gr">contesto grafico</param>
    ''' <param name="model">oggetto modello</param>
    ''' <param name="pf">Pointfoundation da disegnare</param>
    ''' <param name="highlight">indica se disegnare in evidenziato</param>
    ''' <param name="scaleFactor">fattore di scala attuale</param>
    Friend Shared Sub DrawWB(ByVal gr As System.Drawing.Graphics, _
                                ByVal model As _3DMCore.Model, _
                                ByVal wall As _3DMCore.Wall, _
                                ByVal pf As _3DMCore.PointFoundation, _
                                ByVal highlight As Boolean, _
                                ByVal scaleFactor As Single)


        If pf Is Nothing Then Exit Sub

        Dim v0, v1 As New BaseLyr.Vector3F
        Dim list As New List(Of System.Drawing.PointF)
        GetPointsInWB(pf, list, wall)         ' Ottengo le coordinate di disegno

        ' Fewer than four points means no matching geometry frame was found or the conversion
        ' to wall coordinates failed, and list(0) to list(3) are indexed below.
        If list.Count < 4 Then Return

        ' Pen widths are divided by scaleFactor: at scaleFactor 2 the thick pen is 2 units
        ' wide.
        Dim penFoundation As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Brushes.Black, 4 / scaleFactor)
        Dim penFoundation1 As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Brushes.Black, 1 / scaleFactor)

        Dim penHighlight As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Brushes.Yellow, 3 / scaleFactor)
        Dim highlightBrush As System.Drawing.Brush = New System.Drawing.SolidBrush(System.Drawing.Color.Blue)

        ' The fill comes before the outline so that the outline stays visible on top of it.
        gr.FillPolygon(highlightBrush, list.ToArray)

        Dim f As Integer = 80
        ' list(0) and list(2) are opposite corners, so b1 equals the section's GetMaxH; for
        ' example, corners at x 180 and 220 give b1 = 40.
        Dim b1 As Single = Math.Abs(list(0).X - list(2).X)
        ' The rectangle starts at list(3), 80 units below the application point, and is 80
        ' high and b1 wide, so it outlines the same area as the filled polygon: y-80 to y, and
        ' the width of the section.
        gr.DrawRectangle(penFoundation1, list(3).X, list(3).Y, b1, f)

        penFoundation.Dispose()
        penFoundation1.Dispose()
        penHighlight.Dispose()
        highlightBrush.Dispose()


    End Sub


    ''' <summary>
    ''' Ottiene le coordinate dei vertici della pointFoundation per la visualizzazione in parete
    ''' Partendo dal punto di application sposto in base alla sezione gframe
    ''' caricandone le coordinate in una lista
    ''' </summary>
    ''' <param name="lf">oggetto fondazione</param>
    ''' <param name="pts">Coordinate dei vertici del chumacero da disegnare</param>
    ''' <param name="wall">parete contenente la fondazione</param>
    Private Shared Sub GetPointsInWB(ByRef lf As _3DMCore.PointFoundation, ByRef pts As List(Of System.Drawing.PointF), ByVal wall As Wall)
        ' The section comes from the geometry frame with an end within 0.01 of the
        ' foundation's first node.
        Dim gframe As _3DMCore.TDBGeometryFrame = FindRestrainedGframe(lf.model, lf.Node(0))

        If gframe Is Nothing Then Exit Sub

        Dim section As _3DMCore.Section = gframe.GetSection()
        Dim v0 As _3DMCore.TDBPoint = wall.ConvertFromGlobalToWB(lf.Node(0).GetAsVector3F)
        If Not v0 Is Nothing Then

            ' The footprint is centred on the node's wall coordinates and is as wide as the
            ' section's maximum height: x = 200 with GetMaxH = 40 spans 180 to 220.
            Dim v00 As New BaseLyr.Vector3F(v0.x - section.GetMaxH / 2, v0.y, 0)
            Dim v11 As New BaseLyr.Vector3F(v0.x + section.GetMaxH / 2, v0.y, 0)

            ' The corners are added in order around the rectangle so the fill does not cross
            ' itself; DrawWB reads indices 0, 2 and 3.
            pts.Add(New System.Drawing.PointF(v00.x, v00.y))
            pts.Add(New System.Drawing.PointF(v11.x, v00.y))
            ' The depth is a fixed 80 units below the application point, whatever the section;
            ' DrawWB draws its outline with the same 80, so both values must change together.
            pts.Add(New System.Drawing.PointF(v11.x, v00.y - 80))
            pts.Add(New System.Drawing.PointF(v00.x, v00.y - 80))
        End If
    End Sub


    ''' <summary>
    ''' Aggiunge o modifica o il template fondazione ad ogni pilastro selezionato
    ''' </summary>
    ''' <param name="Model">oggetto modello</param>
    ''' <param name="level">quota</param>
    ''' <param name="template">template fondazione da applicare</param>
    Public Shared Sub AddOrModifyColonnaBase(ByVal Model As _3DMCore.Model, ByVal level As Single, ByVal template As _3DMCore.FoundationTemplate)
        For i As Integer = 0 To ModelSelector.ElementsSelected.Count - 1
            If TypeOf ModelSelector.ElementsSelected(i) Is _3DMCore.TDBGeometryFrame Then
                Dim GFrame As TDBGeometryFrame = ModelSelector.ElementsSelected(i)
                If GFrame.Column Then
                    'Verificare se è pilastro e se è senza fondazione alla base
                    If CanAddPointFoundation(Model, GFrame) Then

                        'Se GFrame ha già una fondazione deformabile la tolgo (ho verificato anche che puo aggiungere)
                        GFrameOperations.UpdateMeshGframe(GFrame, False, True, Nothing, Nothing)


                        ' The template is set on the geometry frame even when no mesh frame
                        ' end matches the base node.
                        GFrame.PointFoundation = template
                        ' The base node is found within an absolute tolerance of 100 from the
                        ' column's lowest point; its Id is compared against both ends of each
                        ' mesh frame.
                        Dim n As Node = Model.Elements.CatchNode(100, GFrame.GetPointAtMinimumLevel, _3DMCore.ModelElementFinder.ToleranceType.DXF)
                        Dim f As Frame = Nothing
                        For Each mf As _3DMCore.TDBMeshFrame In GFrame.Mesh
                            For j As Integer = 0 To 1
                                If n.Id = CType(mf.Frame, _3DMCore.WallElement).Node(j).Id Then
                                    f = mf.Frame
                                    ' When the end is free, it is restrained and a new
                                    ' foundation is created with an id one above the last one.
                                    ' When the end is already restrained and has a foundation,
                                    ' only that foundation's template is replaced.
                                    If Not f.NodeRestrained(j) Then
                                        f.NodeRestrained(j) = True
                                        Model.Elements.AddPointFoundation(Model.Elements.PointFoundations.GetLastId + 1, n, template)
                                        ' This leaves only the j loop; the check after the
                                        ' loop stops the mesh search.
                                        Exit For
                                    ElseIf Not Model.Elements.PointFoundations.GetPointFoundation(n) Is Nothing Then
                                        ''fondazione gia presente
                                        Model.Elements.PointFoundations.GetPointFoundation(n).Format = template
                                    End If
                                End If
                            Next
                            ' f is set as soon as a mesh frame touches the base node, so only
                            ' the first such mesh frame is considered, even when its end was
                            ' already restrained.
                            If Not f Is Nothing Then Exit For
                        Next
                    End If
                End If
            End If

        Next
    End Sub
    ''' <summary>
    ''' Aggiunge o modifica o il template di un chumacero ad una trave
    ''' per ogni trave selezionata e alla prima o seconda estremità
    ''' </summary>
    ''' <param name="Model">oggetto modello</param>
    ''' <param name="level">quota</param>
    ''' <param name="template">template fondazione da applicare</param>
    ''' <param name="isNode1">indica se applicare il chumacero sulla prima o seconda estremità</param>
    Public Shared Sub AddOrModifyTrave(ByVal Model As _3DMCore.Model, ByVal level As Single, ByVal template As _3DMCore.FoundationTemplate, ByVal isNode1 As Boolean)
        For i As Integer = 0 To ModelSelector.ElementsSelected.Count - 1
            If TypeOf ModelSelector.ElementsSelected(i) Is _3DMCore.TDBGeometryFrame Then
                Dim GFrame As TDBGeometryFrame = ModelSelector.ElementsSelected(i)
                If GFrame.Column = False Then
                    GFrame.PointFoundation = template

                    Dim p As BaseLyr.Vector3F

                    ' isNode1 selects V0 and otherwise V1 as the beam end that receives the
                    ' foundation.
                    If isNode1 Then
                        p = GFrame.V0
                    Else
                        p = GFrame.V1
                    End If

                    Dim n As Node = Model.Elements.CatchNode(100, p, _3DMCore.ModelElementFinder.ToleranceType.DXF)
                    Dim f As Frame = Nothing
                    For Each mf As _3DMCore.TDBMeshFrame In GFrame.Mesh
                        For j As Integer = 0 To 1
                            If n.Id = CType(mf.Frame, _3DMCore.WallElement).Node(j).Id Then
                                f = mf.Frame
                                ' An end that is already restrained is left as it is, so an
                                ' existing foundation there keeps its template.
                                If Not f.NodeRestrained(j) Then
                                    f.NodeRestrained(j) = True
                                    Model.Elements.AddPointFoundation(Model.Elements.PointFoundations.GetLastId + 1, n, template)
                                    Exit For
                                End If

                            End If
                        Next
                        If Not f Is Nothing Then Exit For
                    Next
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' verifico che non esistano altri pilastri al di sotto del selezionato
    ''' se esistono non posso aggiungere la point foundation,
    ''' se esistono visualizzo un messaggio e restituisco True se si puo aggiungere
    ''' </summary>
    ''' <param name="model">modello</param>
    ''' <param name="Gframe">elemento geometrico selzionato</param>
    ''' <returns>true se puù aggiungere la point foundation</returns>
    Private Shared Function CanAddPointFoundation(ByVal model As _3DMCore.Model, ByVal Gframe As _3DMCore.TDBGeometryFrame) As Boolean
        ' The result stays True when no other column's top meets this base, including when
        ' there are no walls.
        Dim ret As Boolean = True
        Dim Pmal As BaseLyr.Vector3F = Gframe.GetPointAtMinimumLevel
        For Each wall As _3DMCore.Wall In model.Elements.Walls
            For Each trace As _3DMCore.Trace In wall.Traces
                For Each gf As _3DMCore.TDBGeometryFrame In trace.GFrames
                    ' A column whose top is within 0.0001 of this column's bottom means this
                    ' column rests on another one, and no base foundation is allowed.
                    If Not gf Is Gframe AndAlso gf.Column AndAlso gf.GetPointAtMaximumLevel.Subtracted(Pmal).Abs < 0.0001 Then
                        ThemeManagementUI.ShowMessage.ShowMsg("Impossibile creare la fondazione alla base perchè esistono altri pilastri sottostanti a quello selezionato", MsgBoxStyle.Critical, "3DMacro")
                        ret = False
                    End If
                Next gf
            Next trace
        Next wall
        Return ret
    End Function


    ''' <summary>
    ''' Rimuove le fondazioni localizzate alla base dei pilastri 
    ''' </summary>
    ''' <param name="_GFrame">pilastro a cui rimuovere la pointfoundation qualora il parametro sia comunicato</param>
    Public Shared Sub Remove(Optional ByVal _GFrame As _3DMCore.TDBGeometryFrame = Nothing)
        Dim count As Integer = If(_GFrame Is Nothing, ModelSelector.ElementsSelected.Count, 1)
        For i As Integer = 0 To count - 1
            Dim el As Object = If(_GFrame Is Nothing, CObj(ModelSelector.ElementsSelected(i)), CObj(_GFrame))
            If TypeOf el Is _3DMCore.TDBGeometryFrame Then
                Dim GFrame As TDBGeometryFrame = DirectCast(el, TDBGeometryFrame)
                If GFrame.Column Then
                    ' Only columns that carry a foundation template are processed.
                    If Not GFrame.PointFoundation Is Nothing Then
                        GFrame.PointFoundation = Nothing
                        Dim n As Node = GFrame.model.Elements.CatchNode(100, GFrame.GetPointAtMinimumLevel, _3DMCore.ModelElementFinder.ToleranceType.DXF)
                        Dim f As Frame = Nothing
                        For Each mf As _3DMCore.TDBMeshFrame In GFrame.Mesh
                            For j As Integer = 0 To 1
                                If n.Id = CType(mf.Frame, _3DMCore.WallElement).Node(j).Id Then
                                    f = mf.Frame
                                    ' The restraint is released and the foundation at that
                                    ' node is removed together, keeping the two in step.
                                    If f.NodeRestrained(j) Then
                                        f.NodeRestrained(j) = False
                                        f.model.Elements.RemovePointFoundation(n)
                                        Exit For
                                    End If
                                End If
                            Next
                            If Not f Is Nothing Then Exit For
                        Next
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Applica il template fondazione a tutte le tracce selezionate
    ''' </summary>
    ''' <param name="temp">template fondazione da applicare</param>
    Public Shared Sub ApplyTemplate(ByVal temp As _3DMCore.FoundationTemplate)
        For i As Integer = 0 To ModelSelector.ElementsSelected.Count - 1
            If TypeOf ModelSelector.ElementsSelected(i) Is _3DMCore.Trace Then
                Dim trace As _3DMCore.Trace = ModelSelector.ElementsSelected(i)
                ' Traces without a foundation are skipped, and no foundation is created for
                ' them.
                If Not trace.Foundation Is Nothing Then
                    trace.Foundation.Format = temp
                End If
            End If
        Next
    End Sub

    Public Shared Function FindRestrainedGframe(ByVal model As _3DMCore.Model, ByVal n As _3DMCore.Node) As TDBGeometryFrame
        For Each wall As _3DMCore.Wall In model.Elements.Walls
            For Each trace As _3DMCore.Trace In wall.Traces
                For Each gframe As TDBGeometryFrame In trace.GFrames
                    ' Either end of the frame may match, and the first match is returned.
                    If gframe.V0.IsCoincidentWith(n.GetAsVector3F, 0.01) _
                        OrElse gframe.V1.IsCoincidentWith(n.GetAsVector3F, 0.01) Then
                        Return gframe
                    End If
                Next
            Next
        Next
        Return Nothing
    End Function
End Class
