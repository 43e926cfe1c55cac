' Plan-geometry and list-view helpers. The geometry part builds frame mesh points, normalizes
' angles to 0–2π, compares angles, measures abscissas along reference lines, orders vertices
' around their centroid, projects a point onto a line, tests point links and detects rectangle
' vertex order. The UI helpers fill ListViews with overriding-feature entries whose ImageIndex
' values rely on the image order set in AddReinforcesImagesTo, so that method must have filled the
' list's ImageList first.
Option Strict On
Imports System.Math

Imports BaseLyr
Imports lang3dm
Imports Res3dm
Imports ThemeManagementUI


Public Module TDBUtil

    ''' <summary>
    ''' Tells which neighbour of vertex 0 is nearer to it in x, as computed by
    ''' ComputeRectangleOrder.
    ''' </summary>
    Public Enum RectangleOrder
        Order01
        Order03
    End Enum

    Public Sub UpdateFrameMesh(ByVal fr As TDBGeometryFrame, ByVal pc As Vector2FCollection, Optional ByVal PlanLine As TDBPlanLine = Nothing)
        ' Tolerance in drawing units, used per axis to drop candidate points that sit on a frame
        ' endpoint.
        Dim toll As Single = 2
        Dim pcon As New Vector2FCollection
        pcon.Add(fr.p0.Point)
        Dim pu As Vector2F
        ' The candidate collection is reset before GetNearest is queried once per point, each time
        ' relative to p0, so the mesh list runs from p0 toward p1.
        pc.Reset()
        For j As Integer = 0 To pc.Count - 1
            pu = pc.GetNearest(fr.p0.Point)
            ' A point is kept only if it differs by more than toll on x or on y from both
            ' endpoints. With p0=(0,0) and p1=(100,0), (1,1.5) is dropped as lying on p0, while
            ' (50,0) is kept. Kept points within 0.1 of one already listed are skipped.
            If (Math.Abs(pu.x - fr.p0.x) > toll Or Math.Abs(pu.y - fr.p0.y) > toll) And (Math.Abs(pu.x - fr.p1.x) > toll Or Math.Abs(pu.y - fr.p1.y) > toll) Then
                pcon.AddIfNotPresent(pu, 0.1!)
            End If
        Next
        pcon.Add(fr.p1.Point)
        fr.AddMesh(pcon)
        ' The same ordered points, endpoints included, are also merged into the plan line's full
        ' frame mesh with the same 0.1 tolerance.
        If PlanLine IsNot Nothing Then
            For Each vec As BaseLyr.Vector2F In pcon
                PlanLine.MeshPointsForFrameFull.AddIfNotPresent(vec, 0.1!)
            Next
        End If
    End Sub


    Public Function Angle(ByVal Centre As Vector2F, ByVal Point As Vector2F) As Single
        ' Angle of the vector Centre→Point measured against the x axis (1,0), then folded into the
        ' range 0 to 2π.
        Dim a As Single = UtilBase.AngleRad(Point.x - Centre.x, Point.y - Centre.y, 1, 0)
        Dim k As Integer = 0
        Dim twoPi As Single = CSng(2 * PI)
        Do
            k += 1
            ' Each pass shifts by one full turn; after ten passes without landing in range, error
            ' 200 is raised rather than looping forever.
            If k > 10 Then
                Error 200
            End If
            ' For example, -π/2 becomes 3π/2 on the first pass and exits on the second; exactly 2π
            ' is left as is, so the upper bound is inclusive.
            If a > twoPi Then
                a = a - twoPi
            ElseIf a < 0 Then
                a = a + twoPi
            Else
                Exit Do
            End If
        Loop
        Angle = a
    End Function

    Public Function Angle(ByVal Centre As TDBPoint, ByVal Point As TDBPoint) As Single
        ' Overloads reduce points and lines to the Vector2F form, so all angles go through the
        ' same normalization.
        Angle = Angle(Centre.Point, Point.Point)
    End Function

    Public Function Angle(ByVal l As TDBObjectLine) As Single
        Angle = Angle(l.p0, l.p1)
    End Function

    Public Function BetaIsGreaterThanAlpha(ByVal b As Single, ByVal a As Single) As Boolean
        ' il procedimento è questo: ruoto i valori angolari e vedo se il maggiore supera p.greco
        Dim ra As Single = CType((2 * PI - a), Single)
        ' Adding 2π−a moves alpha to zero; with a=π/2 and b=π, v=3π/2+π=5π/2, which wraps to π/2
        ' and returns True. Swapping them gives v=3π/2 and False. Equal angles give v=2π, which is
        ' not wrapped, so they return False.
        Dim v As Single = b + ra
        If v > 2 * PI Then v = CType((v - 2 * PI), Single)
        If v > 0 And v < PI Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function PlanLineAbscissa(ByVal refline As Trace, ByVal p As TDBPoint) As Single
        ' Each overload hands the two defining points of its reference object and the query point
        ' to ParallelLinesDistance; the Trace overload first converts its section points to
        ' Vector2F.
        Return UtilBase.ParallelLinesDistance(refline.cs1.Point.GetAsVector2F, refline.cs2.Point.GetAsVector2F, p.Point)
    End Function
    Public Function PlanLineAbscissa(ByVal refline As TDBPlanLine, ByVal p As TDBPoint) As Single
        Return UtilBase.ParallelLinesDistance(refline.p0.Point, refline.p1.Point, p.Point)
    End Function
    Public Function PlanLineAbscissa(ByVal ref As PBWall, ByVal p As TDBPoint) As Single
        Return UtilBase.ParallelLinesDistance(ref.p0.Point, ref.p1.Point, p.Point)
    End Function


    ' metodo che ordina una serie di vertici in senso ciclico o anticlociclico
    Public Sub SortVertices(ByVal n As Integer, ByVal vertices() As TDBPoint, ByRef sorted_indices() As Integer, Optional ByVal Clockwise As Boolean = True)
        ' per prima cosa controllo che citi siano almeno 4 punti
        If n < 4 Then
            ' With fewer than 4 points the input order is returned unchanged. In every case
            ' sorted_indices must already hold at least n entries, because it is filled here but
            ' never resized.
            For k As Integer = 0 To n - 1
                sorted_indices(k) = k
            Next
        Else
            ' ordino
            Dim cdg As New TDBPoint(0, 0, 0, False)
            ' The centre is the plain mean of x and y of the n vertices; z is ignored.
            For k As Integer = 0 To n - 1
                cdg.x += vertices(k).x
                cdg.y += vertices(k).y
            Next
            cdg.x = cdg.x / n
            cdg.y = cdg.y / n
            Dim angles(n - 1) As Single
            For k As Integer = 0 To n - 1
                angles(k) = Angle(cdg, vertices(k))
            Next
            ' True emits indices in ascending angle order, False in descending order. Each of the
            ' n selection calls consumes one entry of the local angles array.
            If Clockwise = True Then
                For k As Integer = 0 To n - 1
                    sorted_indices(k) = sv_get_angle_min(angles, n)
                Next
            Else
                For k As Integer = 0 To n - 1
                    sorted_indices(k) = sv_get_angle_max(angles, n)
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Selection step: returns the index of the smallest remaining angle and overwrites it with 1e6
    ''' so later calls skip it. For angles {3,1,2}, successive calls return 1, 2, 0, and ties go to
    ''' the lower index.
    ''' </summary>
    Private Function sv_get_angle_min(ByRef angle() As Single, ByVal n As Integer) As Integer
        Dim ret_val As Integer
        Dim j As Integer
        Dim min As Single
        min = angle(0)
        ret_val = 0
        For j = 1 To n - 1
            If angle(j) < min Then
                min = angle(j)
                ret_val = j
            End If
        Next j
        angle(ret_val) = 1000000.0!
        Return ret_val
    End Function
    ''' <summary>
    ''' Mirror of sv_get_angle_min: takes the largest remaining angle and overwrites it with -1e6.
    ''' </summary>
    Private Function sv_get_angle_max(ByRef angle() As Single, ByVal n As Integer) As Integer
        Dim ret_val As Integer
        Dim j As Integer
        Dim max As Single
        max = angle(0)
        ret_val = 0
        For j = 1 To n - 1
            If angle(j) > max Then
                max = angle(j)
                ret_val = j
            End If
        Next j
        angle(ret_val) = -1000000.0!
        Return ret_val
    End Function

    ' dato un punto e un segmento proietta il punto sulla retta che contine il segmento
    Public Function ProjectPoint(ByVal point As TDBPoint, ByVal pa As TDBPoint, ByVal pb As TDBPoint) As TDBPoint
        ' A vertical line keeps pa.x with the point's y, and a horizontal one keeps pa.y with the
        ' point's x. This also covers pa equal to pb, which takes the first branch and avoids
        ' dividing by zero when computing the slope.
        If pa.x = pb.x Then
            Return New TDBPoint(pa.x, point.y, 0, False)
        ElseIf pa.y = pb.y Then
            Return New TDBPoint(point.x, pa.y, 0, False)
        Else
            ' General case: intersects the line through pa (slope m) with the perpendicular
            ' through the point (slope -1/m). With pa=(0,0), pb=(1,1) and point=(2,0),
            ' x=(0-0+2+0)/2=1 and y=1, so the result is (1,1). z is always 0.
            Dim m As Single = (pb.y - pa.y) / (pb.x - pa.x)
            Dim m2 As Single = -1 / m
            Dim x As Single = (m * pa.x) - pa.y - (m2 * point.x) + point.y
            x = x / (m - m2)
            Dim y As Single = m * (x - pa.x) + pa.y
            Return New TDBPoint(x, y, 0, False)
        End If
    End Function

    Public Function AreSameOrLinked(ByVal p1 As TDBPoint, ByVal p2 As TDBPoint) As Boolean
        ' The points count as related if they are the same object, if either lists the other among
        ' its LinkedPoints, or if they share a linked point; a Nothing list counts as empty.
        If p1 Is p2 Then
            Return True
        Else
            If Not p1.LinkedPoints Is Nothing Then
                For Each p As TDBPoint In p1.LinkedPoints
                    If p Is p2 Then
                        Return True
                    End If
                Next
            End If
            If Not p2.LinkedPoints Is Nothing Then
                For Each p As TDBPoint In p2.LinkedPoints
                    If p Is p1 Then
                        Return True
                    End If
                Next
            End If
            If p1.LinkedPoints Is Nothing Or p2.LinkedPoints Is Nothing Then
                Return False
            Else
                For Each p As TDBPoint In p1.LinkedPoints
                    For Each p_ As TDBPoint In p2.LinkedPoints
                        If p Is p_ Then
                            Return True
                        End If
                    Next
                Next
                Return False
            End If
        End If

    End Function

    'controlla l'ordine dei vertici se fosse un rettangolo
    Public Function ComputeRectangleOrder(ByVal points As TDBPointCollection) As RectangleOrder
        ' Needs at least four points. If vertex 1 is nearer to vertex 0 in x than vertex 3 is, the
        ' result is Order01; a tie gives Order03.
        Dim disp01 As Single = Abs(points.Item(1).x - points.Item(0).x)
        Dim disp03 As Single = Abs(points.Item(3).x - points.Item(0).x)
        If disp01 < disp03 Then
            Return RectangleOrder.Order01
        Else
            Return RectangleOrder.Order03
        End If
    End Function


    ''' <summary>
    ''' Add material box on the lv
    ''' </summary>
    Public Sub AddOverridingMaterialToListView(ByVal lv As ListView, ByVal material_ As MasonryMaterial)

        Dim lvi As ListViewItem
        ' A missing material gets a localized placeholder text, but the tag still carries the
        ' Material code with Nothing. The list needs at least two columns, which are resized with
        ' -2, the WinForms value that sizes a column to its heading.
        If material_ Is Nothing Then
            lvi = New ListViewItem(Language.GetFromDictionary("TDBUtil", "TDBUtil_Msg001"))
        Else
            lvi = New ListViewItem(Language.GetFromDictionary("TDBUtil", "TDBUtil_Msg002") & material_.Name)
        End If
        ' ImageIndex 0 is the Materials image in AddReinforcesImagesTo.
        lvi.Tag = New OverridingFeatureInfo(PanelOverridingFeatures.FeatureBitCode.Material, material_)
        lvi.ImageIndex = 0
        lv.Items.Add(lvi)
        lv.Columns(0).Width = -2
        lv.Columns(1).Width = -2


    End Sub
    ''' <summary>
    ''' Add thickness box on the lv
    ''' </summary>
    Public Sub AddOverridingThicknessToListView(ByVal lv As ListView, ByVal thickness_ As Single, ByVal model As Model)
        Dim lvi As New ListViewItem(Language.GetFromDictionary("TDBUtil", "TDBUtil_Msg003") & UtilBase.FormatStd(thickness_) & " cm")
        ' The label always shows the number. A negative thickness is tagged with the feature code
        ' only, without the value.
        If thickness_ < 0 Then
            lvi.Tag = New OverridingFeatureInfo(PanelOverridingFeatures.FeatureBitCode.Thickness)
        Else
            lvi.Tag = New OverridingFeatureInfo(PanelOverridingFeatures.FeatureBitCode.Thickness, thickness_)
        End If
        ' ImageIndex 1 is the thickness image.
        lvi.ImageIndex = 1
        lv.Items.Add(lvi)
        lv.Columns(0).Width = -2
        lv.Columns(1).Width = -2
    End Sub
    Public Sub AddOverridingCAMToListView(ByVal lv As ListView, ByVal cam_ As CAMStripesTemplate)
        ' The feature name goes in the first column and the template name, or a localized
        ' placeholder when it is Nothing, in the sub-item; ImageIndex 2 is the CAM image.
        Dim lvi As New ListViewItem("CAM")
        If cam_ Is Nothing Then
            lvi.SubItems.Add(Language.GetFromDictionary("TDBUtil", "TDBUtil_Msg004"))
        Else
            lvi.SubItems.Add(cam_.Name)
        End If
        lvi.Tag = New OverridingFeatureInfo(PanelOverridingFeatures.FeatureBitCode.CAM, cam_)
        lvi.ImageIndex = 2
        lv.Items.Add(lvi)
        lv.Columns(0).Width = -2
        lv.Columns(1).Width = -2
    End Sub

    Public Sub AddOverridingFibersToListView(ByVal lv As ListView, ByVal fibers_ As FibersTemplate)
        Dim lvi As New ListViewItem("Fibre")
        If fibers_ Is Nothing Then
            lvi.SubItems.Add(Language.GetFromDictionary("TDBUtil", "TDBUtil_Msg005"))
        Else
            lvi.SubItems.Add(fibers_.Name)
        End If
        lvi.Tag = New OverridingFeatureInfo(PanelOverridingFeatures.FeatureBitCode.Fibers, fibers_)
        ' Index 32 is the last of the non-reinforce images added by AddReinforcesImagesTo.
        lvi.ImageIndex = 32
        lv.Items.Add(lvi)
        lv.Columns(0).Width = -2
        lv.Columns(1).Width = -2
    End Sub


    ''' <summary>
    ''' Aggiunge in una lista un rafforzo normativo
    ''' </summary>
    Public Sub AddOverridingReinforceToListView(ByVal MainListView As ListView, ByVal OvrReinforce As OverridingReinforce, ByVal EditReinforceMode As Boolean, _
                                                Optional ByVal Typology As MasonryTypology = Nothing, Optional ByVal Masonry As MasonryMaterial = Nothing, _
                                                Optional ByVal UnavailableListView As ListView = Nothing, Optional ByVal OverridingListView As ListView = Nothing)

        ' Set when the typology reports an invalid coefficient for this reinforce, or when the
        ' masonry's regulation check returns True. When set, it forces the error icon, or sends
        ' the item to UnavailableListView outside edit mode.
        Dim ErrorMaterial As Boolean = False

        'determine the title of the new listviewitem to add
        Dim titleSuffix As String = ""
        Dim tooltipSuffix As String = ""
        ' A typology coefficient other than 1 is shown in parentheses in the title and in the
        ' tooltip.
        If Typology IsNot Nothing AndAlso Typology.GetCC(OvrReinforce.Reinforce.ID) <> 1.0! Then
            titleSuffix = " (" & Typology.GetCC(OvrReinforce.Reinforce.ID) & ")"
            tooltipSuffix = Language.GetFromDictionary("TDBUtil", "TDBUtil_Msg006") & Typology.GetCC(OvrReinforce.Reinforce.ID) & ")"
        End If
        If Typology IsNot Nothing AndAlso Not Typology.IsValidCC(OvrReinforce.Reinforce.ID) Then
            ' caso di muratura non elaborabile -> deve essere evidenziato
            ErrorMaterial = True
        End If

        If Masonry IsNot Nothing Then
            If Masonry.Regulation.CheckCCCompatibility(Masonry, OvrReinforce.Reinforce.ID, Nothing, "", False, Nothing) Then
                ' caso di muratura non elaborabile -> deve essere evidenziato
                ErrorMaterial = True
            End If
        End If


        ' Edit mode needs OverridingListView and Masonry to be supplied, since both are used
        ' without a check.
        If EditReinforceMode Then 'la lista da popolare è quella grande
            MainListView.ShowGroups = True
            OverridingListView.ShowGroups = True

            Dim lvi_i1 As ListViewItem = Nothing
            Dim lvi_i2 As ListViewItem = Nothing ' Item da inserire nella lista i

            ' Inherited reinforces get no entry in the overriding list. Applied ones go to its
            ' group 0 and any other state to group 1, each with the applied, not-applied or error
            ' icon.
            If OvrReinforce.ReinforceState <> OverridingReinforce.ReinforceStateEnum.Inherited Then
                lvi_i1 = New ListViewItem(OvrReinforce.Reinforce.Name & titleSuffix)
                lvi_i1.Tag = New OverridingFeatureInfo(PanelOverridingFeatures.FeatureBitCode.RegulationReinforce, OvrReinforce)
                If OvrReinforce.Reinforce.Description = "" Then
                    lvi_i1.ToolTipText = OvrReinforce.Reinforce.Name & tooltipSuffix
                Else : lvi_i1.ToolTipText = OvrReinforce.Reinforce.Name & ": " & OvrReinforce.Reinforce.Description & tooltipSuffix
                End If

                'Put the step in the OverridingOvrReinforceListView

                If OvrReinforce.ReinforceState = OverridingReinforce.ReinforceStateEnum.Applied Then
                    ' se il rafforzo è attivo nella tipologia metto l'OverridingReinforce in fondo
                    lvi_i1.Group = OverridingListView.Groups(0)

                    'Associate the image to the listviewitem
                    If OvrReinforce.ErrorState Then
                        lvi_i1.ImageIndex = OvrReinforce.Reinforce.IconError
                        lvi_i1.ToolTipText = OvrReinforce.ErrorMessage
                    Else
                        lvi_i1.ImageIndex = OvrReinforce.Reinforce.IconApplied
                    End If
                Else
                    ' se il rafforzo non è attivo nella tipologia metto l'OverridingReinforce in alto
                    ' lo metto in alto perchè così è più visibile anche senza colore evidenziatore
                    lvi_i1.Group = OverridingListView.Groups(1)

                    'Associate the image to the listviewitem
                    If OvrReinforce.ErrorState Then
                        lvi_i1.ImageIndex = OvrReinforce.Reinforce.IconError
                        lvi_i1.ToolTipText = OvrReinforce.ErrorMessage
                    Else
                        lvi_i1.ImageIndex = OvrReinforce.Reinforce.IconNotApplied
                    End If
                End If
                ' The material error replaces the icon picked above but leaves the tooltip as it
                ' was set.
                If ErrorMaterial Then
                    ' caso di muratura non elaborabile -> deve essere evidenziato 
                    lvi_i1.ImageIndex = OvrReinforce.Reinforce.IconError
                End If
                OverridingListView.Items.Add(lvi_i1)
            End If

            'Create always the item that must be applied to the masonry -> go in the main ListView
            lvi_i2 = New ListViewItem(OvrReinforce.Reinforce.Name & titleSuffix)
            lvi_i2.Tag = New OverridingFeatureInfo(PanelOverridingFeatures.FeatureBitCode.RegulationReinforce, OvrReinforce)
            If ErrorMaterial = True Then
                lvi_i2.ImageIndex = OvrReinforce.Reinforce.IconError
            Else
                lvi_i2.ImageIndex = OvrReinforce.Reinforce.IconInherited
            End If
            If OvrReinforce.Reinforce.Description = "" Then
                lvi_i2.ToolTipText = OvrReinforce.Reinforce.Name & tooltipSuffix
            Else
                lvi_i2.ToolTipText = OvrReinforce.Reinforce.Name & ": " & OvrReinforce.Reinforce.Description & tooltipSuffix
            End If
            If Masonry.GetCC(OvrReinforce.Reinforce.ID) = True Then
                lvi_i2.Group = MainListView.Groups(0)
            Else
                lvi_i2.Group = MainListView.Groups(1)
            End If
            MainListView.Items.Add(lvi_i2)

        Else ' in edit mode è la lista piccola quella da popolare

            ' Outside edit mode groups are turned off. A checkbox list marks Applied items as
            ' checked and gives Applied and Inherited items the inherited icon; otherwise the icon
            ' follows the error state. States other than Applied and Inherited add nothing.
            Dim lvi As New ListViewItem(OvrReinforce.Reinforce.Name & titleSuffix)
            lvi.Tag = New OverridingFeatureInfo(PanelOverridingFeatures.FeatureBitCode.RegulationReinforce, OvrReinforce)
            If OvrReinforce.Reinforce.Description = "" Then
                lvi.ToolTipText = OvrReinforce.Reinforce.Name & tooltipSuffix
            Else
                lvi.ToolTipText = OvrReinforce.Reinforce.Name & ": " & OvrReinforce.Reinforce.Description & tooltipSuffix
            End If
            MainListView.ShowGroups = False
            If MainListView.CheckBoxes Then
                lvi.Checked = (OvrReinforce.ReinforceState = OverridingReinforce.ReinforceStateEnum.Applied)
            End If

            If OvrReinforce.ReinforceState = OverridingReinforce.ReinforceStateEnum.Applied Then
                If MainListView.CheckBoxes Then
                    lvi.ImageIndex = OvrReinforce.Reinforce.IconInherited
                Else
                    'Associate the image to the listviewitem
                    If OvrReinforce.ErrorState Then
                        lvi.ImageIndex = OvrReinforce.Reinforce.IconError
                        lvi.ToolTipText = OvrReinforce.ErrorMessage
                    Else
                        lvi.ImageIndex = OvrReinforce.Reinforce.IconApplied
                    End If
                End If
                ' Items whose material is flagged go to UnavailableListView, which must then be
                ' supplied.
                If ErrorMaterial Then
                    ' caso di muratura non elaborabile -> deve essere evidenziato
                    UnavailableListView.Items.Add(lvi)
                Else
                    MainListView.Items.Add(lvi)
                End If
            ElseIf OvrReinforce.ReinforceState = OverridingReinforce.ReinforceStateEnum.Inherited Then
                If MainListView.CheckBoxes Then
                    lvi.ImageIndex = OvrReinforce.Reinforce.IconInherited
                Else
                    'Associate the image to the listviewitem
                    If OvrReinforce.ErrorState Then
                        lvi.ImageIndex = OvrReinforce.Reinforce.IconError
                        lvi.ToolTipText = OvrReinforce.ErrorMessage
                    Else
                        lvi.ImageIndex = OvrReinforce.Reinforce.IconNotApplied
                    End If
                End If
                If ErrorMaterial Then
                    ' caso di muratura non elaborabile -> deve essere evidenziato
                    UnavailableListView.Items.Add(lvi)
                Else
                    MainListView.Items.Add(lvi)
                End If
            End If

        End If

    End Sub
    Public Sub AddReinforcesImagesTo(ByVal ImageList As ImageList)
        ' Clears the list and refills it in a fixed order, with white as the transparent colour.
        ' The trailing index comments are the positions the other methods use as fixed ImageIndex
        ' values (0, 1, 2, 32), so inserting an image shifts every later index.
        ImageList.Images.Clear()
        ImageList.TransparentColor = Color.White
        ImageList.Images.Add(My.Resources.Materials)       '0
        ImageList.Images.Add(My.Resources.reinf_Thickness) '1 
        ImageList.Images.Add(My.Resources.cam)             '2
        ImageList.Images.Add(My.Resources.reinf_intonaco)                   '3
        ImageList.Images.Add(My.Resources.NoFormat_white)                   '4
        ImageList.Images.Add(My.Resources.reinf_intonaco_add)               '5
        ImageList.Images.Add(My.Resources.reinf_intonaco_rem)               '6
        ImageList.Images.Add(My.Resources.reinf_malta_buona)                '7 
        ImageList.Images.Add(My.Resources.reinf_ricorsi_listature)          '8
        ImageList.Images.Add(My.Resources.reinf_connessioni_trasversali)    '9
        ImageList.Images.Add(My.Resources.reinf_iniezioni)                  '10
        ImageList.Images.Add(My.Resources.reinf_nucleo_scadente)            '11
        ImageList.Images.Add(My.Resources.reinf_giunti_sottili)             '12
        'add
        ImageList.Images.Add(My.Resources.reinf_malta_buona_add)               '13 
        ImageList.Images.Add(My.Resources.reinf_ricorsi_listature_add)          '14
        ImageList.Images.Add(My.Resources.reinf_connessioni_trasversali_add)    '15
        ImageList.Images.Add(My.Resources.reinf_iniezioni_add)                  '16
        ImageList.Images.Add(My.Resources.reinf_nucleo_scadente_add)            '17
        ImageList.Images.Add(My.Resources.reinf_giunti_sottili_add)             '18
        'remove
        ImageList.Images.Add(My.Resources.reinf_malta_buona_rem)               '19 
        ImageList.Images.Add(My.Resources.reinf_ricorsi_listature_rem)          '20
        ImageList.Images.Add(My.Resources.reinf_connessioni_trasversali_rem)    '21
        ImageList.Images.Add(My.Resources.reinf_iniezioni_rem)                  '22
        ImageList.Images.Add(My.Resources.reinf_nucleo_scadente_rem)            '23
        ImageList.Images.Add(My.Resources.reinf_giunti_sottili_rem)             '24

        ' The error variants follow the add and remove blocks, keeping the same reinforce order as
        ' the base images 7–12.
        ImageList.Images.Add(My.Resources.reinf_intonaco_err)               '25

        ImageList.Images.Add(My.Resources.reinf_malta_buona_err)               '26
        ImageList.Images.Add(My.Resources.reinf_ricorsi_listature_err)          '27
        ImageList.Images.Add(My.Resources.reinf_connessioni_trasversali_err)    '28
        ImageList.Images.Add(My.Resources.reinf_iniezioni_err)                  '29
        ImageList.Images.Add(My.Resources.reinf_nucleo_scadente_err)            '30
        ImageList.Images.Add(My.Resources.reinf_giunti_sottili_err)             '31
        ImageList.Images.Add(My.Resources.trame)                                '32

        ' A further reinforce is added at the end with its base, add, remove and error images in
        ' consecutive slots 33–36.
        ImageList.Images.Add(My.Resources.reinf_ristilatura_armata)             '33
        ImageList.Images.Add(My.Resources.reinf_ristilatura_armata_add)         '34
        ImageList.Images.Add(My.Resources.reinf_ristilatura_armata_rem)         '35
        ImageList.Images.Add(My.Resources.reinf_ristilatura_armata_err)         '36
    End Sub

End Module
