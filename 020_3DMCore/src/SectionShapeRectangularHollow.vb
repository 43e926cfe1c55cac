' Describes a hollow rectangular cross-section centred on the origin, with outer width, outer
' height, top/bottom wall thickness, side wall thickness and two cover offsets held in that order
' in a Section's Dimensions array. Every geometric method reads those six values by index, so the
' index order fixed in the constructor is a contract shared with SetDefault, SetDimension and the
' drawing code. UpdateRegions, UpdateVertices and DrawLine build the shape's geometry, while Area,
' the inertia methods and the modulus methods give closed-form section properties. UpdateRebarSets
' creates eight bar lines and two stirrups that RefreshRebarSets later only repositions, so the
' two must keep the same order.
Imports lang3dm.Language
Public Class SectionShapeRectangularHollow
    Inherits SectionShape

    Sub New()
        MyBase.New()

        Description = GetFromDictionary("SectionShapeRectangularHollow", "SectionShapeRectangularHollow_Msg001")
        LibraryCode = libraryformatsection.LibraryShapesCodes.RectangularHollow

        Dimensions = New SectionShapeDimensionCollection
        ' Messages Msg002 to Msg007 label the six dimensions in index order; UpdateDictionary
        ' rebuilds these same keys from the position, so adding or reordering an entry here shifts
        ' every later label.
        Dimensions.Add(New SectionShapeDimension(GetFromDictionary("SectionShapeRectangularHollow", "SectionShapeRectangularHollow_Msg002"), False))
        Dimensions.Add(New SectionShapeDimension(GetFromDictionary("SectionShapeRectangularHollow", "SectionShapeRectangularHollow_Msg003"), False))
        Dimensions.Add(New SectionShapeDimension(GetFromDictionary("SectionShapeRectangularHollow", "SectionShapeRectangularHollow_Msg004"), False))
        Dimensions.Add(New SectionShapeDimension(GetFromDictionary("SectionShapeRectangularHollow", "SectionShapeRectangularHollow_Msg005"), False))
        Dimensions.Add(New SectionShapeDimension(GetFromDictionary("SectionShapeRectangularHollow", "SectionShapeRectangularHollow_Msg006"), True))
        Dimensions.Add(New SectionShapeDimension(GetFromDictionary("SectionShapeRectangularHollow", "SectionShapeRectangularHollow_Msg007"), True))

    End Sub

    Public Overrides Sub UpdateDictionary()
        Description = GetFromDictionary("SectionShapeRectangularHollow", "SectionShapeRectangularHollow_Msg001")
        ' The key number is the index plus 2, zero-padded to three digits: index 0 gives Msg002,
        ' and an index of 8 or more would switch to the two-zero-free branch (k = 10 gives
        ' Msg010); with six dimensions only the first branch runs.
        For i As Integer = 0 To Dimensions.Count - 1
            Dim k As Integer = i + 2
            If k < 10 Then
                Dimensions(i).Description = GetFromDictionary("SectionShapeRectangularHollow", "SectionShapeRectangularHollow_Msg00" & k.ToString)
            Else
                Dimensions(i).Description = GetFromDictionary("SectionShapeRectangularHollow", "SectionShapeRectangularHollow_Msg0" & k.ToString)
            End If
        Next
    End Sub

    Public Overrides Sub SetDefault(ByVal s As Section)
        ' Defaults give a 30 x 50 outer box with 10-thick walls and a cavity of 10 x 30, plus 3
        ' units of cover on both axes.
        s.Dimensions(0) = 30
        s.Dimensions(1) = 50
        s.Dimensions(2) = 10
        s.Dimensions(3) = 10
        s.Dimensions(4) = 3
        s.Dimensions(5) = 3
    End Sub

    Public Overrides Sub UpdateRegions(ByVal s As Section)

        Dim bw As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim th As Single = s.Dimensions(2)
        Dim tw As Single = s.Dimensions(3)
        ' The four regions tile the wall without overlap, so their areas add up to Area: two
        ' full-height side walls, then top and bottom bands spanning only between the side walls'
        ' inner faces.
        s.Regions.Clear()
        s.Regions.Add(New SectionRegion(s, -bw / 2, -h / 2, -bw / 2 + tw, h / 2, Nothing))
        s.Regions.Add(New SectionRegion(s, bw / 2, -h / 2, bw / 2 - tw, h / 2, Nothing))
        s.Regions.Add(New SectionRegion(s, -bw / 2 + tw, h / 2, bw / 2 - tw, h / 2 - th, Nothing))
        s.Regions.Add(New SectionRegion(s, -bw / 2 + tw, -h / 2, bw / 2 - tw, -h / 2 + th, Nothing))
        ' The drawing bounds extend half again past each outer face; with the defaults x runs from
        ' -22.5 to 22.5 and y from -37.5 to 37.5.
        s.RegionXMin = -bw / 2 * 1.5
        s.RegionXMax = bw / 2 * 1.5
        s.RegionYMin = -h / 2 * 1.5
        s.RegionYMax = h / 2 * 1.5
    End Sub

    Public Overrides Sub DrawLine(ByVal s As Section, ByVal gr As System.Drawing.Graphics, ByVal pen As System.Drawing.Pen, ByVal dx As Single, ByVal dy As Single)
        Dim bw As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim th As Single = s.Dimensions(2)
        Dim tw As Single = s.Dimensions(3)
        ' DrawRectangle takes a corner plus width and height, so the outer box starts at (-bw/2,
        ' -h/2) and the cavity is inset by tw horizontally and th vertically; the shape is
        ' symmetric, so the screen's downward y does not flip it.
        gr.DrawRectangle(pen, -bw / 2 + dx, -h / 2 + dy, bw, h)
        gr.DrawRectangle(pen, -bw / 2 + tw + dx, -h / 2 + th + dy, bw - 2 * tw, h - 2 * th)

    End Sub

    Public Overrides Function Area(ByVal s As Section) As Single
        Dim bw As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim th As Single = s.Dimensions(2)
        Dim tw As Single = s.Dimensions(3)
        ' Outer rectangle minus cavity; with the defaults 30*50 - 10*30 = 1200.
        Return bw * h - (bw - 2 * tw) * (h - 2 * th)
    End Function

    Public Overrides Function InertiaX(ByVal s As Section) As Single
        Dim bw As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim th As Single = s.Dimensions(2)
        Dim tw As Single = s.Dimensions(3)
        ' Second moment about the horizontal centroidal axis as outer minus cavity; defaults give
        ' 312500 - 22500 = 290000.
        Return bw * h ^ 3 / 12 - (bw - 2 * tw) * (h - 2 * th) ^ 3 / 12
    End Function

    Public Overrides Function InertiaY(ByVal s As Section) As Single
        Dim bw As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim th As Single = s.Dimensions(2)
        Dim tw As Single = s.Dimensions(3)
        ' Same subtraction about the vertical axis with width and height swapped; defaults give
        ' 112500 - 2500 = 110000.
        Return h * bw ^ 3 / 12 - (h - 2 * th) * (bw - 2 * tw) ^ 3 / 12
    End Function

    Public Overrides Function ElasticXPos(ByVal s As Section) As Single
        Dim h As Single = s.Dimensions(1)
        ' Dividing by half the height gives the elastic modulus at the extreme fibre; defaults
        ' give 290000 / 25 = 11600.
        Return InertiaX(s) / h * 2
    End Function

    Public Overrides Function ElasticYPos(ByVal s As Section) As Single
        Dim bw As Single = s.Dimensions(0)
        ' Divides by half the width; defaults give 110000 / 15, about 7333.3.
        Return InertiaY(s) / bw * 2
    End Function

    Public Overrides Function ElasticXNeg(ByVal s As Section) As Single
        ' The section is doubly symmetric, so both faces share one modulus.
        Return ElasticXPos(s)
    End Function

    Public Overrides Function ElasticYNeg(ByVal s As Section) As Single
        Return ElasticYPos(s)
    End Function

    Public Overrides Function PlasticXPos(ByVal s As Section) As Single
        Dim bw As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim th As Single = s.Dimensions(2)
        Dim tw As Single = s.Dimensions(3)
        ' Sum of first moments about the centroid: the two bands between the side walls give (bw -
        ' 2tw)*th*(h - th), and the two full-height side walls give h^2*tw/2; defaults give 4000 +
        ' 12500 = 16500, equal to 30*50^2/4 - 10*30^2/4.
        Return (bw - 2 * tw) * th * (h - th) + h ^ 2 * tw / 2
    End Function

    Public Overrides Function PlasticYPos(ByVal s As Section) As Single
        Dim bw As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim th As Single = s.Dimensions(2)
        Dim tw As Single = s.Dimensions(3)
        ' Mirror of the X case: the side walls between the bands plus the full-width bands;
        ' defaults give 6000 + 4500 = 10500.
        Return (h - 2 * th) * tw * (bw - tw) + bw ^ 2 * th / 2
    End Function

    Public Overrides Function PlasticXNeg(ByVal s As Section) As Single
        Return PlasticXPos(s)
    End Function

    Public Overrides Function PlasticYNeg(ByVal s As Section) As Single
        Return PlasticYPos(s)
    End Function

    Public Overrides Function GetImage() As System.Drawing.Image
        Return My.Resources.shape_retth
    End Function

    ''' <summary>
    ''' Aggiorna solo la descrizione delle barre d'armatura
    ''' </summary>
    ''' <param name="s"></param>
    ''' <remarks></remarks>
    Public Overrides Sub UpdateDictionaryRebarSets(ByVal s As Section)
        ' Labels continue numbering from 8 through the bar lines and then the stirrups, so with
        ' the eight lines and two stirrups UpdateRebarSets creates, they receive numbers 8 to 15
        ' and 16 to 17, the same message numbers used there.
        If s.Composite Then
            Dim ssg As String = "SectionShapeRectangularHollow"
            Dim lx As Integer = 8
            For Each rebar As SectionShapeRebarLine In s.RebarSets
                rebar.Description = SetDescriptionFromDictionary(ssg, lx)
                lx += 1
            Next
            For Each stirrup As SectionShapeStirrupSet In s.StirrupSets
                stirrup.Description = SetDescriptionFromDictionary(ssg, lx)
                lx += 1
            Next
        End If
    End Sub

    Public Overrides Sub UpdateRebarSets(ByVal s As Section, Optional ByVal StirrupOn As Boolean = True)
        ' Non-composite sections get an empty bar collection instead; stirrups are replaced only
        ' when StirrupOn is set, otherwise the existing stirrup collection stays as it was.
        If s.Composite Then
            Dim bw As Single = s.Dimensions(0)
            Dim h As Single = s.Dimensions(1)
            Dim th As Single = s.Dimensions(2)
            Dim tw As Single = s.Dimensions(3)
            Dim cx As Single = s.Dimensions(4)
            Dim cy As Single = s.Dimensions(5)
            s.RebarSets = New SectionShapeRebarSetCollection()
            ' Lines come in outer/inner pairs for top, bottom, left and right: outer lines sit the
            ' cover distance inside the outer face, inner lines the cover distance into the wall
            ' from the cavity face; with the defaults the top pair lies at y = 22 and y = 18.
            s.RebarSets.Add(New SectionShapeRebarLine(GetFromDictionary("SectionShapeRectangularHollow", "SectionShapeRectangularHollow_Msg008"), -bw / 2 + cx, h / 2 - cy, bw / 2 - cx, h / 2 - cy, False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine(GetFromDictionary("SectionShapeRectangularHollow", "SectionShapeRectangularHollow_Msg009"), -bw / 2 + tw - cx, h / 2 - th + cy, bw / 2 - tw + cx, h / 2 - th + cy, False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine(GetFromDictionary("SectionShapeRectangularHollow", "SectionShapeRectangularHollow_Msg010"), -bw / 2 + cx, -h / 2 + cy, bw / 2 - cx, -h / 2 + cy, False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine(GetFromDictionary("SectionShapeRectangularHollow", "SectionShapeRectangularHollow_Msg011"), -bw / 2 + tw - cx, -h / 2 + th - cy, bw / 2 - tw + cx, -h / 2 + th - cy, False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine(GetFromDictionary("SectionShapeRectangularHollow", "SectionShapeRectangularHollow_Msg012"), -bw / 2 + cx, -h / 2 + cy, -bw / 2 + cx, h / 2 - cy, False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine(GetFromDictionary("SectionShapeRectangularHollow", "SectionShapeRectangularHollow_Msg013"), -bw / 2 + tw - cx, -h / 2 + th - cy, -bw / 2 + tw - cx, h / 2 - th + cy, False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine(GetFromDictionary("SectionShapeRectangularHollow", "SectionShapeRectangularHollow_Msg014"), bw / 2 - cx, -h / 2 + cy, bw / 2 - cx, h / 2 - cy, False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine(GetFromDictionary("SectionShapeRectangularHollow", "SectionShapeRectangularHollow_Msg015"), bw / 2 - tw + cx, -h / 2 + th - cy, bw / 2 - tw + cx, h / 2 - th + cy, False, SectionShapeRebarLine.AnchorType.None))
            If StirrupOn Then
                s.StirrupSets = New SectionShapeStirrupSetCollection()
                ' Each stirrup is given by two opposite corners, one around the outer bar lines
                ' and one around the inner bar lines.
                s.StirrupSets.Add(New SectionShapeStirrupSet(GetFromDictionary("SectionShapeRectangularHollow", "SectionShapeRectangularHollow_Msg016"), -bw / 2 + cx, h / 2 - cy, bw / 2 - cx, -h / 2 + cy, SectionShapeStirrupSet.SetTypeEnum.Line))
                s.StirrupSets.Add(New SectionShapeStirrupSet(GetFromDictionary("SectionShapeRectangularHollow", "SectionShapeRectangularHollow_Msg017"), -bw / 2 + tw - cx, h / 2 - th + cy, bw / 2 - tw + cx, -h / 2 + th - cy, SectionShapeStirrupSet.SetTypeEnum.Line))
            End If
        Else
            s.RebarSets = New SectionShapeRebarSetCollection()
            If StirrupOn Then
                s.StirrupSets = New SectionShapeStirrupSetCollection()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only moves the existing objects via SetPosition, in the same order and with the same
    ''' formulas as UpdateRebarSets; it does not check Composite and indexes eight bar lines and two
    ''' stirrups directly, so those sets must already exist.
    ''' </summary>
    Public Overrides Sub RefreshRebarSets(ByVal s As Section)
        Dim bw As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim th As Single = s.Dimensions(2)
        Dim tw As Single = s.Dimensions(3)
        Dim cx As Single = s.Dimensions(4)
        Dim cy As Single = s.Dimensions(5)
        CType(s.RebarSets(0), SectionShapeRebarLine).SetPosition(-bw / 2 + cx, h / 2 - cy, bw / 2 - cx, h / 2 - cy)
        CType(s.RebarSets(1), SectionShapeRebarLine).SetPosition(-bw / 2 + tw - cx, h / 2 - th + cy, bw / 2 - tw + cx, h / 2 - th + cy)
        CType(s.RebarSets(2), SectionShapeRebarLine).SetPosition(-bw / 2 + cx, -h / 2 + cy, bw / 2 - cx, -h / 2 + cy)
        CType(s.RebarSets(3), SectionShapeRebarLine).SetPosition(-bw / 2 + tw - cx, -h / 2 + th - cy, bw / 2 - tw + cx, -h / 2 + th - cy)
        CType(s.RebarSets(4), SectionShapeRebarLine).SetPosition(-bw / 2 + cx, -h / 2 + cy, -bw / 2 + cx, h / 2 - cy)
        CType(s.RebarSets(5), SectionShapeRebarLine).SetPosition(-bw / 2 + tw - cx, -h / 2 + th - cy, -bw / 2 + tw - cx, h / 2 - th + cy)
        CType(s.RebarSets(6), SectionShapeRebarLine).SetPosition(bw / 2 - cx, -h / 2 + cy, bw / 2 - cx, h / 2 - cy)
        CType(s.RebarSets(7), SectionShapeRebarLine).SetPosition(bw / 2 - tw + cx, -h / 2 + th - cy, bw / 2 - tw + cx, h / 2 - th + cy)
        CType(s.StirrupSets(0), SectionShapeStirrupSet).SetPosition(-bw / 2 + cx, h / 2 - cy, bw / 2 - cx, -h / 2 + cy)
        CType(s.StirrupSets(1), SectionShapeStirrupSet).SetPosition(-bw / 2 + tw - cx, h / 2 - th + cy, bw / 2 - tw + cx, -h / 2 + th - cy)
    End Sub

    Public Overrides Function GetDimensionsString(ByVal s As Section, Optional ByVal _str As String = "") As String
        ' Str puts a leading space before non-negative numbers, which Trim strips; message Msg018
        ' sits between the height and the two wall thicknesses, and the text also carries fixed
        ' unit labels.
        Return Trim(Str(s.Dimensions(0))) + " cm x " + Trim(Str(s.Dimensions(1))) + GetFromDictionary("SectionShapeRectangularHollow", "SectionShapeRectangularHollow_Msg018") + Trim(Str(s.Dimensions(2))) + " cm e " + Trim(Str(s.Dimensions(3))) + " cm"
    End Function

    Public Overrides Sub UpdateVertices(ByVal s As Section)
        Dim bw As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim th As Single = s.Dimensions(2)
        Dim tw As Single = s.Dimensions(3)
        ' Both collections are replaced on every call. The cavity corners run in the opposite
        ' winding direction to the outer corners.
        s.Vertices = New SectionVertexCollection
        s.InternalVertices = New SectionVertexCollection
        s.Vertices.Add(New SectionVertex(-bw / 2, -h / 2))
        s.Vertices.Add(New SectionVertex(-bw / 2, h / 2))
        s.Vertices.Add(New SectionVertex(bw / 2, h / 2))
        s.Vertices.Add(New SectionVertex(bw / 2, -h / 2))
        s.InternalVertices.Add(New SectionVertex(bw / 2 - tw, -h / 2 + th))
        s.InternalVertices.Add(New SectionVertex(bw / 2 - tw, h / 2 - th))
        s.InternalVertices.Add(New SectionVertex(-bw / 2 + tw, h / 2 - th))
        s.InternalVertices.Add(New SectionVertex(-bw / 2 + tw, -h / 2 + th))

    End Sub

    Public Overrides Sub SetDimension(ByVal it As LibraryItem, ByVal s As Section)
        'tw ->data[13]
        If it.Data(12) = 0 Then
            s.Dimensions(0) = it.Data(11) 'setto b = ai in caso non sia definito
        Else
            s.Dimensions(0) = it.Data(12)
        End If
        s.Dimensions(1) = it.Data(11)
        ' One library thickness feeds both wall thicknesses, so imported sections always have
        ' uniform walls; covers reset to 3 as in SetDefault.
        s.Dimensions(2) = it.Data(13)
        s.Dimensions(3) = it.Data(13)

        s.Dimensions(4) = 3
        s.Dimensions(5) = 3

    End Sub


    Public Overrides Sub UpdateDimensionLines(s As Section)
        Dim bw As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim th As Single = s.Dimensions(2)
        Dim tw As Single = s.Dimensions(3)
        Dim cx As Single = s.Dimensions(4)
        Dim cy As Single = s.Dimensions(5)

        ' The offset is read from the shape's own first dimension line, and the lines positioned
        ' below belong to the shape's Dimensions, not to s; imported sections instead use a tenth
        ' of the smaller outer side, 3 with the defaults.
        Dim delta As Single = Me.Dimensions(0).DimensionLine.delta
        If s.Imported Then
            delta = 0.1 * Math.Min(bw, h)
        End If

        ' Width is drawn above the top face, height left of the left face; th spans the top wall
        ' along the y axis and tw the right wall along the x axis.
        Me.Dimensions(0).DimensionLine.SetPoints(-bw / 2, h / 2 + delta, bw / 2, h / 2 + delta)

        Me.Dimensions(1).DimensionLine.SetPoints(-bw / 2 - delta, h / 2, -bw / 2 - delta, -h / 2)

        Me.Dimensions(2).DimensionLine.SetPoints(0, h / 2 - th, 0, h / 2)
        Me.Dimensions(3).DimensionLine.SetPoints(bw / 2 - tw, 0, bw / 2, 0)

        ' Cover lines run in from the left face at y = 0 and up from the bottom face at x = 0.
        Me.Dimensions(4).DimensionLine.SetPoints(-bw / 2, 0, -bw / 2 + cx, 0)
        Me.Dimensions(5).DimensionLine.SetPoints(0, -h / 2, 0, -h / 2 + cy)
    End Sub

    Public Overrides Function ShearDimension(ByVal s As Section, ByVal i As ShearDimensionEnum, ByVal direction As Integer) As Object
        Dim x As Object
        Select Case direction
            ' Direction 2 uses the total height minus cover as effective depth and both side walls
            ' as shear width: defaults give d = 47 and a width of 20.
            Case 2 '<---- strong axis
                Select Case i
                    Case SectionShape.ShearDimensionEnum.d
                        x = s.Dimensions(1) - s.Dimensions(5)
                    Case SectionShape.ShearDimensionEnum.bw
                        x = 2.0F * s.Dimensions(3)
                    Case SectionShape.ShearDimensionEnum.hw
                        x = 2.0F * s.Dimensions(2)
                    Case Else
                        Error 200
                End Select
            ' Direction 3 swaps the roles: width minus horizontal cover, with the two top/bottom
            ' walls as shear width.
            Case 3 '<---- weak axis
                Select Case i
                    Case SectionShape.ShearDimensionEnum.d
                        x = s.Dimensions(0) - s.Dimensions(4)
                    Case SectionShape.ShearDimensionEnum.bw
                        x = 2.0F * s.Dimensions(2)
                    Case SectionShape.ShearDimensionEnum.hw
                        x = 2.0F * s.Dimensions(3)
                    Case Else
                        Error 200
                End Select
            Case Else
                ' Any other direction or dimension kind raises runtime error 200 instead of
                ' returning a value.
                Error 200
        End Select
        Return x
    End Function

End Class
