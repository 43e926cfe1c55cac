' Describes a symmetric double-T section built from two flanges of width b and thickness tf joined
' by a web of width tw, all centred on the origin with total height h. The section stores its
' values in s.Dimensions; every method reads them by index (0 b, 1 h, 2 tf, 3 tw, 4–7 covers
' cs1–cs4, 8–11 side offsets r1–r4). These methods turn those values into drawing regions, an
' outline, dimension lines, closed-form section properties and, for composite sections, rebar
' lines and stirrups. RefreshRebarSets moves the objects that UpdateRebarSets created and depends
' on their order, so UpdateRebarSets must run first.
Imports BaseLyr
Imports lang3dm

Public Class SectionShapeDoubleT
    Inherits SectionShape

    Public Sub New()
        ' The twelve dimensions are added in the same index order the other methods read from
        ' s.Dimensions, so their labels line up with b, h, tf, tw, cs1–cs4 and r1–r4. The Boolean
        ' is False for the four outline dimensions and True for the eight cover and offset
        ' dimensions.
        Me.LibraryCode = _3DMCore.LibraryFormatSection.LibraryShapesCodes.DoubleT
        Me.Description = Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg001")
        Me.Dimensions = New SectionShapeDimensionCollection()
        Me.Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg002"), False))
        Me.Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg003"), False))
        Me.Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg004"), False))
        Me.Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg005"), False))
        Me.Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg006"), True))
        Me.Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg007"), True))
        Me.Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg008"), True))
        Me.Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg009"), True))
        Me.Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg010"), True))
        Me.Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg011"), True))
        Me.Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg012"), True))
        Me.Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg013"), True))
    End Sub

    ''' <summary>
    ''' Reloads the translated labels after a language change.
    ''' </summary>
    Public Overrides Sub UpdateDictionary()
        Me.Description = Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg001")
        For i As Integer = 0 To Me.Dimensions.Count - 1
            ' Dimension i uses message i + 2, because Msg001 is the shape description; for example
            ' i = 0 gives Msg002 and i = 8 gives Msg010.
            Dim k As Integer = i + 2
            ' The key is padded to three digits: k below 10 gets "00" and k from 10 up gets "0".
            ' This only covers k up to 99.
            If k < 10 Then
                Me.Dimensions.SectionShapeDimensionCollection(i).Description = Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg00" & k.ToString)
            Else
                Me.Dimensions.SectionShapeDimensionCollection(i).Description = Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg0" & k.ToString)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Default values are 30 for b, 50 for h, 20 for both tf and tw, and 3 for every cover and
    ''' offset. With these values the web between the flanges is 50 − 2·20 = 10 high.
    ''' </summary>
    Public Overrides Sub SetDefault(ByVal s As Section)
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
        s.Dimensions(11) = 3.0F
    End Sub

    ''' <summary>
    ''' Rebuilds the filled regions as three rectangles, each given by two opposite corners: the
    ''' bottom flange, the top flange, and the web between the flanges' inner faces.
    ''' </summary>
    Public Overrides Sub UpdateRegions(s As Section)
        Dim b As Single
        Dim h As Single
        Dim tf As Single
        Dim tw As Single

        ' Dimensions
        b = s.Dimensions(0)
        h = s.Dimensions(1)
        tf = s.Dimensions(2)
        tw = s.Dimensions(3)

        'Regions
        s.Regions.Clear()
        s.Regions.Add(New SectionRegion(s, -b / 2.0F, -h / 2.0F, b / 2.0F, -h / 2.0F + tf, Nothing))
        s.Regions.Add(New SectionRegion(s, -b / 2.0F, +h / 2.0F, b / 2.0F, +h / 2.0F - tf, Nothing))
        s.Regions.Add(New SectionRegion(s, -tw / 2.0F, +h / 2.0F - tf, tw / 2.0F, -h / 2.0F + tf, Nothing))

        ' Region
        s.RegionXMin = -b / 2.0F * 1.5
        s.RegionXMax = b / 2.0F * 1.5
        s.RegionYMin = -h / 2.0F * 1.5
        s.RegionYMax = h / 2.0F * 1.5
    End Sub

    ''' <summary>
    ''' Strokes the outline one segment at a time, with every point shifted by (dx, dy). The outer
    ''' set draws both flange faces and the flange ends. The inner set draws the flange inner faces
    ''' out to the web and the two web sides.
    ''' </summary>
    Public Overrides Sub DrawLine(s As Section, ByVal gr As System.Drawing.Graphics, ByVal pen As System.Drawing.Pen, ByVal dx As Single, ByVal dy As Single)
        Dim b As Single
        Dim h As Single
        Dim tf As Single
        Dim tw As Single

        ' Dimensions
        b = s.Dimensions(0)
        h = s.Dimensions(1)
        tf = s.Dimensions(2)
        tw = s.Dimensions(3)

        ' External
        gr.DrawLine(pen, -b / 2.0F + dx, +h / 2.0F + dy, +b / 2.0F + dx, +h / 2.0F + dy)
        gr.DrawLine(pen, -b / 2.0F + dx, -h / 2.0F + dy, +b / 2.0F + dx, -h / 2.0F + dy)
        gr.DrawLine(pen, -b / 2.0F + dx, -h / 2.0F + dy, -b / 2.0F + dx, -h / 2.0F + tf + dy)
        gr.DrawLine(pen, -b / 2.0F + dx, +h / 2.0F + dy, -b / 2.0F + dx, +h / 2.0F - tf + dy)
        gr.DrawLine(pen, +b / 2.0F + dx, -h / 2.0F + dy, +b / 2.0F + dx, -h / 2.0F + tf + dy)
        gr.DrawLine(pen, +b / 2.0F + dx, +h / 2.0F + dy, +b / 2.0F + dx, +h / 2.0F - tf + dy)
        ' Internal
        gr.DrawLine(pen, -b / 2.0F + dx, -h / 2.0F + tf + dy, -tw / 2.0F + dx, -h / 2.0F + tf + dy)
        gr.DrawLine(pen, +b / 2.0F + dx, -h / 2.0F + tf + dy, +tw / 2.0F + dx, -h / 2.0F + tf + dy)
        gr.DrawLine(pen, -b / 2.0F + dx, +h / 2.0F - tf + dy, -tw / 2.0F + dx, +h / 2.0F - tf + dy)
        gr.DrawLine(pen, +b / 2.0F + dx, +h / 2.0F - tf + dy, +tw / 2.0F + dx, +h / 2.0F - tf + dy)
        gr.DrawLine(pen, -tw / 2.0F + dx, -h / 2.0F + tf + dy, -tw / 2.0F + dx, +h / 2.0F - tf + dy)
        gr.DrawLine(pen, +tw / 2.0F + dx, -h / 2.0F + tf + dy, +tw / 2.0F + dx, +h / 2.0F - tf + dy)
    End Sub

    ''' <summary>
    ''' Two flanges plus the web between them. With the defaults: 2·30·20 + 20·(50 − 40) = 1200 +
    ''' 200 = 1400.
    ''' </summary>
    Public Overrides Function Area(s As Section) As Single
        Dim b As Single
        Dim h As Single
        Dim tf As Single
        Dim tw As Single

        ' Dimensions
        b = s.Dimensions(0)
        h = s.Dimensions(1)
        tf = s.Dimensions(2)
        tw = s.Dimensions(3)

        Return 2 * b * tf + tw * (h - 2 * tf)
    End Function

    ''' <summary>
    ''' Sums the web's own term and, for each flange, its own term plus the parallel-axis term at
    ''' distance h/2 − tf/2. With the defaults: 20·10³/12 ≈ 1666.7, plus 2·(30·20³/12 + 600·15²) =
    ''' 2·(20000 + 135000) = 310000, for a total of about 311666.7.
    ''' </summary>
    Public Overrides Function InertiaX(s As Section) As Single
        Dim b As Single
        Dim h As Single
        Dim tf As Single
        Dim tw As Single

        ' Dimensions
        b = s.Dimensions(0)
        h = s.Dimensions(1)
        tf = s.Dimensions(2)
        tw = s.Dimensions(3)

        Return tw * (h - 2 * tf) ^ 3.0F / 12.0F + 2 * (b * tf ^ 3.0F / 12.0F + b * tf * (h / 2.0F - tf / 2.0F) ^ 2.0F)
    End Function

    ''' <summary>
    ''' Every part is centred on the y axis, so no parallel-axis term is needed. With the defaults:
    ''' 10·20³/12 ≈ 6666.7 + 2·20·30³/12 = 90000, for a total of about 96666.7.
    ''' </summary>
    Public Overrides Function InertiaY(s As Section) As Single
        Dim b As Single
        Dim h As Single
        Dim tf As Single
        Dim tw As Single

        ' Dimensions
        b = s.Dimensions(0)
        h = s.Dimensions(1)
        tf = s.Dimensions(2)
        tw = s.Dimensions(3)

        Return (h - 2 * tf) * tw ^ 3.0F / 12.0F + 2 * tf * b ^ 3.0F / 12.0F
    End Function

    Public Overrides Function ElasticXPos(s As Section) As Single
        Dim b As Single
        Dim h As Single
        Dim tf As Single
        Dim tw As Single

        ' Dimensions
        b = s.Dimensions(0)
        h = s.Dimensions(1)
        tf = s.Dimensions(2)
        tw = s.Dimensions(3)

        ' Divides the inertia by the extreme fibre distance h/2. With the defaults: 311666.7 / 25
        ' ≈ 12466.7.
        Return InertiaX(s) / h * 2.0F
    End Function

    Public Overrides Function ElasticYPos(s As Section) As Single
        Dim b As Single
        Dim h As Single
        Dim tf As Single
        Dim tw As Single

        ' Dimensions
        b = s.Dimensions(0)
        h = s.Dimensions(1)
        tf = s.Dimensions(2)
        tw = s.Dimensions(3)

        ' Divides by b/2, the flange tip distance. With the defaults: 96666.7 / 15 ≈ 6444.4.
        Return InertiaY(s) / b * 2.0F
    End Function

    ''' <summary>
    ''' The shape is symmetric about both axes, so the negative side equals the positive side.
    ''' </summary>
    Public Overrides Function ElasticXNeg(s As Section) As Single
        Return ElasticXPos(s)
    End Function

    Public Overrides Function ElasticYNeg(s As Section) As Single
        Return ElasticYPos(s)
    End Function


    Public Overrides Function PlasticXPos(s As Section) As Single
        Dim b As Single
        Dim h As Single
        Dim tf As Single
        Dim tw As Single

        ' Dimensions
        b = s.Dimensions(0)
        h = s.Dimensions(1)
        tf = s.Dimensions(2)
        tw = s.Dimensions(3)

        ' Twice the first moment of the half-section above the x axis: the flange area times its
        ' centroid distance, plus the web part (h/2 − tf) high with its centroid at half that
        ' height. With the defaults: 2·(600·15 + 20·5²/2) = 2·(9000 + 250) = 18500.
        Return 2 * (b * tf * (h / 2.0F - tf / 2.0F) + tw * (h / 2.0F - tf) ^ 2.0F / 2.0F)
    End Function

    Public Overrides Function PlasticYPos(s As Section) As Single
        Dim b As Single
        Dim h As Single
        Dim tf As Single
        Dim tw As Single

        ' Dimensions
        b = s.Dimensions(0)
        h = s.Dimensions(1)
        tf = s.Dimensions(2)
        tw = s.Dimensions(3)

        ' Twice the first moment of one side of the y axis. Each flange half contributes
        ' tf·(b/2)·(b/4) and the web half contributes (h − 2tf)·(tw/2)·(tw/4). With the defaults:
        ' 2·(20·900/4 + 10·400/8) = 2·(4500 + 500) = 10000.
        Return 2 * (tf * b ^ 2.0F / 4.0F + (h - 2 * tf) * tw ^ 2.0F / 8.0F)
    End Function

    Public Overrides Function PlasticXNeg(s As Section) As Single
        Return PlasticXPos(s)
    End Function

    Public Overrides Function PlasticYNeg(s As Section) As Single
        Return PlasticYPos(s)
    End Function

    ''' <summary>
    ''' Only composite sections carry translated rebar labels. Message numbers start at 14 and keep
    ''' rising through the stirrups, so ten lines and three stirrups use 14–23 and 24–26, matching
    ''' UpdateRebarSets.
    ''' </summary>
    Public Overrides Sub UpdateDictionaryRebarSets(s As Section)
        If s.Composite Then
            Dim module_ As String = "SectionShapeDoubleT"
            Dim msg As Integer = 14
            For Each rbl As SectionShapeRebarLine In s.RebarSets
                rbl.Description = SetDescriptionFromDictionary(module_, msg)
                msg += 1
            Next
            For Each ss As SectionShapeStirrupSet In s.StirrupSets
                ss.Description = SetDescriptionFromDictionary(module_, msg)
                msg += 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' A composite section gets fresh collections of ten rebar lines and, when StirrupOn is set,
    ''' three stirrups. Otherwise only RebarSets is emptied and StirrupSets is left as it was.
    ''' Covers cs1–cs4 are measured vertically from the flange faces. Offsets r1 and r2 are measured
    ''' inward from the flange tips, and r3 and r4 inward from the web sides.
    ''' </summary>
    Public Overrides Sub UpdateRebarSets(s As Section, Optional ByVal StirrupOn As Boolean = True)
        If s.Composite Then
            Dim b As Single
            Dim h As Single
            Dim tf As Single
            Dim tw As Single
            Dim cs1 As Single
            Dim cs2 As Single
            Dim cs3 As Single
            Dim cs4 As Single
            Dim r1 As Single
            Dim r2 As Single
            Dim r3 As Single
            Dim r4 As Single

            ' Dimensions
            b = s.Dimensions(0)
            h = s.Dimensions(1)
            tf = s.Dimensions(2)
            tw = s.Dimensions(3)
            cs1 = s.Dimensions(4)
            cs2 = s.Dimensions(5)
            cs3 = s.Dimensions(6)
            cs4 = s.Dimensions(7)
            r1 = s.Dimensions(8)
            r2 = s.Dimensions(9)
            r3 = s.Dimensions(10)
            r4 = s.Dimensions(11)

            ' Starting Point
            s.RebarSets = New SectionShapeRebarSetCollection
            s.RebarSets.Add(New SectionShapeRebarLine(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg014"), -b / 2 + r1, -h / 2 + cs1, b / 2 - r2, -h / 2 + cs1, False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg015"), -b / 2 + r1, -h / 2 + tf - cs2, b / 2 - r2, -h / 2 + tf - cs2, False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg016"), -b / 2 + r1, +h / 2 - tf + cs3, b / 2 - r2, +h / 2 - tf + cs3, False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg017"), -b / 2 + r1, +h / 2 - cs4, b / 2 - r2, +h / 2 - cs4, False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg018"), -b / 2 + r1, -h / 2 + cs1, -b / 2 + r1, -h / 2 + tf - cs2, False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg019"), b / 2 - r2, -h / 2 + cs1, b / 2 - r2, -h / 2 + tf - cs2, False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg020"), -b / 2 + r1, +h / 2 - cs4, -b / 2 + r1, +h / 2 - tf + cs3, False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg021"), b / 2 - r2, +h / 2 - cs4, b / 2 - r2, +h / 2 - tf + cs3, False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg022"), -tw / 2 + r3, -h / 2 + tf - cs2, -tw / 2 + r3, +h / 2 - tf + cs3, False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg023"), +tw / 2 - r4, -h / 2 + tf - cs2, +tw / 2 - r4, +h / 2 - tf + cs3, False, SectionShapeRebarLine.AnchorType.None))

            ' Stirrup 0 spans the web from the top layer to the bottom layer. Stirrups 1 and 2
            ' enclose the two layers of the top and bottom flange.
            If StirrupOn = True Then
                s.StirrupSets = New SectionShapeStirrupSetCollection
                s.StirrupSets.Add(New SectionShapeStirrupSet(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg024"), -tw / 2 + r3, +h / 2 - cs4, tw / 2 - r4, -h / 2 + cs1, SectionShapeStirrupSet.SetTypeEnum.Line))
                s.StirrupSets.Add(New SectionShapeStirrupSet(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg025"), -b / 2 + r1, +h / 2 - cs4, b / 2 - r2, +h / 2 - tf + cs3, SectionShapeStirrupSet.SetTypeEnum.Line))
                s.StirrupSets.Add(New SectionShapeStirrupSet(Language.GetFromDictionary("SectionShapeDoubleT", "SectionShapeDoubleT_Msg026"), -b / 2 + r1, -h / 2 + tf - cs2, b / 2 - r2, -h / 2 + cs1, SectionShapeStirrupSet.SetTypeEnum.Line))
            End If
        Else
            s.RebarSets = New SectionShapeRebarSetCollection
        End If
    End Sub

    ''' <summary>
    ''' Moves the existing rebar lines and stirrups to match the current dimensions without creating
    ''' new objects. It passes only positions, and it indexes the collections directly. It therefore
    ''' needs exactly the order UpdateRebarSets builds: ten lines at indices 0–9 and three stirrups
    ''' at 0–2. The coordinates repeat those in UpdateRebarSets and must be changed together with
    ''' them.
    ''' </summary>
    Public Overrides Sub RefreshRebarSets(s As Section)
        Dim b As Single
        Dim h As Single
        Dim tf As Single
        Dim tw As Single
        Dim cs1 As Single
        Dim cs2 As Single
        Dim cs3 As Single
        Dim cs4 As Single
        Dim r1 As Single
        Dim r2 As Single
        Dim r3 As Single
        Dim r4 As Single

        ' Dimensions
        b = s.Dimensions(0)
        h = s.Dimensions(1)
        tf = s.Dimensions(2)
        tw = s.Dimensions(3)
        cs1 = s.Dimensions(4)
        cs2 = s.Dimensions(5)
        cs3 = s.Dimensions(6)
        cs4 = s.Dimensions(7)
        r1 = s.Dimensions(8)
        r2 = s.Dimensions(9)
        r3 = s.Dimensions(10)
        r4 = s.Dimensions(11)

        DirectCast(s.RebarSets.SectionShapeRebarSetCollection(0), SectionShapeRebarLine).SetPosition(-b / 2 + r1, -h / 2 + cs1, b / 2 - r2, -h / 2 + cs1)
        DirectCast(s.RebarSets.SectionShapeRebarSetCollection(1), SectionShapeRebarLine).SetPosition(-b / 2 + r1, -h / 2 + tf - cs2, b / 2 - r2, -h / 2 + tf - cs2)
        DirectCast(s.RebarSets.SectionShapeRebarSetCollection(2), SectionShapeRebarLine).SetPosition(-b / 2 + r1, +h / 2 - tf + cs3, b / 2 - r2, +h / 2 - tf + cs3)
        DirectCast(s.RebarSets.SectionShapeRebarSetCollection(3), SectionShapeRebarLine).SetPosition(-b / 2 + r1, +h / 2 - cs4, b / 2 - r2, +h / 2 - cs4)
        DirectCast(s.RebarSets.SectionShapeRebarSetCollection(4), SectionShapeRebarLine).SetPosition(-b / 2 + r1, -h / 2 + cs1, -b / 2 + r1, -h / 2 + tf - cs2)
        DirectCast(s.RebarSets.SectionShapeRebarSetCollection(5), SectionShapeRebarLine).SetPosition(+b / 2 - r2, -h / 2 + cs1, +b / 2 - r2, -h / 2 + tf - cs2)
        DirectCast(s.RebarSets.SectionShapeRebarSetCollection(6), SectionShapeRebarLine).SetPosition(-b / 2 + r1, +h / 2 - cs4, -b / 2 + r1, +h / 2 - tf + cs3)
        DirectCast(s.RebarSets.SectionShapeRebarSetCollection(7), SectionShapeRebarLine).SetPosition(+b / 2 - r2, +h / 2 - cs4, +b / 2 - r2, +h / 2 - tf + cs3)
        DirectCast(s.RebarSets.SectionShapeRebarSetCollection(8), SectionShapeRebarLine).SetPosition(-tw / 2 + r3, -h / 2 + tf - cs2, -tw / 2 + r3, +h / 2 - tf + cs3)
        DirectCast(s.RebarSets.SectionShapeRebarSetCollection(9), SectionShapeRebarLine).SetPosition(+tw / 2 - r4, -h / 2 + tf - cs2, +tw / 2 - r4, +h / 2 - tf + cs3)

        DirectCast(s.StirrupSets.SectionShapeStirrupSetCollection(0), SectionShapeStirrupSet).SetPosition(-tw / 2 + r3, +h / 2 - cs4, tw / 2 - r4, -h / 2 + cs1)
        DirectCast(s.StirrupSets.SectionShapeStirrupSetCollection(1), SectionShapeStirrupSet).SetPosition(-b / 2 + r1, +h / 2 - cs4, b / 2 - r2, +h / 2 - tf + cs3)
        DirectCast(s.StirrupSets.SectionShapeStirrupSetCollection(2), SectionShapeStirrupSet).SetPosition(-b / 2 + r1, -h / 2 + tf - cs2, b / 2 - r2, -h / 2 + cs1)
    End Sub

    Public Overrides Function GetImage() As System.Drawing.Image
        ' Returns a fixed picture of the shape from the assembly resources.
        Return My.Resources.shape_dtee
    End Function

    ''' <summary>
    ''' Builds a single closed outline of twelve corners. It starts at the top-left flange corner,
    ''' crosses the top, then goes down the right side around the web and back up the left. In a
    ''' y-up frame this runs clockwise.
    ''' </summary>
    Public Overrides Sub UpdateVertices(s As Section)
        Dim b As Single
        Dim h As Single
        Dim tf As Single
        Dim tw As Single

        ' Dimensions
        b = s.Dimensions(0)
        h = s.Dimensions(1)
        tf = s.Dimensions(2)
        tw = s.Dimensions(3)

        ' External Vertices
        s.Vertices = New SectionVertexCollection
        s.Vertices.Add(New SectionVertex(-b / 2.0F, +h / 2.0F))
        s.Vertices.Add(New SectionVertex(b / 2.0F, +h / 2.0F))
        s.Vertices.Add(New SectionVertex(b / 2.0F, +h / 2.0F - tf))
        s.Vertices.Add(New SectionVertex(tw / 2.0F, +h / 2.0F - tf))
        s.Vertices.Add(New SectionVertex(tw / 2.0F, -h / 2.0F + tf))
        s.Vertices.Add(New SectionVertex(b / 2.0F, -h / 2.0F + tf))
        s.Vertices.Add(New SectionVertex(b / 2.0F, -h / 2.0F))
        s.Vertices.Add(New SectionVertex(-b / 2.0F, -h / 2.0F))
        s.Vertices.Add(New SectionVertex(-b / 2.0F, -h / 2.0F + tf))
        s.Vertices.Add(New SectionVertex(-tw / 2.0F, -h / 2.0F + tf))
        s.Vertices.Add(New SectionVertex(-tw / 2.0F, +h / 2.0F - tf))
        s.Vertices.Add(New SectionVertex(-b / 2.0F, +h / 2.0F - tf))
        ' The shape has no holes, so there is no inner outline.
        s.InternalVertices = Nothing
    End Sub

    ''' <summary>
    ''' Copies b, h, tf and tw from library Data entries 12, 11, 14 and 13, in that order. It resets
    ''' every cover and offset to 3, the same as SetDefault.
    ''' </summary>
    Public Overrides Sub SetDimension(ByVal it As LibraryItem, s As Section)
        s.Dimensions(0) = it.Data(12)
        s.Dimensions(1) = it.Data(11)
        s.Dimensions(2) = it.Data(14)
        s.Dimensions(3) = it.Data(13)
        s.Dimensions(4) = 3.0F
        s.Dimensions(5) = 3.0F
        s.Dimensions(6) = 3.0F
        s.Dimensions(7) = 3.0F
        s.Dimensions(8) = 3.0F
        s.Dimensions(9) = 3.0F
        s.Dimensions(10) = 3.0F
        s.Dimensions(11) = 3.0F
    End Sub

    ''' <summary>
    ''' Places the shape's own dimension lines for section s. They are stored on Me.Dimensions, not
    ''' on s, so they reflect the section last passed in.
    ''' </summary>
    Public Overrides Sub UpdateDimensionLines(s As Section)
        Dim b As Single
        Dim h As Single
        Dim tf As Single
        Dim tw As Single
        Dim cs1 As Single
        Dim cs2 As Single
        Dim cs3 As Single
        Dim cs4 As Single
        Dim r1 As Single
        Dim r2 As Single
        Dim r3 As Single
        Dim r4 As Single
        Dim h1 As Single

        ' Dimensions
        b = s.Dimensions(0)
        h = s.Dimensions(1)
        tf = s.Dimensions(2)
        tw = s.Dimensions(3)
        cs1 = s.Dimensions(4)
        cs2 = s.Dimensions(5)
        cs3 = s.Dimensions(6)
        cs4 = s.Dimensions(7)
        r1 = s.Dimensions(8)
        r2 = s.Dimensions(9)
        r3 = s.Dimensions(10)
        r4 = s.Dimensions(11)

        ' The offset from the outline comes from the first dimension line's delta. Imported
        ' sections instead use a tenth of the smaller of b and h; for example b = 30 and h = 50
        ' give 3.
        h1 = Me.Dimensions.SectionShapeDimensionCollection(0).DimensionLine.delta
        If s.Imported Then
            h1 = 0.1 * Math.Min(b, h)
        End If

        ' Dimension Lines
        Me.Dimensions.SectionShapeDimensionCollection(0).DimensionLine.SetPoints(-b / 2.0F, +h / 2.0F + h1, b / 2.0F, +h / 2.0F + h1)
        Me.Dimensions.SectionShapeDimensionCollection(1).DimensionLine.SetPoints(-b / 2.0F - h1, +h / 2.0F, -b / 2.0F - h1, -h / 2.0F)
        Me.Dimensions.SectionShapeDimensionCollection(2).DimensionLine.SetPoints(+b / 2.0F + h1, +h / 2.0F - tf, +b / 2.0F + h1, +h / 2.0F)
        Me.Dimensions.SectionShapeDimensionCollection(3).DimensionLine.SetPoints(-tw / 2.0F, 0, tw / 2.0F, 0)
        Me.Dimensions.SectionShapeDimensionCollection(4).DimensionLine.SetPoints(0, -h / 2.0F, 0, -h / 2.0F + cs1)
        Me.Dimensions.SectionShapeDimensionCollection(5).DimensionLine.SetPoints(+b / 2.0F - r2, -h / 2.0F + tf - cs2, +b / 2.0F - r2, -h / 2.0F + tf)
        Me.Dimensions.SectionShapeDimensionCollection(6).DimensionLine.SetPoints(+b / 2.0F - r2, +h / 2.0F - tf + cs3, +b / 2.0F - r2, +h / 2.0F - tf)
        Me.Dimensions.SectionShapeDimensionCollection(7).DimensionLine.SetPoints(0, +h / 2.0F, 0, +h / 2.0F - cs4)
        Me.Dimensions.SectionShapeDimensionCollection(8).DimensionLine.SetPoints(-b / 2.0F, -h / 2.0F + tf / 2.0F, -b / 2.0F + r1, -h / 2.0F + tf / 2.0F)
        Me.Dimensions.SectionShapeDimensionCollection(9).DimensionLine.SetPoints(+b / 2.0F, -h / 2.0F + tf / 2.0F, +b / 2.0F - r2, -h / 2.0F + tf / 2.0F)
        Me.Dimensions.SectionShapeDimensionCollection(10).DimensionLine.SetPoints(-tw / 2.0F, -h1, -tw / 2.0F + r3, -h1)
        Me.Dimensions.SectionShapeDimensionCollection(11).DimensionLine.SetPoints(+tw / 2.0F, -h1, +tw / 2.0F - r4, -h1)
    End Sub

    ''' <summary>
    ''' Returns the shear depths for direction 2 (vertical) or 3 (horizontal). Any other direction
    ''' or item raises run-time error 200.
    ''' </summary>
    Public Overrides Function ShearDimension(ByVal s As Section, ByVal i As SectionShape.ShearDimensionEnum, ByVal direction As Integer) As Object
        Select Case direction
            Case 2
                Select Case i
                    Case ShearDimensionEnum.d
                        ' Effective depth is h less the top cover cs4. With the defaults: 50 − 3 =
                        ' 47.
                        Return s.Dimensions(1) - s.Dimensions(7)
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
                        ' Horizontally, the depth is b less the larger flange-end offset and the
                        ' shear width is both flange thicknesses. With the defaults: d = 30 − 3 =
                        ' 27 and bw = 2·20 = 40.
                        Return s.Dimensions(0) - UtilBase.Max(s.Dimensions(8), s.Dimensions(9))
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

End Class
