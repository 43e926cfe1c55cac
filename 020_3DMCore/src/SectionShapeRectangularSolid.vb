' Describes a solid rectangular cross-section centred on the origin and supplies its outline,
' section properties, reinforcement layout and closed-form resistance and curvature values. Every
' method reads the section's numbers positionally from s.Dimensions, with index 0 as width and 1
' as height, and indices 2 to 5 as inset distances from the -h/2, +h/2, -w/2 and +w/2 edges.
' UpdateRebarSets builds four rebar lines in a fixed order, and RefreshRebarSets, ClosedFormM,
' ClosedFormChiY and GetReinforcementDescription later read them by that index, so the build has
' to run first. ClosedFormM and ClosedFormChiY pick a strain field by comparing a mechanical ratio
' with field limits, then find the neutral-axis depth by bisection through TrovaRadice*,
' EqEquilibrio*, TassoLavoro, betafunction and kfunction.
Imports _3DMCore.SectionShape.ShearDimensionEnum
Imports lang3dm

''' <summary>
''' One instance describes the shape. Per-section values live in the Section passed to each method,
''' while Me.Dimensions only holds the dimension labels and dimension lines.
''' </summary>
Public Class SectionShapeRectangularSolid
    Inherits SectionShape

    '**********************************************************************
    'New
    '**********************************************************************
    Sub New()
        ' The shape label uses key Msg001. The six dimension labels below use Msg002 to Msg007,
        ' which is the numbering UpdateDictionary rebuilds.
        Me.Description = Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg001")

        ' The order of these six entries is the index order that all other methods read from
        ' s.Dimensions. Reordering them would shift width, height and the four insets everywhere.
        Me.Dimensions = New SectionShapeDimensionCollection
        Me.Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg002"), False))
        Me.Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg003"), False))
        Me.Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg004"), True))
        Me.Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg005"), True))
        Me.Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg006"), True))
        Me.Dimensions.Add(New SectionShapeDimension(Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg007"), True))

    End Sub

    '**********************************************************************
    'UpdateDictionary
    '**********************************************************************
    Public Overrides Sub UpdateDictionary()
        ' The labels are reloaded in place, without rebuilding the collection, so existing
        ' dimension objects and their lines survive a language change.
        Description = Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg001")
        For i = 0 To Dimensions.Count - 1
            ' Dimension i takes key number i + 2 to skip the shape's own Msg001. For example, i =
            ' 0 gives "Msg002", and an index of 8 would give pos 10 and "Msg010" through the
            ' two-digit branch.
            Dim pos = i + 2
            If pos < 10 Then
                Dimensions(i).Description = Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg00" & pos.ToString())
            Else
                Dimensions(i).Description = Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg0" & pos.ToString())
            End If
        Next
    End Sub

    Public Overrides Function GetAltezzaUtile(s As Section) As Single
        ' Height minus the inset from the -h/2 edge. With the defaults this is 50 - 3 = 47.
        Return s.Dimensions(1) - s.Dimensions(2)
    End Function


    '**********************************************************************
    'SetDefault
    '**********************************************************************
    Public Overrides Sub SetDefault(ByVal s As Section)
        ' Defaults are 30 wide by 50 high, with every inset 3. GetDimensionsString then reports
        ' "30 cm x 50 cm ".
        s.Dimensions(0) = 30
        s.Dimensions(1) = 50
        s.Dimensions(2) = 3
        s.Dimensions(3) = 3
        s.Dimensions(4) = 3
        s.Dimensions(5) = 3
    End Sub

    '**********************************************************************
    'UpdateRegions
    '**********************************************************************
    Public Overrides Sub UpdateRegions(ByVal s As Section)
        Dim w As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)

        ' Clearing first keeps repeated calls from stacking duplicate regions.
        s.Regions.Clear()

        ' One region spans the whole rectangle from (-w/2, -h/2) to (w/2, h/2), because the solid
        ' section has no voids.
        s.Regions.Add(New SectionRegion(s, -w / 2, -h / 2, w / 2, h / 2, Nothing))

        ' The display extents are the half-sizes enlarged by 1.5. With the defaults, x runs over
        ' ±22.5 and y over ±37.5.
        s.RegionXMin = -w / 2 * 1.5
        s.RegionXMax = w / 2 * 1.5
        s.RegionYMin = -h / 2 * 1.5
        s.RegionYMax = h / 2 * 1.5
    End Sub

    Public Overrides Sub DrawLine(ByVal s As Section, ByVal gr As Graphics, ByVal pen As Pen, ByVal dx As Single, ByVal dy As Single)
        Dim w As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)

        ' Here dx and dy are drawing offsets, not the inset dimensions. The rectangle's top-left
        ' corner is (-w/2, -h/2) shifted by them.
        gr.DrawRectangle(pen, -w / 2 + dx, -h / 2 + dy, w, h)
    End Sub

    '**********************************************************************
    'UpdateVertices
    '**********************************************************************
    Public Overrides Sub UpdateVertices(ByVal s As Section)
        Dim w As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)

        ' The corners are added in the order (-,-), (-,+), (+,+), (+,-), which walks the outline
        ' without crossing.
        s.Vertices = New SectionVertexCollection
        s.Vertices.Add(New SectionVertex(-w / 2, -h / 2))
        s.Vertices.Add(New SectionVertex(-w / 2, +h / 2))
        s.Vertices.Add(New SectionVertex(+w / 2, +h / 2))
        s.Vertices.Add(New SectionVertex(+w / 2, -h / 2))

        ' Nothing marks the absence of an inner boundary for this solid shape.
        s.InternalVertices = Nothing
    End Sub

    '**********************************************************************
    'Area
    '**********************************************************************
    Public Overrides Function Area(ByVal s As Section) As Single
        Dim base As Single = s.Dimensions(0)
        Dim altezza As Single = s.Dimensions(1)

        ' With the defaults, 30 × 50 = 1500.
        Return base * altezza
    End Function

    '**********************************************************************
    'InertiaX
    '**********************************************************************
    Public Overrides Function InertiaX(ByVal s As Section) As Single
        Dim b As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)

        ' Second moment about the x axis, b·h³/12. With the defaults, 30 × 125000 / 12 = 312500.
        Return b * h ^ 3 / 12
    End Function

    '**********************************************************************
    'InertiaY
    '**********************************************************************
    Public Overrides Function InertiaY(ByVal s As Section) As Single
        Dim b As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)

        ' The same formula with the sides swapped. With the defaults, 50 × 27000 / 12 = 112500.
        Return h * b ^ 3 / 12
    End Function

    '**********************************************************************
    'ElasticXPos
    '**********************************************************************
    Public Overrides Function ElasticXPos(ByVal s As Section) As Single
        Dim b As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)

        ' Elastic modulus b·h²/6. With the defaults, 30 × 2500 / 6 = 12500.
        Return b * h ^ 2 / 6
    End Function

    '**********************************************************************
    'ElasticYPos
    '**********************************************************************
    Public Overrides Function ElasticYPos(ByVal s As Section) As Single
        Dim b As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)

        ' With the defaults, 50 × 900 / 6 = 7500.
        Return h * b ^ 2 / 6
    End Function

    '**********************************************************************
    'ElasticXNeg
    '**********************************************************************
    Public Overrides Function ElasticXNeg(ByVal s As Section) As Single
        ' The rectangle is symmetric about both axes, so each negative-side modulus returns the
        ' positive one.
        Return ElasticXPos(s)
    End Function

    '**********************************************************************
    'ElasticYNeg
    '**********************************************************************
    Public Overrides Function ElasticYNeg(ByVal s As Section) As Single
        Return ElasticYPos(s)
    End Function

    '**********************************************************************
    'PlasticXPos
    '**********************************************************************
    Public Overrides Function PlasticXPos(ByVal s As Section) As Single
        Dim b As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)

        ' Plastic modulus b·h²/4, which is 1.5 times the elastic value. With the defaults, 30 ×
        ' 2500 / 4 = 18750.
        Return b * h ^ 2 / 4
    End Function

    '**********************************************************************
    'PlasticYPos
    '**********************************************************************
    Public Overrides Function PlasticYPos(ByVal s As Section) As Single
        Dim b As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)

        ' With the defaults, 50 × 900 / 4 = 11250.
        Return h * b ^ 2 / 4
    End Function

    '**********************************************************************
    'PlasticXNeg
    '**********************************************************************
    Public Overrides Function PlasticXNeg(ByVal s As Section) As Single
        Return PlasticXPos(s)
    End Function

    '**********************************************************************
    'PlasticYNeg
    '**********************************************************************
    Public Overrides Function PlasticYNeg(ByVal s As Section) As Single
        Return PlasticYPos(s)
    End Function


    '**********************************************************************
    'UpdateDictionaryRebarSet
    '**********************************************************************
    Public Overrides Sub UpdateDictionaryRebarSets(ByVal s As Section)
        ' Labels are renumbered only for composite sections. Non-composite sections keep whatever
        ' descriptions their sets already have.
        If s.Composite Then

            Dim nome As String = "SectionShapeRectangularSolid"
            ' Numbering starts at 8 and runs through rebar sets first and then stirrup sets. The
            ' four lines and one stirrup from UpdateRebarSets therefore get Msg008 to Msg011 and
            ' Msg012, which are the keys used when they were built.
            Dim pos As Integer = 8

            For Each rebarSet As SectionShapeRebarLine In s.RebarSets
                rebarSet.Description = SetDescriptionFromDictionary(nome, pos)
                pos += 1
            Next

            For Each stirrupSet As SectionShapeStirrupSet In s.StirrupSets
                stirrupSet.Description = SetDescriptionFromDictionary(nome, pos)
                pos += 1
            Next
        End If
    End Sub
    '**********************************************************************
    'UpdateRebarSet
    '**********************************************************************
    Public Overrides Sub UpdateRebarSets(ByVal s As Section, Optional ByVal StirrupOn As Boolean = True)
        ' Composite sections get four rebar lines on the rectangle inset by the four cover
        ' dimensions. Non-composite sections get an empty rebar collection.
        If s.Composite Then
            Dim w As Single = s.Dimensions(0) 'larghezza
            Dim h As Single = s.Dimensions(1) 'altezza
            Dim cy As Single = s.Dimensions(2) 'copr
            Dim diy As Single = s.Dimensions(3) 'copr
            Dim sx As Single = s.Dimensions(4) 'copr
            Dim dx As Single = s.Dimensions(5) 'copr

            ' A fresh collection replaces any previous rebar sets, so areas set on the old lines
            ' are not carried over.
            s.RebarSets = New SectionShapeRebarSetCollection
            ' Index 0 runs along y = -h/2 + cy from x = -w/2 + sx to w/2 - dx. With the defaults,
            ' that is (-12, -22) to (12, -22).
            s.RebarSets.Add(New SectionShapeRebarLine( _
                Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg008") _
                , -w / 2 + sx, -h / 2 + cy, w / 2 - dx, -h / 2 + cy, False, SectionShapeRebarLine.AnchorType.Up))
            ' Index 1 is the matching line at y = +h/2 - diy.
            s.RebarSets.Add(New SectionShapeRebarLine( _
                Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg009") _
                , -w / 2 + sx, +h / 2 - diy, w / 2 - dx, +h / 2 - diy, False, SectionShapeRebarLine.AnchorType.Down))
            s.RebarSets.Add(New SectionShapeRebarLine( _
                Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg010") _
                , -w / 2 + sx, -h / 2 + cy, -w / 2 + sx, +h / 2 - diy, False, SectionShapeRebarLine.AnchorType.None))
            s.RebarSets.Add(New SectionShapeRebarLine( _
                Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg011") _
                , w / 2 - dx, -h / 2 + cy, w / 2 - dx, +h / 2 - diy, False, SectionShapeRebarLine.AnchorType.None))

            ' With StirrupOn False, any existing StirrupSets collection is left untouched.
            If StirrupOn Then
                s.StirrupSets = New SectionShapeStirrupSetCollection
                ' The stirrup is defined by two opposite corners of the inset rectangle, from
                ' (-w/2 + sx, h/2 - diy) to (w/2 - dx, -h/2 + cy).
                s.StirrupSets.Add(New SectionShapeStirrupSet( _
                    Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg012") _
                    , -w / 2 + sx, +h / 2 - diy, w / 2 - dx, -h / 2 + cy, SectionShapeStirrupSet.SetTypeEnum.Line))
            End If
        Else
            s.RebarSets = New SectionShapeRebarSetCollection
            If StirrupOn Then
                s.StirrupSets = New SectionShapeStirrupSetCollection
            End If
        End If
    End Sub

    '**********************************************************************
    'RefreshRebarSets
    '**********************************************************************
    Public Overrides Sub RefreshRebarSets(ByVal s As Section)
        Dim w As Single = s.Dimensions(0) 'larghezza
        Dim h As Single = s.Dimensions(1) 'altezza
        Dim cy As Single = s.Dimensions(2) 'copr
        Dim diy As Single = s.Dimensions(3) 'copr
        Dim sx As Single = s.Dimensions(4) 'copr
        Dim dx As Single = s.Dimensions(5) 'copr


        ' The lines are moved only when at least four sets exist, so an empty non-composite
        ' collection is skipped. Positions are updated in place, keeping each set's bar data.
        If s.RebarSets.Count > 3 Then
            DirectCast(s.RebarSets(0), SectionShapeRebarLine).SetPosition(-w / 2 + sx, -h / 2 + cy, w / 2 - dx, -h / 2 + cy)
            DirectCast(s.RebarSets(1), SectionShapeRebarLine).SetPosition(-w / 2 + sx, +h / 2 - diy, w / 2 - dx, +h / 2 - diy)
            DirectCast(s.RebarSets(2), SectionShapeRebarLine).SetPosition(-w / 2 + sx, -h / 2 + cy, -w / 2 + sx, +h / 2 - diy)
            DirectCast(s.RebarSets(3), SectionShapeRebarLine).SetPosition(w / 2 - dx, -h / 2 + cy, w / 2 - dx, +h / 2 - diy)
        End If

        ' This line has no count guard, so StirrupSets must hold at least one entry before this is
        ' called.
        s.StirrupSets(0).SetPosition(-w / 2 + sx, +h / 2 - diy, w / 2 - dx, -h / 2 + cy)
    End Sub


    Public Overrides Function GetImage() As System.Drawing.Image
        Return My.Resources.shape_retts
    End Function

    Public Overrides Function GetDimensionsString(s As Section, Optional _str As String = "") As String
        ' Str puts a leading space before non-negative numbers, and Trim removes it. The defaults
        ' produce "30 cm x 50 cm ".
        Return Trim(Str(s.Dimensions(0))) & " cm x " & Trim(Str(s.Dimensions(1))) & " cm "
    End Function

    Public Overrides Sub UpdateFiberSets(s As Section)
        Dim w As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)

        With s
            ' The fibre lines lie on the outer edges with no cover offsets. Their order differs
            ' from the rebar lines: index 0 is at y = +h/2 and index 1 at y = -h/2.
            .FiberSets = New SectionShapeFibersetCollection()
            .FiberSets.Add(New SectionShapeFiberLine(Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg013"), -w / 2, h / 2, w / 2, h / 2, False, SectionShapeFiberLine.AnchorType.None, False))
            .FiberSets.Add(New SectionShapeFiberLine(Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg014"), -w / 2, -h / 2, w / 2, -h / 2, False, SectionShapeFiberLine.AnchorType.None, False))
            ' The two vertical edges pass True as the last argument, while the two horizontal
            ' edges pass False.
            .FiberSets.Add(New SectionShapeFiberLine(Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg015"), -w / 2, -h / 2, -w / 2, h / 2, False, SectionShapeFiberLine.AnchorType.None, True))
            .FiberSets.Add(New SectionShapeFiberLine(Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg016"), w / 2, -h / 2, w / 2, h / 2, False, SectionShapeFiberLine.AnchorType.None, True))
        End With
    End Sub

    Public Overrides Sub RefreshFiberSets(s As Section)
        Dim w As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)

        ' As with the rebar lines, the lines are repositioned only when at least four fibre sets
        ' exist.
        If s.FiberSets.Count > 3 Then
            DirectCast(s.FiberSets(0), SectionShapeFiberLine).SetPosition(-w / 2, h / 2, w / 2, h / 2)
            DirectCast(s.FiberSets(1), SectionShapeFiberLine).SetPosition(-w / 2, -h / 2, w / 2, -h / 2)
            DirectCast(s.FiberSets(2), SectionShapeFiberLine).SetPosition(-w / 2, -h / 2, -w / 2, h / 2)
            DirectCast(s.FiberSets(3), SectionShapeFiberLine).SetPosition(w / 2, -h / 2, w / 2, h / 2)
        End If
    End Sub

    Public Overrides Function ClosedFormAvailable() As Boolean
        ' A True result tells callers that ClosedFormN, ClosedFormM and ClosedFormChiY may be used
        ' for this shape.
        Return True
    End Function

    'Compute diagram N using simplified closedform
    Public Overrides Function ClosedFormN(ByVal s As Section, ByRef Npos As Single, ByRef Nneg As Single) As Boolean
        ' Gives the two ends of the axial-force range, with tension positive and compression
        ' negative. Unlike ClosedFormM, this reads epsc0 with its stored sign.
        Dim w As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim cy As Single = s.Dimensions(2)
        Dim diy As Single = s.Dimensions(3)
        Dim sx As Single = s.Dimensions(4)
        Dim dx As Single = s.Dimensions(5)

        ' The area is summed over every rebar set, whatever its position, so all steel counts in
        ' both limits.
        Dim areaRebars As Single = 0.0!
        For Each rebarset As SectionShapeRebarSet In s.RebarSets
            areaRebars += rebarset.RebarsArea
        Next

        Dim AlfaFcd As Single = DirectCast(s.Material, ConcreteMaterial).fc
        Dim epsc0 As Single = DirectCast(s.Material, ConcreteMaterial).epsc0
        Dim Fyd As Single = DirectCast(s.MaterialReinforcement, SteelMaterial).fy
        Dim E As Single = DirectCast(s.MaterialReinforcement, SteelMaterial).E
        ' The yield strain comes from strength over modulus. For example, fy = 400 and E = 200000
        ' give 0.002.
        Dim epsyd As Single = Fyd / E

        ' The tension limit is all steel at yield with the concrete carrying nothing.
        Npos = areaRebars * Fyd
        ' In compression, the concrete carries Area × fc and the steel carries fy scaled by
        ' epsc0/epsyd, capped at 1. For example, epsc0 = 0.002 and epsyd = 0.0025 give 0.8 of
        ' yield, while epsyd = 0.0015 caps at full yield.
        Nneg = -Area(s) * AlfaFcd - areaRebars * Fyd * Math.Min(epsc0 / epsyd, 1)

        Return True
    End Function

    'Compute diagram M using simplified closedform
    Public Overrides Function ClosedFormM(ByVal s As Section, ByVal Npos As Single, ByVal Nneg As Single, ByVal Axis As Boolean, ByRef Mpos As Single, ByRef Mneg As Single, ByRef ChiUPos As Single, ByRef ChiUNeg As Single, ByVal IdLimite As Byte) As Boolean

        ' Gives Mpos and Mneg for one chosen point (IdLimite 0 to 5) about the x axis (Axis False)
        ' or the y axis (Axis True). Only the IdLimite = 0 branches write ChiUPos and ChiUNeg.
        Dim w As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim cy As Single = s.Dimensions(2)
        Dim diy As Single = s.Dimensions(3)
        Dim sx As Single = s.Dimensions(4)
        Dim dx As Single = s.Dimensions(5)
        Dim di As Single

        ' Rebar areas are read by position from the lines built in UpdateRebarSets: 0 at the -h/2
        ' side, 1 at the +h/2 side, 2 at -w/2 and 3 at +w/2. At least four rebar sets are
        ' required.
        Dim Aes As Single = s.RebarSets(0).RebarsArea
        Dim Aei As Single = s.RebarSets(1).RebarsArea
        Dim Ase As Single = s.RebarSets(2).RebarsArea
        Dim Aed As Single = s.RebarSets(3).RebarsArea
        Dim AlfaFcd As Single = DirectCast(s.Material, ConcreteMaterial).fc
        Dim Fyd As Single = DirectCast(s.MaterialReinforcement, SteelMaterial).fy
        Dim E As Single = DirectCast(s.MaterialReinforcement, SteelMaterial).E
        ' Both concrete strains are negated here, so the field formulas below use the code's
        ' compression-negative sign convention.
        Dim epsc0 As Single = -DirectCast(s.Material, ConcreteMaterial).epsc0
        Dim epscu As Single = -DirectCast(s.Material, ConcreteMaterial).epscu
        Dim epssu As Single = DirectCast(s.MaterialReinforcement, SteelMaterial).epsu
        Dim epsyd As Single = Fyd / E

        Dim kappa As Single 'posizione asse neutro
        Dim gamma As Single 'coprifero relativo
        Dim beta As Single
        Dim k As Single

        If Not Axis Then 'FLEXURE ABOUT X-AXIS

            ' For IdLimite = 0, pure bending is solved with MrdNo. For positive bending,
            ' RebarSets(1) is the tension area, RebarSets(0) is the compressed area and di is
            ' measured from the -h/2 edge.
            If IdLimite = 0 Then 'VALORE MASSIMO --------------------------

                Dim As1 As Single ' Positive area
                Dim As2 As Single ' Negative area

                'CALCOLO A FLESSIONE POSITIVA
                As1 = Aei
                As2 = Aes

                ' With no tension steel, the positive moment is reported as zero instead of
                ' dividing by a zero area inside MrdNo.
                If As1 = 0 Then

                    Npos = 0
                    Mpos = 0

                Else

                    ' With the defaults, di = 50 - 3 = 47 and gamma = 3/47 ≈ 0.064.
                    di = h - diy
                    gamma = cy / di
                    Mpos = MrdNo(w, di, gamma, As2, As1, AlfaFcd, epsc0, epscu, Fyd, epsyd, epssu, ChiUPos)
                    Npos = 0

                End If

                'CALCOLO A FLESSIONE NEGATIVA
                As1 = Aes
                ' Negative bending swaps the tension and compressed layers and measures di from
                ' the opposite edge.
                As2 = Aei

                If As1 = 0 Then

                    Nneg = 0
                    Mneg = 0

                Else

                    di = h - cy
                    gamma = diy / di
                    ' MrdNo returns a magnitude, so the moment and its curvature are negated to
                    ' give the negative branch.
                    Mneg = -MrdNo(w, di, gamma, As2, As1, AlfaFcd, epsc0, epscu, Fyd, epsyd, epssu, ChiUNeg)
                    Nneg = 0
                    ChiUNeg = ChiUNeg * -1

                End If

            ElseIf IdLimite = 1 Then 'LIMITE ARMATURE SIMMETRICHE --------------------------

                Dim fs1 As Single, fs2 As Single

                ' For IdLimite = 1, both layers are at yield, RebarSets(0) in tension and
                ' RebarSets(1) in compression, and the concrete contributes nothing.
                fs1 = +Fyd * Aes
                fs2 = -Fyd * Aei

                Npos = fs1 + fs2
                ' Moments are taken about the centroid, with lever arms h/2 - cy and h/2 - diy.
                ' For example, Aes = 4, Aei = 2, Fyd = 400 and h = 50 with both covers 3 give N =
                ' 800 and M = 1600·22 - 800·22 = 17600.
                Mpos = fs1 * (h / 2 - cy) + fs2 * (h / 2 - diy)
                Nneg = Npos
                ' This point uses the same values for both signs.
                Mneg = Mpos

            ElseIf IdLimite = 2 Then 'ROTTURA BILANCIATA ACCIAIO --------------------------

                ' IdLimite 2, 3 and 4 share one scheme: the neutral-axis ratio xi is fixed by a
                ' strain pair, the concrete resultant is fc·w·xi·di acting at eta·di from the
                ' edge, and the second layer works at ratio alfa. The fixed value 0.375 equals
                ' kfunction(1).
                Dim eta As Single = 0.375 'fx AD camp a
                ' With the negated epsc0 = -0.002 and epssu = 0.01, xi = 0.002 / 0.012 ≈ 0.167.
                Dim xi As Single = -epsc0 / (epssu - epsc0) 'Bilanciamento con icnognita Ase
                Dim alfa As Single
                Dim fsbil1 As Single, fsbil2 As Single, fcbil As Single

                'IPOTIZZO Ase = Ase MAX

                di = h - cy
                gamma = diy / di 'occhio che l'asse neutro è piu vicino all'armatura più tesa

                ' This matches TassoLavoro formula 1. With xi ≈ 0.167, gamma ≈ 0.064 and
                ' epssu/epsyd = 5, alfa ≈ 0.62.
                alfa = Math.Min(((xi - gamma) / (1 - xi) * epssu / epsyd), 1)

                fsbil1 = +Fyd * Aes
                fsbil2 = -Fyd * Aei * alfa
                ' The concrete force is negative because it is compressive, and it acts over depth
                ' xi·di.
                fcbil = -AlfaFcd * w * xi * di

                Npos = fcbil + fsbil1 + fsbil2
                ' The concrete resultant sits at eta·di from the edge, so its arm about the
                ' centroid is h/2 - eta·di.
                Mpos = fcbil * (h / 2 - eta * di) + fsbil1 * (h / 2 - cy) + fsbil2 * (h / 2 - diy)

                'IPOTIZZO SOLLECITAZIONE NEGATIVA

                di = h - diy
                ' For the negative side, di is recomputed from the other edge and the steel roles
                ' are swapped. alfa keeps the value computed for the positive side.
                gamma = cy / di

                fsbil1 = -Fyd * Aes * alfa
                fsbil2 = +Fyd * Aei
                fcbil = -AlfaFcd * w * xi * di

                Nneg = fcbil + fsbil1 + fsbil2
                ' The sum is negated so the negative branch reports a moment of opposite sign.
                Mneg = -(fcbil * (h / 2 - eta * di) + fsbil1 * (h / 2 - cy) + fsbil2 * (h / 2 - diy))

            ElseIf IdLimite = 3 Then 'ROTTURA BILANCIATA CLS --------------------------

                ' The fixed value 0.416 equals kfunction(1.75) to three decimals.
                Dim eta As Single = 0.416 'fx AD camp a
                ' With epscu = -0.0035 and epssu = 0.01, xi = 0.0035 / 0.0135 ≈ 0.259.
                Dim xi As Single = -epscu / (epssu - epscu) 'Bilanciamento con icnognita Ase
                Dim alfa As Single
                Dim fsbil1 As Single, fsbil2 As Single, fcbil As Single

                'IPOTIZZO Ase = Ase MAX

                di = h - cy
                gamma = diy / di 'occhio che l'asse neutro è piu vicino all'armatura più tesa

                alfa = Math.Min((xi - gamma) / (1 - xi) * epssu / epsyd, 1)

                fsbil1 = +Fyd * Aes
                fsbil2 = -Fyd * Aei * alfa
                fcbil = -AlfaFcd * w * xi * di

                Npos = fcbil + fsbil1 + fsbil2
                Mpos = fcbil * (h / 2 - eta * di) + fsbil1 * (h / 2 - cy) + fsbil2 * (h / 2 - diy)

                'IPOTIZZO SOLLECITAZIONE NEGATIVA

                di = h - diy
                gamma = cy / di

                fsbil1 = -Fyd * Aes * alfa
                fsbil2 = +Fyd * Aei
                fcbil = -AlfaFcd * w * xi * di

                Nneg = fcbil + fsbil1 + fsbil2
                Mneg = -(fcbil * (h / 2 - eta * di) + fsbil1 * (h / 2 - cy) + fsbil2 * (h / 2 - diy))

            ElseIf IdLimite = 4 Then 'COLLASSO FITTIZIO --------------------------

                Dim eta As Single = 0.416 'fx AD camp a
                ' With epscu = -0.0035 and epsyd = 0.002, xi = 0.0035 / 0.0055 ≈ 0.636.
                Dim xi As Single = -epscu / (epsyd - epscu) 'Bilanciamento con icnognita Ase
                Dim alfa As Single
                Dim fsbil1 As Single, fsbil2 As Single, fcbil As Single

                'IPOTIZZO Ase = Ase MAX

                di = h - cy
                gamma = diy / di 'occhio che l'asse neutro è piu vicino all'armatura più tesa

                ' This matches TassoLavoro formula 3, with no epssu/epsyd factor.
                alfa = Math.Min((xi - gamma) / (1 - xi), 1)

                fsbil1 = +Fyd * Aes
                fsbil2 = -Fyd * Aei * alfa
                fcbil = -AlfaFcd * w * xi * di

                Npos = fcbil + fsbil1 + fsbil2
                Mpos = fcbil * (h / 2 - eta * di) + fsbil1 * (h / 2 - cy) + fsbil2 * (h / 2 - diy)

                'IPOTIZZO SOLLECITAZIONE NEGATIVA

                di = h - diy
                gamma = cy / di

                fsbil1 = -Fyd * Aes * alfa
                fsbil2 = +Fyd * Aei
                fcbil = -AlfaFcd * w * xi * di

                Nneg = fcbil + fsbil1 + fsbil2
                Mneg = -(fcbil * (h / 2 - eta * di) + fsbil1 * (h / 2 - cy) + fsbil2 * (h / 2 - diy))

            ElseIf IdLimite = 5 Then 'ROTTURA CLS PURO

                Dim fsbil1 As Single, fsbil2 As Single, fcbil As Single
                'Linea neutra a 0
                'positivo
                di = h - cy
                ' For IdLimite = 5, both layers use Fyd scaled by epsc0/epsyd, with no cap of 1 as
                ' in ClosedFormN.
                fsbil1 = -Fyd * Aes * epsc0 / epsyd
                fsbil2 = -Fyd * Aei * epsc0 / epsyd
                ' The whole w·h area is compressed and its resultant acts at the centroid, so the
                ' concrete adds axial force but no moment.
                fcbil = -AlfaFcd * w * h
                Npos = fcbil + fsbil1 + fsbil2
                Mpos = fsbil1 * (h / 2 - cy) + fsbil2 * (h / 2 - diy)
                'negativo
                di = h - diy
                fsbil1 = -Fyd * Aes * epsc0 / epsyd
                fsbil2 = -Fyd * Aei * epsc0 / epsyd
                fcbil = -AlfaFcd * w * h
                Nneg = fcbil + fsbil1 + fsbil2
                ' The negative point uses the same formulas as the positive one, so the two
                ' results are equal.
                Mneg = fsbil1 * (h / 2 - cy) + fsbil2 * (h / 2 - diy)

            End If

        Else 'FLEXURE ABOUT Y-AXIS ----------------------------------------------------

            ' About the y axis the roles of width and height swap: h becomes the section width, di
            ' is measured along w, and RebarSets(3) and RebarSets(2) act as tension and compressed
            ' layers.
            If IdLimite = 0 Then 'VALORE MASSIMO --------------------------

                Dim As1 As Single ' Positive area
                Dim As2 As Single ' Negative area
                Dim b As Single

                'CALCOLO A FLESSIONE POSITIVA
                As1 = Aed
                As2 = Ase

                If As1 = 0 Then

                    Npos = 0
                    Mpos = 0

                Else

                    ' With the defaults, di = 30 - 3 = 27 and gamma = 3/27 ≈ 0.111.
                    di = w - dx
                    gamma = sx / di
                    Mpos = MrdNo(h, di, gamma, As2, As1, AlfaFcd, epsc0, epscu, Fyd, epsyd, epssu, ChiUPos)
                    Npos = 0

                End If

                'CALCOLO A FLESSIONE NEGATIVA
                As1 = Ase
                As2 = Aed

                If As1 = 0 Then

                    Nneg = 0
                    Mneg = 0

                Else

                    di = w - sx
                    gamma = dx / di
                    Mneg = -MrdNo(h, di, gamma, As2, As1, AlfaFcd, epsc0, epscu, Fyd, epsyd, epssu, ChiUNeg)
                    Nneg = 0
                    ChiUNeg = ChiUNeg * -1

                End If

            ElseIf IdLimite = 1 Then 'LIMITE ARMATURE SIMMETRICHE --------------------------

                ' For y-axis bending, IdLimite 1 to 5 only set the moments to zero.
                Mpos = 0
                Mneg = 0
            ElseIf IdLimite = 2 Then 'ROTTURA BILANCIATA ACCIAIO --------------------------
                Mpos = 0
                Mneg = 0
            ElseIf IdLimite = 3 Then 'ROTTURA BILANCIATA CLS --------------------------
                Mpos = 0
                Mneg = 0
            ElseIf IdLimite = 4 Then 'COLLASSO FITTIZIO --------------------------
                Mpos = 0
                Mneg = 0
            ElseIf IdLimite = 5 Then 'ROTTURA CLS PURO
                Mpos = 0
                Mneg = 0
            End If

        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns the resisting moment in pure bending for tension area AreaTesa at depth d and
    ''' compressed area AreaCompressa at relative depth gamma. ChiU receives the ultimate curvature
    ''' of the chosen field.
    ''' </summary>
    Private Function MrdNo(ByRef b As Single, ByRef d As Single, _
    ByRef gamma As Single, ByRef AreaCompressa As Single, _
    ByRef AreaTesa As Single, ByRef AlfaFcd As Single, _
    ByRef epsc0 As Single, ByRef epscu As Single, _
    ByRef Fyd As Single, ByRef epsyd As Single, _
    ByRef epssu As Single, ByRef ChiU As Single) As Single

        Dim kappa As Single 'posizione asse neutro
        Dim u As Single 'percentuale meccanica di armatura
        Dim omega As Single 'percentuale meccanica di armatura
        Dim beta As Single
        Dim k As Single
        Dim CodCampo As Integer
        Dim alfa As Single
        Dim Mrd As Single

        Dim xi As Single
        Dim alfainf As Single
        Dim xi1 As Single, xi2 As Single, xi3 As Single
        Dim eta1 As Single, eta2 As Single, eta3 As Single

        ' u is the compressed-to-tension area ratio. MrdNo is called only with AreaTesa non-zero,
        ' so the division is defined.
        u = AreaCompressa / AreaTesa
        ' omega = As·Fyd / (b·d·fc). For example, As = 6, b = 30, d = 47, Fyd = 400 and fc = 15
        ' give about 0.113.
        omega = AreaTesa / (b * d) * Fyd / AlfaFcd

        'Stima pt di equilibrio limite
        'campo 1
        xi = -epsc0 / (epssu - epsc0)
        ' Each field limit is an xi fixed by two boundary strains, fed through OmegaFunction to
        ' give the omega at which that limit is reached. With the strains used above, xi1 ≈ 0.167,
        ' xi2 ≈ 0.259 and xi3 ≈ 0.636.
        beta = 2 / 3
        alfa = TassoLavoro(xi, u, gamma, epsyd, epssu, epscu, 1)
        alfainf = 1
        eta1 = OmegaFunction(xi, beta, alfainf, alfa, u)
        xi1 = xi
        'campo 2
        xi = -epscu / (epssu - epscu)
        beta = 0.81
        alfa = TassoLavoro(xi, u, gamma, epsyd, epssu, epscu, 2)
        eta2 = OmegaFunction(xi, beta, alfainf, alfa, u)
        xi2 = xi
        'campo 3
        xi = -epscu / (epsyd - epscu)
        beta = 0.81
        alfa = TassoLavoro(xi, u, gamma, epsyd, epssu, epscu, 3)
        eta3 = OmegaFunction(xi, beta, alfainf, alfa, u)
        xi3 = xi

        ' A negative eta1 means OmegaFunction's denominator went negative, and that case is also
        ' treated as field 1.
        If omega < eta1 Or eta1 < 0 Then 'CAMPO 1
            kappa = TrovaRadiceM(1, 0, xi1, 0.00001, gamma, u, omega, epsyd, epssu, epsc0, epscu)

            ' A zero from TrovaRadiceM means no sign change was found, so the search moves on to
            ' the next field.
            If kappa = 0 Then GoTo camp2
            ' In fields 1 and 2, omega is reused to hold the concrete edge strain over epsc0, for
            ' tension steel at epssu. That value is what betafunction and kfunction take.
            omega = -kappa / (1 - kappa) * epssu / epsc0
            beta = betafunction(omega)
            alfainf = 1
            alfa = TassoLavoro(kappa, u, gamma, epsyd, epssu, epscu, 1)
            k = kfunction(omega)

            ' In fields 1 and 2 the tension steel sits at epssu, so the curvature is that strain
            ' over the distance (1 - kappa)·d from the neutral axis.
            ChiU = epssu / ((1 - kappa) * d)
            GoTo conclusioni

        ElseIf omega < eta2 Then 'CAMPO 2

camp2:
            kappa = TrovaRadiceM(2, xi1, xi2, 0.001, gamma, u, omega, epsyd, epssu, epsc0, epscu)

            If kappa = 0 Then GoTo camp3
            omega = -kappa / (1 - kappa) * epssu / epsc0
            beta = betafunction(omega)
            alfainf = 1
            alfa = TassoLavoro(kappa, u, gamma, epsyd, epssu, epscu, 2)
            k = kfunction(omega)

            ChiU = epssu / ((1 - kappa) * d)
            GoTo conclusioni

        ElseIf omega < eta3 Then 'CAMPO 3
camp3:

            ' If field 3 also has no root, the closed-form branch below is used.
            kappa = TrovaRadiceM(3, xi2, xi3, 0.001, gamma, u, omega, epsyd, epssu, epsc0, epscu)
            If kappa = 0 Then GoTo campf

            ' In field 3 the concrete edge is at epscu, so the strain ratio is the fixed
            ' epscu/epsc0.
            omega = epscu / epsc0
            beta = betafunction(omega)
            alfainf = 1
            alfa = TassoLavoro(kappa, u, gamma, epsyd, epssu, epscu, 4)
            k = kfunction(omega)

            ' In field 3 and beyond the concrete edge strain governs, so the curvature is |epscu|
            ' over the compressed depth kappa·d.
            ChiU = -epscu / (kappa * d)
            GoTo conclusioni
        Else
campf:
            beta = 0.81
            k = 0.416
            ' The final branch solves a quadratic for kappa directly, with the fixed coefficients
            ' 0.81 and 0.416. It then takes the tension steel ratio from TassoLavoro formula 5,
            ' since that steel may be below yield.
            kappa = omega / (2 * beta) * (epscu / epsyd - u + ((epscu / epsyd - u) ^ 2 - 4 * beta / omega * epscu / epsyd) ^ 0.5)
            alfainf = TassoLavoro(kappa, u, gamma, epsyd, epssu, epscu, 5)
            alfa = TassoLavoro(kappa, u, gamma, epsyd, epssu, epscu, 4)

            ChiU = -epscu / (kappa * d)
        End If

conclusioni:
        Dim z As Single

        ' The lever arm is measured from the concrete resultant at k·kappa·d. The compressed-steel
        ' force, scaled by alfa·u, shifts it toward that layer at gamma·d.
        z = (1 - k * kappa) * (alfainf + alfa * u * (k * kappa - gamma) / (1 - k * kappa)) * d

        ' The moment equals tension force times lever arm, which makes the result a positive
        ' magnitude.
        MrdNo = AreaTesa * z * Fyd
    End Function

    'Calcolo del caso limite di rottura
    Private Function TrovaRadiceM(ByVal IdCampo As Byte, ByVal a As Double, ByVal b As Double, _
                                  ByVal Tolleranza As Double, ByVal gamma As Single, _
                                  ByVal u As Single, ByVal omega As Single, ByVal epsyd As Single, _
                                  ByVal epssu As Single, ByVal epsc0 As Single, ByVal epscu As Single) As Single

        ' Bisection for the root of EqEquilibrioM on [a, b]. It returns a or b when either is an
        ' exact root, and 0 when the ends share a sign, which callers read as "no root in this
        ' field".
        Dim fa As Single, fb As Single, fm As Single, x As Single, i As Integer, nmax As Integer

        fa = EqEquilibrioM(IdCampo, a, gamma, u, omega, epsyd, epssu, epsc0, epscu)
        fb = EqEquilibrioM(IdCampo, b, gamma, u, omega, epsyd, epssu, epsc0, epscu)

        If fa = 0 Then 'se a è lo zero
            TrovaRadiceM = a
        ElseIf fb = 0 Then 'se b è lo zero
            TrovaRadiceM = b
        ElseIf fa * fb > 0 Then 'se non ci sono zeri
            TrovaRadiceM = 0
        ElseIf fa * fb < 0 Then 'ricerca dello zero
            ' The loop stops when |f| falls below Tolleranza, not when the interval shrinks, or
            ' after 1,000,000 steps. If neither comparison holds, as with a NaN product, no branch
            ' runs and the default 0 is returned.
            x = (a + b) / 2
            fm = EqEquilibrioM(IdCampo, x, gamma, u, omega, epsyd, epssu, epsc0, epscu)

            i = 1
            nmax = 1000000

            Do While (Math.Abs(fm) >= Tolleranza And i < nmax)
                If (fa * fm > 0) Then
                    a = x
                    fa = fm
                Else
                    b = x
                    fb = fm
                End If
                x = (a + b) / 2
                fm = EqEquilibrioM(IdCampo, x, gamma, u, omega, epsyd, epssu, epsc0, epscu)
                i = i + 1
            Loop

            TrovaRadiceM = x
        End If
    End Function

    'Determina il valore del kappa limite
    Private Function EqEquilibrioM(ByVal IdCampo As Double, ByVal xi As Double, ByVal gamma As Single, _
                                  ByVal u As Single, ByVal omega As Single, ByVal epsyd As Single, _
                                  ByVal epssu As Single, ByVal epsc0 As Single, ByVal epscu As Single) As Single

        Dim beta As Single 'coeff cls
        Dim eta As Single 'coeff cls
        Dim k As Single 'coeff cls
        Dim alfa As Single

        ' Each case returns the dimensionless axial residual ω·(tension ratio - alfa·u) -
        ' xi·concrete factor. The sign change of this residual brackets the equilibrium xi.
        Select Case IdCampo
            Case 1
                ' In fields 1 and 2, the concrete edge strain follows from tension steel at epssu:
                ' xi/(1 - xi)·epssu, taken relative to epsc0.
                beta = CSng(-xi / (1 - xi) * epssu) / epsc0
                eta = betafunction(beta)
                alfa = TassoLavoro(xi, u, gamma, epsyd, epssu, epscu, 1)
                EqEquilibrioM = omega * (1 - alfa * u) - xi * eta
            Case 2
                beta = CSng(-xi / (1 - xi) * epssu) / epsc0
                eta = betafunction(beta)
                alfa = TassoLavoro(xi, u, gamma, epsyd, epssu, epscu, 2)
                EqEquilibrioM = omega * (1 - alfa * u) - xi * eta
            Case 3
                ' In fields 3 and 4 the concrete edge is at epscu, so the concrete factor is
                ' constant and only the steel ratios vary with xi.
                beta = epscu / epsc0
                eta = betafunction(beta)
                alfa = TassoLavoro(xi, u, gamma, epsyd, epssu, epscu, 4)

                EqEquilibrioM = omega * (1 - alfa * u) - xi * eta
            Case 4
                beta = epscu / epsc0
                eta = betafunction(beta)
                alfa = TassoLavoro(xi, u, gamma, epsyd, epssu, epscu, 4)
                ' Case 4 also lets the tension steel drop below yield through formula 5.
                Dim alfainf As Single = TassoLavoro(xi, u, gamma, epsyd, epssu, epscu, 5)
                EqEquilibrioM = omega * (alfainf - alfa * u) - xi * eta
        End Select
    End Function

    Private Function OmegaFunction(ByVal xi As Single, ByVal beta As Single, ByVal TassoTesa As Single, ByVal TassoCompressa As Single, ByVal u As Single) As Single

        ' This is the omega that satisfies equilibrium at the given xi. It becomes negative when
        ' TassoCompressa·u exceeds TassoTesa.
        OmegaFunction = xi * beta / (TassoTesa - TassoCompressa * u)

    End Function

    Private Function betafunction(ByVal eta As Single) As Single

        ' The two branches meet at eta = 1, where both give 2/3. For example, eta = 1.75 gives 1 -
        ' 1/5.25 ≈ 0.81.
        If eta <= 1 Then
            betafunction = eta * (1 - eta / 3)
        Else
            betafunction = 1 - 1 / (3 * eta)
        End If

    End Function

    Private Function kfunction(ByVal eta As Single) As Single

        ' Both branches give 0.375 at eta = 1. At eta = 1.75 the upper branch gives about 0.416.
        If eta <= 1 Then
            kfunction = (1 - eta / 4) / (1 - eta / 3) / 3
        Else
            kfunction = (1 - 2 / (3 * eta) + 1 / (6 * eta ^ 2)) / (1 - 1 / (3 * eta)) / 2
        End If

    End Function

    ''' <summary>
    ''' Steel stress as a fraction of Fyd, capped at 1. Any u &lt;= 0 returns 0 for every
    ''' formula except 5 and 6. A formula code outside 1 to 6 with u &gt; 0 also returns 0.
    ''' </summary>
    Private Function TassoLavoro(ByVal xi As Single, ByVal u As Single, ByVal gamma As Single, ByVal epsyd As Single, ByVal epssu As Single, ByVal epscu As Single, ByVal formula As Byte) As Single

        ' All ratios come from a straight strain profile over depth 1 with the neutral axis at xi
        ' and a steel layer at gamma.
        If u > 0 Or formula >= 5 Then
            If formula < 3 Then
                ' Formulas 1 and 2 hold the far layer at epssu. For example, xi = 0.167 and gamma
                ' = 0.064 with epssu/epsyd = 5 give ≈ 0.62.
                TassoLavoro = Math.Min((xi - gamma) / (1 - xi) * epssu / epsyd, 1)
            ElseIf formula = 3 Then
                ' Formula 3 holds the far layer at yield, so no strain ratio is needed.
                TassoLavoro = Math.Min((xi - gamma) / (1 - xi), 1)
            ElseIf formula = 4 Then
                ' Formula 4 holds the edge at epscu, and the result is clamped to [-1, 1] so a
                ' layer on the other side of the axis can be in tension.
                TassoLavoro = Math.Max(Math.Min(-(xi - gamma) / xi * epscu / epsyd, 1), -1)
            ElseIf formula = 5 Then
                ' Formula 5 gives the tension layer's ratio when the edge is at epscu.
                TassoLavoro = Math.Min(-(1 - xi) / xi * epscu / epsyd, 1)
            ElseIf formula = 6 Then
                ' Formula 6 gives the tension layer's ratio when the layer at gamma is at yield.
                TassoLavoro = Math.Min((1 - xi) / (xi - gamma), 1)
            End If
        Else
            TassoLavoro = 0
        End If

    End Function

    ''' <summary>
    ''' Fills ChiYPos and ChiYNeg with yield curvatures using the same layer choice and depth as the
    ''' IdLimite = 0 branch of ClosedFormM. A zero tension area gives a zero curvature.
    ''' </summary>
    Public Overrides Function ClosedFormChiY(ByVal s As Section, ByVal Axis As Boolean, ByRef ChiYPos As Single, ByRef ChiYNeg As Single) As Boolean

        Dim w As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim cy As Single = s.Dimensions(2)
        Dim diy As Single = s.Dimensions(3)
        Dim sx As Single = s.Dimensions(4)
        Dim dx As Single = s.Dimensions(5)
        Dim di As Single

        Dim Aes As Single = s.RebarSets(0).RebarsArea
        Dim Aei As Single = s.RebarSets(1).RebarsArea
        Dim Ase As Single = s.RebarSets(2).RebarsArea
        Dim Aed As Single = s.RebarSets(3).RebarsArea
        Dim AlfaFcd As Single = DirectCast(s.Material, ConcreteMaterial).fc
        Dim Fyd As Single = DirectCast(s.MaterialReinforcement, SteelMaterial).fy
        Dim E As Single = DirectCast(s.MaterialReinforcement, SteelMaterial).E
        Dim epsc0 As Single = -DirectCast(s.Material, ConcreteMaterial).epsc0
        Dim epscu As Single = -DirectCast(s.Material, ConcreteMaterial).epscu
        Dim epssu As Single = DirectCast(s.MaterialReinforcement, SteelMaterial).epsu
        Dim epsyd As Single = Fyd / E

        Dim gamma As Single 'coprifero relativo

        If Not Axis Then
            'FLEXURE ABOUT X-AXIS

            Dim As1 As Single ' Positive area
            Dim As2 As Single ' Negative area

            'CALCOLO A FLESSIONE POSITIVA
            As1 = Aei
            As2 = Aes

            If As1 = 0 Then
                ChiYPos = 0
            Else
                ' With the defaults, di = 47 and gamma ≈ 0.064, the same as the positive ultimate
                ' moment.
                di = h - diy
                gamma = cy / di
                ChiYPos = ChiY(w, di, gamma, As2, As1, AlfaFcd, epsc0, epscu, Fyd, epsyd, epssu)
            End If

            'CALCOLO A FLESSIONE NEGATIVA
            As1 = Aes
            As2 = Aei

            If As1 = 0 Then
                ChiYNeg = 0
            Else
                di = h - cy
                gamma = diy / di
                ' ChiY returns a magnitude, so the result is negated to give the negative side's
                ' curvature.
                ChiYNeg = ChiY(w, di, gamma, As2, As1, AlfaFcd, epsc0, epscu, Fyd, epsyd, epssu)
                ChiYNeg = ChiYNeg * -1
            End If


        Else
            'FLEXURE ABOUT Y-AXIS

            Dim As1 As Single ' Positive area
            Dim As2 As Single ' Negative area
            Dim b As Single

            'CALCOLO A FLESSIONE POSITIVA
            As1 = Aed
            As2 = Ase

            If As1 = 0 Then
                ChiYPos = 0
            Else
                ' For y-axis bending the section width is h and depths are measured along w, as in
                ' ClosedFormM.
                di = w - dx
                gamma = sx / di
                ChiYPos = ChiY(h, di, gamma, As2, As1, AlfaFcd, epsc0, epscu, Fyd, epsyd, epssu)
            End If

            'CALCOLO A FLESSIONE NEGATIVA
            As1 = Ase
            As2 = Aed

            If As1 = 0 Then
                ChiYNeg = 0
            Else
                di = w - sx
                gamma = dx / di
                ChiYNeg = ChiY(h, di, gamma, As2, As1, AlfaFcd, epsc0, epscu, Fyd, epsyd, epssu)
                ChiYNeg = ChiYNeg * -1
            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns the curvature at first yield of either steel layer, using the same u and omega
    ''' ratios as MrdNo.
    ''' </summary>
    Private Function ChiY(ByRef b As Single, ByRef d As Single, _
        ByRef gamma As Single, ByRef AreaCompressa As Single, _
        ByRef AreaTesa As Single, ByRef AlfaFcd As Single, _
        ByRef epsc0 As Single, ByRef epscu As Single, _
        ByRef Fyd As Single, ByRef epsyd As Single, _
        ByRef epssu As Single) As Single

        Dim kappa As Single 'posizione asse neutro
        Dim u As Single 'percentuale meccanica di armatura
        Dim omega As Single 'percentuale meccanica di armatura
        Dim beta As Single
        Dim k As Single
        Dim CodCampo As Integer
        Dim alfa As Single
        Dim Chi As Single
        Dim alfaCompr As Single
        Dim omegal As Single

        u = AreaCompressa / AreaTesa
        ' Like MrdNo, this divides by AreaTesa, which callers keep non-zero.
        omega = AreaTesa / (b * d) * Fyd / AlfaFcd

        'CAMPO 1-2
        kappa = (1 + gamma) / 2
        ' The boundary kappa1 = (1 + gamma)/2 places the neutral axis midway between the two
        ' layers, so both have equal strain magnitude. With gamma ≈ 0.064, kappa1 ≈ 0.532.
        beta = -kappa / (kappa - gamma) * epsyd / epsc0
        alfa = betafunction(beta)
        alfaCompr = 1
        omegal = 1
        Dim eta1 As Single = OmegaFunction(kappa, alfa, omegal, alfaCompr, u)
        Dim kappa1 As Single = kappa

        ' A zero compressed area is sent to field 1, where the tension steel yields first.
        If omega < eta1 Or eta1 < 0 Or u = 0 Then 'CAMPO 1

            kappa = TrovaRadiceChi(1, 0, kappa1, 0.00001, gamma, u, omega, epsyd, epssu, epsc0, epscu)
            ' When no root is found below kappa1, the other field is tried.
            If kappa = 0 Then GoTo camp3

            ' In field 1 the tension steel is at epsyd, so the concrete edge strain ratio uses 1 -
            ' kappa.
            beta = -kappa / (1 - kappa) * epsyd / epsc0
            alfa = betafunction(beta)
            omegal = 1
            alfaCompr = TassoLavoro(kappa, u, gamma, epsyd, epssu, epscu, 3)
            k = kfunction(beta)
            ' The curvature is the yield strain over the distance from the neutral axis to the
            ' tension layer.
            Chi = epsyd / ((1 - kappa) * d)

        Else
camp3:
            ' In this field the compressed layer reaches yield first. The root is searched on
            ' [kappa1, 1].
            kappa = TrovaRadiceChi(2, kappa1, 1, 0.001, gamma, u, omega, epsyd, epssu, epsc0, epscu)
            beta = -kappa / (kappa - gamma) * epsyd / epsc0
            alfa = betafunction(beta)
            omegal = TassoLavoro(kappa, u, gamma, epsyd, epssu, epscu, 6)
            alfaCompr = 1
            k = kfunction(beta)
            ' The curvature is the yield strain over the distance kappa - gamma from the neutral
            ' axis to the compressed layer.
            Chi = epsyd / ((kappa - gamma) * d)

        End If

        ChiY = Chi

    End Function

    'Calcolo del caso limite di rottura
    Private Function TrovaRadiceChi(ByVal IdCampo As Byte, ByVal a As Double, ByVal b As Double, _
                                  ByVal Tolleranza As Double, ByVal gamma As Single, _
                                  ByVal u As Single, ByVal omega As Single, ByVal epsyd As Single, _
                                  ByVal epssu As Single, ByVal epsc0 As Single, ByVal epscu As Single) As Single

        ' Uses the same bisection and the same 0 "no root" result as TrovaRadiceM, but with
        ' EqEquilibrioChi as the residual.
        Dim fa As Single, fb As Single, fm As Single, x As Single, i As Integer, nmax As Integer

        fa = EqEquilibrioChi(IdCampo, a, gamma, u, omega, epsyd, epssu, epsc0, epscu)
        fb = EqEquilibrioChi(IdCampo, b, gamma, u, omega, epsyd, epssu, epsc0, epscu)

        If fa = 0 Then 'se a è lo zero
            TrovaRadiceChi = a
        ElseIf fb = 0 Then 'se b è lo zero
            TrovaRadiceChi = b
        ElseIf fa * fb > 0 Then 'se non ci sono zeri
            TrovaRadiceChi = 0
        ElseIf fa * fb < 0 Then 'ricerca dello zero
            x = (a + b) / 2
            fm = EqEquilibrioChi(IdCampo, x, gamma, u, omega, epsyd, epssu, epsc0, epscu)

            i = 1
            nmax = 1000000

            Do While (Math.Abs(fm) >= Tolleranza And i < nmax)
                If (fa * fm > 0) Then
                    a = x
                    fa = fm
                Else
                    b = x
                    fb = fm
                End If
                x = (a + b) / 2
                fm = EqEquilibrioChi(IdCampo, x, gamma, u, omega, epsyd, epssu, epsc0, epscu)
                i = i + 1
            Loop

            TrovaRadiceChi = x
        End If
    End Function

    'Determina il valore del kappa limite
    Private Function EqEquilibrioChi(ByVal IdCampo As Double, ByVal xi As Double, ByVal gamma As Single, _
                                  ByVal u As Single, ByVal omega As Single, ByVal epsyd As Single, _
                                  ByVal epssu As Single, ByVal epsc0 As Single, ByVal epscu As Single) As Single

        Dim beta As Single 'coeff cls
        Dim eta As Single 'coeff cls
        Dim k As Single 'coeff cls
        Dim alfa As Single
        Dim omegal As Single

        ' Case 1 fixes the tension steel at yield and Case 2 fixes the compressed steel at yield.
        ' Each returns the axial residual in the same form as EqEquilibrioM.
        Select Case IdCampo
            Case 1
                beta = CSng(-xi / (1 - xi) * epsyd) / epsc0
                eta = betafunction(beta)
                alfa = TassoLavoro(xi, u, gamma, epsyd, epssu, epscu, 3)
                omegal = 1
                EqEquilibrioChi = omega * (omegal - alfa * u) - xi * eta
            Case 2
                beta = CSng(-xi / (xi - gamma) * epsyd) / epsc0
                eta = betafunction(beta)
                alfa = 1
                omegal = TassoLavoro(xi, u, gamma, epsyd, epssu, epscu, 6)
                EqEquilibrioChi = omega * (omegal - alfa * u) - xi * eta
        End Select

    End Function

    Public Overrides Function GetReinforcementDescription(ByVal s As Section, Optional ByVal rtf As Boolean = False, _
                                         Optional ByVal pref As Boolean = True) As String

        ' A null collection and a collection with fewer than four sets each return their own
        ' message (Msg017 and Msg018) before any indexing.
        If s.RebarSets Is Nothing Then Return Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg017")
        If s.RebarSets.Count < 4 Then Return Language.GetFromDictionary("SectionShapeRectangularSolid", "SectionShapeRectangularSolid_Msg018")

        ' Each set's text is taken by position: Asup from index 1 and Ainf from index 0, as used
        ' in the labels below.
        Dim Aes As String = s.RebarSets(1).ToHTML(rtf)
        Dim Aei As String = s.RebarSets(0).ToHTML(rtf)
        Dim Ase As String = s.RebarSets(2).ToHTML(rtf)
        Dim Aed As String = s.RebarSets(3).ToHTML(rtf)

        Dim msg As String = ""

        ' Empty texts are skipped, so a set with no bars leaves no label. Each part starts with a
        ' space.
        If Aes <> "" Then msg &= " Asup " & Aes
        If Aei <> "" Then msg &= " Ainf " & Aei
        If Ase <> "" Then msg &= " Asx " & Ase
        If Aed <> "" Then msg &= " Adx " & Aed

        Return msg
    End Function

    Public Overrides Sub UpdateDimensionLines(s As Section)
        Dim w As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)
        Dim cy As Single = s.Dimensions(2)
        Dim diy As Single = s.Dimensions(3)
        Dim sx As Single = s.Dimensions(4)
        Dim dx As Single = s.Dimensions(5)

        ' These lines are set on Me.Dimensions, so they reflect the most recent section passed in.
        ' The first line's delta is used as the outward offset for both overall dimensions.
        Dim delta As Single = Me.Dimensions(0).DimensionLine.delta
        ' The width line sits delta beyond the +h/2 edge, and the height line sits delta outside
        ' the -w/2 edge.
        Me.Dimensions(0).DimensionLine.SetPoints(-w / 2, h / 2 + delta, w / 2, h / 2 + delta)
        Me.Dimensions(1).DimensionLine.SetPoints(-w / 2 - delta, h / 2, -w / 2 - delta, -h / 2)
        ' The four inset lines are drawn from each edge inward along the centre lines x = 0 or y =
        ' 0, each as long as its dimension.
        Me.Dimensions(2).DimensionLine.SetPoints(0, -h / 2, 0, -h / 2 + cy)
        Me.Dimensions(3).DimensionLine.SetPoints(0, +h / 2, 0, +h / 2 - diy)
        Me.Dimensions(4).DimensionLine.SetPoints(-w / 2, 0, -w / 2 + sx, 0)
        Me.Dimensions(5).DimensionLine.SetPoints(+w / 2, 0, +w / 2 - dx, 0)
    End Sub

    Public Overrides Function ShearDimension(s As Section, i As ShearDimensionEnum, direction As Integer) As Object
        ' The bare names d, bw, hw and dd are ShearDimensionEnum members brought into scope by the
        ' Imports at the top. Direction 2 measures depth along h, and direction 3 along w.
        Select Case direction
            Case 2
                Select Case i
                    ' With the defaults, d = 50 - 3 = 47, bw = 30, hw = 50 and dd = 47 - 3 = 44.
                    Case d : Return s.Dimensions(1) - s.Dimensions(3)
                    Case bw : Return s.Dimensions(0)
                    Case hw : Return s.Dimensions(1)
                    Case dd : Return s.Dimensions(1) - s.Dimensions(3) - s.Dimensions(2)
                    Case Else : Error 200
                End Select
            Case 3
                Select Case i
                    ' Direction 3 swaps the axes. With the defaults, d = 30 - 3 = 27, bw = 50, hw
                    ' = 30 and dd = 24.
                    Case d : Return s.Dimensions(0) - s.Dimensions(5)
                    Case bw : Return s.Dimensions(1)
                    Case hw : Return s.Dimensions(0)
                    Case dd : Return s.Dimensions(0) - s.Dimensions(5) - s.Dimensions(4)
                    Case Else : Error 200
                End Select
            ' Any other direction or member raises runtime error 200 through the Error statement.
            Case Else : Error 200
        End Select
    End Function

    Public Overrides Sub DrawCAM(ByVal s As Section, ByVal gr As Graphics, ByVal pen As Pen, ByVal dx As Single, ByVal dy As Single)
        Dim w As Single = s.Dimensions(0)
        Dim h As Single = s.Dimensions(1)

        ' When WithoutAngSup is set, the drawn height becomes s.dw2 instead of the full height.
        If s.WithoutAngSup Then h = s.dw2 'Introdotta nella versione V2
        ' offsetSup shifts the shorter outline so its -h/2 side stays on the full section's edge.
        ' For example, a full height of 50 and h = 40 give offsetSup = 5, so the outline spans y =
        ' -25 to 15.
        Dim offsetSup As Single = (s.Dimensions(1) - h) / 2

        ' The corner mark legs are one third of the smaller full side. With the defaults, that is
        ' 10.
        Dim d As Single = Math.Min(w, s.Dimensions(1)) / 3

        ' The incoming offsets are scaled by three pen widths and used to push the outline outward
        ' on every side.
        dx = dx * 3 * pen.Width
        dy = dy * 3 * pen.Width

        Dim cl As Color

        ' Only the two reinforcement types shown set a colour. For any other type, cl keeps its
        ' default Color value.
        If s.ReinforcementType = Section.ReinforcementTypeEnum.CAM Then
            cl = Color.Blue
        ElseIf s.ReinforcementType = Section.ReinforcementTypeEnum.Calastrellature Then
            cl = Color.Brown
        End If


        ' These pens are created for this call and disposed at the end.
        Dim penArm As Pen
        penArm = New Pen(cl, pen.Width)

        Dim penArmX As Pen
        penArmX = New Pen(Brushes.LightGray, pen.Width)
        penArmX.DashStyle = Drawing2D.DashStyle.Dot

        Dim penFC As Pen
        penFC = New Pen(cl, 4 * pen.Width)

        ' The outline is enlarged by 2·dx and 2·dy and shifted by offsetSup when the drawn height
        ' is reduced.
        gr.DrawRectangle(penArm, -w / 2 - dx, -h / 2 - dy - offsetSup, w + 2 * dx, h + 2 * dy)
        ' When the height is reduced, a dotted light-grey line marks the edge where the outline
        ' stops short of the full section.
        If h < s.Dimensions(1) Then gr.DrawLine(penArmX, -w / 2, h / 2 + dy - offsetSup, w / 2, h / 2 + dy - offsetSup)


        ' Thick L-shaped marks with small arcs are drawn at the two corners on the -h/2 side, with
        ' legs of length d along each edge.
        gr.DrawLine(penFC, -w / 2 - dx, -h / 2 - dy - offsetSup, -w / 2 - dx, -h / 2 - dy + d - offsetSup)
        gr.DrawLine(penFC, -w / 2 - dx, -h / 2 - dy - offsetSup, -w / 2 - dx + d, -h / 2 - dy - offsetSup)
        gr.DrawArc(penFC, -w / 2 - dx, -h / 2 - dy - offsetSup, 4 * pen.Width, 4 * pen.Width, -90, -90)
        gr.DrawLine(penFC, w / 2 + dx, -h / 2 - dy - offsetSup, w / 2 + dx, -h / 2 - dy + d - offsetSup)
        gr.DrawLine(penFC, w / 2 + dx, -h / 2 - dy - offsetSup, w / 2 + dx - d, -h / 2 - dy - offsetSup)
        gr.DrawArc(penFC, w / 2 + dx - 4 * pen.Width, -h / 2 - dy - offsetSup, 4 * pen.Width, 4 * pen.Width, 0, -90)


        ' The corner marks on the +h/2 side are drawn only when WithoutAngSup is not set.
        If Not s.WithoutAngSup Then
            gr.DrawLine(penFC, -w / 2 - dx, +h / 2 + dy, -w / 2 - dx, +h / 2 + dy - d)
            gr.DrawLine(penFC, -w / 2 - dx, +h / 2 + dy, -w / 2 - dx + d, +h / 2 + dy)
            gr.DrawArc(penFC, -w / 2 - dx, +h / 2 + dy - 4 * pen.Width, 4 * pen.Width, 4 * pen.Width, -180, -90)
            gr.DrawLine(penFC, w / 2 + dx, +h / 2 + dy, w / 2 + dx, +h / 2 + dy - d)
            gr.DrawLine(penFC, w / 2 + dx, +h / 2 + dy, w / 2 + dx - d, +h / 2 + dy)
            gr.DrawArc(penFC, w / 2 + dx - 4 * pen.Width, +h / 2 + dy - 4 * pen.Width, 4 * pen.Width, 4 * pen.Width, 0, 90)
        End If

        ' Only the locally created pens are disposed. The pen passed in belongs to the caller.
        penArm.Dispose()
        penArmX.Dispose()
        penFC.Dispose()

    End Sub

End Class
