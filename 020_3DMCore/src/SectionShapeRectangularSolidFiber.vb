' Describes a solid rectangular section whose six dimensions drive its geometry, drawing, section
' properties, reinforcement layout and fiber layout: the horizontal extent, the vertical extent,
' then the bottom, top, left and right covers. Each method reads the values from the Section it is
' given and writes the rebuilt regions, vertices, rebar sets, stirrup sets or fiber sets back onto
' it. Update methods create these collections, while Refresh methods only move items that already
' exist, so an Update has to run first. The closed-form routines normalise the section by its
' effective depth and pick a strain field by comparing the mechanical reinforcement ratio with
' limit values. They then solve axial equilibrium by bisection and return the ultimate or yield
' moment and curvature.
Imports lang3dm.Language
Imports System.Math
Imports System.Drawing
Public Class SectionShapeRectangularSolidFiber
    Inherits SectionShape

    ''' <summary>
    ''' The six entries are created in a fixed order that every other method reads by index. Index 0
    ''' is the horizontal extent and 1 the vertical extent. Indices 2 and 3 are the covers to the
    ''' bottom and top bar rows, and 4 and 5 the covers to the left and right bar columns. Their
    ''' labels come from keys Msg002 to Msg007, the same keys UpdateDictionary reloads.
    ''' </summary>
    Sub New()

        Description = GetFromDictionary("SectionShapeRectangularSolidFiber", "SectionShapeRectangularSolidFiber_Msg001") 'RECTANGULAR SECTION

        Dimensions = New SectionShapeDimensionCollection

        Dimensions.Add(New SectionShapeDimension(GetFromDictionary("SectionShapeRectangularSolidFiber", "SectionShapeRectangularSolidFiber_Msg002"), False)) 'H
        Dimensions.Add(New SectionShapeDimension(GetFromDictionary("SectionShapeRectangularSolidFiber", "SectionShapeRectangularSolidFiber_Msg003"), False)) 'b
        ' The four cover entries pass True, where the two outer extents pass False.
        Dimensions.Add(New SectionShapeDimension(GetFromDictionary("SectionShapeRectangularSolidFiber", "SectionShapeRectangularSolidFiber_Msg004"), True))
        Dimensions.Add(New SectionShapeDimension(GetFromDictionary("SectionShapeRectangularSolidFiber", "SectionShapeRectangularSolidFiber_Msg005"), True))
        Dimensions.Add(New SectionShapeDimension(GetFromDictionary("SectionShapeRectangularSolidFiber", "SectionShapeRectangularSolidFiber_Msg006"), True))
        Dimensions.Add(New SectionShapeDimension(GetFromDictionary("SectionShapeRectangularSolidFiber", "SectionShapeRectangularSolidFiber_Msg007"), True))


    End Sub
    ''' <summary>
    ''' Reloads the labels after a language change. Entry i takes key number i + 2, so the six
    ''' entries map to Msg002 to Msg007, matching the constructor; for example, i = 0 builds "Msg00"
    ''' &amp; "2". The two-digit branch is reached only when there are at least nine entries.
    ''' </summary>
    Public Overrides Sub UpdateDictionary()

        Description = GetFromDictionary("SectionShapeRectangularSolidFiber", "SectionShapeRectangularSolidFiber_Msg001") 'RECTANGULAR SECTION

        For i = 0 To Dimensions.Count - 1
            If i + 2 < 10 Then
                Dimensions.Item(i).Description = GetFromDictionary("SectionShapeRectangularSolidFiber", "SectionShapeRectangularSolidFiber_Msg00" & (i + 2).ToString)
            Else
                Dimensions.Item(i).Description = GetFromDictionary("SectionShapeRectangularSolidFiber", "SectionShapeRectangularSolidFiber_Msg0" & (i + 2).ToString)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Sets a 30 by 50 section with cover 3 on every side. With these values the bars lie on the 24
    ''' by 44 rectangle used in the examples below.
    ''' </summary>
    Public Overrides Sub SetDefault(ByVal s As Section)

        s.Dimensions(0) = 30
        s.Dimensions(1) = 50
        s.Dimensions(2) = 3
        s.Dimensions(3) = 3
        s.Dimensions(4) = 3
        s.Dimensions(5) = 3

    End Sub
    ''' <summary>
    ''' Builds one region covering the whole rectangle, centred on the origin, and a display range
    ''' of 1.5 times each half-extent. With the defaults the region spans x from -15 to 15 and y
    ''' from -25 to 25, and the range spans -22.5 to 22.5 and -37.5 to 37.5.
    ''' </summary>
    Public Overrides Sub UpdateRegions(ByVal s As Section)

        Dim _Dimensions1 As Single
        Dim _Dimensions2 As Single

        _Dimensions1 = s.Dimensions(0)
        _Dimensions2 = s.Dimensions(1)

        ' Clearing first keeps repeated calls from stacking duplicate regions.
        s.Regions.Clear()

        s.Regions.Add(New SectionRegion(s, -_Dimensions1 / 2, -_Dimensions2 / 2, _Dimensions1 / 2, _Dimensions2 / 2, Nothing))

        s.RegionXMin = -_Dimensions1 / 2 * 1.5
        s.RegionXMax = _Dimensions1 / 2 * 1.5
        s.RegionYMin = -_Dimensions2 / 2 * 1.5
        s.RegionYMax = _Dimensions2 / 2 * 1.5

    End Sub
    ''' <summary>
    ''' DrawRectangle takes a corner and a size, so the corner is the centre shifted by dx, dy minus
    ''' half of each extent. The defaults give corner (-15 + dx, -25 + dy) and size 30 by 50.
    ''' </summary>
    Public Overrides Sub DrawLine(ByVal s As Section, ByVal gr As Graphics, ByVal pen As Pen, ByVal dx As Single, ByVal dy As Single)

        Dim _Dimensions1 As Single
        Dim _Dimensions2 As Single

        _Dimensions1 = s.Dimensions(0)
        _Dimensions2 = s.Dimensions(1)

        gr.DrawRectangle(pen, -_Dimensions1 / 2 + dx, -_Dimensions2 / 2 + dy, _Dimensions1, _Dimensions2)

    End Sub
    ''' <summary>
    ''' Lists the four corners starting at bottom left, then moving up, across and down.
    ''' InternalVertices is cleared because the section has no hole. A fresh collection replaces the
    ''' old one, so corners from earlier dimensions are not kept.
    ''' </summary>
    Public Overrides Sub UpdateVertices(ByVal s As Section)

        Dim _Dimensions1 As Single
        Dim _Dimensions2 As Single

        _Dimensions1 = s.Dimensions(0)
        _Dimensions2 = s.Dimensions(1)

        s.Vertices = New SectionVertexCollection

        s.Vertices.Add(New SectionVertex(-_Dimensions1 / 2, -_Dimensions2 / 2))
        s.Vertices.Add(New SectionVertex(-_Dimensions1 / 2, _Dimensions2 / 2))
        s.Vertices.Add(New SectionVertex(_Dimensions1 / 2, _Dimensions2 / 2))
        s.Vertices.Add(New SectionVertex(_Dimensions1 / 2, -_Dimensions2 / 2))

        s.InternalVertices = Nothing

    End Sub

    ''' <summary>
    ''' Gross concrete area, b times h, without the reinforcement. The defaults give 30 * 50 = 1500.
    ''' </summary>
    Public Overrides Function Area(ByVal s As Section) As Single

        Dim a As Single
        Dim b As Single

        b = s.Dimensions(0)
        a = s.Dimensions(1)

        Area = b * a

    End Function

    ''' <summary>
    ''' Second moment about the horizontal axis, b h^3 / 12, so the vertical extent is the one
    ''' cubed. The defaults give 30 * 50^3 / 12 = 312500.
    ''' </summary>
    Public Overrides Function InertiaX(ByVal s As Section) As Single

        Dim a As Single
        Dim b As Single

        b = s.Dimensions(0)
        a = s.Dimensions(1)

        InertiaX = b * a ^ 3 / 12

    End Function
    ''' <summary>
    ''' Same formula with the extents swapped: 50 * 30^3 / 12 = 112500.
    ''' </summary>
    Public Overrides Function InertiaY(ByVal s As Section) As Single

        Dim a As Single
        Dim b As Single

        b = s.Dimensions(0)
        a = s.Dimensions(1)

        InertiaY = a * b ^ 3 / 12

    End Function

    ''' <summary>
    ''' Elastic modulus I / (h / 2) = b h^2 / 6. The defaults give 30 * 2500 / 6 = 12500.
    ''' </summary>
    Public Overrides Function ElasticXPos(ByVal s As Section) As Single

        Dim a As Single
        Dim b As Single

        b = s.Dimensions(0)
        a = s.Dimensions(1)

        ElasticXPos = b * a ^ 2 / 6

    End Function
    ''' <summary>
    ''' About the vertical axis: 50 * 900 / 6 = 7500.
    ''' </summary>
    Public Overrides Function ElasticYPos(ByVal s As Section) As Single

        Dim a As Single
        Dim b As Single

        b = s.Dimensions(0)
        a = s.Dimensions(1)

        ElasticYPos = a * b ^ 2 / 6

    End Function

    ''' <summary>
    ''' The rectangle is symmetric about both axes, so the negative-side moduli equal the positive
    ''' ones.
    ''' </summary>
    Public Overrides Function ElasticXNeg(ByVal s As Section) As Single

        ElasticXNeg = ElasticXPos(s)

    End Function
    Public Overrides Function ElasticYNeg(ByVal s As Section) As Single

        ElasticYNeg = ElasticYPos(s)

    End Function

    ''' <summary>
    ''' Plastic modulus b h^2 / 4, which is 1.5 times the elastic one. The defaults give 18750.
    ''' </summary>
    Public Overrides Function PlasticXPos(ByVal s As Section) As Single

        Dim a As Single
        Dim b As Single

        b = s.Dimensions(0)
        a = s.Dimensions(1)

        PlasticXPos = b * a ^ 2 / 4

    End Function
    ''' <summary>
    ''' About the vertical axis: 50 * 900 / 4 = 11250.
    ''' </summary>
    Public Overrides Function PlasticYPos(ByVal s As Section) As Single

        Dim a As Single
        Dim b As Single

        b = s.Dimensions(0)
        a = s.Dimensions(1)

        PlasticYPos = a * b ^ 2 / 4

    End Function

    Public Overrides Function PlasticXNeg(ByVal s As Section) As Single

        PlasticXNeg = PlasticXPos(s)

    End Function
    Public Overrides Function PlasticYNeg(ByVal s As Section) As Single

        PlasticYNeg = PlasticYPos(s)

    End Function

    ''' <summary>
    ''' Renames the rebar and stirrup sets, but only for composite sections. Numbering starts at 8
    ''' and advances once per set, rebar sets before stirrup sets. The four rebar lines therefore
    ''' get 8 to 11 and a single stirrup set gets 12, the same message numbers UpdateRebarSets uses.
    ''' Adding or reordering sets shifts every later label.
    ''' </summary>
    Public Overrides Sub UpdateDictionaryRebarSets(ByVal s As Section)

        Dim section As String
        Dim counter As Integer

        If s.Composite Then

            section = "SectionShapeRectangularSolidFiber"
            counter = 8

            For Each rebarset As SectionShapeRebarLine In s.RebarSets
                rebarset.Description = SetDescriptionFromDictionary(section, counter)
                counter += 1
            Next

            For Each stirrupset As SectionShapeStirrupSet In s.StirrupSets
                stirrupset.Description = SetDescriptionFromDictionary(section, counter)
                counter += 1
            Next


        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the reinforcement from the covers. Index 0 is the row above the bottom edge, offset
    ''' by s.Dimensions(2), and index 1 is the row below the top edge, offset by s.Dimensions(3).
    ''' Index 2 is the left column and index 3 the right column. ClosedFormM, ClosedFormChiY and
    ''' GetReinforcementDescription read the sets by these indices. With the defaults the rows run
    ''' from x = -12 to 12 at y = -22 and 22, and the columns run from y = -22 to 22 at x = -12 and
    ''' 12.
    ''' </summary>
    Public Overrides Sub UpdateRebarSets(ByVal s As Section, Optional ByVal StirrupOn As Boolean = True)

        If s.Composite Then

            Dim _Dimensions1 As Single
            Dim _Dimensions2 As Single
            Dim _Dimensions3 As Single
            Dim _Dimensions4 As Single
            Dim _Dimensions5 As Single
            Dim _Dimensions6 As Single

            _Dimensions1 = s.Dimensions(0)
            _Dimensions2 = s.Dimensions(1)
            _Dimensions3 = s.Dimensions(2)
            _Dimensions4 = s.Dimensions(3)
            _Dimensions5 = s.Dimensions(4)
            _Dimensions6 = s.Dimensions(5)

            s.RebarSets = New SectionShapeRebarSetCollection

            s.RebarSets.Add(New SectionShapeRebarLine(GetFromDictionary("SectionShapeRectangularSolidFiber", "SectionShapeRectangularSolidFiber_Msg008"), -_Dimensions1 / 2 + _Dimensions5, -_Dimensions2 / 2 + _Dimensions3, _Dimensions1 / 2 - _Dimensions6, -_Dimensions2 / 2 + _Dimensions3, False, SectionShapeRebarLine.AnchorType.None)) 'ARMATURA TESA
            s.RebarSets.Add(New SectionShapeRebarLine(GetFromDictionary("SectionShapeRectangularSolidFiber", "SectionShapeRectangularSolidFiber_Msg009"), -_Dimensions1 / 2 + _Dimensions5, _Dimensions2 / 2 - _Dimensions4, _Dimensions1 / 2 - _Dimensions6, _Dimensions2 / 2 - _Dimensions4, False, SectionShapeRebarLine.AnchorType.None)) 'ARMATURA COMPRESSA
            s.RebarSets.Add(New SectionShapeRebarLine(GetFromDictionary("SectionShapeRectangularSolidFiber", "SectionShapeRectangularSolidFiber_Msg010"), -_Dimensions1 / 2 + _Dimensions5, -_Dimensions2 / 2 + _Dimensions3, -_Dimensions1 / 2 + _Dimensions5, _Dimensions2 / 2 - _Dimensions4, False, SectionShapeRebarLine.AnchorType.None)) 'ARMATURA X SX
            s.RebarSets.Add(New SectionShapeRebarLine(GetFromDictionary("SectionShapeRectangularSolidFiber", "SectionShapeRectangularSolidFiber_Msg011"), _Dimensions1 / 2 - _Dimensions6, -_Dimensions2 / 2 + _Dimensions3, _Dimensions1 / 2 - _Dimensions6, _Dimensions2 / 2 - _Dimensions4, False, SectionShapeRebarLine.AnchorType.None)) 'ARMATURA X DX


            ' When StirrupOn is False the existing stirrup sets are left as they are. Otherwise
            ' one stirrup set is laid from the top-left bar corner to the bottom-right one, which
            ' is (-12, 22) to (12, -22) with the defaults.
            If StirrupOn Then

                s.StirrupSets = New SectionShapeStirrupSetCollection

                s.StirrupSets.Add(New SectionShapeStirrupSet(GetFromDictionary("SectionShapeRectangularSolidFiber", "SectionShapeRectangularSolidFiber_Msg012"), -_Dimensions1 / 2 + _Dimensions5, _Dimensions2 / 2 - _Dimensions4, _Dimensions1 / 2 - _Dimensions6, -_Dimensions2 / 2 + _Dimensions3, SectionShapeStirrupSet.SetTypeEnum.Line))

            End If

        Else

            ' A non-composite section gets empty collections, so no bars survive from an earlier
            ' composite state.
            s.RebarSets = New SectionShapeRebarSetCollection

            If StirrupOn Then
                s.StirrupSets = New SectionShapeStirrupSetCollection
            End If

        End If


    End Sub
    ''' <summary>
    ''' Moves the existing sets to the current covers without recreating them, so any bar data they
    ''' hold is kept. The coordinates repeat those of UpdateRebarSets and must stay in step with
    ''' them. The four lines are moved only when at least four sets exist, while the stirrup move
    ''' expects StirrupSets to hold at least one set.
    ''' </summary>
    Public Overrides Sub RefreshRebarSets(ByVal s As Section)

        Dim _Dimensions1 As Single
        Dim _Dimensions2 As Single
        Dim _Dimensions3 As Single
        Dim _Dimensions4 As Single
        Dim _Dimensions5 As Single
        Dim _Dimensions6 As Single

        _Dimensions1 = s.Dimensions(0)
        _Dimensions2 = s.Dimensions(1)
        _Dimensions3 = s.Dimensions(2)
        _Dimensions4 = s.Dimensions(3)
        _Dimensions5 = s.Dimensions(4)
        _Dimensions6 = s.Dimensions(5)

        If s.RebarSets.Count > 3 Then
            CType(s.RebarSets(0), SectionShapeRebarLine).SetPosition(-_Dimensions1 / 2 + _Dimensions5, -_Dimensions2 / 2 + _Dimensions3, _Dimensions1 / 2 - _Dimensions6, -_Dimensions2 / 2 + _Dimensions3)
            CType(s.RebarSets(1), SectionShapeRebarLine).SetPosition(-_Dimensions1 / 2 + _Dimensions5, _Dimensions2 / 2 - _Dimensions4, _Dimensions1 / 2 - _Dimensions6, _Dimensions2 / 2 - _Dimensions4)
            CType(s.RebarSets(2), SectionShapeRebarLine).SetPosition(-_Dimensions1 / 2 + _Dimensions5, -_Dimensions2 / 2 + _Dimensions3, -_Dimensions1 / 2 + _Dimensions5, _Dimensions2 / 2 - _Dimensions4)
            CType(s.RebarSets(3), SectionShapeRebarLine).SetPosition(_Dimensions1 / 2 - _Dimensions6, -_Dimensions2 / 2 + _Dimensions3, _Dimensions1 / 2 - _Dimensions6, _Dimensions2 / 2 - _Dimensions4)
        End If

        s.StirrupSets(0).SetPosition(-_Dimensions1 / 2 + _Dimensions5, _Dimensions2 / 2 - _Dimensions4, _Dimensions1 / 2 - _Dimensions6, -_Dimensions2 / 2 + _Dimensions3)

    End Sub

    Public Overrides Function GetImage() As Image

        Return My.Resources.shape_rettsfiber

    End Function

    ''' <summary>
    ''' Str puts a leading space before non-negative numbers, and Trim removes it. Only the two
    ''' extents appear; the defaults give "30 cm x 50 cm".
    ''' </summary>
    Public Overrides Function GetDimensionsString(ByVal s As Section, Optional _str As String = "") As String

        GetDimensionsString = _
                            Trim(Str(s.Dimensions(0))) + " cm x " + _
                            Trim(Str(s.Dimensions(1))) + " cm"

    End Function
    ''' <summary>
    ''' Places four fiber lines on the outer edges rather than on the covers. Index 0 runs along the
    ''' top, 1 along the bottom, 2 along the left edge and 3 along the right edge. The last
    ''' constructor flag is True only for the two vertical edges. The top/bottom order is the
    ''' reverse of the rebar sets, where index 0 is the bottom row.
    ''' </summary>
    Public Overrides Sub UpdateFiberSets(ByVal s As Section)

        Dim _Dimensions1 As Single
        Dim _Dimensions2 As Single

        _Dimensions1 = s.Dimensions(0)
        _Dimensions2 = s.Dimensions(1)

        s.FiberSets = New SectionShapeFibersetCollection


        s.FiberSets.Add(New SectionShapeFiberLine(GetFromDictionary("SectionShapeRectangularSolidFiber", "SectionShapeRectangularSolidFiber_Msg013"), -_Dimensions1 / 2, _Dimensions2 / 2, _Dimensions1 / 2, _Dimensions2 / 2, True, SectionShapeFiberLine.AnchorType.None, False))
        s.FiberSets.Add(New SectionShapeFiberLine(GetFromDictionary("SectionShapeRectangularSolidFiber", "SectionShapeRectangularSolidFiber_Msg014"), -_Dimensions1 / 2, -_Dimensions2 / 2, _Dimensions1 / 2, -_Dimensions2 / 2, True, SectionShapeFiberLine.AnchorType.None, False))
        s.FiberSets.Add(New SectionShapeFiberLine(GetFromDictionary("SectionShapeRectangularSolidFiber", "SectionShapeRectangularSolidFiber_Msg015"), -_Dimensions1 / 2, -_Dimensions2 / 2, -_Dimensions1 / 2, _Dimensions2 / 2, True, SectionShapeFiberLine.AnchorType.None, True))
        s.FiberSets.Add(New SectionShapeFiberLine(GetFromDictionary("SectionShapeRectangularSolidFiber", "SectionShapeRectangularSolidFiber_Msg016"), _Dimensions1 / 2, -_Dimensions2 / 2, _Dimensions1 / 2, _Dimensions2 / 2, True, SectionShapeFiberLine.AnchorType.None, True))


    End Sub


    ''' <summary>
    ''' The repositioning is gated on the fiber set count.
    ''' </summary>
    Public Overrides Sub RefreshFiberSets(ByVal s As Section)

        Dim _Dimensions1 As Single
        Dim _Dimensions2 As Single

        _Dimensions1 = s.Dimensions(0)
        _Dimensions2 = s.Dimensions(1)

        ' The coordinates match UpdateFiberSets, so each edge line follows the new outline after a
        ' resize. With the defaults the top line runs from (-15, 25) to (15, 25).
        If s.FiberSets.Count > 3 Then
            CType(s.FiberSets(0), SectionShapeFiberLine).SetPosition(-_Dimensions1 / 2, _Dimensions2 / 2, _Dimensions1 / 2, _Dimensions2 / 2)
            CType(s.FiberSets(1), SectionShapeFiberLine).SetPosition(-_Dimensions1 / 2, -_Dimensions2 / 2, _Dimensions1 / 2, -_Dimensions2 / 2)
            CType(s.FiberSets(2), SectionShapeFiberLine).SetPosition(-_Dimensions1 / 2, -_Dimensions2 / 2, -_Dimensions1 / 2, _Dimensions2 / 2)
            CType(s.FiberSets(3), SectionShapeFiberLine).SetPosition(_Dimensions1 / 2, -_Dimensions2 / 2, _Dimensions1 / 2, _Dimensions2 / 2)
        End If


    End Sub


    ''' <summary>
    ''' Returns True unconditionally, which enables the closed-form routines below for this shape.
    ''' </summary>
    Public Overrides Function ClosedFormAvailable() As Boolean

        ClosedFormAvailable = True

    End Function

    ''' <summary>
    ''' Axial capacities, with tension positive. Npos is all the reinforcement yielding in tension.
    ''' Nneg is full concrete compression over the gross area plus the bars in compression, whose
    ''' stress is scaled by epsc0 / epsyd (capped at 1) when the concrete crushes before the steel
    ''' yields. Example: bars 10, fy 40 and E 20000 give epsyd 0.002; with epsc0 0.001 the factor is
    ''' 0.5, so Nneg = -1500 fc - 200. The casts require a ConcreteMaterial and a SteelMaterial.
    ''' </summary>
    Public Overrides Function ClosedFormN(ByVal s As Section, ByRef Npos As Single, ByRef Nneg As Single) As Boolean

        Dim Dimensions1 As Single
        Dim Dimensions2 As Single
        Dim Dimensions3 As Single
        Dim Dimensions4 As Single
        Dim Dimensions5 As Single
        Dim Dimensions6 As Single

        Dimensions1 = s.Dimensions(0)
        Dimensions2 = s.Dimensions(1)
        Dimensions3 = s.Dimensions(2)
        Dimensions4 = s.Dimensions(3)
        Dimensions5 = s.Dimensions(4)
        Dimensions6 = s.Dimensions(5)

        ' Sums the bar area over every rebar set in the collection, whatever its position.
        Dim AreaTesa As Single = 0
        For Each rebarset As SectionShapeRebarSet In s.RebarSets
            AreaTesa += rebarset.RebarsArea
        Next

        Dim AlfaFcd As Single
        Dim epsc0 As Single
        Dim Fyd As Single
        Dim E As Single
        Dim epsyd As Single

        AlfaFcd = CType(s.Material, ConcreteMaterial).fc
        epsc0 = CType(s.Material, ConcreteMaterial).epsc0
        Fyd = CType(s.MaterialReinforcement, SteelMaterial).fy
        E = CType(s.MaterialReinforcement, SteelMaterial).E
        epsyd = Fyd / E

        Npos = AreaTesa * Fyd
        Nneg = -Area(s) * AlfaFcd - AreaTesa * Fyd * Min(epsc0 / epsyd, 1)

        ClosedFormN = True

    End Function

    ''' <summary>
    ''' Returns the moments, and for IdLimite 0 the ultimate curvatures, for the limit state chosen
    ''' by IdLimite. When Axis is False the depth runs along the vertical extent; when Axis is True
    ''' it runs along the horizontal extent. The concrete strain limits are negated, so compression
    ''' is negative and steel tension positive. Outputs that a branch does not assign keep the
    ''' values the caller passed. Sets 0 to 3 are indexed directly, so they must exist.
    ''' </summary>
    Public Overrides Function ClosedFormM(ByVal s As Section, ByVal Npos As Single, ByVal Nneg As Single, ByVal Axis As Boolean, ByRef Mpos As Single, ByRef Mneg As Single, ByRef ChiUPos As Single, ByRef ChiUNeg As Single, ByVal IdLimite As Byte) As Boolean

        Dim Dimensions1 As Single
        Dim Dimensions2 As Single
        Dim Dimensions3 As Single
        Dim Dimensions4 As Single
        Dim Dimensions5 As Single
        Dim Dimensions6 As Single

        Dimensions1 = s.Dimensions(0)
        Dimensions2 = s.Dimensions(1)
        Dimensions3 = s.Dimensions(2)
        Dimensions4 = s.Dimensions(3)
        Dimensions5 = s.Dimensions(4)
        Dimensions6 = s.Dimensions(5)

        Dim d As Single

        Dim AreaTsup As Single = s.RebarSets(0).RebarsArea
        Dim AreaTinf As Single = s.RebarSets(1).RebarsArea
        Dim AreaTxsx As Single = s.RebarSets(2).RebarsArea
        Dim AreaTxdx As Single = s.RebarSets(3).RebarsArea

        Dim AlfaFcd As Single
        Dim Fyd As Single
        Dim E As Single
        Dim epsc0 As Single
        Dim epscu As Single
        Dim epssu As Single
        Dim epsyd As Single

        AlfaFcd = CType(s.Material, ConcreteMaterial).fc
        Fyd = CType(s.MaterialReinforcement, SteelMaterial).fy
        E = CType(s.MaterialReinforcement, SteelMaterial).E

        epsc0 = -CType(s.Material, ConcreteMaterial).epsc0
        epscu = -CType(s.Material, ConcreteMaterial).epscu
        epssu = CType(s.MaterialReinforcement, SteelMaterial).epsu
        epsyd = Fyd / E

        Dim gamma As Single 'asse neutro positivo --> compressione; gamma > 0 --> h < H/2
        Dim uxsx As Single
        Dim uxdx As Single

        If Axis = False Then 'X

            If IdLimite = 0 Then

                ' Positive moment: set 1, the row near the top, is in tension and set 0 is in
                ' compression. d = H - s.Dimensions(3) runs from the bottom face to set 1, and the
                ' ratio s.Dimensions(2) / d places set 0. The defaults give d = 47 and ratio 3 /
                ' 47, about 0.064. Without tension steel both outputs are zero and ChiUPos keeps
                ' its incoming value.
                Dim AreaPos As Single = AreaTinf
                Dim AreaNeg As Single = AreaTsup

                If AreaPos = 0 Then

                    Npos = 0
                    Mpos = 0

                Else

                    d = Dimensions2 - Dimensions4
                    uxdx = Dimensions3 / d
                    Mpos = MrdNo(Dimensions1, d, uxdx, AreaNeg, AreaPos, AlfaFcd, epsc0, epscu, Fyd, epsyd, epssu, ChiUPos)
                    Npos = 0

                End If


                ' Negative moment swaps the roles, so set 0 is in tension and d runs from the top
                ' face. MrdNo returns a positive magnitude, so both the moment and the curvature
                ' are negated.
                AreaNeg = AreaTinf
                AreaPos = AreaTsup

                If AreaPos = 0 Then

                    Nneg = 0
                    Mneg = 0


                Else

                    d = Dimensions2 - Dimensions3
                    uxsx = Dimensions4 / d
                    Mneg = -MrdNo(Dimensions1, d, uxsx, AreaNeg, AreaPos, AlfaFcd, epsc0, epscu, Fyd, epsyd, epssu, ChiUNeg)
                    Nneg = 0
                    ChiUNeg *= -1

                End If

            ElseIf IdLimite = 1 Then

                'snervamento barre inf

                Dim Mposinf As Single
                Dim Mnegsup As Single

                ' Both rows are at yield and the concrete is ignored. Each row gives fy times its
                ' area, with opposite signs, and takes a lever about the centroid. Example: areas
                ' 6 in set 0 and 4 in set 1 with the defaults give Npos = 2 fy and Mpos = 6 fy *
                ' 22 - 4 fy * 22 = 44 fy. Both sides get the same values.
                Mposinf = Fyd * AreaTsup
                Mnegsup = -Fyd * AreaTinf

                Npos = Mposinf + Mnegsup
                Mpos = Mposinf * (Dimensions2 / 2 - Dimensions3) + Mnegsup * (Dimensions2 / 2 - Dimensions4)

                Nneg = Npos
                Mneg = Mpos

            ElseIf IdLimite = 2 Then

                'limite Ec

                Dim alfaC As Single = 0.375

                Dim u As Single
                Dim Nc As Single
                Dim Nsup As Single
                Dim Ninf As Single

                ' Neutral-axis depth ratio at which the concrete reaches epsc0 just as the steel
                ' reaches epssu, found by similar triangles. epsc0 -0.002 and epssu 0.01 give
                ' 0.002 / 0.012 = 0.167. The other row's stress follows the linear strain profile,
                ' capped at 1. The concrete force is fc over depth gamma d, with lever H / 2 -
                ' alfaC d; alfaC 0.375 equals kfunction(1).
                gamma = -epsc0 / (epssu - epsc0)

                Dim xiinf As Single

                d = Dimensions2 - Dimensions3
                u = Dimensions4 / d
                xiinf = Min((gamma - u) / (1 - gamma) * epssu / epsyd, 1)

                Nsup = Fyd * AreaTsup
                Ninf = -Fyd * AreaTinf * xiinf
                Nc = -AlfaFcd * Dimensions1 * gamma * d

                Npos = Nc + Nsup + Ninf
                Mpos = Nc * (Dimensions2 / 2 - alfaC * d) + Nsup * (Dimensions2 / 2 - Dimensions3) + Ninf * (Dimensions2 / 2 - Dimensions4)

                ' Repeats the calculation with the rows' roles exchanged and d taken from the
                ' other face, then negates the moment for the negative side.
                d = Dimensions2 - Dimensions4
                u = Dimensions3 / d
                xiinf = Min((gamma - u) / (1 - gamma) * epssu / epsyd, 1)

                Nsup = -Fyd * AreaTsup * xiinf
                Ninf = Fyd * AreaTinf
                Nc = -AlfaFcd * Dimensions1 * gamma * d

                Nneg = Nc + Nsup + Ninf
                Mneg = -(Nc * (Dimensions2 / 2 - alfaC * d) + Nsup * (Dimensions2 / 2 - Dimensions3) + Ninf * (Dimensions2 / 2 - Dimensions4))


            ElseIf IdLimite = 3 Then

                'limite EcM

                Dim alfaC As Single = 0.416

                Dim u As Single
                Dim Nc As Single
                Dim Nsup As Single
                Dim Ninf As Single

                ' Same scheme with the concrete at epscu instead of epsc0; epscu -0.0035 and epssu
                ' 0.01 give gamma 0.259. The fixed alfaC 0.416 agrees with kfunction at eta =
                ' 1.75.
                gamma = -epscu / (epssu - epscu)

                Dim xiinf As Single

                d = Dimensions2 - Dimensions3
                u = Dimensions4 / d
                xiinf = Min((gamma - u) / (1 - gamma) * epssu / epsyd, 1)

                Nsup = Fyd * AreaTsup
                Ninf = -Fyd * AreaTinf * xiinf
                Nc = -AlfaFcd * Dimensions1 * gamma * d

                Npos = Nc + Nsup + Ninf
                Mpos = Nc * (Dimensions2 / 2 - alfaC * d) + Nsup * (Dimensions2 / 2 - Dimensions3) + Ninf * (Dimensions2 / 2 - Dimensions4)

                d = Dimensions2 - Dimensions4
                u = Dimensions3 / d
                xiinf = Min((gamma - u) / (1 - gamma) * epssu / epsyd, 1)

                Nsup = -Fyd * AreaTsup * xiinf
                Ninf = Fyd * AreaTinf
                Nc = -AlfaFcd * Dimensions1 * gamma * d

                Nneg = Nc + Nsup + Ninf
                Mneg = -(Nc * (Dimensions2 / 2 - alfaC * d) + Nsup * (Dimensions2 / 2 - Dimensions3) + Ninf * (Dimensions2 / 2 - Dimensions4))


            ElseIf IdLimite = 4 Then

                'limite Ec snervimento

                Dim alfaC As Single = 0.416

                Dim u As Single
                Dim Nc As Single
                Dim Nsup As Single
                Dim Ninf As Single

                ' Concrete at epscu while the tension steel just reaches epsyd; -0.0035 and 0.002
                ' give 0.0035 / 0.0055 = 0.636. The bar ratio drops the epssu / epsyd factor
                ' because the reference steel strain is already epsyd.
                gamma = -epscu / (epsyd - epscu)

                Dim xiinf As Single

                d = Dimensions2 - Dimensions3
                u = Dimensions4 / d
                xiinf = Min((gamma - u) / (1 - gamma), 1)

                Nsup = Fyd * AreaTsup
                Ninf = -Fyd * AreaTinf * xiinf
                Nc = -AlfaFcd * Dimensions1 * gamma * d

                Npos = Nc + Nsup + Ninf
                Mpos = Nc * (Dimensions2 / 2 - alfaC * d) + Nsup * (Dimensions2 / 2 - Dimensions3) + Ninf * (Dimensions2 / 2 - Dimensions4)

                d = Dimensions2 - Dimensions4
                u = Dimensions3 / d
                xiinf = Min((gamma - u) / (1 - gamma), 1)

                Nsup = -Fyd * AreaTsup * xiinf
                Ninf = Fyd * AreaTinf
                Nc = -AlfaFcd * Dimensions1 * gamma * d

                Nneg = Nc + Nsup + Ninf
                Mneg = -(Nc * (Dimensions2 / 2 - alfaC * d) + Nsup * (Dimensions2 / 2 - Dimensions3) + Ninf * (Dimensions2 / 2 - Dimensions4))


            ElseIf IdLimite = 5 Then

                'limite epsyd

                Dim Nc As Single
                Dim Nsup As Single
                Dim Ninf As Single

                ' Uniform compression: concrete at fc over the whole area, and both rows at strain
                ' epsc0, which is negative here. Their forces are therefore fy A epsc0 / epsyd,
                ' with no cap. Uniform concrete stress has no lever about the centroid, so only
                ' the bars contribute to the moments.
                d = Dimensions2 - Dimensions3
                Nsup = Fyd * AreaTsup * epsc0 / epsyd
                Ninf = Fyd * AreaTinf * epsc0 / epsyd
                Nc = -AlfaFcd * Dimensions1 * Dimensions2

                Npos = Nc + Nsup + Ninf
                Mpos = Nsup * (Dimensions2 / 2 - Dimensions3) + Ninf * (Dimensions2 / 2 - Dimensions4)

                d = Dimensions2 - Dimensions4
                Nsup = Fyd * AreaTsup * epsc0 / epsyd
                Ninf = Fyd * AreaTinf * epsc0 / epsyd
                Nc = -AlfaFcd * Dimensions1 * Dimensions2

                Nneg = Nc + Nsup + Ninf
                Mneg = Nsup * (Dimensions2 / 2 - Dimensions3) + Ninf * (Dimensions2 / 2 - Dimensions4)


            End If

        Else

            ' About Y the columns take the rows' roles. Set 3, the right column, is in tension for
            ' the positive moment; width is s.Dimensions(1) and d = B - s.Dimensions(5). The
            ' defaults give d = 27 and ratio 3 / 27.
            If IdLimite = 0 Then

                Dim AreaNeg As Single = AreaTxsx
                Dim AreaPos As Single = AreaTxdx

                If AreaPos = 0 Then

                    Npos = 0
                    Mpos = 0

                Else

                    d = Dimensions1 - Dimensions6
                    uxdx = Dimensions5 / d
                    Mpos = MrdNo(Dimensions2, d, uxdx, AreaNeg, AreaPos, AlfaFcd, epsc0, epscu, Fyd, epsyd, epssu, ChiUPos)
                    Npos = 0

                End If


                ' Negative side: set 2 is in tension and d = B - s.Dimensions(4), with the result
                ' and curvature negated as for X.
                AreaPos = AreaTxsx
                AreaNeg = AreaTxdx

                If AreaPos = 0 Then

                    Nneg = 0
                    Mneg = 0

                Else

                    d = Dimensions1 - Dimensions5
                    uxsx = Dimensions6 / d
                    Mneg = -MrdNo(Dimensions2, d, uxsx, AreaNeg, AreaPos, AlfaFcd, epsc0, epscu, Fyd, epsyd, epssu, ChiUNeg)
                    Nneg = 0
                    ChiUNeg *= -1

                End If

            ElseIf IdLimite = 1 Then

                'snervamento barre inf

                Mpos = 0
                ' Every remaining Y-axis branch zeroes both moments and leaves Npos and Nneg as
                ' passed.
                Mneg = 0

            ElseIf IdLimite = 2 Then

                'limite Ec snervamento

                Mpos = 0
                Mneg = 0

            ElseIf IdLimite = 3 Then

                'limite EcM

                Mpos = 0
                Mneg = 0


            ElseIf IdLimite = 4 Then

                'limite Ec snervimento

                Mpos = 0
                Mneg = 0

            ElseIf IdLimite = 5 Then

                'limite epsyd

                Mpos = 0
                Mneg = 0

            End If

        End If

        ' Reports success for every IdLimite, including values outside 0 to 5, which match no
        ' branch and leave every output as passed.
        ClosedFormM = True


    End Function

    ''' <summary>
    ''' Ultimate moment at zero axial force for a doubly reinforced rectangle, in normalised form.
    ''' Depths are fractions of d, gamma places the compression bars, u is the
    ''' compression-to-tension area ratio and omega the mechanical ratio As fy / (b d fc). Three
    ''' limit depths bound strain fields 1 to 3, and their omega values choose where to search. If a
    ''' field's bisection finds no sign change, the code falls through to the next field. ChiU
    ''' receives the ultimate curvature as a side output.
    ''' </summary>
    Private Function MrdNo(ByRef b As Single, ByRef d As Single, ByRef gamma As Single, ByRef AreaCompressa As Single, _
                         ByRef AreaTesa As Single, ByRef AlfaFcd As Single, ByRef epsc0 As Single, _
                         ByRef epscu As Single, ByRef Fyd As Single, ByRef epsyd As Single, _
                         ByRef epssu As Single, ByRef ChiU As Single) As Single

        Dim xi As Single
        Dim omega As Single
        Dim tassoT As Single
        Dim tassoC As Single

        ' AreaTesa must be non-zero; both callers skip this function when the tension area is
        ' zero.
        Dim u As Single = AreaCompressa / AreaTesa
        omega = AreaTesa / (b * d) * Fyd / AlfaFcd    'grandezza adimensionale


        Dim k As Single
        Dim beta As Single

        'Campo 1

        Dim gammaLim As Single = -epsc0 / (epssu - epsc0)

        ' beta 2/3 is betafunction(1), the parabola fully developed at epsc0. The tension steel
        ' counts at full yield and the compression bars at the TassoLavoro ratio for that depth.
        ' epsc0 -0.002 and epssu 0.01 give xiLim1 = 0.167.
        beta = 2 / 3
        tassoC = TassoLavoro(gammaLim, u, gamma, epsyd, epssu, epscu, 1)
        tassoT = 1
        Dim omegaLim1 As Single = OmegaFunction(gammaLim, beta, tassoT, tassoC, u)
        Dim xiLim1 As Single = gammaLim


        'Campo 1 limite 2
        gammaLim = -epscu / (epssu - epscu) 'assenta neutra limite sull'armatura tesa

        ' The fixed beta 0.81 agrees with betafunction(1.75) = 1 - 1 / 5.25. With epscu -0.0035
        ' and epssu 0.01, xiLim2 = 0.0035 / 0.0135 = 0.259.
        beta = 0.81
        tassoC = TassoLavoro(gammaLim, u, gamma, epsyd, epssu, epscu, 2)
        Dim omegaLim2 As Single = OmegaFunction(gammaLim, beta, tassoT, tassoC, u)
        Dim xiLim2 As Single = gammaLim


        'Campo 1 limite 3
        gammaLim = -epscu / (epsyd - epscu) 'assenta neutra limite snervamento

        ' Tension steel at epsyd with the concrete at epscu: 0.0035 / 0.0055 = 0.636 for epsyd
        ' 0.002. Beyond this depth the tension steel no longer yields.
        beta = 0.81
        tassoC = TassoLavoro(gammaLim, u, gamma, epsyd, epssu, epscu, 3)
        Dim omegaLim3 As Single = OmegaFunction(gammaLim, beta, tassoT, tassoC, u)
        Dim xiLim3 As Single = gammaLim

        'cerco in quale campo si trova il punto

        If omega < omegaLim1 Or omegaLim1 < 0 Then
            '1° campo

            xi = TrovaRadiceM(1, 0, xiLim1, 0.00001, gamma, u, omega, epsyd, epssu, epsc0, epscu)
            ' A zero from TrovaRadiceM means no root in [0, xiLim1], so the search moves on to
            ' field 2 instead of using xi.
            If xi = 0 Then GoTo eq2

            ' Ratio of the concrete edge strain to epsc0, derived from steel at epssu. xi 0.1,
            ' epssu 0.01 and epsc0 -0.002 give 0.1 / 0.9 * 5 = 0.556, so the parabola is only
            ' partly developed.
            Dim etapos As Single = -xi / (1 - xi) * epssu / epsc0
            beta = betafunction(etapos)
            tassoT = 1
            tassoC = TassoLavoro(xi, u, gamma, epsyd, epssu, epscu, 1)
            ' k locates the concrete resultant as a fraction of the compressed depth. The
            ' curvature below is steel strain over the distance (1 - xi) d from the neutral axis
            ' to the tension steel.
            k = kfunction(etapos)
            'Attenzione condizione non pubblicata ********
            ChiU = epssu / ((1.0! - xi) * d)
            GoTo OmegaCampo

        ElseIf omega < omegaLim2 Then
' Field 2: concrete strain between epsc0 and epscu while the steel stays at epssu. xi is searched
' between xiLim1 and xiLim2 with a coarser tolerance.
eq2:
            xi = TrovaRadiceM(2, xiLim1, xiLim2, 0.001, gamma, u, omega, epsyd, epssu, epsc0, epscu)
            If xi = 0 Then GoTo eq3

            Dim etapos As Single = -xi / (1 - xi) * epssu / epsc0
            beta = betafunction(etapos)
            tassoT = 1
            tassoC = TassoLavoro(xi, u, gamma, epsyd, epssu, epscu, 2)
            k = kfunction(etapos)
            'Attenzione condizione non pubblicata ********
            ChiU = epssu / ((1.0! - xi) * d)

            GoTo OmegaCampo

        ElseIf omega < omegaLim3 Then
' Field 3: concrete fixed at epscu, so eta and beta are constant and the curvature becomes -epscu
' / (xi d); the tension steel still yields.
eq3:
            xi = TrovaRadiceM(3, xiLim2, xiLim3, 0.001, gamma, u, omega, epsyd, epssu, epsc0, epscu)
            If xi = 0 Then GoTo eq4


            Dim etapos As Single = epscu / epsc0
            beta = betafunction(etapos)
            tassoT = 1
            tassoC = TassoLavoro(xi, u, gamma, epsyd, epssu, epscu, 4)
            k = kfunction(etapos)
            'Attenzione condizione non pubblicata ********
            ChiU = -epscu / (xi * d)

            GoTo OmegaCampo

        End If

eq4:
        'campo 4

        k = 0.416
        beta = 0.81
        ' Field 4, tension steel below yield: with constant beta and k, equilibrium becomes a
        ' quadratic in xi that is solved directly, taking the root with the plus sign.
        xi = omega / (2 * beta) * (epscu / epsyd - u + ((epscu / epsyd - u) ^ 2 - 4 * beta / omega * epscu / epsyd) ^ 0.5)
        tassoC = TassoLavoro(xi, u, gamma, epsyd, epssu, epscu, 4)
        ' The tension steel stress ratio comes from the concrete at epscu through formula 5.
        tassoT = TassoLavoro(xi, u, gamma, epsyd, epssu, epscu, 5)
        'Attenzione condizione non pubblicata ********
        ChiU = -epscu / (xi * d)

' Every field ends here. The concrete lever arm is (1 - k xi) d, the compression bars add their
' share measured from the concrete resultant, and As fy turns the result into a moment. Example:
' xi 0.2, k 0.4, u 0, tassoT 1 and d 47 give 0.92 * 47 = 43.24, so MrdNo = 43.24 As fy.
OmegaCampo:

        Dim cksx As Single = (1 - k * xi) * (tassoT + tassoC * u * (k * xi - gamma) / (1 - k * xi)) * d

        MrdNo = AreaTesa * cksx * Fyd

    End Function

    ''' <summary>
    ''' Bisection on [a, b] for a field's equilibrium residual. An exact zero at an endpoint returns
    ''' that endpoint, and same-sign endpoints return 0, which MrdNo reads as no root in the field.
    ''' The loop stops once |residual| drops below Tolleranza, a bound on the residual rather than
    ''' on xi, or after a million halvings. A NaN at either end matches no branch and returns the
    ''' default 0.
    ''' </summary>
    Private Function TrovaRadiceM(ByVal IdCampo As Byte, ByVal a As Double, ByVal b As Double, ByVal Tolleranza As Double _
                                  , ByVal gamma As Single, ByVal u As Single, ByVal omega As Single, ByVal epsyd As Single _
                                  , ByVal epssu As Single, ByVal epsc0 As Single, ByVal epscu As Single) As Single

        Dim fa As Single
        Dim fb As Single
        fa = EqEquilibrioM(IdCampo, a, gamma, u, omega, epsyd, epssu, epsc0, epscu)
        fb = EqEquilibrioM(IdCampo, b, gamma, u, omega, epsyd, epssu, epsc0, epscu)

        If fa = 0 Then
            TrovaRadiceM = a
        ElseIf fb = 0 Then
            TrovaRadiceM = b
        ElseIf fa * fb > 0 Then
            TrovaRadiceM = 0
        ElseIf fa * fb < 0 Then
            Dim c As Single = (a + b) / 2
            Dim fc As Single = EqEquilibrioM(IdCampo, c, gamma, u, omega, epsyd, epssu, epsc0, epscu)

            Dim i As Integer = 1
            Do While Abs(fc) >= Tolleranza And i < 1000000
                If fa * fc > 0 Then
                    a = c
                    fa = fc
                Else
                    b = c
                    fb = fc
                End If
                c = (a + b) / 2
                fc = EqEquilibrioM(IdCampo, c, gamma, u, omega, epsyd, epssu, epsc0, epscu)

                i += 1
            Loop

            TrovaRadiceM = c
        End If
    End Function

    ''' <summary>
    ''' Normalised axial equilibrium at zero N: the steel net force omega (tassoT - tassoC u) minus
    ''' the concrete force xi beta, whose root is the neutral-axis depth. Fields 1 and 2 derive eta
    ''' from steel at epssu. Fields 3 and 4 fix the concrete at epscu, so eta is constant, and field
    ''' 4 also lets the tension steel fall below yield. Any other IdCampo returns 0.
    ''' </summary>
    Private Function EqEquilibrioM(ByVal IdCampo As Double, ByVal xi As Double, ByVal gamma As Single, _
                                   ByVal u As Single, ByVal omega As Single, ByVal epsyd As Single, _
                                   ByVal epssu As Single, ByVal epsc0 As Single, ByVal epscu As Single) As Single

        Dim eta As Single
        Dim beta As Single
        Dim tassoC As Single
        Dim tassoT As Single


        Select Case IdCampo
            Case 1
                eta = CSng(-xi / (1 - xi) * epssu) / epsc0
                beta = betafunction(eta)
                tassoC = TassoLavoro(xi, u, gamma, epsyd, epssu, epscu, 1)
                tassoT = 1
                EqEquilibrioM = omega * (tassoT - tassoC * u) - xi * beta
            Case 2
                eta = CSng(-xi / (1 - xi) * epssu) / epsc0
                beta = betafunction(eta)
                tassoC = TassoLavoro(xi, u, gamma, epsyd, epssu, epscu, 2)
                tassoT = 1
                EqEquilibrioM = omega * (tassoT - tassoC * u) - xi * beta
            Case 3
                eta = epscu / epsc0
                beta = betafunction(eta)
                tassoC = TassoLavoro(xi, u, gamma, epsyd, epssu, epscu, 4)
                tassoT = 1
                EqEquilibrioM = omega * (tassoT - tassoC * u) - xi * beta
            Case 4
                eta = epscu / epsc0
                beta = betafunction(eta)
                tassoC = TassoLavoro(xi, u, gamma, epsyd, epssu, epscu, 4)
                tassoT = TassoLavoro(xi, u, gamma, epsyd, epssu, epscu, 5)
                EqEquilibrioM = omega * (tassoT - tassoC * u) - xi * beta
        End Select
    End Function

    ''' <summary>
    ''' Inverts the equilibrium, giving the omega that puts the root exactly at xi. A negative
    ''' omegaLim1 comes from a negative denominator, and MrdNo sends that case to field 1.
    ''' </summary>
    Private Function OmegaFunction(ByVal xi As Single, ByVal beta As Single, ByVal TassoTesa As Single, _
                                   ByVal TassoCompressa As Single, ByVal u As Single) As Single
        OmegaFunction = xi * beta / (TassoTesa - TassoCompressa * u)
    End Function

    ''' <summary>
    ''' Fill ratio of the parabola-rectangle block, concrete force over fc b x, with eta the peak
    ''' strain over epsc0. eta 1 gives 2/3 from both branches, so the curve is continuous, and eta
    ''' 1.75 gives 1 - 1 / 5.25 = 0.810.
    ''' </summary>
    Private Function betafunction(ByVal eta As Single) As Single
        If eta <= 1 Then
            betafunction = eta * (1 - eta / 3)
        Else
            betafunction = 1 - 1 / (3 * eta)
        End If
    End Function

    ''' <summary>
    ''' Depth of the block's resultant from the compressed edge as a fraction of x. eta 1 gives 0.75
    ''' / (2/3) / 3 = 0.375 from either branch, and eta 1.75 gives about 0.416. As eta approaches 0
    ''' it tends to 1/3, the triangle value.
    ''' </summary>
    Private Function kfunction(ByVal eta As Single) As Single
        If eta <= 1 Then
            kfunction = (1 - eta / 4) / (1 - eta / 3) / 3
        Else
            kfunction = (1 - 2 / (3 * eta) + 1 / (6 * eta ^ 2)) / (1 - 1 / (3 * eta)) / 2
        End If
    End Function

    ''' <summary>
    ''' Stress in a bar row as a fraction of fy, taken from the linear strain profile and capped at
    ''' 1; formula 4 is also bounded below at -1. Formulas 1 and 2 scale the compression bars from
    ''' steel at epssu, 3 from steel at epsyd, and 4 from concrete at epscu. Formula 5 gives the
    ''' tension steel from concrete at epscu, and 6 the tension steel when the compression bars are
    ''' at yield. When u is zero there are no compression bars and the result is 0. Example for
    ''' formula 1: xi 0.15, gamma 0.1, ratio 5 give 0.294.
    ''' </summary>
    Private Function TassoLavoro(ByVal xi As Single, ByVal u As Single, ByVal gamma As Single, _
                                ByVal epsyd As Single, ByVal epssu As Single, ByVal epscu As Single _
                                , ByVal formula As Byte) As Single

        If u > 0 Then
            If formula < 3 Then
                'formula 1 e 2

                TassoLavoro = Min((xi - gamma) / (1 - xi) * epssu / epsyd, 1)

            ElseIf formula = 3 Then
                'formula 3

                TassoLavoro = Min((xi - gamma) / (1 - xi), 1)

            ElseIf formula = 4 Then
                'formula 4

                TassoLavoro = Max(Min(-(xi - gamma) / (xi) * epscu / epsyd, 1), -1)

            ElseIf formula = 5 Then
                'formula 5

                TassoLavoro = Min(-(1 - xi) / (xi) * epscu / epsyd, 1)

            ElseIf formula = 6 Then
                'formula 6

                TassoLavoro = Min((1 - xi) / (xi - gamma), 1)
            End If
        Else
            TassoLavoro = 0
        End If

    End Function

    ''' <summary>
    ''' Yield curvatures, using the same row roles, depths and sign convention as IdLimite 0 of
    ''' ClosedFormM. A side without tension steel gets 0, and about Y the columns and horizontal
    ''' extent are used instead.
    ''' </summary>
    Public Overrides Function ClosedFormChiY(ByVal s As Section, ByVal Axis As Boolean, ByRef ChiYPos As Single, ByRef ChiYNeg As Single) As Boolean

        Dim Dimensions1 As Single
        Dim Dimensions2 As Single
        Dim Dimensions3 As Single
        Dim Dimensions4 As Single
        Dim Dimensions5 As Single
        Dim Dimensions6 As Single

        Dimensions1 = s.Dimensions(0)
        Dimensions2 = s.Dimensions(1)
        Dimensions3 = s.Dimensions(2)
        Dimensions4 = s.Dimensions(3)
        Dimensions5 = s.Dimensions(4)
        Dimensions6 = s.Dimensions(5)

        Dim d As Single

        Dim AreaTsup As Single = s.RebarSets(0).RebarsArea
        Dim AreaTinf As Single = s.RebarSets(1).RebarsArea
        Dim AreaTxsx As Single = s.RebarSets(2).RebarsArea
        Dim AreaTxdx As Single = s.RebarSets(3).RebarsArea

        Dim AlfaFcd As Single
        Dim Fyd As Single
        Dim E As Single
        Dim epsc0 As Single
        Dim epscu As Single
        Dim epssu As Single
        Dim epsyd As Single

        AlfaFcd = CType(s.Material, ConcreteMaterial).fc
        Fyd = CType(s.MaterialReinforcement, SteelMaterial).fy
        E = CType(s.MaterialReinforcement, SteelMaterial).E

        epsc0 = -CType(s.Material, ConcreteMaterial).epsc0
        epscu = -CType(s.Material, ConcreteMaterial).epscu
        epssu = CType(s.MaterialReinforcement, SteelMaterial).epsu
        epsyd = Fyd / E

        Dim uxsx As Single
        Dim uxdx As Single

        If Axis = False Then 'X

            Dim AreaPos As Single = AreaTinf
            Dim AreaNeg As Single = AreaTsup

            If AreaPos = 0 Then

                ChiYPos = 0

            Else


                d = Dimensions2 - Dimensions4
                uxdx = Dimensions3 / d
                ChiYPos = ChiY(Dimensions1, d, uxdx, AreaNeg, AreaPos, AlfaFcd, epsc0, epscu, Fyd, epsyd, epssu)


            End If


            AreaNeg = AreaTinf
            AreaPos = AreaTsup

            If AreaPos = 0 Then

                ChiYNeg = 0

            Else

                d = Dimensions2 - Dimensions3
                uxsx = Dimensions4 / d
                ChiYNeg = ChiY(Dimensions1, d, uxsx, AreaNeg, AreaPos, AlfaFcd, epsc0, epscu, Fyd, epsyd, epssu)
                ChiYNeg *= -1

            End If

        Else

            Dim AreaNeg As Single = AreaTxsx
            Dim AreaPos As Single = AreaTxdx

            If AreaPos = 0 Then

                ChiYPos = 0

            Else

                d = Dimensions1 - Dimensions6
                uxdx = Dimensions5 / d
                ChiYPos = ChiY(Dimensions2, d, uxdx, AreaNeg, AreaPos, AlfaFcd, epsc0, epscu, Fyd, epsyd, epssu)


            End If

            AreaPos = AreaTxsx
            AreaNeg = AreaTxdx

            If AreaPos = 0 Then

                ChiYNeg = 0

            Else


                d = Dimensions1 - Dimensions5
                uxsx = Dimensions6 / d
                ChiYNeg = ChiY(Dimensions2, d, uxsx, AreaNeg, AreaPos, AlfaFcd, epsc0, epscu, Fyd, epsyd, epssu)
                ChiYNeg *= -1


            End If

        End If

        ClosedFormChiY = True


    End Function

    ''' <summary>
    ''' Curvature at first yield of the normalised section. Field 1 is the tension steel yielding
    ''' first; field 2 is the compression bars yielding first. The boundary is where the neutral
    ''' axis lies midway between the two steel layers, gammaLim = (1 + gamma) / 2, because there
    ''' both layers have the same strain magnitude.
    ''' </summary>
    Private Function ChiY(ByRef b As Single, ByRef d As Single, ByRef gamma As Single, ByRef AreaCompressa As Single, _
                         ByRef AreaTesa As Single, ByRef AlfaFcd As Single, ByRef epsc0 As Single, _
                         ByRef epscu As Single, ByRef Fyd As Single, ByRef epsyd As Single, _
                         ByRef epssu As Single) As Single

        Dim xi As Single
        Dim omega As Single
        Dim tassoT As Single
        Dim tassoC As Single
        Dim eta As Single

        Dim u As Single = AreaCompressa / AreaTesa
        omega = AreaTesa / (b * d) * Fyd / AlfaFcd    'grandezza adimensionale


        Dim k As Single
        Dim beta As Single

        'Campo 0   !!! campo inventato che coninvolge solo l'allungamento della fibra piu' compressa

        Dim gammaLim As Single = (1 + gamma) / 2 'assenta neutra sull'inferiore
        ' xi temporarily holds the concrete strain ratio at the boundary. gamma 0.06 gives
        ' gammaLim 0.53, and with epsyd 0.002 and epsc0 -0.002 this ratio is 0.53 / 0.47 = 1.13.
        xi = -gammaLim / (gammaLim - gamma) * epsyd / epsc0

        beta = betafunction(xi)
        tassoC = 1
        tassoT = 1
        Dim omegaLim0 As Single = OmegaFunction(gammaLim, beta, tassoT, tassoC, u)
        Dim xiLim0 As Single = gammaLim


        ' With u = 0 there are no compression bars to yield, so field 1 is used directly.
        If omega < omegaLim0 Or omegaLim0 < 0 Or u = 0 Then
            '1° campo 

            xi = TrovaRadiceChi(1, 0, xiLim0, 0.00001, gamma, u, omega, epsyd, epssu, epsc0, epscu)
            ' No root below xiLim0 sends the search to field 2, over [xiLim0, 1].
            If xi = 0 Then GoTo eq2

            ' Field 1: the concrete strain follows from tension steel at epsyd, and the curvature
            ' is epsyd over the distance (1 - xi) d.
            eta = -xi / (1 - xi) * epsyd / epsc0
            beta = betafunction(eta)
            tassoT = 1
            tassoC = TassoLavoro(xi, u, gamma, epsyd, epssu, epscu, 3)
            k = kfunction(eta)
            ChiY = epsyd / ((1 - xi) * d)
            GoTo OmegaCampo


        End If
eq2:

        ' Field 2: the compression bars, at distance (xi - gamma) d from the neutral axis, are at
        ' epsyd. The curvature is therefore epsyd / ((xi - gamma) d), and the tension steel ratio
        ' comes from formula 6.
        xi = TrovaRadiceChi(2, xiLim0, 1, 0.001, gamma, u, omega, epsyd, epssu, epsc0, epscu)

        'Campo 2 caso generale w < wlim
        eta = -xi / (xi - gamma) * epsyd / epsc0

        beta = betafunction(eta)
        tassoT = TassoLavoro(xi, u, gamma, epsyd, epssu, epscu, 6)
        tassoC = 1
        k = kfunction(eta)
        ChiY = epsyd / ((xi - gamma) * d)


OmegaCampo:
    End Function
    ''' <summary>
    ''' Same bisection as TrovaRadiceM, applied to EqEquilibrioChi; 0 again means no sign change in
    ''' [a, b].
    ''' </summary>
    Private Function TrovaRadiceChi(ByVal IdCampo As Byte, ByVal a As Double, ByVal b As Double, ByVal Tolleranza As Double _
                                  , ByVal gamma As Single, ByVal u As Single, ByVal omega As Single, ByVal epsyd As Single _
                                  , ByVal epssu As Single, ByVal epsc0 As Single, ByVal epscu As Single) As Single

        Dim fa As Single
        Dim fb As Single
        fa = EqEquilibrioChi(IdCampo, a, gamma, u, omega, epsyd, epssu, epsc0, epscu)
        fb = EqEquilibrioChi(IdCampo, b, gamma, u, omega, epsyd, epssu, epsc0, epscu)


        If fa = 0 Then
            TrovaRadiceChi = a
        ElseIf fb = 0 Then
            TrovaRadiceChi = b
        ElseIf fa * fb > 0 Then
            TrovaRadiceChi = 0
        ElseIf fa * fb < 0 Then
            Dim c As Single = (a + b) / 2
            Dim fc As Single = EqEquilibrioChi(IdCampo, c, gamma, u, omega, epsyd, epssu, epsc0, epscu)

            Dim i As Integer = 1
            Do While Abs(fc) >= Tolleranza And i < 1000000
                If fa * fc > 0 Then
                    a = c
                    fa = fc
                Else
                    b = c
                    fb = fc
                End If
                c = (a + b) / 2
                fc = EqEquilibrioChi(IdCampo, c, gamma, u, omega, epsyd, epssu, epsc0, epscu)

                i += 1
            Loop

            TrovaRadiceChi = c
        End If

    End Function
    ''' <summary>
    ''' In field 1 the concrete strain is derived from tension steel at epsyd and the compression
    ''' bars use formula 3. In field 2 it is derived from compression bars at epsyd, at distance xi
    ''' - gamma, and the tension steel uses formula 6. Any other IdCampo returns 0.
    ''' </summary>
    Private Function EqEquilibrioChi(ByVal IdCampo As Double, ByVal xi As Double, ByVal gamma As Single, _
                                     ByVal u As Single, ByVal omega As Single, ByVal epsyd As Single, _
                                     ByVal epssu As Single, ByVal epsc0 As Single, ByVal epscu As Single) As Single


        Select Case IdCampo
            Case 1
                Dim eta As Single
                Dim beta As Single
                Dim tassoC As Single
                Dim tassoT As Single
                eta = CSng(-xi / (1 - xi) * epsyd) / epsc0
                beta = betafunction(eta)

                tassoC = TassoLavoro(xi, u, gamma, epsyd, epssu, epscu, 3)
                tassoT = 1

                EqEquilibrioChi = omega * (tassoT - tassoC * u) - xi * beta
            Case 2
                Dim eta As Single
                Dim beta As Single
                Dim tassoC As Single
                Dim tassoT As Single

                eta = CSng(-xi / (xi - gamma) * epsyd) / epsc0
                beta = betafunction(eta)

                tassoC = 1
                tassoT = TassoLavoro(xi, u, gamma, epsyd, epssu, epscu, 6)

                EqEquilibrioChi = omega * (tassoT - tassoC * u) - xi * beta
        End Select
    End Function

    ''' <summary>
    ''' Set 1 is labelled Asup and set 0 Ainf, matching the top and bottom rows. Parts whose text is
    ''' empty are skipped. When RebarSets holds any set, indices 0 to 3 must exist.
    ''' </summary>
    Public Overrides Function GetReinforcementDescription(ByVal s As Section, Optional ByVal rtf As Boolean = False, Optional ByVal pref As Boolean = True) As String

        ' A missing collection and an empty one get different messages, Msg017 and Msg018.
        If s.RebarSets Is Nothing Then

            GetReinforcementDescription = GetFromDictionary("SectionShapeRectangularSolidFiber", "SectionShapeRectangularSolidFiber_Msg017")

        ElseIf s.RebarSets.Count = 0 Then

            GetReinforcementDescription = GetFromDictionary("SectionShapeRectangularSolidFiber", "SectionShapeRectangularSolidFiber_Msg018")

        Else

            Dim t, i, sx, dx As String

            i = s.RebarSets(1).ToHTML(rtf)
            t = s.RebarSets(0).ToHTML(rtf)
            sx = s.RebarSets(2).ToHTML(rtf)
            dx = s.RebarSets(3).ToHTML(rtf)


            ' Each part is appended with a leading space, so a non-empty result starts with a
            ' space.
            Dim str As String = ""

            If i <> "" Then
                str += " Asup " + i
            End If

            If t <> "" Then
                str += " Ainf " + t
            End If

            If sx <> "" Then
                str += " Asx " + sx
            End If

            If dx <> "" Then
                str += " Adx " + dx
            End If

            GetReinforcementDescription = str

        End If


    End Function
    ''' <summary>
    ''' Positions the six dimension lines of this shape's own collection, in constructor order. The
    ''' two extents are offset outward by the first entry's delta, above the top edge and left of
    ''' the left edge. The covers are drawn on the centre lines, from each face inward; with the
    ''' defaults entry 2 runs from (0, -25) to (0, -22).
    ''' </summary>
    Public Overrides Sub UpdateDimensionLines(ByVal s As Section)

        Dim _Dimensions1 As Single
        Dim _Dimensions2 As Single
        Dim _Dimensions3 As Single
        Dim _Dimensions4 As Single
        Dim _Dimensions5 As Single
        Dim _Dimensions6 As Single

        _Dimensions1 = s.Dimensions(0)
        _Dimensions2 = s.Dimensions(1)
        _Dimensions3 = s.Dimensions(2)
        _Dimensions4 = s.Dimensions(3)
        _Dimensions5 = s.Dimensions(4)
        _Dimensions6 = s.Dimensions(5)

        Dim delta As Single = Dimensions(0).DimensionLine.delta

        Dimensions(0).DimensionLine.SetPoints(-_Dimensions1 / 2, _Dimensions2 / 2 + delta, _Dimensions1 / 2, _Dimensions2 / 2 + delta)
        Dimensions(1).DimensionLine.SetPoints(-_Dimensions1 / 2 - delta, _Dimensions2 / 2, -_Dimensions1 / 2 - delta, -_Dimensions2 / 2)

        Dimensions(2).DimensionLine.SetPoints(0, -_Dimensions2 / 2, 0, -_Dimensions2 / 2 + _Dimensions3)
        Dimensions(3).DimensionLine.SetPoints(0, _Dimensions2 / 2, 0, _Dimensions2 / 2 - _Dimensions4)

        Dimensions(4).DimensionLine.SetPoints(-_Dimensions1 / 2, 0, -_Dimensions1 / 2 + _Dimensions5, 0)
        Dimensions(5).DimensionLine.SetPoints(_Dimensions1 / 2, 0, _Dimensions1 / 2 - _Dimensions6, 0)


    End Sub
    ''' <summary>
    ''' Returns True, marking this shape as one that uses the fiber sets built by UpdateFiberSets.
    ''' </summary>
    Public Overrides Function IsFiber() As Boolean

        IsFiber = True

    End Function
    ''' <summary>
    ''' Returns the shear depth and web width for a direction. Direction 2 uses d = vertical extent
    ''' minus top cover and bw = horizontal extent, giving d 47 and bw 30 with the defaults.
    ''' Direction 3 uses d = horizontal extent minus right cover and bw = vertical extent, giving d
    ''' 27 and bw 50. Any other direction or dimension request raises runtime error 200.
    ''' </summary>
    Public Overrides Function ShearDimension(ByVal s As Section, ByVal i As ShearDimensionEnum, ByVal direction As Integer) As Object

        Select Case direction

            Case 2

                Select Case i

                    Case SectionShape.ShearDimensionEnum.d

                        ShearDimension = s.Dimensions(1) - s.Dimensions(3)

                    Case SectionShape.ShearDimensionEnum.bw

                        ShearDimension = s.Dimensions(0)

                    Case Else
                        Error 200
                End Select

            Case 3

                Select Case i

                    Case SectionShape.ShearDimensionEnum.d

                        ShearDimension = s.Dimensions(0) - s.Dimensions(5)

                    Case SectionShape.ShearDimensionEnum.bw

                        ShearDimension = s.Dimensions(1)

                    Case Else
                        Error 200
                End Select

            Case Else
                Error 200

        End Select


    End Function

End Class
