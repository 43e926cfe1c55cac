' Models a U-shaped section: a base strip tf thick across the full width bw, with two legs bf wide
' running the full depth h. Every method works on a Section passed in. All placement uses one
' frame, with x measured from the centroid that Baric finds from the back face and y centred on
' the symmetry axis. Regions, vertices, the drawn outline, rebar lines, stirrups and dimension
' lines all share that frame. Sizes are read from s.Dimensions by fixed index, in the order the
' constructor adds them. UpdateRebarSets must build the reinforcement before RefreshRebarSets or
' UpdateDictionaryRebarSets can index or rename it.
Imports [Object] = System.[Object]
Public Class SectionShapeC
    Inherits SectionShape

#Region "Costruttori"
    Public Sub New()
        MyBase.New()
        Me.LibraryCode = LibraryFormatSection.LibraryShapesCodes.C
        Me.Description = lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg001")
        ' The order of the Add calls fixes the index every other method reads through
        ' s.Dimensions. Indices 0 to 3 are the geometry and 4 to 10 the reinforcement offsets; the
        ' code reads index 10 as Rsitf, the offset from the inner face of the base strip. The
        ' dictionary keys run from Msg002 to Msg012 in the same order, which UpdateDictionary
        ' relies on when it rebuilds them from position alone.
        Me.Dimensions = New SectionShapeDimensionCollection
        'h=0,bw=1,bf=2,tf=3,rsx=4,rsy=5,rsz=6,rTy=7,rTz=8,rsi=9
        Me.Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg002"), False))
        Me.Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg003"), False))
        Me.Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg004"), False))
        Me.Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg005"), False))
        Me.Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg006"), True))
        Me.Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg007"), True))
        Me.Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg008"), True))
        Me.Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg009"), True))
        Me.Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg010"), True))
        Me.Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg011"), True))
        Me.Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg012"), True))
    End Sub

    Public Overrides Sub UpdateDictionary()
        Me.Description = lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg001")
        Dim i As Integer
        For i = 0 To Dimensions.Count - 1
            'h=0,bw=1,bf=2,tf=3,rsx=4,rsy=5,rsz=6,rTy=7,rTz=8,rsi=9
            Dim value As Integer = i + 2
            ' The key number is the index plus two, padded to three digits. Index 7 gives 9 and
            ' the key Msg009; index 8 gives 10 and the key Msg010. This reproduces the keys the
            ' constructor used. A count above 98 would produce four digits, which eleven
            ' dimensions do not reach.
            If value < 10 Then
                Dimensions(i).Description = lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg00" + value.ToString)
            Else
                Dimensions(i).Description = lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg0" + value.ToString)
            End If
        Next
    End Sub

    Public Overrides Sub SetDefault(ByVal s As Section)
        ' The defaults are h 30, bw 50, bf 20 and tf 20, with every offset set to 3. With these
        ' sizes the strip between the legs is 50 − 2·20 = 10 wide. Only indices 0 to 10 are
        ' written, so s.Dimensions must already hold at least eleven entries.
        s.Dimensions(0) = 30
        s.Dimensions(1) = 50
        s.Dimensions(2) = 20
        s.Dimensions(3) = 20
        s.Dimensions(4) = 3
        s.Dimensions(5) = 3
        s.Dimensions(6) = 3
        s.Dimensions(7) = 3
        s.Dimensions(8) = 3
        s.Dimensions(9) = 3
        s.Dimensions(10) = 3
    End Sub

    Public Function Baric(s As Section) As Single
        ' Returns the distance from the back face (x = 0 before shifting) to the centroid. It adds
        ' the first moment of the two legs, bf·h², to that of the strip between them, tf²/2·(bw −
        ' 2bf), and divides by the same expression Area returns. Defaults give (18000 + 2000)/1400
        ' ≈ 14.29. A zero area gives an infinite or NaN result.
        Dim h As Single = s.Dimensions(0)
        Dim bw As Single = s.Dimensions(1)
        Dim bf As Single = s.Dimensions(2)
        Dim tf As Single = s.Dimensions(3)
        Return (bf * h ^ 2 + tf ^ 2 / 2 * (bw - 2 * bf)) / (2 * h * bf + tf * (bw - 2 * bf))
    End Function

    Public Overrides Sub UpdateRegions(ByVal s As Section)
        'dati
        Dim h As Single = s.Dimensions(0)
        Dim bw As Single = s.Dimensions(1)
        Dim bf As Single = s.Dimensions(2)
        Dim tf As Single = s.Dimensions(3)
        'calcolo
        s.Regions.Clear()
        ' Three rectangles replace any earlier regions, each given by opposite corners. The −y leg
        ' and the +y leg both span x from −Baric to h − Baric. The base strip spans x from −Baric
        ' to tf − Baric. The strip begins in y where the legs end, so the pieces do not overlap
        ' and their areas add up to Area.
        s.Regions.Add(New SectionRegion(s, -Baric(s), -bw / 2, _
                                        h - Baric(s), -bw / 2 + bf, Nothing))

        s.Regions.Add(New SectionRegion(s, -Baric(s), bw / 2, _
                                        h - Baric(s), bw / 2 - bf, Nothing))

        s.Regions.Add(New SectionRegion(s, -Baric(s), bw / 2 - bf, _
                                        -Baric(s) + tf, -bw / 2 + bf, Nothing))

        'limiti riquadro totale
        s.RegionXMin = -h / 2 * 1.5
        ' The frame is centred on the origin at 1.5 times the half-depth and half-width, not on
        ' the shape's own x range, which the centroid offsets. With the defaults the frame spans
        ' ±22.5 in x, while the shape runs from about −14.29 to 15.71.
        s.RegionXMax = h / 2 * 1.5
        s.RegionYMin = -bw / 2 * 1.5
        s.RegionYMax = bw / 2 * 1.5
    End Sub
    Public Overrides Sub DrawLine(ByVal s As Section, ByVal gr As Graphics, ByVal pen As Pen, ByVal dx As Single, ByVal dy As Single)
        'dati
        Dim h As Single = s.Dimensions(0)
        Dim bw As Single = s.Dimensions(1)
        Dim bf As Single = s.Dimensions(2)
        Dim tf As Single = s.Dimensions(3)
        ' The outline is drawn as eight segments in section units, moved by dx and dy, with no
        ' scaling applied here. The segments are: the outer leg faces at ±bw/2, the back face, the
        ' two leg tips at h − Baric, the two inner leg faces starting at tf − Baric, and the inner
        ' face of the strip.
        Dim Baric As Single = Me.Baric(s)

        'disegno della sagoma
        gr.DrawLine(pen, -Baric + dx, bw / 2 + dy, h - Baric + dx, bw / 2 + dy)
        gr.DrawLine(pen, -Baric + dx, -bw / 2 + dy, h - Baric + dx, -bw / 2 + dy)
        gr.DrawLine(pen, -Baric + dx, bw / 2 + dy, -Baric + dx, -bw / 2 + dy)
        gr.DrawLine(pen, h - Baric + dx, bw / 2 + dy, h - Baric + dx, bw / 2 - bf + dy)
        gr.DrawLine(pen, h - Baric + dx, -bw / 2 + dy, h - Baric + dx, -bw / 2 + bf + dy)
        gr.DrawLine(pen, tf - Baric + dx, bw / 2 - bf + dy, h - Baric + dx, bw / 2 - bf + dy)
        gr.DrawLine(pen, tf - Baric + dx, -bw / 2 + bf + dy, h - Baric + dx, -bw / 2 + bf + dy)
        gr.DrawLine(pen, tf - Baric + dx, bw / 2 - bf + dy, tf - Baric + dx, -bw / 2 + bf + dy)
    End Sub

    Public Overrides Function Area(ByVal s As Section) As Single
        'dati
        Dim h As Single = s.Dimensions(0)
        Dim bw As Single = s.Dimensions(1)
        Dim bf As Single = s.Dimensions(2)
        Dim tf As Single = s.Dimensions(3)
        ' Two full-depth legs give 2·h·bf and the strip between them gives tf·(bw − 2bf). The
        ' defaults give 1200 + 200 = 1400.
        Return 2 * h * bf + tf * (bw - 2 * bf)
    End Function

    Public Overrides Function InertiaX(ByVal s As Section) As Single
        'dati
        Dim h As Single = s.Dimensions(0)
        Dim bw As Single = s.Dimensions(1)
        Dim bf As Single = s.Dimensions(2)
        Dim tf As Single = s.Dimensions(3)

        ' Second moment about the y = 0 symmetry axis, by the parallel-axis rule. The strip is
        ' centred on that axis, so only its own term counts. Each leg adds h·bf³/12 plus its area
        ' times (bw/2 − bf/2)². Defaults: 1666.7 + 2·(20000 + 135000) ≈ 311667.
        Return tf * (bw - 2 * bf) ^ 3 / 12 + 2 * (h * bf ^ 3 / 12 + h * bf * (bw / 2 - bf / 2) ^ 2)
    End Function

    Public Overrides Function InertiaY(ByVal s As Section) As Single
        'dati
        Dim h As Single = s.Dimensions(0)
        Dim bw As Single = s.Dimensions(1)
        Dim bf As Single = s.Dimensions(2)
        Dim tf As Single = s.Dimensions(3)

        ' Second moment about the line x = Baric. The legs' centres lie at h/2 and the strip's at
        ' tf/2, and their squared distances from Baric give the parallel-axis terms. Baric(s) is
        ' recomputed for each term. Defaults give about 90612 + 6667 + 3674 ≈ 100952.
        Return 2 * (bf * h ^ 3 / 12 + bf * h * (h / 2 - Baric(s)) ^ 2) + _
                   (bw - 2 * bf) * tf ^ 3 / 12 + (bw - 2 * bf) * tf * (Baric(s) - tf / 2) ^ 2
    End Function

    Public Overrides Function ElasticXPos(ByVal s As Section) As Single
        'dati
        Dim bw As Single = s.Dimensions(1)
        ' The extreme fibres lie at ±bw/2, so both sides divide InertiaX by bw/2, and ElasticXNeg
        ' returns the same value. Defaults give 311667/25 ≈ 12467.
        Return InertiaX(s) * 2 / bw
    End Function
    Public Overrides Function ElasticYPos(ByVal s As Section) As Single
        ' Divides by Baric, the distance from the centroid to the back face. ElasticYNeg divides
        ' by h − Baric, the distance to the leg tips. Defaults give about 7067 and 6424.
        Return InertiaY(s) / Baric(s)
    End Function

    Public Overrides Function ElasticXNeg(ByVal s As Section) As Single
        Return ElasticXPos(s)
    End Function

    Public Overrides Function ElasticYNeg(ByVal s As Section) As Single
        'dati
        Dim h As Single = s.Dimensions(0)
        Return InertiaY(s) / (h - Baric(s))
    End Function

    Public Overrides Function PlasticXPos(ByVal s As Section) As Single
        'dati
        Dim h As Single = s.Dimensions(0)
        Dim bw As Single = s.Dimensions(1)
        Dim bf As Single = s.Dimensions(2)
        Dim tf As Single = s.Dimensions(3)

        ' Twice the first moment of one half about the symmetry axis. One leg contributes h·bf at
        ' arm bw/2 − bf/2. Half of the strip, tf·(bw/2 − bf), sits at arm (bw/2 − bf)/2, giving
        ' tf·(bw/2 − bf)²/2. Defaults: 2·(9000 + 250) = 18500.
        Return 2 * (h * bf * (bw / 2 - bf / 2) + tf * (bw / 2 - bf) ^ 2 / 2)
    End Function

    Public Overrides Function PlasticYPos(ByVal s As Section) As Single
        'dati
        Dim h As Single = s.Dimensions(0)
        Dim bw As Single = s.Dimensions(1)
        Dim bf As Single = s.Dimensions(2)
        Dim tf As Single = s.Dimensions(3)

        ' Built from the leg width bf and the centroid-to-tip distance h − Baric only; bw and tf
        ' enter only through Baric. PlasticYNeg returns this same value. Defaults give 40·15.714²
        ' ≈ 9878.
        Return 2 * bf * (h - Baric(s)) ^ 2
    End Function

    Public Overrides Function PlasticXNeg(ByVal s As Section) As Single
        Return PlasticXPos(s)
    End Function

    Public Overrides Function PlasticYNeg(ByVal s As Section) As Single
        Return PlasticYPos(s)
    End Function


    Public Overrides Sub UpdateDictionaryRebarSets(ByVal s As Section)
        If s.Composite Then
            Dim Subsection As String = "SectionShapeC"
            ' The key number continues across both collections. With the eight lines and three
            ' stirrup sets that UpdateRebarSets builds, the lines take Msg013 to Msg020 and the
            ' stirrups Msg021 to Msg023. These match the keys used at creation only while the
            ' collections keep that order. Each item is cast from Object on assignment, so an item
            ' of another type would raise an InvalidCastException.
            Dim FirstIndex As Integer = 13
            Dim RebarSet As [Object]
            For Each RebarSet In s.RebarSets
                Dim rebarLine As SectionShapeRebarLine = RebarSet
                rebarLine.Description = SetDescriptionFromDictionary(Subsection, FirstIndex)
                FirstIndex = FirstIndex + 1
            Next RebarSet
            Dim StirrupSet As [Object]
            For Each StirrupSet In s.StirrupSets
                Dim stirrup As SectionShapeStirrupSet = StirrupSet
                stirrup.Description = SetDescriptionFromDictionary(Subsection, FirstIndex)
                FirstIndex = FirstIndex + 1
            Next StirrupSet
        End If
    End Sub

    Public Overrides Sub UpdateRebarSets(ByVal s As Section, Optional ByVal StirrupOn As Boolean = True)
        If s.Composite Then
            'dati
            Dim h As Single = s.Dimensions(0)
            Dim bw As Single = s.Dimensions(1)
            Dim bf As Single = s.Dimensions(2)
            Dim tf As Single = s.Dimensions(3)
            Dim rsx As Single = s.Dimensions(4)
            Dim rsy As Single = s.Dimensions(5)
            Dim rsz As Single = s.Dimensions(6)
            Dim rTy As Single = s.Dimensions(7)
            Dim rTz As Single = s.Dimensions(8)
            Dim rsi As Single = s.Dimensions(9)
            Dim Rsitf As Single = s.Dimensions(10)
            Dim Baric As Single = Me.Baric(s)

            ' A new collection replaces the old one. Each line is two points set in from the faces
            ' by the offsets: rsx from the −y outer face, rsy and rsz from the inner leg faces,
            ' rTy from the +y outer face, rTz from the leg tips, rsi from the back face, and Rsitf
            ' from the strip's inner face.
            s.RebarSets = New SectionShapeRebarSetCollection

            ' The first four lines run lengthwise, from the back-face offset to the tip offset,
            ' each at a fixed y. In order they lie along the −y outer face, the −y inner face, the
            ' +y inner face and the +y outer face.
            s.RebarSets.Add(New SectionShapeRebarLine(lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg013"), _
               -Baric + rsi, _
               -bw / 2 + rsx, _
               h - Baric - rTz, _
               -bw / 2 + rsx, False, SectionShapeRebarLine.AnchorType.None))

            s.RebarSets.Add(New SectionShapeRebarLine(lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg014"), _
               -Baric + rsi, _
               -bw / 2 + bf - rsy, _
               h - Baric - rTz, _
               -bw / 2 + bf - rsy, False, SectionShapeRebarLine.AnchorType.None))

            s.RebarSets.Add(New SectionShapeRebarLine(lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg015"), _
               -Baric + rsi, _
               bw / 2 - bf + rsz, _
               h - Baric - rTz, _
               bw / 2 - bf + rsz, False, SectionShapeRebarLine.AnchorType.None))

            s.RebarSets.Add(New SectionShapeRebarLine(lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg016"), _
               -Baric + rsi, _
               bw / 2 - rTy, _
               h - Baric - rTz, _
               bw / 2 - rTy, False, SectionShapeRebarLine.AnchorType.None))

            ' These two cross the leg tips at x = h − Baric − rTz. Each runs between the outer and
            ' inner offset of one leg.
            s.RebarSets.Add(New SectionShapeRebarLine(lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg017"), _
               h - Baric - rTz, _
               -bw / 2 + rsx, _
               h - Baric - rTz, _
               -bw / 2 + bf - rsy, False, SectionShapeRebarLine.AnchorType.None))

            s.RebarSets.Add(New SectionShapeRebarLine(lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg018"), _
               h - Baric - rTz, _
               bw / 2 - rTy, _
               h - Baric - rTz, _
               bw / 2 - bf + rsz, False, SectionShapeRebarLine.AnchorType.None))

            ' The last two run across the width. One lies along the back face over the whole
            ' width. The other lies along the strip's inner face, between the inner offsets of the
            ' legs.
            s.RebarSets.Add(New SectionShapeRebarLine(lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg019"), _
               -Baric + rsi, _
               -bw / 2 + rsx, _
               -Baric + rsi, _
               bw / 2 - rTy, False, SectionShapeRebarLine.AnchorType.None))

            s.RebarSets.Add(New SectionShapeRebarLine(lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg020"), _
               -Baric + tf - Rsitf, _
               -bw / 2 + bf - rsy, _
               -Baric + tf - Rsitf, _
               bw / 2 - bf + rsz, False, SectionShapeRebarLine.AnchorType.None))

            ' When StirrupOn is False, the existing stirrup sets are kept. Each new set is given
            ' by opposite corners of a reinforcement rectangle: first the base strip across the
            ' full width, then the +y leg, then the −y leg.
            If StirrupOn Then
                s.StirrupSets = New SectionShapeStirrupSetCollection

                s.StirrupSets.Add(New SectionShapeStirrupSet(lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg021"), _
                -Baric + rsi, bw / 2 - rTy, -Baric + tf - Rsitf, -bw / 2 + rsx, SectionShapeStirrupSet.SetTypeEnum.Line))
                s.StirrupSets.Add(New SectionShapeStirrupSet(lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg022"), _
                -Baric + rsi, bw / 2 - rTy, h - Baric - rTz, bw / 2 - bf + rsz, SectionShapeStirrupSet.SetTypeEnum.Line))
                s.StirrupSets.Add(New SectionShapeStirrupSet(lang3dm.Language.GetFromDictionary("SectionShapeC", "SectionShapeC_Msg023"), _
                -Baric + rsi, -bw / 2 + bf - rsy, h - Baric - rTz, -bw / 2 + rsx, SectionShapeStirrupSet.SetTypeEnum.Line))
            End If
        Else
            ' A non-composite section gets an empty rebar collection; its stirrup sets are left as
            ' they were.
            s.RebarSets = New SectionShapeRebarSetCollection
        End If
    End Sub

    Public Overrides Sub RefreshRebarSets(ByVal s As Section)
        'dati
        Dim h As Single = s.Dimensions(0)
        Dim bw As Single = s.Dimensions(1)
        Dim bf As Single = s.Dimensions(2)
        Dim tf As Single = s.Dimensions(3)
        Dim rsx As Single = s.Dimensions(4)
        Dim rsy As Single = s.Dimensions(5)
        Dim rsz As Single = s.Dimensions(6)
        Dim rTy As Single = s.Dimensions(7)
        Dim rTz As Single = s.Dimensions(8)
        Dim rsi As Single = s.Dimensions(9)
        Dim Rsitf As Single = s.Dimensions(10)
        Dim Baric As Single = Me.Baric(s)

        ' Moves the existing objects in place, using the same coordinates and order as
        ' UpdateRebarSets, so their descriptions survive a change of size. It checks neither
        ' Composite nor the counts. At least eight rebar lines and three stirrup sets must already
        ' exist, or the indexing fails.
        Dim dout As SectionShapeRebarLine = s.RebarSets(0)
        dout.SetPosition(-Baric + rsi, -bw / 2 + rsx, _
            h - Baric - rTz, -bw / 2 + rsx)

        dout = s.RebarSets(1)
        dout.SetPosition(-Baric + rsi, -bw / 2 + bf - rsy, _
            h - Baric - rTz, -bw / 2 + bf - rsy)


        dout = s.RebarSets(2)
        dout.SetPosition(-Baric + rsi, bw / 2 - bf + rsz, _
            h - Baric - rTz, bw / 2 - bf + rsz)

        dout = s.RebarSets(3)
        dout.SetPosition(-Baric + rsi, bw / 2 - rTy, _
            h - Baric - rTz, bw / 2 - rTy)

        dout = s.RebarSets(4)
        dout.SetPosition(h - Baric - rTz, -bw / 2 + rsx, _
            h - Baric - rTz, -bw / 2 + bf - rsy)

        dout = s.RebarSets(5)
        dout.SetPosition(h - Baric - rTz, bw / 2 - rTy, _
            h - Baric - rTz, bw / 2 - bf + rsz)

        dout = s.RebarSets(6)
        dout.SetPosition(-Baric + rsi, -bw / 2 + rsx, _
            -Baric + rsi, bw / 2 - rTy)

        dout = s.RebarSets(7)
        dout.SetPosition(-Baric + tf - Rsitf, -bw / 2 + bf - rsy, _
            -Baric + tf - Rsitf, bw / 2 - bf + rsz)

        s.StirrupSets(0).SetPosition(-Baric + rsi, bw / 2 - rTy, -Baric + tf - Rsitf, -bw / 2 + rsx)

        s.StirrupSets(1).SetPosition(-Baric + rsi, bw / 2 - rTy, h - Baric - rTz, bw / 2 - bf + rsz)

        s.StirrupSets(2).SetPosition(-Baric + rsi, -bw / 2 + bf - rsy, h - Baric - rTz, -bw / 2 + rsx)

    End Sub

    Public Overrides Function GetImage() As System.Drawing.Image
        Return My.Resources.shape_c
    End Function

    Public Overrides Sub UpdateVertices(ByVal s As Section)
        'dati
        Dim h As Single = s.Dimensions(0)
        Dim bw As Single = s.Dimensions(1)
        Dim bf As Single = s.Dimensions(2)
        Dim tf As Single = s.Dimensions(3)

        Dim Baric As Single = Me.Baric(s)

        'vertici in senso orario
        s.Vertices = New SectionVertexCollection

        ' The eight vertices trace the same outline DrawLine draws. They start at the back corner
        ' at +bw/2, go out along the +y leg, round the inner faces, and return along the −y leg.
        ' InternalVertices is cleared.
        s.Vertices.Add(New SectionVertex(-Baric, bw / 2))
        s.Vertices.Add(New SectionVertex(h - Baric, bw / 2))
        s.Vertices.Add(New SectionVertex(h - Baric, bw / 2 - bf))
        s.Vertices.Add(New SectionVertex(tf - Baric, bw / 2 - bf))
        s.Vertices.Add(New SectionVertex(tf - Baric, -bw / 2 + bf))
        s.Vertices.Add(New SectionVertex(h - Baric, -bw / 2 + bf))
        s.Vertices.Add(New SectionVertex(h - Baric, -bw / 2))
        s.Vertices.Add(New SectionVertex(-Baric, -bw / 2))
        s.InternalVertices = Nothing
    End Sub

    Public Overrides Sub SetDimension(ByVal it As LibraryItem, ByVal s As Section)
        ' A library row stores the four sizes in another order: Data(12) is h, Data(11) is bw,
        ' Data(14) is bf and Data(13) is tf. The offsets do not come from the row and are reset to
        ' 3.
        s.Dimensions(0) = it.Data(12)
        s.Dimensions(1) = it.Data(11)
        s.Dimensions(2) = it.Data(14)
        s.Dimensions(3) = it.Data(13)
        s.Dimensions(4) = 3
        s.Dimensions(5) = 3
        s.Dimensions(6) = 3
        s.Dimensions(7) = 3
        s.Dimensions(8) = 3
        s.Dimensions(9) = 3
        s.Dimensions(10) = 3
        s.Dimensions(11) = 3
    End Sub
    Public Overrides Sub UpdateDimensionLines(ByVal s As Section)
        'dati
        Dim h As Single = s.Dimensions(0)
        Dim bw As Single = s.Dimensions(1)
        Dim bf As Single = s.Dimensions(2)
        Dim tf As Single = s.Dimensions(3)
        Dim rsx As Single = s.Dimensions(4)
        Dim rsy As Single = s.Dimensions(5)
        Dim rsz As Single = s.Dimensions(6)
        Dim rTy As Single = s.Dimensions(7)
        Dim rTz As Single = s.Dimensions(8)
        Dim rsi As Single = s.Dimensions(9)
        Dim Rsitf As Single = s.Dimensions(10)

        ' The offset d is taken from the first dimension's delta. For imported sections it is
        ' instead 10% of the smaller of h and bw, which is 3 with the defaults. The lines belong
        ' to this shape's own Dimensions, not to s, so each call overwrites them for the section
        ' passed in.
        Dim d As Single = Dimensions(0).DimensionLine.delta
        If s.Imported Then d = 0.1 * Math.Min(h, bw)

        ' The four sizes are placed outside the outline: h beside the +y outer face, shifted by d;
        ' bw beyond the back face; bf beyond the +y leg tip; and tf along y = 0 from the back
        ' face.
        Dimensions(0).DimensionLine.SetPoints(-Baric(s), bw / 2 + d, h - Baric(s), bw / 2 + d)
        Dimensions(1).DimensionLine.SetPoints(-Baric(s) - d, bw / 2, -Baric(s) - d, -bw / 2)
        Dimensions(2).DimensionLine.SetPoints(h - Baric(s) + d, bw / 2 - bf, h - Baric(s) + d, bw / 2)
        Dimensions(3).DimensionLine.SetPoints(-Baric(s), 0, -Baric(s) + tf, 0)
        ' Each offset runs from its face to the reinforcement line. rsx and rTy are drawn at x =
        ' 0. rsy and rsz lie at the tip offset. rTz is placed at the −y leg's mid-width. rsi and
        ' Rsitf are placed at y = −d.
        Dimensions(4).DimensionLine.SetPoints(0, -bw / 2, 0, -bw / 2 + rsx)
        Dimensions(5).DimensionLine.SetPoints(h - Baric(s) - rTz, -bw / 2 + bf - rsy, h - Baric(s) - rTz, -bw / 2 + bf)
        Dimensions(6).DimensionLine.SetPoints(h - Baric(s) - rTz, bw / 2 - bf + rsz, h - Baric(s) - rTz, bw / 2 - bf)
        Dimensions(7).DimensionLine.SetPoints(0, bw / 2, 0, bw / 2 - rTy)
        Dimensions(8).DimensionLine.SetPoints(h - Baric(s), -bw / 2 + bf / 2, h - Baric(s) - rTz, -bw / 2 + bf / 2)
        Dimensions(9).DimensionLine.SetPoints(-Baric(s), -d, -Baric(s) + rsi, -d)
        Dimensions(10).DimensionLine.SetPoints(-Baric(s) + tf, -d, -Baric(s) + tf - Rsitf, -d)
    End Sub

    Public Overrides Function ShearDimension(ByVal s As Section, ByVal i As ShearDimensionEnum, ByVal direction As Integer) As [Object]
        'h=0,bw=1,bf=2,tf=3,rsx=4,rsy=5,rsz=6,rTy=7,rTz=8,rsi=9
        Select Case direction
            ' Direction Y gives d = bw − rTy, bw = tf and hw = bw. Direction Z gives d = h − rsi,
            ' bw = 2·bf and hw = h. Defaults give 47, 20 and 50 for Y, and 27, 40 and 30 for Z.
            ' Any other direction or dimension raises run-time error 200.
            Case Section.ShearDirectionEnum.Y
                'asse x
                Select Case i
                    Case ShearDimensionEnum.d
                        Return s.Dimensions(1) - s.Dimensions(7)
                    Case ShearDimensionEnum.bw
                        Return s.Dimensions(3)
                    Case ShearDimensionEnum.hw
                        Return s.Dimensions(1)
                    Case Else
                        Error 200
                End Select
            Case Section.ShearDirectionEnum.Z
                'asse y
                Select Case i
                    Case ShearDimensionEnum.d
                        Return s.Dimensions(0) - s.Dimensions(9)
                    Case ShearDimensionEnum.bw
                        Return 2 * s.Dimensions(2)
                    Case ShearDimensionEnum.hw
                        Return s.Dimensions(0)
                    Case Else
                        Error 200
                End Select
            Case Else
                Error 200
        End Select
    End Function

#End Region

End Class
