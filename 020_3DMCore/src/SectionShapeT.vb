' Models a T-shaped cross-section: it names eleven dimensions, supplies their defaults, and from a
' Section's Dimensions array builds the flange and stem regions, outline vertices, drawn edges,
' dimension lines and rebar layout, and computes area, second moments and section moduli. Every
' geometric method reads four sizes from indexes 0 to 3 (flange width, total height, flange
' thickness and stem width, going by UpdateVertices). Each method places the shape through Baric,
' so the area-weighted centre of the outline falls at y = 0. Indexes 4 to 10 only set rebar
' insets. UpdateRebarSets must run before RefreshRebarSets, which moves the sets it built.
Imports lang3dm

Public Class SectionShapeT
    Inherits SectionShape

    ''' <summary>
    ''' Builds the eleven dimension entries in the same order as the Section's Dimensions array is
    ''' indexed everywhere else; entries 0 to 3 pass False and 4 to 10 pass True, and keys Msg002 to
    ''' Msg012 must keep this order for UpdateDictionary to relabel them.
    ''' </summary>
    Sub New()
        'Default New
        Me.Description = Language.GetFromDictionary("SectionShapeT", "SectionShapeT_Msg001")
        Dimensions = New SectionShapeDimensionCollection
        Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeT", "SectionShapeT_Msg002"), False))
        Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeT", "SectionShapeT_Msg003"), False))
        Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeT", "SectionShapeT_Msg004"), False))
        Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeT", "SectionShapeT_Msg005"), False))
        Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeT", "SectionShapeT_Msg006"), True))
        Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeT", "SectionShapeT_Msg007"), True))
        Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeT", "SectionShapeT_Msg008"), True))
        Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeT", "SectionShapeT_Msg009"), True))
        Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeT", "SectionShapeT_Msg010"), True))
        Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeT", "SectionShapeT_Msg011"), True))
        Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeT", "SectionShapeT_Msg012"), True))
    End Sub

    ''' <summary>
    ''' Rebuilds each key from its position: entry j gets number j + 2 padded to three digits, so j
    ''' = 0 gives SectionShapeT_Msg002 and j = 8 gives SectionShapeT_Msg010, matching the
    ''' constructor. The two-branch padding holds only while there are at most 98 entries.
    ''' </summary>
    Public Overrides Sub UpdateDictionary()
        Me.Description = Language.GetFromDictionary("SectionShapeT", "SectionShapeT_Msg001")
        For j As Integer = 0 To Dimensions.Count - 1
            Dim i As Integer = j + 2
            If i < 10 Then
                Dimensions(j).Description = Language.GetFromDictionary("SectionShapeT", "SectionShapeT_Msg00" & i.ToString)
            Else
                Dimensions(j).Description = Language.GetFromDictionary("SectionShapeT", "SectionShapeT_Msg0" & i.ToString)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes straight into s.Dimensions, which must already hold at least 11 items: a T 30 wide
    ''' and 50 high with a 20 thick flange and a 20 wide stem, and 3 for every inset.
    ''' </summary>
    Public Overrides Sub SetDefault(ByVal s As Section)
        'Set Default Dimension
        s.Dimensions(0) = 30.0F
        s.Dimensions(1) = 50.0F
        s.Dimensions(2) = 20.0F
        s.Dimensions(3) = 20.0F
        s.Dimensions(4) = 3.0F
        s.Dimensions(5) = 3.0F
        s.Dimensions(6) = 3.0F
        s.Dimensions(7) = 3.0F
        s.Dimensions(8) = 3.0F
        s.Dimensions(9) = 3.0F
        s.Dimensions(10) = 3.0F
    End Sub

    ''' <summary>
    ''' Returns the y of the flange mid-plane that puts the area-weighted centre at y = 0: stem area
    ''' hf*(h-bw) times h/2 over total area. Defaults: 20*50/2*30 = 15000 over 600 + 1000 - 400 =
    ''' 1200 gives 12.5, so the flange spans 2.5 to 22.5 and the stem reaches -27.5. A zero
    ''' denominator gives NaN or infinity in Single arithmetic, not an exception.
    ''' </summary>
    Public Function Baric(ByVal s As Section) As Single
        Dim bf As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim bw As Single = s.Dimensions(2)
        Dim hf As Single = s.Dimensions(3)
        Baric = hf * h / 2.0F * (h - bw) / (bf * bw + hf * h - hf * bw)
    End Function

    Public Overrides Sub UpdateRegions(ByVal s As Section)
        Dim bf As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim bw As Single = s.Dimensions(2)
        Dim hf As Single = s.Dimensions(3)

        ' Clearing first makes repeated calls replace the two rectangles rather than append: the
        ' flange from its top-left to bottom-right corner, then the stem from the flange underside
        ' down to the bottom.
        s.Regions.Clear()
        s.Regions.Add(New SectionRegion(s, -bf / 2.0F, Baric(s) + bw / 2.0F, bf / 2.0F, Baric(s) - bw / 2.0F, Nothing))
        s.Regions.Add(New SectionRegion(s, -hf / 2.0F, Baric(s) - bw / 2.0F, hf / 2.0F, -h + bw / 2.0F + Baric(s), Nothing))

        ' The bounds are 1.5 times the half-width and half-height, centred on 0 rather than on the
        ' outline; with defaults y runs from -37.5 to 37.5 while the shape spans -27.5 to 22.5.
        s.RegionXMin = -bf / 2.0F * 1.5
        s.RegionXMax = bf / 2.0F * 1.5

        s.RegionYMin = -h / 2.0F * 1.5
        s.RegionYMax = h / 2.0F * 1.5
    End Sub

    ''' <summary>
    ''' Strokes the same eight-edge outline as UpdateVertices, shifted by dx and dy, with Baric
    ''' computed once. Coordinates go to the Graphics object unchanged, so any flip or scaling is up
    ''' to its transform.
    ''' </summary>
    Public Overrides Sub DrawLine(ByVal s As Section, ByVal gr As System.Drawing.Graphics, ByVal pen As System.Drawing.Pen, ByVal dx As Single, ByVal dy As Single)
        Dim bf As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim bw As Single = s.Dimensions(2)
        Dim hf As Single = s.Dimensions(3)
        Dim yBaric As Single = Me.Baric(s)

        gr.DrawLine(pen, -bf / 2.0F + dx, yBaric + dy + bw / 2.0F, bf / 2.0F + dx, yBaric + dy + bw / 2.0F) 'TOP
        gr.DrawLine(pen, -bf / 2.0F + dx, yBaric + dy + bw / 2.0F, -bf / 2.0F + dx, yBaric + dy - bw / 2.0F) 'SX WEB
        gr.DrawLine(pen, bf / 2.0F + dx, yBaric + dy + bw / 2.0F, bf / 2.0F + dx, yBaric + dy - bw / 2.0F) 'DX WEB
        ' The flange underside is drawn in two pieces, from each flange edge in to the stem side,
        ' leaving the gap where the stem joins.
        gr.DrawLine(pen, -bf / 2.0F + dx, yBaric + dy - bw / 2.0F, -hf / 2.0F + dx, yBaric + dy - bw / 2.0F) 'SX FLANGIA
        gr.DrawLine(pen, bf / 2.0F + dx, yBaric + dy - bw / 2.0F, hf / 2.0F + dx, yBaric + dy - bw / 2.0F) 'DX FLANGIA
        gr.DrawLine(pen, -hf / 2.0F + dx, -h + bw / 2.0F + yBaric + dy, -hf / 2.0F + dx, yBaric + dy - bw / 2.0F) 'SX FLANGIA
        gr.DrawLine(pen, hf / 2.0F + dx, -h + bw / 2.0F + yBaric + dy, hf / 2.0F + dx, yBaric + dy - bw / 2.0F) 'DX FLANGIA
        gr.DrawLine(pen, -hf / 2.0F + dx, -h + bw / 2.0F + yBaric + dy, hf / 2.0F + dx, -h + bw / 2.0F + yBaric + dy) 'BOTTOM FLANGIA
    End Sub

    ''' <summary>
    ''' The locals here call index 0 h and index 1 bf, the reverse of the other methods, but the
    ''' result is d0*d2 + d3*(d1 - d2): flange plus stem area, the same sum as Baric's denominator,
    ''' 1200 with defaults.
    ''' </summary>
    Public Overrides Function Area(ByVal s As Section) As Single
        Dim h As Single = s.Dimensions(0)
        Dim bf As Single = s.Dimensions(1)
        Dim bw As Single = s.Dimensions(2)
        Dim hf As Single = s.Dimensions(3)
        Area = h * bw + hf * (bf - bw)
    End Function

    Public Overrides Function InertiaX(ByVal s As Section) As Single
        Dim bf As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim bw As Single = s.Dimensions(2)
        Dim hf As Single = s.Dimensions(3)

        ' Parallel-axis sum about y = 0: each part's own width times thickness cubed over 12, plus
        ' its area times the squared distance of its centre, h/2 - Baric below for the stem and
        ' Baric above for the flange. Defaults: 45000 + 93750 + 20000 + 93750 = 252500.
        InertiaX = CSng(hf * (h - bw) ^ 3 / 12.0# + hf * (h - bw) * (h / 2.0F - Baric(s)) ^ 2 + bf * bw ^ 3 / 12.0# + bf * bw * Baric(s) ^ 2)
    End Function

    Public Overrides Function InertiaY(ByVal s As Section) As Single
        Dim bf As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim bw As Single = s.Dimensions(2)
        Dim hf As Single = s.Dimensions(3)
        ' The axis x = 0 passes through both parts' centres because the outline is
        ' mirror-symmetric, so only the own terms appear; defaults give 45000 + 20000 = 65000.
        InertiaY = CSng(bw * (bf ^ 3) / 12.0# + (h - bw) * hf ^ 3 / 12.0#)
    End Function

    Public Overrides Function ElasticXPos(ByVal s As Section) As Single
        Dim h As Single = s.Dimensions(1)
        Dim bw As Single = s.Dimensions(2)

        ' yt is the distance from y = 0 up to the flange top, 22.5 with defaults, giving
        ' 252500/22.5 ≈ 11222.
        Dim yt As Single = Baric(s) + bw / 2.0F
        ElasticXPos = Me.InertiaX(s) / yt
    End Function

    Public Overrides Function PlasticXPos(ByVal s As Section) As Single
        Dim bf As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim bw As Single = s.Dimensions(2)
        Dim hf As Single = s.Dimensions(3)
        ' ytaric is the same top-fibre distance; comparing it with the flange thickness picks the
        ' formula: above it, stem width times the squared height left below ytaric; below it,
        ' flange width times ytaric squared. Defaults: 22.5 > 20 gives 20*27.5^2 = 15125.
        Dim ytaric As Single = Baric(s) + bw / 2.0F

        If ytaric > bw Then
            Return hf * (h - ytaric) ^ 2

        ElseIf ytaric < bw Then
            Return bf * (ytaric) ^ 2

        Else
            ' When ytaric equals bw exactly, the Error statement raises run-time error 200 and no
            ' value is returned.
            Error 200
        End If
    End Function

    Public Overrides Function ElasticYPos(ByVal s As Section) As Single
        Dim bf As Single = s.Dimensions(0)
        ' Divides InertiaY by bf/2, the flange half-width taken as the outer fibre: 65000/15 ≈
        ' 4333 with defaults.
        Return Me.InertiaY(s) / bf * 2.0F
    End Function

    Public Overrides Function ElasticYNeg(ByVal s As Section) As Single
        ' Equal to the positive side because the outline is mirror-symmetric about x = 0.
        Return Me.ElasticYPos(s)
    End Function

    Public Overrides Function PlasticYPos(ByVal s As Section) As Single
        Dim bf As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim bw As Single = s.Dimensions(2)
        Dim hf As Single = s.Dimensions(3)
        Dim yBaric As Single = Me.Baric(s)
        Dim ycaric As Single = bw / 2.0F

        ' Each part's area times a quarter of its width equals both halves' areas times their
        ' centres' distance from x = 0: 400/4*30 + 900/4*20 = 7500 with defaults.
        Return hf ^ 2 / 4.0# * (h - bw) + bf ^ 2 / 4.0# * bw
    End Function

    Public Overrides Function ElasticXNeg(ByVal s As Section) As Single
        Dim h As Single = s.Dimensions(1)
        Dim bw As Single = s.Dimensions(2)
        Dim yt As Single = Baric(s) + bw / 2.0F

        ' h - yt is the distance from y = 0 down to the stem bottom, 27.5 with defaults, giving
        ' 252500/27.5 ≈ 9182.
        Return Me.InertiaX(s) / (h - yt)
    End Function

#Region "Methods for Rebars--------------------------------------------------------------------"

    'Update rebar set descriptions from the dictionary
    Public Overrides Sub UpdateDictionaryRebarSets(s As Section)

        ' Only composite sections are relabelled. The index runs on from 13 across both loops
        ' without resetting, so the seven lines and two stirrup sets made by UpdateRebarSets get
        ' keys 13 to 19, then 20 and 21, the same numbers UpdateRebarSets uses; reordering either
        ' shifts every later label.
        If s.Composite Then
            Dim StrSection As String = "SectionShapeT"
            Dim index As Integer = 13
            'Set rebar Lines
            For Each rs As SectionShapeRebarLine In s.RebarSets
                rs.Description = SetDescriptionFromDictionary(StrSection, index)
                index += 1
            Next

            'Set Stirrup Sets
            For Each ss As SectionShapeStirrupSet In s.StirrupSets
                ss.Description = SetDescriptionFromDictionary(StrSection, index)
                index += 1
            Next
        End If
    End Sub

    Public Overrides Sub UpdateRebarSets(ByVal s As Section, Optional ByVal StirrupOn As Boolean = True)
        If s.Composite Then

            'Get Dimensions
            Dim bw As Single = s.Dimensions(0)
            Dim h As Single = s.Dimensions(1)
            Dim bf As Single = s.Dimensions(2)
            Dim hf As Single = s.Dimensions(3)
            Dim hal As Single = s.Dimensions(4)
            Dim har As Single = s.Dimensions(5)
            Dim hs As Single = s.Dimensions(6)
            Dim hd As Single = s.Dimensions(7)
            Dim bs As Single = s.Dimensions(8)
            Dim bd As Single = s.Dimensions(9)
            Dim bm As Single = s.Dimensions(10)

            'Create RebarSets
            s.RebarSets = New SectionShapeRebarSetCollection
            ' A new collection replaces existing sets on each call, and order matters because
            ' RefreshRebarSets moves sets by index. Set 0 runs along the stem bottom, 1 along the
            ' flange underside and 2 along the flange top, at y = -24.5, 5.5 and 19.5 with
            ' defaults; 3 and 4 run vertically between those flange rows.
            s.RebarSets.Add(New SectionShapeRebarLine(Language.GetFromDictionary("SectionShapeT", "SectionShapeT_Msg013"), -hf / 2.0F + bd, -h + bf / 2.0F + Baric(s) + hal, hf / 2.0F - bm, -h + bf / 2.0F + Baric(s) + hal, False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine(Language.GetFromDictionary("SectionShapeT", "SectionShapeT_Msg014"), -bw / 2.0F + hd, Baric(s) - bf / 2.0F + hs, bw / 2.0F - bs, Baric(s) - bf / 2.0F + hs, False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine(Language.GetFromDictionary("SectionShapeT", "SectionShapeT_Msg015"), -bw / 2.0F + hd, Baric(s) + bf / 2.0F - har, bw / 2.0F - bs, Baric(s) + bf / 2.0F - har, False, SectionShapeRebarLine.AnchorType.None))

            'Rebar Section Vertical
            s.RebarSets.Add(New SectionShapeRebarLine(Language.GetFromDictionary("SectionShapeT", "SectionShapeT_Msg016"), -bw / 2.0F + hd, Baric(s) - bf / 2.0F + hs, -bw / 2.0F + hd, Baric(s) + bf / 2.0F - har, False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine(Language.GetFromDictionary("SectionShapeT", "SectionShapeT_Msg017"), bw / 2.0F - bs, Baric(s) - bf / 2.0F + hs, bw / 2.0F - bs, Baric(s) + bf / 2.0F - har, False, SectionShapeRebarLine.AnchorType.None))

            'Rebar Section Horizontal
            s.RebarSets.Add(New SectionShapeRebarLine(Language.GetFromDictionary("SectionShapeT", "SectionShapeT_Msg018"), -hf / 2.0F + bd, -h + bf / 2.0F + Baric(s) + hal, -hf / 2.0F + bd, Baric(s) - bf / 2.0F + hs, False, SectionShapeRebarLine.AnchorType.None))
            ' Set 6 runs vertically up the stem's right inset side from the bottom row to the
            ' flange underside row, mirroring set 5 on the left.
            s.RebarSets.Add(New SectionShapeRebarLine(Language.GetFromDictionary("SectionShapeT", "SectionShapeT_Msg019"), hf / 2.0F - bm, -h + bf / 2.0F + Baric(s) + hal, hf / 2.0F - bm, Baric(s) - bf / 2.0F + hs, False, SectionShapeRebarLine.AnchorType.None))

            'Stirrup Set
            If StirrupOn Then 'Add Stirrup sets if necessary
                ' Stirrup sets are rebuilt only when StirrupOn is true; otherwise existing ones
                ' stay. Their two points use y values that are the negatives of the matching rebar
                ' rows: set 0 spans the stem insets from 24.5 to -19.5 with defaults, set 1 the
                ' flange insets from -5.5 to -19.5.
                s.StirrupSets = New SectionShapeStirrupSetCollection

                s.StirrupSets.Add(New SectionShapeStirrupSet(Language.GetFromDictionary("SectionShapeT", "SectionShapeT_Msg020"), -hf / 2.0F + bd, h - bf / 2.0F - Baric(s) - hal, hf / 2.0F - bm, -Baric(s) - bf / 2.0F + har, SectionShapeStirrupSet.SetTypeEnum.Line))
                s.StirrupSets.Add(New SectionShapeStirrupSet(Language.GetFromDictionary("SectionShapeT", "SectionShapeT_Msg021"), -bw / 2.0F + hd, -Baric(s) + bf / 2.0F - hs, bw / 2.0F - bs, -Baric(s) - bf / 2.0F + har, SectionShapeStirrupSet.SetTypeEnum.Line))
            End If

        Else 'If Not composite
            ' Non-composite sections get an empty rebar collection; stirrup sets are emptied only
            ' when StirrupOn is true.
            s.RebarSets = New SectionShapeRebarSetCollection
            If StirrupOn Then
                s.StirrupSets = New SectionShapeStirrupSetCollection
            End If
        End If

    End Sub

    ''' <summary>
    ''' Moves the existing set objects to the coordinates UpdateRebarSets computes, instead of
    ''' replacing the collections. It does not check Composite and expects seven
    ''' SectionShapeRebarLine sets in UpdateRebarSets' order plus at least two stirrup sets;
    ''' otherwise CType throws InvalidCastException or indexing past the end fails.
    ''' </summary>
    Public Overrides Sub RefreshRebarSets(ByVal s As Section)

        'Get Dimensions
        Dim bw As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim bf As Single = s.Dimensions(2)
        Dim hf As Single = s.Dimensions(3)
        Dim hal As Single = s.Dimensions(4)
        Dim har As Single = s.Dimensions(5)
        Dim hs As Single = s.Dimensions(6)
        Dim hd As Single = s.Dimensions(7)
        Dim bs As Single = s.Dimensions(8)
        Dim bd As Single = s.Dimensions(9)
        Dim bm As Single = s.Dimensions(10)

        'RebarSetH as RebarLine
        CType(s.RebarSets(0), SectionShapeRebarLine).SetPosition(-hf / 2.0F + bd, -h + bf / 2.0F + Baric(s) + hal, hf / 2.0F - bm, -h + bf / 2.0F + Baric(s) + hal)
        CType(s.RebarSets(1), SectionShapeRebarLine).SetPosition(-bw / 2.0F + hd, Baric(s) - bf / 2.0F + hs, bw / 2.0F - bs, Baric(s) - bf / 2.0F + hs)
        CType(s.RebarSets(2), SectionShapeRebarLine).SetPosition(-bw / 2.0F + hd, Baric(s) + bf / 2.0F - har, bw / 2.0F - bs, Baric(s) + bf / 2.0F - har)

        'RebarSetV as RebarLine
        CType(s.RebarSets(3), SectionShapeRebarLine).SetPosition(-bw / 2.0F + hd, Baric(s) - bf / 2.0F + hs, -bw / 2.0F + hd, Baric(s) + bf / 2.0F - har)
        CType(s.RebarSets(4), SectionShapeRebarLine).SetPosition(bw / 2.0F - bs, Baric(s) - bf / 2.0F + hs, bw / 2.0F - bs, Baric(s) + bf / 2.0F - har)

        CType(s.RebarSets(5), SectionShapeRebarLine).SetPosition(-hf / 2.0F + bd, -h + bf / 2.0F + Baric(s) + hal, -hf / 2.0F + bd, Baric(s) - bf / 2.0F + hs)
        CType(s.RebarSets(6), SectionShapeRebarLine).SetPosition(hf / 2.0F - bm, -h + bf / 2.0F + Baric(s) + hal, hf / 2.0F - bm, Baric(s) - bf / 2.0F + hs)

        'StirrupSet as RectLine
        s.StirrupSets(0).SetPosition(-hf / 2.0F + bd, h - bf / 2.0F - Baric(s) - hal, hf / 2.0F - bm, -Baric(s) - bf / 2.0F + har)
        s.StirrupSets(1).SetPosition(-bw / 2.0F + hd, -Baric(s) + bf / 2.0F - hs, bw / 2.0F - bs, -Baric(s) - bf / 2.0F + har)
    End Sub

#End Region

    Public Overrides Function GetImage() As System.Drawing.Image
        Return My.Resources.shape_tee
    End Function

    ''' <summary>
    ''' Lists the outline clockwise with y upward, from the flange's top-left corner: across the
    ''' top, down the right flange edge, in along the underside to the stem, down and across the
    ''' stem bottom, and back. InternalVertices is cleared because the outline has no hole.
    ''' </summary>
    Public Overrides Sub UpdateVertices(ByVal s As Section)
        Dim bf As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim bw As Single = s.Dimensions(2)
        Dim hf As Single = s.Dimensions(3)
        s.Vertices = New SectionVertexCollection
        s.Vertices.Add(New SectionVertex(-bf / 2.0F, Baric(s) + bw / 2.0F))
        s.Vertices.Add(New SectionVertex(bf / 2.0F, Baric(s) + bw / 2.0F))
        s.Vertices.Add(New SectionVertex(bf / 2.0F, Baric(s) - bw / 2.0F))
        s.Vertices.Add(New SectionVertex(hf / 2.0F, Baric(s) - bw / 2.0F))
        s.Vertices.Add(New SectionVertex(hf / 2.0F, -h + Baric(s) + bw / 2.0F))
        s.Vertices.Add(New SectionVertex(-hf / 2.0F, -h + Baric(s) + bw / 2.0F))
        s.Vertices.Add(New SectionVertex(-hf / 2.0F, Baric(s) - bw / 2.0F))
        s.Vertices.Add(New SectionVertex(-bf / 2.0F, Baric(s) - bw / 2.0F))
        s.InternalVertices = Nothing
    End Sub

    Public Overrides Sub UpdateDimensionLines(ByVal s As Section)
        Dim bf As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim bw As Single = s.Dimensions(2)
        Dim hf As Single = s.Dimensions(3)
        Dim hal As Single = s.Dimensions(4)
        Dim har As Single = s.Dimensions(5)
        Dim hs As Single = s.Dimensions(6)
        Dim hd As Single = s.Dimensions(7)
        Dim bs As Single = s.Dimensions(8)
        Dim bd As Single = s.Dimensions(9)
        Dim bm As Single = s.Dimensions(10)

        ' delta is read from the first entry and used for every offset. These DimensionLine
        ' objects belong to the shape's own Dimensions, not to s, so each call overwrites them
        ' with the positions for the section passed in.
        Dim delta As Single = Dimensions(0).DimensionLine.delta 'Delta coordinates for offset
        Dimensions(0).DimensionLine.SetPoints(-bf / 2.0F, Baric(s) + bw / 2.0F + delta, bf / 2.0F, Baric(s) + bw / 2.0F + delta)
        Dimensions(1).DimensionLine.SetPoints(-bf / 2.0F - delta, -h + bw / 2.0F + Baric(s), -bf / 2.0F - delta, Baric(s) + bw / 2.0F)
        Dimensions(2).DimensionLine.SetPoints(bf / 2.0F + delta, Baric(s) - bw / 2.0F, bf / 2.0F + delta, Baric(s) + bw / 2.0F)
        Dimensions(3).DimensionLine.SetPoints(-hf / 2.0F, 0.0F, hf / 2.0F, 0.0F)
        Dimensions(4).DimensionLine.SetPoints(0.0F, -h + bw / 2.0F + Baric(s), 0.0F, -h + bw / 2.0F + Baric(s) + hal)
        Dimensions(5).DimensionLine.SetPoints(0.0F, bw / 2.0F + Baric(s), 0.0F, bw / 2.0F + Baric(s) - har)
        Dimensions(6).DimensionLine.SetPoints(bf / 2.0F - bs, Baric(s) - bw / 2.0F, bf / 2.0F - bs, Baric(s) - bw / 2.0F + hs)
        Dimensions(7).DimensionLine.SetPoints(-bf / 2.0F, Baric(s), -bf / 2.0F + hd, Baric(s))
        Dimensions(8).DimensionLine.SetPoints(bf / 2.0F, Baric(s), bf / 2.0F - bs, Baric(s))
        Dimensions(9).DimensionLine.SetPoints(-hf / 2.0F, -delta, -hf / 2.0F + bd, -delta)
        Dimensions(10).DimensionLine.SetPoints(hf / 2.0F, -delta, hf / 2.0F - bm, -delta)
    End Sub

    ''' <summary>
    ''' Direction 2 returns height less the bottom inset, the stem width, or the height (47, 20, 50
    ''' with defaults). Direction 3 returns flange width less the left inset, the flange thickness,
    ''' or the flange width (27, 20, 30). Values come back boxed as Object; any other direction or
    ''' enum member raises run-time error 200.
    ''' </summary>
    Public Overrides Function ShearDimension(ByVal s As Section, ByVal i As ShearDimensionEnum, ByVal direction As Integer) As Object
        Select Case direction
            Case 2
                Select Case i
                    Case ShearDimensionEnum.d
                        Return s.Dimensions(1) - s.Dimensions(4)
                    Case ShearDimensionEnum.bw
                        Return s.Dimensions(3)
                    Case ShearDimensionEnum.hw
                        Return s.Dimensions(1)
                    Case Else
                        Error 200
                End Select
            Case 3
                Select Case i
                    Case ShearDimensionEnum.d
                        Return s.Dimensions(0) - s.Dimensions(7)
                    Case ShearDimensionEnum.bw
                        Return s.Dimensions(2)
                    Case ShearDimensionEnum.hw
                        Return s.Dimensions(0)
                    Case Else
                        Error 200
                End Select
            Case Else
                Error 200
        End Select
    End Function
End Class
