' Describes an inverted-T cross-section: a bottom slab of width b and thickness bw, a web of width
' hw rising to total height h, and two sloped fillets of height hf joining them, plus seven cover
' values. All geometry is placed with the centroid at y = 0, which is why nearly every method
' subtracts Baric. Outline, regions, vertices, dimension lines and rebar layouts are each rebuilt
' from the twelve values in Section.Dimensions, and area, inertias and moduli come in closed form
' from the same values. UpdateRebarSets creates the eight rebar lines and two stirrup sets that
' RefreshRebarSets and UpdateDictionaryRebarSets later address by position. SectionVertex and its
' collection hold the outline points written by UpdateVertices.
Imports System.Drawing
Imports System.Windows.Forms
Imports BaseLyr
Imports ThemeManagementUI

''' <summary>
''' The shape keeps no per-section geometry of its own, so every method reads the section passed in:
''' indices 0–4 are the outline sizes and 5–11 are the covers.
''' </summary>
Public Class SectionShapeRevT
    Inherits SectionShape
    ''' <summary>
    ''' Read only in UpdateRebarSets, where its UserInfo decides whether the degenerate-section
    ''' warning is shown.
    ''' </summary>
    Private model As Model

    ''' <summary>
    ''' Creates twelve dimension descriptors whose order must match the indices used by SetDefault
    ''' and every geometry method. The Boolean is False for the five outline sizes and True for the
    ''' seven cover values.
    ''' </summary>
    Sub New(m As Model)
        model = m
        Description = lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg001")
        Dimensions = New SectionShapeDimensionCollection
        Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg002"), False))
        Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg003"), False))
        Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg004"), False))
        Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg005"), False))
        Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg006"), False))
        Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg007"), True))
        Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg008"), True))
        Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg009"), True))
        Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg010"), True))
        Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg011"), True))
        Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg012"), True))
        Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg013"), True))
    End Sub

    ''' <summary>
    ''' Reloads localized labels, rebuilding each dimension's message key from its position in the
    ''' collection.
    ''' </summary>
    Public Overrides Sub UpdateDictionary()
        Me.Description = lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg001")
        For i As Integer = 0 To Me.Dimensions.Count - 1
            ' Dimension i uses message number i + 2, padded to three digits. For example, i = 0
            ' gives Msg002, i = 7 gives Msg009 and i = 8 gives Msg010, matching Msg002–Msg013 from
            ' the constructor; Msg001 stays the shape description.
            If i + 2 < 10 Then
                Me.Dimensions.SectionShapeDimensionCollection(i).Description = lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg00" + (i + 2).ToString)
            Else
                Me.Dimensions.SectionShapeDimensionCollection(i).Description = lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg0" + (i + 2).ToString)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Defaults are a 120 × 120 outline with slab thickness and web width 50, fillet height 25 and
    ''' every cover 5. s.Dimensions must already have at least twelve slots.
    ''' </summary>
    Public Overrides Sub SetDefault(ByVal s As Section)
        s.Dimensions(0) = 120
        s.Dimensions(1) = 120
        s.Dimensions(2) = 50
        s.Dimensions(3) = 50
        s.Dimensions(4) = 25
        s.Dimensions(5) = 5
        s.Dimensions(6) = 5
        s.Dimensions(7) = 5
        s.Dimensions(8) = 5
        s.Dimensions(9) = 5
        s.Dimensions(10) = 5
        s.Dimensions(11) = 5
    End Sub

    ''' <summary>
    ''' Returns the centroid height above the slab's mid-thickness, which is the area-weighted
    ''' centroid from the bottom face minus bw/2. The web hw(h−bw) acts at bw + (h−bw)/2, the slab
    ''' b·bw at bw/2, and the fillets, totalling hf(b−hw)/2, at bw + hf/3. With the defaults,
    ''' (297500 + 150000 + 51041.7) / 10375 = 48.05 from the bottom, so Baric ≈ 23.05.
    ''' </summary>
    Public Function Baric(s As Section) As Single
        ' varie definizioni delle proprietà geometriche
        Dim b As Single = s.Dimensions(0) '30
        Dim h As Single = s.Dimensions(1) '60
        Dim bw As Single = s.Dimensions(2) '20
        Dim hw As Single = s.Dimensions(3) '20
        Dim hf As Single = s.Dimensions(4) '15

        Return (hw * (h - bw) * ((h - bw) / 2 + bw) + b * bw * bw / 2 + hf * (b - hw) / 2 * (bw + hf / 3)) / (hw * (h - bw) + b * bw + hf * (b - hw) / 2) - bw / 2
    End Function

    ''' <summary>
    ''' Builds four regions: the slab rectangle, the web rectangle from the slab top to the top
    ''' face, and two fillet triangles through the three-point overload, each with its right angle
    ''' at the web foot.
    ''' </summary>
    Public Overrides Sub UpdateRegions(s As Section)
        ' varie definizioni delle proprietà geometriche
        Dim b As Single = s.Dimensions(0) '30
        Dim h As Single = s.Dimensions(1) '60
        Dim bw As Single = s.Dimensions(2) '20
        Dim hw As Single = s.Dimensions(3) '20
        Dim hf As Single = s.Dimensions(4) '15

        s.Regions.Clear()
        ' The slab spans from the bottom face at −(Baric + bw/2) to its top at −(Baric − bw/2).
        ' Baric is recomputed on every call.
        s.Regions.Add(New SectionRegion(s, -b / 2, -(Baric(s) + bw / 2), b / 2, -(Baric(s) - bw / 2), Nothing))
        s.Regions.Add(New SectionRegion(s, -hw / 2, -(Baric(s) - bw / 2), hw / 2, h - bw / 2 - Baric(s), Nothing))
        s.Regions.Add(New SectionRegion(s, -b / 2, -(Baric(s) - bw / 2), -hw / 2, -(Baric(s) - bw / 2), -hw / 2, -(Baric(s) - bw / 2) + hf, Nothing))
        s.Regions.Add(New SectionRegion(s, hw / 2, -(Baric(s) - bw / 2), b / 2, -(Baric(s) - bw / 2), hw / 2, -(Baric(s) - bw / 2) + hf, Nothing))
        ' The box reaches 1.5 times the half-width and half-height each way from the centroid, so
        ' the defaults give ±90 in both x and y.
        s.RegionXMin = -b / 2 * 1.5
        s.RegionXMax = b / 2 * 1.5
        s.RegionYMin = -h / 2 * 1.5
        s.RegionYMax = h / 2 * 1.5
    End Sub

    ''' <summary>
    ''' Draws the same eight edges as the vertex loop from UpdateVertices, shifting every point by
    ''' (dx, dy). Baric is evaluated once into yg.
    ''' </summary>
    Public Overrides Sub DrawLine(s As Section, gr As Graphics, pen As Pen, dx As Single, dy As Single)
        ' varie definizioni delle proprietà geometriche
        Dim b As Single = s.Dimensions(0) '30
        Dim h As Single = s.Dimensions(1) '60
        Dim bw As Single = s.Dimensions(2) '20
        Dim hw As Single = s.Dimensions(3) '20
        Dim hf As Single = s.Dimensions(4)
        Dim yg As Single = Me.Baric(s)

        ' bordi esterni
        gr.DrawLine(pen, -b / 2 + dx, -yg + dy - bw / 2, b / 2 + dx, -yg + dy - bw / 2)
        gr.DrawLine(pen, -b / 2 + dx, -yg + dy - bw / 2, -b / 2 + dx, -yg + dy + bw / 2)
        gr.DrawLine(pen, b / 2 + dx, -yg + dy - bw / 2, b / 2 + dx, -yg + dy + bw / 2)

        ' Each sloped fillet face runs from a slab top outer corner up to the web foot, hf higher
        ' and at x = ±hw/2.
        gr.DrawLine(pen, -b / 2 + dx, -yg + dy + bw / 2, -hw / 2 + dx, -yg + dy + bw / 2 + hf)
        gr.DrawLine(pen, b / 2 + dx, -yg + dy + bw / 2, hw / 2 + dx, -yg + dy + bw / 2 + hf)

        ' The web sides run from the top face down to the top of the fillets, and the last call
        ' closes the top edge.
        gr.DrawLine(pen, -hw / 2 + dx, h - bw / 2 - yg + dy, -hw / 2 + dx, -yg + dy + bw / 2 + hf)
        gr.DrawLine(pen, hw / 2 + dx, h - bw / 2 - yg + dy, hw / 2 + dx, -yg + dy + bw / 2 + hf)
        gr.DrawLine(pen, -hw / 2 + dx, h - bw / 2 - yg + dy, hw / 2 + dx, h - bw / 2 - yg + dy)
    End Sub

    ''' <summary>
    ''' Adds the slab, the web above the fillets, and both fillet strips taken as one trapezoid with
    ''' parallel sides b and hw over height hf. The defaults give 6000 + 2250 + 2125 = 10375, the
    ''' same total that Baric divides by.
    ''' </summary>
    Public Overrides Function Area(s As Section) As Single
        ' varie definizioni delle proprietà geometriche
        Dim b As Single = s.Dimensions(0) '30
        Dim h As Single = s.Dimensions(1) '60
        Dim bw As Single = s.Dimensions(2) '20
        Dim hw As Single = s.Dimensions(3) '20
        Dim hf As Single = s.Dimensions(4) '15
        Area = b * bw + hw * (h - bw - hf) + (b + hw) * hf / 2
    End Function

    ''' <summary>
    ''' Sums parallel-axis terms about the horizontal centroidal axis. The slab is offset by Baric
    ''' and the web by h/2 − Baric, since the web centre sits h/2 above the slab mid-plane. Each
    ''' fillet triangle adds its own bh³/36 term plus an offset of bw/2 + hf/3 − Baric; the offset
    ''' is squared, so its sign does not matter. The defaults give about 1.08e7.
    ''' </summary>
    Public Overrides Function InertiaX(s As Section) As Single
        Dim b As Single = s.Dimensions(0) '30
        Dim h As Single = s.Dimensions(1) '60
        Dim bw As Single = s.Dimensions(2) '20
        Dim hw As Single = s.Dimensions(3) '20
        Dim hf As Single = s.Dimensions(4) '15
        Dim yg As Single = Me.Baric(s)
        Return b * bw ^ 3 / 12 + b * bw * yg ^ 2 + hw * (h - bw) ^ 3 / 12 + hw * (h - bw) * (h / 2 - yg) ^ 2 + 2 * ((b - hw) / 2 * hf ^ 3 / 36 + (b - hw) / 4 * hf * (yg - bw / 2 - hf / 3) ^ 2)
    End Function

    ''' <summary>
    ''' Takes moments about the vertical symmetry axis, so yg plays no part. The slab and web are
    ''' centred on x = 0, while each fillet centroid lies hw/2 + (b−hw)/6 out. The defaults give
    ''' 7,200,000 + 729,167 + 1,235,937 ≈ 9.17e6.
    ''' </summary>
    Public Overrides Function InertiaY(s As Section) As Single
        Dim b As Single = s.Dimensions(0) '30
        Dim h As Single = s.Dimensions(1) '60
        Dim bw As Single = s.Dimensions(2) '20
        Dim hw As Single = s.Dimensions(3) '20
        Dim hf As Single = s.Dimensions(4) '15
        Dim yg As Single = Me.Baric(s)
        Return bw * b ^ 3 / 12 + (h - bw) * hw ^ 3 / 12 + 2 * (hf * ((b - hw) / 2) ^ 3 / 36 + hf * (b - hw) / 4 * ((b - hw) / 6 + hw / 2) ^ 2)
    End Function

    ''' <summary>
    ''' Here yg is the centroid height above the bottom face (Baric + bw/2), so h − yg is the
    ''' distance to the top fibre. With the defaults this is 120 − 48.05 = 71.95.
    ''' </summary>
    Public Overrides Function ElasticXPos(s As Section) As Single
        Dim h As Single = s.Dimensions(1) '60
        Dim bw As Single = s.Dimensions(2) '20
        Dim yg As Single = Me.Baric(s) + bw / 2
        Return Me.InertiaX(s) / (h - yg)
    End Function

    ''' <summary>
    ''' Divides by the centroid's distance to the bottom face, 48.05 with the defaults. This result
    ''' exceeds ElasticXPos whenever the centroid lies below mid-height.
    ''' </summary>
    Public Overrides Function ElasticXNeg(s As Section) As Single
        Dim h As Single = s.Dimensions(1) '60
        Dim bw As Single = s.Dimensions(2) '20
        Dim yg As Single = Me.Baric(s) + bw / 2
        Return Me.InertiaX(s) / yg
    End Function

    ''' <summary>
    ''' Returns twice the first moment, about the horizontal line through the centroid, of the part
    ''' on one side of it. The formula depends on which zone yg, the centroid height above the
    ''' bottom, falls in.
    ''' </summary>
    Public Overrides Function PlasticXPos(s As Section) As Single
        ' varie definizioni delle proprietà geometriche
        Dim b As Single = s.Dimensions(0) '30
        Dim h As Single = s.Dimensions(1) '60
        Dim bw As Single = s.Dimensions(2) '20
        Dim hw As Single = s.Dimensions(3) '20
        Dim hf As Single = s.Dimensions(4) '15
        Dim yg As Single = Me.Baric(s) + bw / 2
        Dim xp As Single = (b - hw) / 2 / hf
        Dim zp As Single = bw + hf - yg
        Dim rapp As Single = xp / zp
        Dim result As Single
        ' When the axis lies in the web above the fillets, the area is hw(h − yg) with lever (h −
        ' yg)/2, and the product is doubled.
        If (yg > bw + hf) Then
            result = hw * (h - yg) ^ 2
        ElseIf (yg > bw And yg < bw + hf) Then
            result = 2 * (hw * (h - bw - hf) * (h - yg - (h - bw - hf) / 2)) + (hw + 2 / 3 * (b - hw)) * zp ^ 2
        ElseIf (yg <= bw) Then
            result = b * yg ^ 2
        Else
            Error 200
        End If
        Return result
    End Function

    ''' <summary>
    ''' Divides InertiaY by the extreme-fibre distance b/2, because the slab is the widest part.
    ''' </summary>
    Public Overrides Function ElasticYPos(s As Section) As Single
        Dim b As Single = s.Dimensions(0) '30
        Return Me.InertiaY(s) / b * 2
    End Function

    Public Overrides Function ElasticYNeg(s As Section) As Single
        ' The shape is symmetric about the vertical axis, so both sides share one modulus.
        Return Me.ElasticYPos(s)
    End Function

    Public Overrides Function PlasticYPos(s As Section) As Single
        ' varie definizioni delle proprietà geometriche
        Dim b As Single = s.Dimensions(0) '30
        Dim h As Single = s.Dimensions(1) '60
        Dim bw As Single = s.Dimensions(2) '20
        Dim hw As Single = s.Dimensions(3) '20
        Dim hf As Single = s.Dimensions(4) '15
        Dim yg As Single = Me.Baric(s)
        Dim yp As Single = bw / 2
        Dim xp As Single = (b - hw) / 2 / hf
        ' Web, fillet and slab terms about the vertical symmetry axis, doubled for the two halves.
        ' With the defaults, 2 × (21875 + 16041.7 + 90000) ≈ 255,833.
        Return 2 * (hw ^ 2 / 8 * (h - bw) + hf * (b - hw) / 4 * (hw / 2 + (b - hw) / 6) + b ^ 2 / 8 * bw)
    End Function

    ''' <summary>
    ''' Acts only on composite sections. It relabels the rebar lines, then the stirrup sets, in
    ''' collection order with consecutive message numbers from 14. The eight lines and two stirrups
    ''' from UpdateRebarSets therefore receive 14–21 and 22–23, the keys they were created with.
    ''' </summary>
    Public Overrides Sub UpdateDictionaryRebarSets(s As Section)
        If s.Composite Then
            Dim ClassName As String = "SectionShapeRevT"
            Dim startIndex As Integer = 14
            For Each r As SectionShapeRebarLine In s.RebarSets
                r.Description = SetDescriptionFromDictionary(ClassName, startIndex)
                startIndex += 1
            Next
            For Each l As SectionShapeStirrupSet In s.StirrupSets
                l.Description = SetDescriptionFromDictionary(ClassName, startIndex)
                startIndex += 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' Non-composite sections get empty reinforcement collections. Stirrups are replaced only when
    ''' StirrupOn is True, so passing False keeps the existing stirrup sets in either branch.
    ''' </summary>
    Public Overrides Sub UpdateRebarSets(s As Section, Optional StirrupOn As Boolean = True)
        If s.Composite = False Then
            s.RebarSets = New SectionShapeRebarSetCollection
            If StirrupOn Then s.StirrupSets = New SectionShapeStirrupSetCollection
        Else
            ' varie definizioni delle proprietà geometriche
            Dim b As Single = s.Dimensions(0) '30
            Dim h As Single = s.Dimensions(1) '60
            Dim bw As Single = s.Dimensions(2) '20
            Dim hw As Single = s.Dimensions(3) '20
            Dim hf As Single = s.Dimensions(4) '15
            Dim c_alto As Single = s.Dimensions(5)
            Dim c_basso As Single = s.Dimensions(6)
            Dim c_sx As Single = s.Dimensions(7)
            Dim c_dx As Single = s.Dimensions(8)
            Dim c_alto_sx As Single = s.Dimensions(9)
            Dim c_alto_dx As Single = s.Dimensions(10)
            Dim c_laterali As Single = s.Dimensions(11)

            ' Builds the directions of the left and right sloped fillet faces, each from its outer
            ' slab corner to its web-foot end.
            Dim v As New Vector2F(New Vector2F(-b / 2, -Baric(s) + bw / 2), New Vector2F(-hw / 2, -Baric(s) + bw / 2 + hf))
            Dim v2 As New Vector2F(New Vector2F(b / 2, -Baric(s) + bw / 2), New Vector2F(hw / 2, -Baric(s) + bw / 2 + hf))
            v.Normalize()
            v2.Normalize()
            ' Scales each unit normal by the cover c_basso (index 6), with opposite signs because
            ' the two faces mirror each other. Adding it to the outer corner gives a point on the
            ' line parallel to the face at cover distance.
            Dim v_per As Vector2F = v.Perpendicular
            Dim v_per2 As Vector2F = v2.Perpendicular
            v_per.MultiplyBy(c_basso)
            v_per2.MultiplyBy(-c_basso)
            v_per.Sum(New Vector2F(-b / 2, -(Baric(s) - bw / 2)))
            v_per2.Sum(New Vector2F(b / 2, -(Baric(s) - bw / 2)))
            ' Each fillet bar ends where its offset line, drawn along (b/2 − hw/2, hf), meets a
            ' vertical cover line. On the left these are x = −b/2 + c_dx and x = −hw/2 +
            ' c_alto_dx; on the right, x = b/2 − c_alto_sx and x = hw/2 − c_laterali.
            Dim pFnl As Vector2F = UtilBase.IntersectionEx(v_per, New Vector2F(v_per.x + b / 2 - hw / 2, v_per.y + hf), New Vector2F(-b / 2 + c_dx, 0), New Vector2F(-b / 2 + c_dx, 1))
            Dim pFnr As Vector2F = UtilBase.IntersectionEx(v_per, New Vector2F(v_per.x + b / 2 - hw / 2, v_per.y + hf), New Vector2F(-hw / 2 + c_alto_dx, 0), New Vector2F(-hw / 2 + c_alto_dx, 1))
            Dim pFnl2 As Vector2F = UtilBase.IntersectionEx(v_per2, New Vector2F(v_per2.x - b / 2 + hw / 2, v_per2.y + hf), New Vector2F(b / 2 - c_alto_sx, 0), New Vector2F(b / 2 - c_alto_sx, 1))
            Dim pFnr2 As Vector2F = UtilBase.IntersectionEx(v_per2, New Vector2F(v_per2.x - b / 2 + hw / 2, v_per2.y + hf), New Vector2F(hw / 2 - c_laterali, 0), New Vector2F(hw / 2 - c_laterali, 1))
            ' Missing intersections are replaced by the origin. Only in debug mode, or for a user
            ' flagged OneOfUs, is a warning shown as well.
            If (BaseMain.ExecutionMode = BaseMain.ExecutionModeType.Debug Or model.UserInfo.OneOfUs) Then
                If (pFnl Is Nothing) Then ShowMessage.ShowMsg("Attenzione: l'utente potrebbe aver fatto degenerare una sezione a t rovescia in rettangolare. Questo potrebbe causare l'impossibilità di riaprire il file.", MsgBoxStyle.Critical, "3DMacro - Debug", False)
            End If
            ' Substituting the origin lets every rebar line below still be built when
            ' IntersectionEx returns Nothing.
            If (pFnl Is Nothing) Then pFnl = New Vector2F(0, 0)
            If (pFnr Is Nothing) Then pFnr = New Vector2F(0, 0)
            If (pFnl2 Is Nothing) Then pFnl2 = New Vector2F(0, 0)
            If (pFnr2 Is Nothing) Then pFnr2 = New Vector2F(0, 0)

            ' The eight lines trace a closed loop at cover distance inside the outline: the web
            ' top, two fillet bars, the slab bottom, two verticals from the fillet bars down to
            ' the bottom row, and the two web sides. RefreshRebarSets relies on this order.
            s.RebarSets = New SectionShapeRebarSetCollection
            ' The top row sits c_alto below the top face (h − bw/2 − Baric) and spans between the
            ' two web side covers.
            s.RebarSets.Add(New SectionShapeRebarLine(lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg014"), -hw / 2 + c_alto_dx, h - bw / 2 - Baric(s) - c_alto, hw / 2 - c_laterali, h - bw / 2 - Baric(s) - c_alto, False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine(lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg015"), pFnl.x, pFnl.y, pFnr.x, pFnr.y, False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine(lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg016"), pFnl2.x, pFnl2.y, pFnr2.x, pFnr2.y, False, SectionShapeRebarLine.AnchorType.None))
            ' The bottom row lies c_sx above the bottom face at −(Baric + bw/2).
            s.RebarSets.Add(New SectionShapeRebarLine(lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg017"), -b / 2 + c_dx, -(Baric(s) + bw / 2 - c_sx), b / 2 - c_alto_sx, -(Baric(s) + bw / 2 - c_sx), False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine(lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg018"), pFnl.x, pFnl.y, pFnl.x, -(Baric(s) + bw / 2 - c_sx), False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine(lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg019"), pFnl2.x, pFnl2.y, pFnl2.x, -(Baric(s) + bw / 2 - c_sx), False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine(lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg020"), -hw / 2 + c_alto_dx, h - bw / 2 - Baric(s) - c_alto, pFnr.x, pFnr.y, False, SectionShapeRebarLine.AnchorType.None))
            ' -(-h + bw/2 + Baric + c_alto) equals h − bw/2 − Baric − c_alto, so this bar starts
            ' on the top row, like the Msg020 line.
            s.RebarSets.Add(New SectionShapeRebarLine(lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg021"), hw / 2 - c_laterali, -(-h + bw / 2 + Baric(s) + c_alto), pFnr2.x, pFnr2.y, False, SectionShapeRebarLine.AnchorType.None))
            If StirrupOn Then
                s.StirrupSets = New SectionShapeStirrupSetCollection()
                ' Two straight (Line type) stirrup sets are created, one across the web width and
                ' one across the slab width. UpdateDictionaryRebarSets expects them after the
                ' eight rebar lines.
                s.StirrupSets.Add(New SectionShapeStirrupSet(lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg022"), -hw / 2 + c_alto_dx, Baric(s) + bw / 2 - c_basso, hw / 2 - c_laterali, -h + bw / 2 + Baric(s) + c_alto, SectionShapeStirrupSet.SetTypeEnum.Line))
                s.StirrupSets.Add(New SectionShapeStirrupSet(lang3dm.Language.GetFromDictionary("SectionShapeRevT", "SectionShapeRevT_Msg023"), -b / 2 + c_dx, Baric(s) + bw / 2 - c_basso, b / 2 - c_alto_sx, Baric(s) - bw / 2 + c_sx, SectionShapeStirrupSet.SetTypeEnum.Line))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves the existing reinforcement to the current dimensions without recreating it, using the
    ''' same formulas as UpdateRebarSets. Items are addressed by index, so the collections must
    ''' already hold eight SectionShapeRebarLine objects and two stirrup sets in that method's
    ''' order.
    ''' </summary>
    Public Overrides Sub RefreshRebarSets(s As Section)
        ' varie definizioni delle proprietà geometriche
        Dim b As Single = s.Dimensions(0) '30
        Dim h As Single = s.Dimensions(1) '60
        Dim bw As Single = s.Dimensions(2) '20
        Dim hw As Single = s.Dimensions(3) '20
        Dim hf As Single = s.Dimensions(4) '15
        Dim c_alto As Single = s.Dimensions(5)
        Dim c_basso As Single = s.Dimensions(6)
        Dim c_sx As Single = s.Dimensions(7)
        Dim c_dx As Single = s.Dimensions(8)
        Dim c_alto_sx As Single = s.Dimensions(9)
        Dim c_alto_dx As Single = s.Dimensions(10)
        Dim c_laterali As Single = s.Dimensions(11)

        Dim v As New Vector2F(New Vector2F(-b / 2, -Baric(s) + bw / 2), New Vector2F(-hw / 2, -Baric(s) + bw / 2 + hf))
        Dim v2 As New Vector2F(New Vector2F(b / 2, -Baric(s) + bw / 2), New Vector2F(hw / 2, -Baric(s) + bw / 2 + hf))
        v.Normalize()
        v2.Normalize()
        Dim v_per As Vector2F = v.Perpendicular
        Dim v_per2 As Vector2F = v2.Perpendicular
        v_per.MultiplyBy(c_basso)
        v_per2.MultiplyBy(-c_basso)
        v_per.Sum(New Vector2F(-b / 2, -(Baric(s) - bw / 2)))
        v_per2.Sum(New Vector2F(b / 2, -(Baric(s) - bw / 2)))
        Dim pFnl As Vector2F = UtilBase.IntersectionEx(v_per, New Vector2F(v_per.x + b / 2 - hw / 2, v_per.y + hf), New Vector2F(-b / 2 + c_dx, 0), New Vector2F(-b / 2 + c_dx, 1))
        Dim pFnr As Vector2F = UtilBase.IntersectionEx(v_per, New Vector2F(v_per.x + b / 2 - hw / 2, v_per.y + hf), New Vector2F(-hw / 2 + c_alto_dx, 0), New Vector2F(-hw / 2 + c_alto_dx, 1))
        Dim pFnl2 As Vector2F = UtilBase.IntersectionEx(v_per2, New Vector2F(v_per2.x - b / 2 + hw / 2, v_per2.y + hf), New Vector2F(b / 2 - c_alto_sx, 0), New Vector2F(b / 2 - c_alto_sx, 1))
        Dim pFnr2 As Vector2F = UtilBase.IntersectionEx(v_per2, New Vector2F(v_per2.x - b / 2 + hw / 2, v_per2.y + hf), New Vector2F(hw / 2 - c_laterali, 0), New Vector2F(hw / 2 - c_laterali, 1))
        ' Rebar line order: 0 top row, 1 and 2 fillet bars, 3 bottom row, 4 and 5 verticals, 6 and
        ' 7 web sides.
        CType(s.RebarSets.SectionShapeRebarSetCollection(0), SectionShapeRebarLine).SetPosition(-hw / 2 + c_alto_dx, h - bw / 2 - Baric(s) - c_alto, hw / 2 - c_laterali, h - bw / 2 - Baric(s) - c_alto)
        CType(s.RebarSets.SectionShapeRebarSetCollection(1), SectionShapeRebarLine).SetPosition(pFnl.x, pFnl.y, pFnr.x, pFnr.y)
        CType(s.RebarSets.SectionShapeRebarSetCollection(2), SectionShapeRebarLine).SetPosition(pFnl2.x, pFnl2.y, pFnr2.x, pFnr2.y)
        CType(s.RebarSets.SectionShapeRebarSetCollection(3), SectionShapeRebarLine).SetPosition(-b / 2 + c_dx, -(Baric(s) + bw / 2 - c_sx), b / 2 - c_alto_sx, -(Baric(s) + bw / 2 - c_sx))
        CType(s.RebarSets.SectionShapeRebarSetCollection(4), SectionShapeRebarLine).SetPosition(pFnl.x, pFnl.y, pFnl.x, -(Baric(s) + bw / 2 - c_sx))
        CType(s.RebarSets.SectionShapeRebarSetCollection(5), SectionShapeRebarLine).SetPosition(pFnl2.x, pFnl2.y, pFnl2.x, -(Baric(s) + bw / 2 - c_sx))
        CType(s.RebarSets.SectionShapeRebarSetCollection(6), SectionShapeRebarLine).SetPosition(-hw / 2 + c_alto_dx, h - bw / 2 - Baric(s) - c_alto, pFnr.x, pFnr.y)
        CType(s.RebarSets.SectionShapeRebarSetCollection(7), SectionShapeRebarLine).SetPosition(hw / 2 - c_laterali, -(-h + bw / 2 + Baric(s) + c_alto), pFnr2.x, pFnr2.y)
        ' Stirrup 0 spans the web width and stirrup 1 the slab width, as they were created.
        s.StirrupSets.SectionShapeStirrupSetCollection(0).SetPosition(-hw / 2 + c_alto_dx, Baric(s) + bw / 2 - c_basso, hw / 2 - c_laterali, -h + bw / 2 + Baric(s) + c_alto)
        s.StirrupSets.SectionShapeStirrupSetCollection(1).SetPosition(-b / 2 + c_dx, Baric(s) + bw / 2 - c_basso, b / 2 - c_alto_sx, Baric(s) - bw / 2 + c_sx)
    End Sub

    ''' <summary>
    ''' Returns the embedded shape_revtee image for this shape.
    ''' </summary>
    Public Overrides Function GetImage() As Image
        Return My.Resources.shape_revtee
    End Function

    ''' <summary>
    ''' Lists the outline as eight points, starting at the left slab top corner and running
    ''' clockwise (with y upward) over the web to the right slab corner, then along the bottom. The
    ''' last point closes back to the first.
    ''' </summary>
    Public Overrides Sub UpdateVertices(s As Section)
        ' varie definizioni delle proprietà geometriche
        Dim b As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim bw As Single = s.Dimensions(2) '20
        Dim hw As Single = s.Dimensions(3) '20
        Dim hf As Single = s.Dimensions(4) '15

        s.Vertices = New SectionVertexCollection
        s.Vertices.Add(New SectionVertex(-b / 2, -Baric(s) + bw / 2))
        s.Vertices.Add(New SectionVertex(-hw / 2, -Baric(s) + bw / 2 + hf))
        s.Vertices.Add(New SectionVertex(-hw / 2, h - Baric(s) - bw / 2))
        s.Vertices.Add(New SectionVertex(hw / 2, h - Baric(s) - bw / 2))
        s.Vertices.Add(New SectionVertex(hw / 2, -Baric(s) + bw / 2 + hf))
        s.Vertices.Add(New SectionVertex(b / 2, -Baric(s) + bw / 2))
        s.Vertices.Add(New SectionVertex(b / 2, -Baric(s) - bw / 2))
        s.Vertices.Add(New SectionVertex(-b / 2, -Baric(s) - bw / 2))
        ' The section is solid, so there is no inner contour.
        s.InternalVertices = Nothing
    End Sub

    ''' <summary>
    ''' Places the dimension lines stored on this shape's own Dimensions, not on s, for the section
    ''' being shown. Indices follow the descriptor order from the constructor.
    ''' </summary>
    Public Overrides Sub UpdateDimensionLines(s As Section)
        ' varie definizioni delle proprietà geometriche
        Dim b As Single = s.Dimensions(0) '30
        Dim h As Single = s.Dimensions(1) '60
        Dim bw As Single = s.Dimensions(2) '20
        Dim hw As Single = s.Dimensions(3) '20
        Dim hf As Single = s.Dimensions(4)
        Dim c_alto As Single = s.Dimensions(5)
        Dim c_basso As Single = s.Dimensions(6)
        Dim c_sx As Single = s.Dimensions(7)
        Dim c_dx As Single = s.Dimensions(8)
        Dim c_alto_sx As Single = s.Dimensions(9)
        Dim c_alto_dx As Single = s.Dimensions(10)
        Dim c_laterali As Single = s.Dimensions(11)

        ' Doubles the first dimension line's spacing and uses it as the offset that keeps outline
        ' dimensions clear of the edges.
        Dim delta As Single = Me.Dimensions.SectionShapeDimensionCollection(0).DimensionLine.delta
        delta *= 2

        ' Repeats the face offset from UpdateRebarSets; only the right-side point v_per2 is used
        ' below.
        Dim v As New Vector2F(New Vector2F(-b / 2, -Baric(s) + bw / 2), New Vector2F(-hw / 2, -Baric(s) + bw / 2 + hf))
        Dim v2 As New Vector2F(New Vector2F(b / 2, -Baric(s) + bw / 2), New Vector2F(hw / 2, -Baric(s) + bw / 2 + hf))
        v.Normalize()
        v2.Normalize()
        Dim v_per As Vector2F = v.Perpendicular
        Dim v_per2 As Vector2F = v2.Perpendicular
        v_per.MultiplyBy(c_basso)
        v_per2.MultiplyBy(-c_basso)
        v_per.Sum(New Vector2F(-b / 2, -(Baric(s) - bw / 2)))
        v_per2.Sum(New Vector2F(b / 2, -(Baric(s) - bw / 2)))
        Me.Dimensions.SectionShapeDimensionCollection(0).DimensionLine.SetPoints(-b / 2, -Baric(s) - bw / 2 - delta, b / 2, -Baric(s) - bw / 2 - delta)
        Me.Dimensions.SectionShapeDimensionCollection(1).DimensionLine.SetPoints(-b / 2 - delta, h - bw / 2 - Baric(s), -b / 2 - delta, -Baric(s) - bw / 2)
        Me.Dimensions.SectionShapeDimensionCollection(2).DimensionLine.SetPoints(b / 2 + delta, -Baric(s) + bw / 2, b / 2 + delta, -Baric(s) - bw / 2)
        Me.Dimensions.SectionShapeDimensionCollection(3).DimensionLine.SetPoints(-hw / 2, h - Baric(s) - bw / 2 + delta, hw / 2, h - Baric(s) - bw / 2 + delta)
        Me.Dimensions.SectionShapeDimensionCollection(4).DimensionLine.SetPoints(b / 2 + delta, -Baric(s) + bw / 2, b / 2 + delta, -Baric(s) + bw / 2 + hf)
        Me.Dimensions.SectionShapeDimensionCollection(5).DimensionLine.SetPoints(0, h - bw / 2 - Baric(s), 0, h - bw / 2 - Baric(s) - c_alto)
        ' The c_basso line runs from the right fillet face midpoint, ((b + hw)/4, slab top +
        ' hf/2), to v_per2 moved half the face direction. It therefore crosses the cover
        ' perpendicularly at mid-face.
        Me.Dimensions.SectionShapeDimensionCollection(6).DimensionLine.SetPoints(b / 4 + hw / 4, -Baric(s) + bw / 2 + hf / 2, v_per2.x - b / 4 + hw / 4, v_per2.y + hf / 2)
        Me.Dimensions.SectionShapeDimensionCollection(7).DimensionLine.SetPoints(0, -bw / 2 - Baric(s), 0, -bw / 2 - Baric(s) + c_sx)
        ' Side covers c_dx and c_alto_sx are measured inward from the slab edges at y = −Baric,
        ' the slab mid-plane. The web covers that follow sit at the top-row height.
        Me.Dimensions.SectionShapeDimensionCollection(8).DimensionLine.SetPoints(-b / 2, -Baric(s), -b / 2 + c_dx, -Baric(s))
        Me.Dimensions.SectionShapeDimensionCollection(9).DimensionLine.SetPoints(b / 2, -Baric(s), b / 2 - c_alto_sx, -Baric(s))
        Me.Dimensions.SectionShapeDimensionCollection(10).DimensionLine.SetPoints(-hw / 2, h - bw / 2 - Baric(s) - c_alto, -hw / 2 + c_alto_dx, h - bw / 2 - Baric(s) - c_alto)
        Me.Dimensions.SectionShapeDimensionCollection(11).DimensionLine.SetPoints(hw / 2, h - bw / 2 - Baric(s) - c_alto, hw / 2 - c_laterali, h - bw / 2 - Baric(s) - c_alto)
    End Sub

    ''' <summary>
    ''' Direction 2 uses the height: d = h − index 7, bw = index 3, hw = h. Direction 3 uses the
    ''' width: d = b − index 9, bw = index 2, hw = b. These enum names do not match the local bw and
    ''' hw used elsewhere. The defaults give 115, 50 and 120 in both directions; any other direction
    ''' or enum value raises error 200.
    ''' </summary>
    Public Overrides Function ShearDimension(s As Section, i As ShearDimensionEnum, direction As Integer) As Object
        Select Case direction
            Case 2
                Select Case i
                    Case ShearDimensionEnum.d
                        ShearDimension = s.Dimensions(1) - s.Dimensions(7)
                    Case ShearDimensionEnum.bw
                        ShearDimension = s.Dimensions(3)
                    Case ShearDimensionEnum.hw
                        ShearDimension = s.Dimensions(1)
                    Case Else
                        Error 200
                End Select
            Case 3
                Select Case i
                    Case ShearDimensionEnum.d
                        ShearDimension = s.Dimensions(0) - s.Dimensions(9)
                    Case ShearDimensionEnum.bw
                        ShearDimension = s.Dimensions(2)
                    Case ShearDimensionEnum.hw
                        ShearDimension = s.Dimensions(0)
                    Case Else
                        Error 200
                End Select
            Case Else
                Error 200
        End Select
    End Function
End Class
''' <summary>
''' Holds one outline point, as written by UpdateVertices.
''' </summary>
Public Class SectionVertex
    Public x As Single
    Public y As Single
    Sub New(ByVal xx As Single, ByVal yy As Single)
        x = xx
        y = yy
    End Sub
    ''' <summary>
    ''' Copies both coordinates from PF; the second constructor uses this to build an independent
    ''' copy.
    ''' </summary>
    Function CopyFrom(ByVal PF As SectionVertex)
        Me.x = PF.x
        Me.y = PF.y
    End Function
    Sub New(ByVal PF As SectionVertex)
        Me.CopyFrom(PF)
    End Sub
End Class
''' <summary>
''' Provides a typed list of SectionVertex over the base class's inner List.
''' </summary>
Public Class SectionVertexCollection
    Inherits ElementCollectionBase
    Sub New()
        'constructor
    End Sub
    Public Sub Add(ByVal SectionVertex As SectionVertex)
        List.Add(SectionVertex)
    End Sub
    ''' <summary>
    ''' An out-of-range index shows a localized message box and removes nothing instead of throwing.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("SectionVertexCollection", "SectionVertexCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
    ''' <summary>
    ''' Returns the stored item cast to SectionVertex; the index is not range-checked here.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As SectionVertex
        Get
            Return CType(List.Item(index), SectionVertex)
        End Get
    End Property
    ''' <summary>
    ''' Works like Item for reading, and its setter replaces the vertex at index.
    ''' </summary>
    Public Property PanelCollection(ByVal index As Integer) _
        As SectionVertex
        Get
            Return CType(List.Item(index), SectionVertex)
        End Get
        Set(ByVal Value As SectionVertex)
            List.Item(index) = Value
        End Set
    End Property
End Class
