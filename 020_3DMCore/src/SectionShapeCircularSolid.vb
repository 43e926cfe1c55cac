' Describes a solid circular cross-section. Its radius is in Dimensions(0), and Dimensions(1) is
' the reinforcement cover used when the section is composite. Each override reads those values
' from the Section passed in. It then either writes back regions, vertices, rebar sets and stirrup
' sets, or returns closed-form properties, so the section's Dimensions must be set (for example by
' SetDefault) first. UpdateRegions, DrawLine and UpdateVertices all trace the boundary as the same
' 50-point polygon. Area, inertia and the section moduli use the exact circle formulas instead.
Imports System.Math
Imports lang3dm

Public Class SectionShapeCircularSolid
    Inherits SectionShape

    Sub New()
        MyBase.New()
        Description = Language.GetFromDictionary("SectionShapeCircularSolid", "SectionShapeCircularSolid_Msg001") ' "Sezione circolare piena"
        Dimensions = New SectionShapeDimensionCollection
        Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeCircularSolid", "SectionShapeCircularSolid_Msg002"))) 'Raggio
        ' Dimension 0 is the radius. Dimension 1 is flagged composite-only because it is the
        ' cover, used only to place rebars and stirrups.
        Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeCircularSolid", "SectionShapeCircularSolid_Msg003"), True))
    End Sub

    Overrides Sub UpdateDictionary()
        Description = Language.GetFromDictionary("SectionShapeCircularSolid", "SectionShapeCircularSolid_Msg001") ' "Sezione circolare piena"
        Dim str As String
        For i As Integer = 0 To Dimensions.Count - 1
            ' Keys are offset by two because Msg001 is the shape description. Dimension 0 gets
            ' Msg002 and dimension 1 gets Msg003, and from j = 10 on the prefix loses one zero,
            ' giving Msg010.
            Dim j As Integer = i + 2
            If j < 10 Then
                str = "SectionShapeCircularSolid_Msg00" & j.ToString
            Else
                str = "SectionShapeCircularSolid_Msg0" & j.ToString
            End If
            Dimensions(i).Description = Language.GetFromDictionary("SectionShapeCircularSolid", str)
        Next
    End Sub

    Overrides Sub SetDefault(s As Section)
        ' The defaults are radius 50 and cover 3, which gives a rebar ring radius of 47 in
        ' UpdateRebarSets.
        s.Dimensions(0) = 50 : s.Dimensions(1) = 3
    End Sub

    Overrides Sub UpdateRegions(s As Section)
        ' raggio esterno 
        Dim Re As Single = s.Dimensions(0)

        ' clear regioni precedenti
        s.Regions.Clear()

        Dim x1 As Single, y1 As Single, x2 As Single, y2 As Single
        Dim ni As Integer = 50
        ' phi is the step of the 50-sided polygon, 2π/50 ≈ 0.1257 rad (7.2°). Because x uses Sin
        ' and y uses Cos, angles are measured from the +Y axis toward +X.
        Dim phi As Single = 2 * PI / ni
        ' ciclo di creazione esterno
        For i As Integer = 0 To ni - 1
            ' Each region is a triangle from the centre to two boundary points half a step either
            ' side of i*phi. Consecutive triangles share edges, so together they fill the polygon.
            x1 = Re * Math.Sin(i * phi + phi / 2)
            y1 = Re * Math.Cos(i * phi + phi / 2)
            x2 = Re * Math.Sin(i * phi - phi / 2)
            y2 = Re * Math.Cos(i * phi - phi / 2)
            s.Regions.Add(New SectionRegion(s, 0, 0, x1, y1, x2, y2, Nothing))
        Next

        ' The region extent is a square of half-side 1.5·Re, for example ±75 when Re = 50, which
        ' leaves a margin around the circle.
        s.RegionXMin = -Re * 1.5
        s.RegionXMax = Re * 1.5
        s.RegionYMin = -Re * 1.5
        s.RegionYMax = Re * 1.5

    End Sub

    Overrides Sub DrawLine(s As Section, _
                           gr As Graphics, _
                           pen As Pen, _
                           dx As Single, _
                           dy As Single)
        ' raggio esterno 
        Dim Re As Single = s.Dimensions(0)
        Dim x As Single, y As Single
        Dim ni As Integer = 50
        Dim phi As Single = 2 * PI / ni
        ' The array has ni + 1 elements so that the last one can repeat the first point, letting
        ' DrawLines close the outline.
        Dim ptEsterno(ni) As PointF

        For i As Integer = 0 To ni - 1
            x = Re * Math.Sin(i * phi + phi / 2)
            y = Re * Math.Cos(i * phi + phi / 2)
            ' dx and dy shift every point to place the section on the drawing surface.
            ptEsterno(i) = New PointF(x + dx, y + dy)
        Next
        ptEsterno(ni) = ptEsterno(0)

        gr.DrawLines(pen, ptEsterno)

    End Sub

    Overrides Function Area(s As Section) As Single
        Dim R As Single = s.Dimensions(0)
        ' This is the exact circle area rather than the polygon's, about 7853.98 for R = 50.
        Return PI * R ^ 2
    End Function

    Overrides Function InertiaX(s As Section) As Single
        Dim R As Single = s.Dimensions(0)
        ' This is the second moment about a centroidal axis, πR⁴/4. By symmetry it also serves
        ' InertiaY.
        Return PI * R ^ 4 / 4
    End Function

    ' momento di inerzia della sezione secondo Y
    ' [Ry] in cmˆ4
    Overrides Function InertiaY(s As Section) As Single
        Return InertiaX(s)
    End Function

    ' modulo di resistenza elastico secondo X
    ' [Wex] = [Rx]/Yx+    in cmˆ3
    Overrides Function ElasticXPos(s As Section) As Single
        Dim R As Single = s.Dimensions(0)
        ' Dividing πR⁴/4 by the extreme-fibre distance R gives πR³/4, about 98174.8 for R = 50.
        Return PI * R ^ 3 / 4
    End Function

    ''' <summary>
    ''' The circle is symmetric, so the Y and negative-side moduli all reduce to the positive X
    ''' value.
    ''' </summary>
    Overrides Function ElasticYPos(s As Section) As Single
        Return ElasticXPos(s)
    End Function

    Overrides Function ElasticXNeg(s As Section) As Single
        Return ElasticXPos(s)
    End Function

    Overrides Function ElasticYNeg(s As Section) As Single
        Return ElasticYPos(s)
    End Function
    Overrides Function PlasticXPos(s As Section) As Single
        Dim R As Single = s.Dimensions(0)
        ' This is the plastic modulus of a solid circle, D³/6 = 4R³/3, about 166666.7 for R = 50.
        Return 4 / 3 * R ^ 3
    End Function

    Overrides Function PlasticYPos(s As Section) As Single
        Return PlasticXPos(s)
    End Function

    Overrides Function PlasticXNeg(s As Section) As Single
        Return PlasticXPos(s)
    End Function

    Overrides Function PlasticYNeg(s As Section) As Single
        Return PlasticYPos(s)
    End Function

    Overrides Sub UpdateDictionaryRebarSets(s As Section)
        If s.Composite Then
            Dim name As String = "SectionShapeCircularSolid"
            ' Non-composite sections keep their descriptions unchanged. Rebar sets are numbered
            ' first, then stirrup sets continue the same counter, so one of each gets 4 and 5, the
            ' same numbers as the Msg004 and Msg005 keys used when they are created.
            Dim count = 4
            For Each rebar As SectionShapeRebarCircular In s.RebarSets
                rebar.Description = SetDescriptionFromDictionary(name, count)
                count = count + 1
            Next
            For Each stirrup As SectionShapeStirrupSet In s.StirrupSets
                stirrup.Description = SetDescriptionFromDictionary(name, count)
                count = count + 1
            Next
        End If
    End Sub

    Overrides Sub UpdateRebarSets(s As Section, Optional StirrupOn As Boolean = True)
        If s.Composite Then
            Dim R As Single = s.Dimensions(0)
            Dim d As Single = s.Dimensions(1)
            ' crea 1 posizione rebar e stirrup intorno alla sezione circolare
            'parametri (LabelDesrizione,Ra,X1,Y1,X2,Y2,tipo) 
            ' rebar (LabelDesrizione,Ra)

            s.RebarSets = New SectionShapeRebarSetCollection
            ' The single circular rebar layer sits at radius R − d, which is 50 − 3 = 47 with the
            ' defaults.
            s.RebarSets.Add( _
                           New SectionShapeRebarCircular( _
                                          Language.GetFromDictionary("SectionShapeCircularSolid", "SectionShapeCircularSolid_Msg004"), _
                                          R - d))

            ' When StirrupOn is false, the existing StirrupSets are left as they were.
            If StirrupOn Then
                ' The stirrup gets the bounding square of the rebar circle, with corners (−(R−d),
                ' −(R−d)) and (R−d, R−d), and type Circular.
                s.StirrupSets = New SectionShapeStirrupSetCollection
                'stratto (label,x1,y1,x2,y2,Nbr,type)
                s.StirrupSets.Add( _
                    New SectionShapeStirrupSet( _
                        Language.GetFromDictionary("SectionShapeCircularSolid", "SectionShapeCircularSolid_Msg005"), _
                        -R + d, -R + d, R - d, R - d, SectionShapeStirrupSet.SetTypeEnum.Circular))
                        '' Nbr di default non associato ma da associare in automatico = Nbr di rebarset
            End If
        Else
            ' Non-composite sections get empty collections, which clears any previous rebars.
            s.RebarSets = New SectionShapeRebarSetCollection
            If StirrupOn Then
                s.StirrupSets = New SectionShapeStirrupSetCollection
            End If

        End If
    End Sub

    ''' <summary>
    ''' Moves the existing sets to match changed dimensions without recreating them. It therefore
    ''' requires RebarSets(0) to be a SectionShapeRebarCircular and StirrupSets(0) to exist, as
    ''' UpdateRebarSets builds them in composite mode with stirrups on.
    ''' </summary>
    Overrides Sub RefreshRebarSets(s As Section)
        Dim R As Single = s.Dimensions(0)
        Dim d As Single = s.Dimensions(1)
        ' refresh per una 1 posizione rebar e stirrup
        'parametri (Ra)   'Ra = R - d
        CType(s.RebarSets(0), SectionShapeRebarCircular).SetPosition(R - d)

        'parametri(x1,y1,x2,y2)   'x1 = -R +d;y1 =-R +d ;x2 = R -d ;y2 = R -d;
        s.StirrupSets(0).SetPosition(-R + d, -R + d, R - d, R - d)
    End Sub

    Overrides Sub UpdateVertices(s As Section)
        Dim x As Single, y As Single
        Dim R As Single = s.Dimensions(0)
        ' ciclo di creazione bordo esterno
        Dim ni As Integer = 50
        Dim phi As Single = 2 * PI / ni

        s.Vertices = New SectionVertexCollection
        ' These are the same 50 points as in DrawLine, so the vertex polygon matches the drawn
        ' outline. No closing duplicate point is added here.
        For i As Integer = 0 To ni - 1
            x = R * Math.Sin(i * phi + phi / 2)
            y = R * Math.Cos(i * phi + phi / 2)
            s.Vertices.Add(New SectionVertex(x, y))
        Next
        ' A solid section has no inner boundary.
        s.InternalVertices = Nothing
    End Sub

    Overrides Function GetImage() As Image
        Return My.Resources.shape_circs
    End Function

    Overrides Function GetDimensionsString(s As Section, Optional ByVal _str As String = "") As String
        ' Str puts a leading space before positive numbers and Trim removes it, so a radius of 50
        ' gives the label followed by "50 cm".
        GetDimensionsString = Language.GetFromDictionary("SectionShapeCircularSolid", "SectionShapeCircularSolid_Msg006") & _
                        Trim(Str(s.Dimensions(0))) & " cm"
    End Function

    Overrides Sub UpdateDimensionLines(s As Section)

        ' raggio esterno 
        Dim Re As Single = s.Dimensions(0)

        ' These lines are stored on the shape's own Dimensions, not on the section, so they
        ' reflect the last section passed in. The radius line runs from the centre at 45° to
        ' (Re/√2, Re/√2), a point on the circle.
        Dimensions(0).DimensionLine.SetPoints(0, 0, Re / Math.Sqrt(2), Re / Math.Sqrt(2))
        ' The cover line runs up the Y axis from Re − cover to the edge.
        Dimensions(1).DimensionLine.SetPoints(0, Re - s.Dimensions(1), 0, Re)
    End Sub

    Overrides Function ShearDimension(s As Section, _
                                      i As ShearDimensionEnum, _
                                      direction As Integer) As Object
        ' f = R√π is the side of a square with the circle's area, since f² = πR². For R = 50, f ≈
        ' 88.62.
        Dim f As Single = s.Dimensions(0) * Math.Sqrt(PI)

        Select Case direction
            Case 2, 3 ' TAGLIO Y
                Select Case i
                    Case ShearDimensionEnum.d
                        ' Effective depth is the equivalent side less the cover, for example 88.62
                        ' − 3 = 85.62.
                        Return f - s.Dimensions(1)
                    Case ShearDimensionEnum.bw, ShearDimensionEnum.hw
                        Return f
                    Case Else
                        ' Any other dimension kind, and any direction other than 2 or 3, raises
                        ' run-time error 200 through the Error statement.
                        Error 200
                End Select
            Case Else                      ' per taglio X
                Error 200
        End Select
    End Function

End Class
