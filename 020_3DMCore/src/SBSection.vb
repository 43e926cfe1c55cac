' Models a composite cross-section built from material types, regions that are split into fibres,
' point rebars and groups of strip fibres, and analyses it by imposing plane strain states.
' SetCurvatureX/Y and SetUniform push a strain field into every element and set the shared Rupture
' and Yielding flags. NormalForce, MomentX/Y and MinSafety then read the resulting state.
' FindNeutral moves the neutral axis until the axial force matches a target, and the curvature
' estimators, moment-curvature sweeps, refiners and bilinear fits are built on top of it, all
' writing their results into public fields. ComputeLimits (run by GenerateRegionFibres) and
' EstimateUltimateNormal must run before FindNeutral, because its starting bracket and tolerance
' come from Limits and the ultimate normal forces. SaveSection and LoadSection write and read the
' section as a block-coded binary file.
Imports System
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports BaseLyr
Imports ThemeManagementUI

Public Class SBSection
    Inherits TDB

#Region "Declarations"

    ''' <summary>
    ''' Set to the file name without its path by both SaveSection and LoadSection.
    ''' </summary>
    Public Name As String = ""
    Public HLETypes As SBHLEMatCollection
    Public ConcreteTypes As SBConcreteCollection
    Public SteelTypes As SBSteelCollection
    Public FRMatTypes As SBFRMatCollection
    Public Regions As SBRegionCollection
    Public Rebars As SBRebarCollection
    Public FRs As SBFRCollection
    Public FRGroups As SBFRGroupCollection
    ''' <summary>
    ''' Current selections feed the Add methods: new regions take SelectedRegionMaterial, new rebars
    ''' and rebar lines take SelectedSteel, and new FR groups and single fibres take SelectedFRMat.
    ''' Draw highlights the selected region, rebar and FR group.
    ''' </summary>
    Public SelectedRegionMaterial As SBMaterial
    Public SelectedSteel As SBSteel
    Public SelectedFRMat As SBFRMat
    Public SelectedRegion As SBRegion
    Public SelectedRebar As SBRebar
    Public SelectedFiber As SBFR
    Public SelectedFRGroup As SBFRGroup
    ''' <summary>
    ''' Bounding extents rebuilt by ComputeLimits; FindNeutral takes the minimum and maximum
    ''' coordinates along the searched axis as its first neutral-axis bracket.
    ''' </summary>
    Public Limits As Extension2D
    ''' <summary>
    ''' Set by SetCurvatureX/Y and SetUniform when any element reports rupture for the imposed
    ''' strains; the sweeps and refiners read it right after each FindNeutral call.
    ''' </summary>
    Public Rupture As Boolean
    ''' <summary>
    ''' Set by SetCurvatureX from region materials and rebar steel, by SetCurvatureY from rebar
    ''' steel only, and left untouched by SetUniform.
    ''' </summary>
    Public Yielding As Boolean
    ''' <summary>
    ''' Replaced whenever a material is selected for regions; the constructor falls back to the
    ''' first concrete type, or else the first HLE type.
    ''' </summary>
    Public ReferenceMaterial As SBMaterial
    ''' <summary>
    ''' Drawn by Draw after the section itself; the constructor adds two, one of GraphicType Epsilon
    ''' and one of GraphicType Sigma, both along DirectionType.Y.
    ''' </summary>
    Public Graphs As SBGraphicCollection
    ''' <summary>
    ''' Owning form; concrete types added by name or from a material object are also listed in its
    ''' ToolStripComboBox1, so it must be set before any such call.
    ''' </summary>
    Public frm As frmSectionBuilder

    'Global Results
    Public Area As Single
    ''' <summary>
    ''' Homogenised first moments filled by ComputeValues together with Area: Sx sums weighted area
    ''' times y and Sy sums weighted area times x, so Gx = Sy / Area is the centroid's x and Gy = Sx
    ''' / Area its y. Draw crosses the section at (Gx, Gy).
    ''' </summary>
    Public Sx As Single
    Public Sy As Single
    Public Gx As Single
    Public Gy As Single
    ''' <summary>
    ''' Axis tag kept in TentativeNeutralType: X when the strain state came from SetCurvatureX, Y
    ''' when it came from SetCurvatureY.
    ''' </summary>
    Public Enum DirectionType
        X
        Y
    End Enum
    ''' <summary>
    ''' Neutral-axis coordinate and axis of the most recent SetCurvatureX or SetCurvatureY call.
    ''' </summary>
    Public TentativeNeutralType As DirectionType
    Public TentativeNeutral As Single
    ''' <summary>
    ''' Written by FindNeutral with the midpoint of its current bracket during bisection.
    ''' </summary>
    Public yn As Single


    'Moment-Curvature Computation
    Public Enum RelevantCurvatureType
        ''' <summary>
        ''' Ultimate makes MinSafety and the estimators compare against ultimate strains;
        ''' SteelYielding compares against yielding strains.
        ''' </summary>
        Ultimate
        SteelYielding
    End Enum
    ''' <summary>
    ''' Set only by the Ultimate branch of EstimateRelevantCurvature: True when MinSafety reported
    ''' no applicable limit. One flag is shared by both axes and both signs, so RefineMUltX/Y and
    ''' RefineChiYieldingX/Y read whatever the most recent Ultimate estimate left.
    ''' </summary>
    Public InfiniteCurvature As Boolean

    'Pos curvatures
    Public XCurvaturePosUlt As Single
    ''' <summary>
    ''' Ultimate curvatures per axis and sign from EstimateRelevantCurvature, later refined by
    ''' RefineMUltX/Y: 0 means no admissible state, +1 or -1 marks unlimited curvature, anything
    ''' else is the largest curvature found stable. ComputeMCurvatureX/Y scale their sweep range
    ''' from these.
    ''' </summary>
    Public XCurvatureNegUlt As Single
    Public YCurvaturePosUlt As Single
    Public YCurvatureNegUlt As Single
    ''' <summary>
    ''' Yield curvatures with the same 0 and ±1 conventions, filled by the SteelYielding estimate
    ''' and RefineChiYieldingX/Y.
    ''' </summary>
    Public XCurvaturePosYield As Single
    Public XCurvatureNegYield As Single
    Public YCurvaturePosYield As Single
    Public YCurvatureNegYield As Single

    ''' <summary>
    ''' Moments at the refined ultimate curvatures, written only by RefineMUltX/Y and set to 0
    ''' together with a zero curvature.
    ''' </summary>
    Public XMomentPosUlt As Single
    Public XMomentNegUlt As Single
    Public YMomentPosUlt As Single
    Public YMomentNegUlt As Single

    'Normal Force
    Public InfiniteNormalPos As Boolean
    ''' <summary>
    ''' Set by EstimateUltimateNormal when MinSafety returns -1 for a uniform strain of that sign;
    ''' in that case the matching force field below keeps its previous value.
    ''' </summary>
    Public InfiniteNormalNeg As Boolean
    ''' <summary>
    ''' Axial forces at the largest admissible uniform strain of each sign; FindNeutral derives its
    ''' convergence tolerance from their difference.
    ''' </summary>
    Public NormalPosUlt As Single
    Public NormalNegUlt As Single

    'List of curves
    Public XCurvaturePos As NumericList
    ''' <summary>
    ''' Moment-curvature samples from ComputeMCurvatureX/Y; each curvature list pairs index by index
    ''' with its moment list, and both start at (0, 0).
    ''' </summary>
    Public XMomentPos As NumericList
    Public XCurvatureNeg As NumericList
    Public XMomentNeg As NumericList

    ''' <summary>
    ''' Bilinear fit points from BilateralMCurvatureX/Y: CBil is curvature, MBil moment, Yield the
    ''' knee and Ult the end point, given for each axis and sign.
    ''' </summary>
    Public XCBilYieldPos As Single
    Public XMBilYieldPos As Single
    Public XCBilUltPos As Single
    Public XMBilUltPos As Single

    Public XCBilYieldNeg As Single
    Public XMBilYieldNeg As Single
    Public XCBilUltNeg As Single
    Public XMBilUltNeg As Single

    Public YCurvaturePos As NumericList
    Public YMomentPos As NumericList
    Public YCurvatureNeg As NumericList
    Public YMomentNeg As NumericList

    Public YCBilYieldPos As Single
    Public YMBilYieldPos As Single
    Public YCBilUltPos As Single
    Public YMBilUltPos As Single

    Public YCBilYieldNeg As Single
    Public YMBilYieldNeg As Single
    Public YCBilUltNeg As Single
    Public YMBilUltNeg As Single

    'States relevant for safety factor coputation
    Public StateRupturePos As SBWhyRupture
    ''' <summary>
    ''' Strain summaries taken by ComputeState when a moment-curvature sweep first reaches rupture,
    ''' one for each sign.
    ''' </summary>
    Public stateRuptureNeg As SBWhyRupture

    'Drawing Variables
    Private pen As System.Drawing.Pen
    ''' <summary>
    ''' Red pen, brush and font created at the end of the constructor and used by Draw for the
    ''' centroid cross and the rupture message.
    ''' </summary>
    Private brusht As System.Drawing.Brush
    Private font As System.Drawing.Font

    'Compatibility property
    Public section As Section

#End Region


#Region " COSTRUZIONE dell'istanza di SBSection "

    ''' <summary>
    ''' Builds the empty collections and two graphs, then the default materials. frm is assigned
    ''' before CreateDefaults because the named AddConcreteType overload writes into the form's
    ''' combo box. The constructor ends with Error 200 when neither a concrete nor an HLE type
    ''' exists.
    ''' </summary>
    Public Sub New(ByVal f As frmSectionBuilder)

        MyBase.New(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)

        frm = f

        HLETypes = New SBHLEMatCollection
        ConcreteTypes = New SBConcreteCollection
        SteelTypes = New SBSteelCollection
        FRMatTypes = New SBFRMatCollection
        Regions = New SBRegionCollection
        Rebars = New SBRebarCollection
        FRs = New SBFRCollection
        FRGroups = New SBFRGroupCollection
        Graphs = New SBGraphicCollection

        Graphs.Add(New SBGraphic(Me, DirectionType.Y, 500, 90, SBGraphic.GraphicType.Epsilon))
        Graphs.Add(New SBGraphic(Me, DirectionType.Y, 700, 90, SBGraphic.GraphicType.Sigma))

        CreateDefaults()

        'inizializzo la variabile ReferenceMaterial
        If ConcreteTypes.Count > 0 Then
            ' CreateDefaults has just added one concrete to the empty collection, so this
            ' re-selects that same concrete.
            ReferenceMaterial = ConcreteTypes.SBConcreteCollection(0)
        ElseIf HLETypes.Count > 0 Then
            ReferenceMaterial = HLETypes.SBHLEMatCollection(0)
        Else
            Error 200
        End If

        Rupture = False
        Yielding = False
        Limits = New Extension2D

        pen = New System.Drawing.Pen(Color.Red)
        brusht = New System.Drawing.SolidBrush(Color.Red)
        font = New Font("Arial", 10)

    End Sub

#End Region


#Region " Aggiunta di un materiale "

    ''' <summary>
    ''' Keeps the region material and ReferenceMaterial in step; every AddConcreteType and
    ''' AddHLEType overload goes through here, and so do the steel and FR material overloads when
    ''' SelectForRegions is True.
    ''' </summary>
    Public Sub SelectRegionMaterial(ByVal mat As SBMaterial)

        SelectedRegionMaterial = mat
        ReferenceMaterial = mat

    End Sub

    Public Sub AddHLEType(ByVal mat As HLEMaterial)
        SelectRegionMaterial(New SBHLEMat(Me, mat))
        HLETypes.Add(SelectedRegionMaterial)
    End Sub

    ''' <summary>
    ''' This overload and the ConcreteMaterial and HLEMaterial overloads also list the name in the
    ''' form's combo box; the fcd overload and the parameterless one do not.
    ''' </summary>
    Public Sub AddConcreteType(ByVal name As String, ByVal Rck As Single)
        SelectRegionMaterial(New SBConcrete(name, Rck, Me))
        frm.ToolStripComboBox1.Items.Add(name)
        ConcreteTypes.Add(SelectedRegionMaterial)
    End Sub

    Public Sub AddConcreteType(ByVal c As ConcreteMaterial)
        SelectRegionMaterial(New SBConcrete(Me, c))
        frm.ToolStripComboBox1.Items.Add(c.Name)
        ConcreteTypes.Add(SelectedRegionMaterial)
    End Sub

    Public Sub AddConcreteType(ByVal c As HLEMaterial)
        SelectRegionMaterial(New SBConcrete(Me, c))
        frm.ToolStripComboBox1.Items.Add(c.Name)
        ConcreteTypes.Add(SelectedRegionMaterial)
    End Sub

    Public Sub AddConcreteType(ByVal name As String, ByVal fcd As Single, _
    ByVal ec0 As Single, ByVal ec1 As Single, ByVal E As Single)
        SelectRegionMaterial(New SBConcrete(name, fcd, ec0, ec1, E, Me))
        ConcreteTypes.Add(SelectedRegionMaterial)
    End Sub

    ''' <summary>
    ''' The parameterless overloads for concrete, steel and FR material create a blank object,
    ''' select it and return it, so LoadSection can fill it through inSerialize.
    ''' </summary>
    Public Function AddConcreteType() As SBConcrete
        SelectRegionMaterial(New SBConcrete(Me))
        ConcreteTypes.Add(SelectedRegionMaterial)
        Return SelectedRegionMaterial
    End Function

    Public Sub AddSteelType(ByVal name As String, ByVal fyk As Single, _
        ByVal Es As Single, ByVal eps_u As Single)
        SelectedSteel = New SBSteel(name, fyk, Es, eps_u, Me)
        SteelTypes.Add(SelectedSteel)
    End Sub

    ''' <summary>
    ''' Both branches build the same SBSteel; SelectForRegions only decides whether it also becomes
    ''' the region material and ReferenceMaterial.
    ''' </summary>
    Public Function AddSteelType(ByVal s As SteelMaterial, Optional ByVal SelectForRegions As Boolean = False) As SBSteel
        If SelectForRegions Then
            SelectedSteel = New SBSteel(Me, s)
            SelectRegionMaterial(SelectedSteel)
        Else
            SelectedSteel = New SBSteel(Me, s)
        End If
        SteelTypes.Add(SelectedSteel)
        Return SelectedSteel
    End Function

    Public Function AddSteelType() As SBSteel
        SelectedSteel = New SBSteel(Me)
        SteelTypes.Add(SelectedSteel)
        Return SelectedSteel
    End Function

    Public Sub AddFRMatType(ByVal name As String, ByVal E As Single)
        SelectedFRMat = New SBFRMat(name, E, Me)
        FRMatTypes.Add(SelectedFRMat)
    End Sub

    Public Function AddFRMatType() As SBFRMat
        SelectedFRMat = New SBFRMat(Me)
        FRMatTypes.Add(SelectedFRMat)
        Return SelectedFRMat
    End Function

    ''' <summary>
    ''' Same pattern as the steel overload: the new FR material is always selected for fibres, and
    ''' for regions only when SelectForRegions is True.
    ''' </summary>
    Public Function AddFRMatType(ByVal s As FiberMaterial, Optional ByVal SelectForRegions As Boolean = False) As SBFRMat
        If SelectForRegions Then
            SelectedFRMat = New SBFRMat(Me, s)
            SelectRegionMaterial(SelectedFRMat)
        Else
            SelectedFRMat = New SBFRMat(Me, s)
        End If
        FRMatTypes.Add(SelectedFRMat)
        Return SelectedFRMat
    End Function

#End Region


#Region " AGGIUNTA DI CONCIO (REGIONE) "

    ''' <summary>
    ''' The region takes whatever SelectedRegionMaterial holds at call time; LoadSection passes a
    ''' placeholder name and then overwrites the region through inSerialize.
    ''' </summary>
    Public Function AddRegion(ByVal name As String) As SBRegion
        SelectedRegion = New SBRegion(name, SelectedRegionMaterial)
        Regions.Add(SelectedRegion)
        Return SelectedRegion
    End Function

#End Region


#Region " AGGIUNTA DEI FERRI "

    ''' <summary>
    ''' Uses SelectedSteel unless AngSteel is given; the new bar becomes SelectedRebar.
    ''' </summary>
    Public Function AddRebar(ByVal phi As Single, ByVal x As Single,
                             ByVal y As Single, Optional AngSteel As SBSteel = Nothing) As SBRebar
        If AngSteel Is Nothing Then
            SelectedRebar = New SBRebar(phi, x, y, SelectedSteel)
        Else
            SelectedRebar = New SBRebar(phi, x, y, AngSteel)
        End If

        Rebars.Add(SelectedRebar)
        Return SelectedRebar
    End Function

    ''' <summary>
    ''' Spaces n bars evenly with the parameter t = i / (n - 1), which runs from (x0, y0) at t = 0
    ''' to (x1, y1) at t = 1. For example, n = 3 from (0, 0) to (10, 0) gives x = 0, 5 and 10. Every
    ''' bar uses SelectedSteel, and the last one becomes SelectedRebar.
    ''' </summary>
    Public Sub AddRebarLine(ByVal n As Single, ByVal phi As Single, ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single)
        'Aggiunge n ferri diametro phi in linea tra (x0, y0) e (x1, y1)

        Dim xn, yn As Single
        Dim i As Integer

        For i = 0 To n - 1
            xn = i / (n - 1) * x1 + (1 - i / (n - 1)) * x0
            yn = i / (n - 1) * y1 + (1 - i / (n - 1)) * y0
            Rebars.Add(New SBRebar(phi, xn, yn, SelectedSteel))
        Next
        SelectedRebar = Rebars.SBRebarCollection(Rebars.Count - 1)

    End Sub

#End Region


#Region " AGGIUNTA DI FIBRE DI RINFORZO "

    ''' <summary>
    ''' Adds one fibre to the section-level FRs collection, not to any group, with SelectedFRMat.
    ''' Most of the analysis loops skip such entries unless A is positive.
    ''' </summary>
    Public Function AddFiber(ByVal larg As Single, ByVal x As Single, ByVal y As Single, _
                    ByVal A As Single, ByVal f_fd As Single) As SBFR
        SelectedFiber = New SBFR(larg, x, y, A, SelectedFRMat, f_fd)
        FRs.Add(SelectedFiber)
        Return SelectedFiber
    End Function

    ''' <summary>
    ''' Creates an FR group from SelectedFRMat for the strip (x0, y0)-(x1, y1) with thickness tk. It
    ''' splits the strip into fibres stored in that group's FRs, not in the section-level FRs. The
    ''' step fibwidth = 2 / length is capped at 1, so strips no longer than 2 get exactly two
    ''' fibres, one at each end.
    ''' </summary>
    Public Sub AddFR(ByVal Name As String, ByVal x0 As Single, ByVal y0 As Single, _
                    ByVal x1 As Single, ByVal y1 As Single, ByVal tk As Single, _
                    ByVal actDef As Single)
        'aggiunge una FR (mediante le fibre su cui è discretizzata) e un "gruppo" di FR


        Dim larg, A, xn, yn As Single
        Dim cycles As Integer
        Dim i As Single

        'Aggiungo un gruppo di FR
        SelectedFRGroup = New SBFRGroup(Name, SelectedFRMat, x0, y0, x1, y1, tk)
        FRGroups.Add(SelectedFRGroup)

        ' larg first holds the strip length; it is reused later for the value passed as each
        ' fibre's second argument.
        larg = Math.Sqrt((x1 - x0) ^ 2 + (y1 - y0) ^ 2)

        'individuo le dimensioni della fibra
        Dim fibwidth, totarea, as_lin As Single

        ' Worked case for a strip from (0, 0) to (8, 0) with tk = 0.5: fibwidth = 0.25, so the
        ' counting loop visits 0, 0.25, 0.5, 0.75 and 1, giving cycles = 5. Then totarea = 4,
        ' as_lin = 0.8, A = 8 / 5 = 1.6 and larg = 0.8 / 1.6 = 0.5.
        fibwidth = 2 / larg
        If fibwidth > 1 Then fibwidth = 1
        totarea = tk * larg      'area totale

        cycles = 0
        ' Counts the steps with the same Single loop that places the fibres, so the area share per
        ' fibre matches the number of fibres actually created.
        For i = 0 To 1 Step fibwidth
            cycles = cycles + 1
        Next
        as_lin = totarea / cycles
        A = (x1 - x0) / cycles + tk * (y1 - y0) / larg
        larg = as_lin / A

        'Determino le coordinate della fibra che sto aggiungendo
        For i = 0 To 1 Step fibwidth
            ' i = 0 gives the end point (x1, y1) and i = 1 the start (x0, y0), so fibres are
            ' placed from the end back toward the start.
            xn = x0 * i + x1 * (1 - i)
            yn = y0 * i + y1 * (1 - i)

            'Aggiungo la singola fibra al gruppo
            SelectedFRGroup.FRs.Add(New SBFR(A, larg, xn, yn, actDef))
        Next


    End Sub

    ''' <summary>
    ''' Rebuilds the strip from the source geometry under a localised prefix plus the source name,
    ''' and reuses the first fibre's ActDef, so the source group needs at least one fibre. The copy
    ''' is built with the current SelectedFRMat, through AddFR.
    ''' </summary>
    Public Sub CopyFR(ByVal source As SBFRGroup)

        'copia una FR (mediante le fibre su cui è discretizzata)
        AddFR(lang3dm.Language.GetFromDictionary("SBSection", "SBSection_Msg001") & source.Name, source.x0, source.y0, source.x1, source.y1, _
         source.tk, source.FRs.SBFRCollection(0).ActDef)

    End Sub

    ''' <summary>
    ''' Adds an empty group, selects it and returns it for LoadSection to fill.
    ''' </summary>
    Public Function AddFRGroup() As SBFRGroup
        SelectedFRGroup = New SBFRGroup()
        FRGroups.Add(SelectedFRGroup)

        Return SelectedFRGroup
    End Function

#End Region


#Region " DISEGNO "

    ''' <summary>
    ''' Draws regions, rebars and FR groups, highlighting the selected one of each. It then draws a
    ''' cross of lines reaching 1000 drawing units either side of (Gx, Gy), the graphs, and, when
    ''' Rupture is set, a localised message near the top-left corner.
    ''' </summary>
    Public Overrides Sub Draw(ByVal gr As System.Drawing.Graphics, Optional ByVal Inactiva As Boolean = False, Optional ByVal AssignedPenScaleFactor As Single = -1, Optional Kineamatics As Boolean = False)
        Dim act As Boolean

        For Each sbr As SBRegion In Regions
            If sbr Is SelectedRegion Then
                act = True
            Else
                act = False
            End If
            sbr.Draw(gr, act)
        Next

        For Each sbr2 As SBRebar In Rebars
            If sbr2 Is SelectedRebar Then
                act = True
            Else
                act = False
            End If
            sbr2.Draw(gr, act)
        Next

        For Each sbr3 As SBFRGroup In FRGroups
            If sbr3 Is SelectedFRGroup Then
                act = True
            Else
                act = False
            End If
            sbr3.Draw(gr, act)
        Next

        'Draw Gx, Gy
        gr.DrawLine(pen, Gx - 1000, Gy, Gx + 1000, Gy)
        gr.DrawLine(pen, Gx, Gy - 1000, Gx, Gy + 1000)

        For Each sbg As SBGraphic In Graphs
            sbg.Draw(gr)
        Next

        If Rupture Then
            gr.DrawString(lang3dm.Language.GetFromDictionary("SBSection", "SBSection_Msg002"), font, brusht, 10, 10)
        End If

    End Sub

#End Region


#Region " GENERAZIONE DELLE FIBRE DEI CONCI "

    ''' <summary>
    ''' Splits every region into fibres, then refreshes Limits and the homogenised area and
    ''' centroid. Call it after editing geometry and before any analysis, because FindNeutral
    ''' brackets with Limits and MinSafety iterates the regions' fibres.
    ''' </summary>
    Public Sub GenerateRegionFibres()

        For Each rg As SBRegion In Regions
            rg.GenerateFibres()
        Next

        ComputeLimits()
        ComputeValues()
    End Sub

#End Region


#Region " CALCOLO DEL FATTORE DI SICUREZZA M "

    ''' <summary>
    ''' Returns the factor by which the current strain state can be scaled before the first element
    ''' reaches its limit strain, i.e. the minimum over elements of limit / |strain|. For example,
    ''' an ultimate limit of 0.0035 with a fibre at -0.001 gives 3.5, and a rebar at 0.002 with epss
    ''' 0.01 gives 5, so the result is 3.5. Returns -1 when no finite ratio was found but some
    ''' relevant material lacked a limit, and 0 when nothing was checked.
    ''' </summary>
    Public Function MinSafety(Optional ByVal RespectTo As RelevantCurvatureType = RelevantCurvatureType.Ultimate) As Single
        Dim fs As Single = 0
        Dim temp As Single = 0
        ' OTA records that a material acting in the fibre's sense had no limit strain; pres
        ' records that fs already holds a ratio, so the first ratio found starts the minimum.
        Dim OTA As Boolean = False
        Dim pres As Boolean = False

        If RespectTo = RelevantCurvatureType.Ultimate Then
            'CONCRETE
            For Each sBRegion2 As SBRegion In Regions
                For Each fiber2 As SBFibre In sBRegion2.Fibres

                    'Verifico Ultimate strain calcessruzzo
                    If fiber2.epsilon < 0 Then
                        If sBRegion2.Material.IsCompression Then
                            If sBRegion2.Material.HasUltimateEpsilon Then
                                ' Negating the quotient makes the ratio positive for a compressed
                                ' fibre when the limit is given as a positive magnitude.
                                temp = -sBRegion2.Material.UltimateEpsilon / fiber2.epsilon
                                If Not (Single.IsNaN(temp) Or Single.IsInfinity(temp)) Then
                                    If pres Then
                                        If temp < fs Then fs = temp
                                    Else
                                        fs = temp
                                        pres = True
                                    End If
                                End If
                            Else
                                OTA = True
                            End If
                        End If
                    Else
                        If sBRegion2.Material.IsTension Then
                            If sBRegion2.Material.HasUltimateEpsilon Then
                                ' A fibre at exactly zero strain lands in this branch and produces
                                ' an infinite or NaN ratio, which the next test discards.
                                temp = sBRegion2.Material.UltimateEpsilon / fiber2.epsilon
                                If Not (Single.IsNaN(temp) Or Single.IsInfinity(temp)) Then
                                    If pres Then
                                        If temp < fs Then fs = temp
                                    Else
                                        fs = temp
                                        pres = True
                                    End If
                                End If
                            Else
                                OTA = True
                            End If
                        End If
                    End If
                Next fiber2
            Next sBRegion2

            'STEEL s ULTIMATE - Check Rebars
            For Each r As SBRebar In Rebars
                ' Rebars are compared with their steel's epss using the absolute strain, whatever
                ' its sign and without a material-sense check.
                temp = r.Steel.epss / Math.Abs(r.Epsilon)
                If Not (Single.IsNaN(temp) Or Single.IsInfinity(temp)) Then
                    If pres Then
                        If temp < fs Then fs = temp
                    Else
                        fs = temp
                        pres = True
                    End If
                End If
            Next

            'Check FRs
            For Each f As SBFR In FRs
                ' Only section-level fibres with positive A take part, as in the curvature, moment
                ' and limits loops.
                If f.A > 0 Then
                    temp = f.fiber.epss / Math.Abs(f.Epsilon)
                    If Not (Single.IsNaN(temp) Or Single.IsInfinity(temp)) Then
                        If pres Then
                            If temp < fs Then fs = temp
                        Else
                            fs = temp
                            pres = True
                        End If
                    End If

                End If
            Next

            'SLE
        ElseIf RespectTo = RelevantCurvatureType.SteelYielding Then
            'STEEL s YIELDED - Check Rebars
            If Rebars.Count > 0 Then
                ' In the yielding check, rebar yield strains decide alone whenever any rebar
                ' exists; concrete yielding strains are used only for sections without rebars. FR
                ' fibres are checked in both cases.
                For Each r As SBRebar In Rebars
                    temp = r.Steel.epsyd / Math.Abs(r.Epsilon)

                    If Not (Single.IsNaN(temp) Or Single.IsInfinity(temp)) Then
                        If pres Then
                            If temp < fs Then fs = temp
                        Else
                            fs = temp
                            pres = True
                        End If
                    End If

                Next
            Else
                'CALCESTRUZZO Yielded
                For Each sBRegion2 As SBRegion In Regions
                    For Each fiber2 As SBFibre In sBRegion2.Fibres

                        If fiber2.epsilon < 0 Then
                            If sBRegion2.Material.IsCompression Then
                                If sBRegion2.Material.HasYieldingEpsilon Then
                                    temp = -sBRegion2.Material.YieldingEpsilon / fiber2.epsilon
                                    If Not (Single.IsNaN(temp) Or Single.IsInfinity(temp)) Then
                                        If pres Then
                                            If temp < fs Then fs = temp
                                        Else
                                            fs = temp
                                            pres = True
                                        End If
                                    End If
                                Else
                                    OTA = True
                                End If
                            End If
                        Else
                            If sBRegion2.Material.IsTension Then
                                If sBRegion2.Material.HasYieldingEpsilon Then
                                    temp = sBRegion2.Material.YieldingEpsilon / fiber2.epsilon
                                    If Not (Single.IsNaN(temp) Or Single.IsInfinity(temp)) Then
                                        If pres Then
                                            If temp < fs Then fs = temp
                                        Else
                                            fs = temp
                                            pres = True
                                        End If
                                    End If
                                Else
                                    OTA = True
                                End If
                            End If
                        End If
                    Next fiber2
                Next sBRegion2
            End If


            'Check FRs
            If FRs.Count > 0 Then
                For Each f As SBFR In FRs
                    If f.A > 0 Then
                        temp = f.fiber.epsyd / Math.Abs(f.Epsilon)
                        If Not (Single.IsNaN(temp) Or Single.IsInfinity(temp)) Then
                            If pres Then
                                If temp < fs Then fs = temp
                            Else
                                fs = temp
                                pres = True
                            End If
                        End If
                    End If
                Next
            End If

        End If

        ' -1 signals unbounded scaling to EstimateRelevantCurvature and EstimateUltimateNormal; a
        ' finite ratio, once found, takes precedence over OTA.
        If Not (pres) And OTA Then
            MinSafety = -1
        Else
            MinSafety = fs
        End If

    End Function

#End Region


#Region " IMPOSIZIONE DI CURVATURA E SFORZO ASSIALE "

    ''' <summary>
    ''' Imposes curvature ki about a neutral axis at y = yn on every element and recomputes Rupture
    ''' and Yielding from scratch. Each element's SetCurvatureX returns True on rupture.
    ''' Section-level FRs take part only with positive A and are also passed their own f.fiber.
    ''' </summary>
    Public Sub SetCurvatureX(ByVal ki As Single, ByVal yn As Single)

        Rupture = False
        Yielding = False
        TentativeNeutral = yn
        TentativeNeutralType = DirectionType.X
        'Regioni di calcestruzzo
        For Each r As SBRegion In Regions
            If r.SetCurvatureX(ki, yn) Then Rupture = True
            If r.Material.IsYielded Then Yielding = True

        Next


        For Each r2 As SBRebar In Rebars
            If (r2.SetCurvatureX(ki, yn)) Then Rupture = True
            If r2.Steel.Yielding Then Yielding = True
        Next

        For Each f As SBFRGroup In FRGroups
            If f.SetCurvatureX(ki, yn) Then Rupture = True
        Next

        For Each f As SBFR In FRs
            If f.A > 0 Then
                If f.SetCurvatureX(ki, yn, Nothing, f.fiber) Then
                    Rupture = True
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirror of SetCurvatureX with the neutral axis at x = xn; here region materials are not
    ''' consulted, so only rebars can set Yielding.
    ''' </summary>
    Public Sub SetCurvatureY(ByVal ki As Single, ByVal xn As Single)

        Rupture = False
        Yielding = False
        TentativeNeutral = xn
        TentativeNeutralType = DirectionType.Y
        'Regioni di calcestruzzo
        For Each r As SBRegion In Regions
            If (r.SetCurvatureY(ki, xn)) Then Rupture = True
        Next

        For Each r2 As SBRebar In Rebars
            If r2.SetCurvatureY(ki, xn) Then Rupture = True
            If r2.Steel.Yielding Then Yielding = True
        Next

        For Each f As SBFRGroup In FRGroups
            If f.SetCurvatureY(ki, xn) Then Rupture = True
        Next

        For Each f As SBFR In FRs
            If f.A > 0 Then
                If f.SetCurvatureY(ki, xn, Nothing, f.fiber) Then
                    Rupture = True
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Applies the same strain eps to every element, as EstimateUltimateNormal needs. Only Rupture
    ''' is reset, so Yielding keeps whatever the last curvature call left.
    ''' </summary>
    Public Sub SetUniform(ByVal eps As Single)

        Rupture = False

        For Each r As SBRegion In Regions
            If (r.SetUniform(eps)) Then Rupture = True
        Next

        For Each r2 As SBRebar In Rebars
            If r2.SetEpsilon(eps) Then Rupture = True
        Next

        For Each f As SBFRGroup In FRGroups
            If (f.SetUniform(eps)) Then Rupture = True
        Next

        For Each f As SBFR In FRs
            If f.A > 0 Then
                If f.SetEpsilon(eps) Then
                    Rupture = True
                End If
            End If
        Next

    End Sub

#End Region


#Region " DETERMINAZIONE DELL'ASSE NEUTRO "

    ''' <summary>
    ''' For a fixed curvature ki, moves the neutral axis until NormalForce equals N within toll. It
    ''' first widens the bracket from the section limits by secant extrapolation until N lies
    ''' between the forces at the two ends, then bisects for up to 101 trials. Axis True searches x
    ''' with SetCurvatureY; False searches y with SetCurvatureX. Nothing is returned: callers read
    ''' Rupture, moments and safety from the strain state left by the last evaluated trial.
    ''' </summary>
    Public Sub FindNeutral(ByVal ki As Single, ByVal N As Single, ByVal Axis As Boolean, Optional ByVal lw As ListView = Nothing)
        'Metodo di trisezione come algoritmo
        'cerca yn tale che si ottiene lo spannamento N
        'Ipotizzo che N sia strettamente monotona crescente con yn

        Dim toll, yx1, yx2, ns As Single
        Dim i As Integer

        ' The tolerance is one ten-thousandth of the ultimate axial force range; for example, 1000
        ' and -3000 give 0.4. EstimateUltimateNormal must therefore have run for both signs
        ' beforehand.
        toll = (NormalPosUlt - NormalNegUlt) / 10000

        If Axis Then
            yx1 = Limits.XMin
            yx2 = Limits.XMax
        Else
            yx1 = Limits.YMin
            yx2 = Limits.YMax
        End If

        Dim ysup, yinf, Nsup, Ninf, sgn As Single

        'Individuo gli estremi ysup yinf che individuano
        'un ysup a Trazione e un yinf a compressione con
        'Nsup e Ninf tali che Nsup>0.99 N e Ninf<N

        If Axis Then
            SetCurvatureY(ki, yx1)
            Ninf = NormalForce()
            SetCurvatureY(ki, yx2)
            Nsup = NormalForce()
        Else
            SetCurvatureX(ki, yx1)
            Ninf = NormalForce()
            SetCurvatureX(ki, yx2)
            Nsup = NormalForce()
        End If

        'Se ad esempio ki > 0 di sopra alloro la trazione
        'e ysup è la minore delle 2 yx1 e yx2 (laddove
        'si hanno trazioni)

        sgn = Math.Sign(ki)
        ' sgn flips the comparisons for negative curvature. With ki = 0, sgn is 0, the condition
        ' is false, and bracketing is skipped.
        While ((Ninf * sgn < N * sgn) Or (Nsup * sgn > N * sgn))
            If Ninf * sgn < N * sgn Then
                ysup = yx2
                yx2 = yx1
                ' Equal end forces mean the force did not change across the bracket; if that force
                ' already matches N, the current state is accepted as is.
                If Ninf = Nsup Then
                    If Math.Abs(Ninf - N) < toll Then
                        Exit Sub
                    End If
                End If

                ' Secant extrapolation through (yx1, Ninf) and (old yx2, Nsup) to the level N. For
                ' example, with Ninf = -50 at y = 0, Nsup = 50 at y = 10 and N = 100, yx1 moves to
                ' 15 while yx2 takes the old 0 with its force as Nsup. Ninf always belongs to yx1
                ' and Nsup to yx2.
                yx1 = yx1 - (ysup - yx1) * (N - Ninf) / (Ninf - Nsup)
                If Axis Then
                    SetCurvatureY(ki, yx1)
                Else
                    SetCurvatureX(ki, yx1)
                End If

                'estendo la misura...
                Nsup = Ninf
                Ninf = NormalForce()

            ElseIf Nsup * sgn > N * sgn Then
                yinf = yx1
                yx1 = yx2
                If Ninf = Nsup Then
                    If Math.Abs(Ninf - N) < toll Then
                        Exit Sub
                    End If
                End If

                ' Mirror step that pushes yx2 outward when the force at yx2 is still beyond N; yx1
                ' takes the old yx2 and its force.
                yx2 = yx2 + (yx2 - yinf) * (Nsup - N) / (Ninf - Nsup)

                If Axis Then
                    SetCurvatureY(ki, yx2)
                Else
                    SetCurvatureX(ki, yx2)
                End If

                'estendo le misure...
                Ninf = Nsup
                Nsup = NormalForce()
            End If

        End While
        'abbiamo individuato ysup e yinf,
        'Nsup>N>Ninf
        yn = 0.5 * (yx1 + yx2)
        ' Bisection starts at the bracket midpoint, stored in the field yn, and counts trials in
        ' i.
        i = 0

        Do
            i = i + 1
            If Axis Then
                SetCurvatureY(ki, yn)
                ns = NormalForce()
            Else
                SetCurvatureX(ki, yn)
                ns = NormalForce()
            End If
            If Math.Abs(ns - N) < toll Then
                Exit Sub
            End If

            ' The sign of (ns - N) * ki decides which end the midpoint replaces, so the search
            ' direction follows the sign of the curvature.
            If (ns - N) * ki < 0 Then
                yx2 = yn
                yn = 0.5 * (yx1 + yx2)
            Else
                yx1 = yn
                yn = 0.5 * (yx1 + yx2)
            End If
        Loop While i <= 100

        ' Reached only when no trial met the tolerance; the logged line reports ki, the last
        ' computed force and the target N.
        If Not lw Is Nothing Then
            lw.Items.Add(lang3dm.Language.GetFromDictionary("SBSection", "SBSection_Msg006") & UtilBase.FormatStd(ki) & lang3dm.Language.GetFromDictionary("SBSection", "SBSection_Msg007") & _
                    UtilBase.FormatStd(ns) & lang3dm.Language.GetFromDictionary("SBSection", "SBSection_Msg008") & UtilBase.FormatStd(N))
        End If

    End Sub

#End Region


#Region " CALCOLO DELLE CURVE M-cHI "

    ''' <summary>
    ''' Finds the largest curvature of the given sign for which the section stays within its limits
    ''' under axial force N. Starting from ki = ±1e-5, each pass centres the neutral axis with
    ''' FindNeutral and multiplies ki by MinSafety. It stops once the factor lies in [0.99, 1] after
    ''' a stable curvature has been recorded, or after 20 scalings. The result goes to the ultimate
    ''' or yield field for the chosen axis and sign.
    ''' </summary>
    Public Sub EstimateRelevantCurvature(ByVal RelevantCurvatureType As RelevantCurvatureType, ByVal N As Single, ByVal Axis As Boolean, ByVal Neg As Boolean, Optional ByVal lw As ListView = Nothing)

        'N è tens positivo

        Dim ki, fs, deltaki As Single
        Dim maxStable, minUnstable As Single
        Dim sgn As Single
        Dim i As Integer

        ' Example: ki = 1e-5 with fs = 250 is stable, so maxStable = 1e-5 and ki becomes 2.5e-3.
        ' Then fs = 0.98 marks it past the limit and ki becomes 2.45e-3. Finally fs = 1.0 is
        ' accepted, and 2.45e-3 is stored.
        ki = 0.00001
        deltaki = 0.01
        maxStable = 0
        minUnstable = 1

        'Determino il segno della ki
        sgn = 1

        If Neg Then
            ki = -ki
            maxStable = -maxStable
            minUnstable = -minUnstable
            sgn = -1
        End If

        Do
            FindNeutral(ki, N, Axis, lw)
            fs = MinSafety(RelevantCurvatureType)

            ' A negative factor means no limit strain applies; the curvature is stored as +1 or
            ' -1, and in the ultimate case InfiniteCurvature is raised.
            If fs < 0 Then
                'Infinite chi
                If RelevantCurvatureType = RelevantCurvatureType.Ultimate Then
                    InfiniteCurvature = True
                    If Neg Then
                        If Axis Then
                            YCurvatureNegUlt = -1
                        Else
                            XCurvatureNegUlt = -1
                        End If
                    Else
                        If Axis Then
                            YCurvaturePosUlt = 1
                        Else
                            XCurvaturePosUlt = 1
                        End If
                    End If
                Else
                    If Neg Then
                        If Axis Then
                            YCurvatureNegYield = -1
                        Else
                            XCurvatureNegYield = -1
                        End If
                    Else
                        If Axis Then
                            YCurvaturePosYield = 1
                        Else
                            XCurvaturePosYield = 1
                        End If
                    End If
                End If
                Exit Sub
            End If

            If RelevantCurvatureType = RelevantCurvatureType.Ultimate Then
                InfiniteCurvature = False
            End If

            ' A factor of 0, from nothing checked or a zero limit strain, stores curvature 0,
            ' which the sweeps and refiners treat as having no curve.
            If fs = 0 Then
                'EStamento inaccettabile
                If RelevantCurvatureType = RelevantCurvatureType.Ultimate Then
                    If Neg Then
                        If Axis Then
                            YCurvatureNegUlt = 0
                        Else
                            XCurvatureNegUlt = 0
                        End If
                    Else
                        If Axis Then
                            YCurvaturePosUlt = 0
                        Else
                            XCurvaturePosUlt = 0
                        End If
                    End If
                Else
                    If Neg Then
                        If Axis Then
                            YCurvatureNegYield = 0
                        Else
                            XCurvatureNegYield = 0
                        End If
                    Else
                        If Axis Then
                            YCurvaturePosYield = 0
                        Else
                            XCurvaturePosYield = 0
                        End If
                    End If

                End If
                Exit Sub
            ElseIf (((fs < 1 - deltaki) Or (fs > 1)) And (i < 20)) Or (maxStable = 0) Then

                'fs fuori dall'estremo accettabile
                If fs < 1 Then
                    ' Factors below 1 mark ki as past the limit; factors of 1 or more record it as
                    ' the largest stable curvature so far.
                    If ki * sgn < minUnstable * sgn Then
                        minUnstable = ki
                    End If
                ElseIf ki * sgn > maxStable * sgn Then
                    maxStable = ki
                End If

                ' Scaling by the factor moves ki toward the curvature at which the governing
                ' element just reaches its limit, to the extent strains grow in proportion to
                ' curvature.
                ki = ki * fs
                i = i + 1
            Else
                'Soluzione accettabile
                Exit Do
            End If
        Loop While i < 10000
        ' The accepted ki itself counts as stable whenever it exceeds the stored maximum.
        If ki * sgn > maxStable * sgn Then
            maxStable = ki
        End If

        If RelevantCurvatureType = RelevantCurvatureType.Ultimate Then
            'Metto a posto la curvatura in una delle 2
            If Neg Then
                If Axis Then
                    YCurvatureNegUlt = maxStable
                Else
                    XCurvatureNegUlt = maxStable
                End If
            Else
                If Axis Then
                    YCurvaturePosUlt = maxStable
                Else
                    XCurvaturePosUlt = maxStable

                End If
            End If

        Else
            'Metto a posto la curvatura di yielding
            If Neg Then
                If Axis Then
                    YCurvatureNegYield = maxStable
                Else
                    XCurvatureNegYield = maxStable

                End If
            Else
                If Axis Then
                    YCurvaturePosYield = maxStable
                Else
                    XCurvaturePosYield = maxStable
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Samples moment against curvature about x for the sign chosen by Neg. It steps from one
    ''' thousandth of fifteen times the ultimate curvature up to that bound in about 1000 equal
    ''' steps; for example, an ultimate of 0.002 gives 3e-5 to 0.03 in steps of 2.997e-5. For a
    ''' negative ultimate the step is negative too, so the For loop counts down. The sweep stops at
    ''' the first rupture.
    ''' </summary>
    Public Sub ComputeMCurvatureX(ByVal N As Single, ByVal Neg As Boolean, Optional ByVal lw As ListView = Nothing, Optional ByVal pb As ToolStripProgressBar = Nothing, Optional ByVal sl As ToolStripStatusLabel = Nothing)
        'N è tens positivo

        Dim currki, maxki, minki, deltaki As Single
        Dim cycles As Integer
        Dim tempChList As NumericList
        Dim tempMomList As NumericList

        If Neg Then
            maxki = XCurvatureNegUlt * 15
        Else
            maxki = XCurvaturePosUlt * 15
        End If
        minki = maxki / 1000
        deltaki = (maxki - minki) / 1000

        ' Curvature 0 from the estimator leaves only the point (0, 0), which BilateralMCurvatureX
        ' turns into an all-zero fit because it needs at least three samples.
        If maxki = 0 Then
            'Non ci sono curve
            If Neg Then
                XCurvatureNeg = New NumericList(1, False)
                XMomentNeg = New NumericList(1, False)
                XCurvatureNeg.Add(0)
                XMomentNeg.Add(0)
            Else
                XCurvaturePos = New NumericList(1, False)
                XMomentPos = New NumericList(1, False)
                XCurvaturePos.Add(0)
                XMomentPos.Add(0)
            End If
            Exit Sub
        End If

        'determino quanti cicli si dovrà fare per guardare se ho rottura
        cycles = 0
        ' Dry run of the same Single loop, so the lists and the progress bar are sized to the real
        ' number of steps.
        For currki = minki To maxki Step deltaki
            cycles = cycles + 1
        Next


        If Not pb Is Nothing Then
            pb.Minimum = 0
            pb.Maximum = cycles
            pb.Visible = True
        End If
        If Not sl Is Nothing Then
            If Neg Then
                sl.Text = lang3dm.Language.GetFromDictionary("SBSection", "SBSection_Msg009")
            Else
                sl.Text = lang3dm.Language.GetFromDictionary("SBSection", "SBSection_Msg010")
            End If
            sl.Visible = True
        End If

        If Neg Then
            XCurvatureNeg = New NumericList(cycles, False)
            XMomentNeg = New NumericList(cycles, False)
            tempChList = XCurvatureNeg
            tempMomList = XMomentNeg
        Else
            XCurvaturePos = New NumericList(cycles, False)
            XMomentPos = New NumericList(cycles, False)
            tempChList = XCurvaturePos
            tempMomList = XMomentPos
        End If

        'Essendo convessa verso i positivi e verso i negativi
        '(convessa verso l'interno) Chi sarà monotona
        '(anche strettamente) crescente con currki
        tempChList.Add(0)
        tempMomList.Add(0)

        cycles = 0


        For currki = minki To maxki Step deltaki
            ' Each step re-centres the neutral axis for axial force N; Axis False makes
            ' FindNeutral drive SetCurvatureX.
            FindNeutral(currki, N, False, lw)
            ' A rupturing step is not recorded; ComputeState is read while the section still holds
            ' that ruptured state, and the progress UI is hidden before leaving.
            If Rupture Then
                If Not lw Is Nothing Then
                    lw.Items.Add(lang3dm.Language.GetFromDictionary("SBSection", "SBSection_Msg011") & UtilBase.FormatStd(currki))
                End If

                tempChList.Trim(tempChList.NextEntry - 1)
                tempMomList.Trim(tempChList.NextEntry - 1)


                'Rupture: stati che corrispondano a rottura
                If Neg Then
                    stateRuptureNeg = ComputeState()
                Else
                    StateRupturePos = ComputeState()
                End If

                If Not pb Is Nothing Then pb.Visible = False
                If Not sl Is Nothing Then sl.Visible = False

                Exit Sub


            Else
                tempChList.Add(currki)
                tempMomList.Add(MomentX())
            End If


            cycles = cycles + 1
            If Not pb Is Nothing Then
                ' The value is clamped so it never exceeds the maximum set from the dry run.
                If cycles < pb.Maximum Then
                    pb.Value = cycles
                Else
                    pb.Value = pb.Maximum
                End If

                ' DoEvents lets the form repaint during the long sweep; it runs only when a
                ' progress bar was supplied.
                Application.DoEvents()
            End If
        Next
        If Not pb Is Nothing Then
            pb.Visible = False
        End If
        If Not sl Is Nothing Then sl.Visible = False

    End Sub

    ''' <summary>
    ''' Same sweep about y, with FindNeutral on Axis True. Here the bound is 1.5 times the ultimate
    ''' curvature and the range is split into about 100 steps; for example, 0.002 gives 2e-5 to
    ''' 0.003 in steps of 2.97e-5. No rupture line is written to lw here.
    ''' </summary>
    Public Sub ComputeMCurvatureY(ByVal N As Single, ByVal Neg As Boolean, Optional ByVal lw As ListView = Nothing, Optional ByVal pb As ToolStripProgressBar = Nothing, Optional ByVal sl As ToolStripStatusLabel = Nothing)

        Dim currki, maxki, minki, deltaki As Single
        Dim cycles As Integer
        Dim tempChList As NumericList
        Dim tempMomList As NumericList

        'N è tens positiva

        If Neg Then
            maxki = YCurvatureNegUlt * 1.5
        Else
            maxki = YCurvaturePosUlt * 1.5
        End If
        minki = maxki / 100
        deltaki = (maxki - minki) / 100

        If maxki = 0 Then
            'Non ci sono curve
            If Neg Then
                YCurvatureNeg = New NumericList(1, False)
                YMomentNeg = New NumericList(1, False)
                YCurvatureNeg.Add(0)
                YMomentNeg.Add(0)
            Else
                YCurvaturePos = New NumericList(1, False)
                YMomentPos = New NumericList(1, False)
                YCurvaturePos.Add(0)
                YMomentPos.Add(0)
            End If
            Exit Sub
        End If

        'determino quanti cicli si dovrà fare per guardare se ho rottura
        cycles = 0
        For currki = minki To maxki Step deltaki
            cycles = cycles + 1
        Next


        If Not pb Is Nothing Then
            pb.Minimum = 0
            pb.Maximum = cycles
            pb.Visible = True
        End If
        If Not sl Is Nothing Then
            If Neg Then
                sl.Text = lang3dm.Language.GetFromDictionary("SBSection", "SBSection_Msg012")
            Else
                sl.Text = lang3dm.Language.GetFromDictionary("SBSection", "SBSection_Msg013")
            End If
            sl.Visible = True
        End If

        If Neg Then
            YCurvatureNeg = New NumericList(cycles, False)
            YMomentNeg = New NumericList(cycles, False)
            tempChList = YCurvatureNeg
            tempMomList = YMomentNeg
        Else
            YCurvaturePos = New NumericList(cycles, False)
            YMomentPos = New NumericList(cycles, False)
            tempChList = YCurvaturePos
            tempMomList = YMomentPos
        End If

        'Essendo convessa verso i positivi e verso i negativi
        '(convessa verso l'interno) ki sarà monotona
        '(anche strettamente) crescente con currki
        tempChList.Add(0)
        tempMomList.Add(0)

        cycles = 0


        For currki = minki To maxki Step deltaki
            FindNeutral(currki, N, True, lw)
            If Rupture Then
                tempChList.Trim(tempChList.NextEntry - 1)
                tempMomList.Trim(tempChList.NextEntry - 1)

                If Neg Then
                    stateRuptureNeg = ComputeState()
                Else
                    StateRupturePos = ComputeState()
                End If


                If Not pb Is Nothing Then pb.Visible = False
                If Not sl Is Nothing Then sl.Visible = False

                Exit Sub


            Else
                tempChList.Add(currki)
                tempMomList.Add(MomentY())
            End If

            cycles = cycles + 1
            If Not pb Is Nothing Then
                pb.Value = cycles
                Application.DoEvents()
            End If
        Next

        If Not pb Is Nothing Then pb.Visible = False
        If Not sl Is Nothing Then sl.Visible = False
    End Sub

#Region " Refine "

    ''' <summary>
    ''' Sets the ultimate curvature about x and its moment. Zero stays zero with a zero moment. When
    ''' the last Ultimate estimate flagged infinite curvature, the stored ±1 is kept and the moment
    ''' is taken there. Otherwise curvature restarts at 99% of the estimate and grows in steps of 1%
    ''' of that start until a trial ruptures; for example, 0.002 gives trials 0.00198, 0.0019998,
    ''' 0.0020196 and so on.
    ''' </summary>
    Public Sub RefineMUltX(ByVal N As Single, ByVal Neg As Boolean, Optional ByVal lw As ListView = Nothing)

        Dim knew, kold, deltaki As Single

        If Neg Then
            kold = XCurvatureNegUlt
        Else
            kold = XCurvaturePosUlt
        End If


        If kold = 0 Then
            If Neg Then
                XCurvatureNegUlt = 0
                XMomentNegUlt = 0
            Else
                XCurvaturePosUlt = 0
                XMomentPosUlt = 0
            End If

        Else

            If InfiniteCurvature Then
                'curvatura infinta
                FindNeutral(kold, N, False)
                If Neg Then
                    XCurvatureNegUlt = kold
                    XMomentNegUlt = MomentX()
                Else
                    XCurvaturePosUlt = kold
                    XMomentPosUlt = MomentX()
                End If

            Else
                'Assegnazione non preferibile, comunque
                knew = 0.99 * kold
                deltaki = 0.01 * knew
                ' The loop ends only when FindNeutral leaves Rupture set, and the stored moment is
                ' read from that first rupturing state.
                Do
                    FindNeutral(knew, N, False, lw)
                    If Rupture Then
                        Exit Do
                    Else
                        knew = knew + deltaki
                    End If
                Loop
                If Neg Then
                    XCurvatureNegUlt = knew
                    XMomentNegUlt = MomentX()
                Else
                    XCurvaturePosUlt = knew
                    XMomentPosUlt = MomentX()
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Same refinement about y, driving FindNeutral with Axis True and reading MomentY.
    ''' </summary>
    Public Sub RefineMUltY(ByVal N As Single, ByVal Neg As Boolean, Optional ByVal lw As ListView = Nothing)

        Dim knew, kold, deltaki As Single

        If Neg Then
            kold = YCurvatureNegUlt
        Else
            kold = YCurvaturePosUlt
        End If

        If kold = 0 Then
            If Neg Then
                YCurvatureNegUlt = 0
                YMomentNegUlt = 0
            Else
                YCurvaturePosUlt = 0
                YMomentPosUlt = 0
            End If

        Else
            If InfiniteCurvature Then
                'curvatura infinta
                FindNeutral(kold, N, True)
                If Neg Then
                    YCurvatureNegUlt = kold
                    YMomentNegUlt = MomentY()
                Else
                    YCurvaturePosUlt = kold
                    YMomentPosUlt = MomentY()
                End If

            Else
                knew = 0.99 * kold
                deltaki = 0.01 * knew
                Do
                    FindNeutral(knew, N, True, lw)
                    If Rupture Then
                        Exit Do
                    Else
                        knew = knew + deltaki
                    End If
                Loop
                If Neg Then
                    YCurvatureNegUlt = knew
                    YMomentNegUlt = MomentY()
                Else
                    YCurvaturePosUlt = knew
                    YMomentPosUlt = MomentY()
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Refines the yield curvature about x the same way, but a trial stops the search when it
    ''' yields or ruptures, and no moment is stored.
    ''' </summary>
    Public Sub RefineChiYieldingX(ByVal N As Single, ByVal Neg As Boolean, Optional ByVal lw As ListView = Nothing)

        Dim knew, kold, deltaki As Single


        If Neg Then
            kold = XCurvatureNegYield
        Else
            kold = XCurvaturePosYield
        End If

        If kold = 0 Then
            If Neg Then
                XCurvatureNegYield = 0
            Else
                XCurvaturePosYield = 0
            End If

        Else
            If InfiniteCurvature Then
                'curvatura infinta
                FindNeutral(kold, N, False)
                If Neg Then
                    XCurvatureNegYield = kold
                Else
                    XCurvaturePosYield = kold
                End If

            Else
                knew = 0.99 * kold
                deltaki = 0.01 * knew
                Do
                    FindNeutral(knew, N, False, lw)
                    If (Yielding Or Rupture) Then
                        Exit Do
                    Else
                        knew = knew + deltaki
                    End If
                Loop



                If Neg Then
                    XCurvatureNegYield = knew
                Else
                    XCurvaturePosYield = knew
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Y counterpart of RefineChiYieldingX; since SetCurvatureY lets only rebar steel raise
    ''' Yielding, a section without yielding rebars steps on until rupture.
    ''' </summary>
    Public Sub RefineChiYieldingY(ByVal N As Single, ByVal Neg As Boolean, Optional ByVal lw As ListView = Nothing)

        Dim knew, kold, deltaki As Single

        If Neg Then
            kold = YCurvatureNegYield
        Else
            kold = YCurvaturePosYield
        End If

        If kold = 0 Then
            If Neg Then
                YCurvatureNegYield = 0
            Else
                YCurvaturePosYield = 0
            End If

        Else
            If InfiniteCurvature Then
                'curvatura infinta
                FindNeutral(kold, N, True)
                If Neg Then
                    YCurvatureNegYield = kold
                Else
                    YCurvaturePosYield = kold
                End If

            Else
                knew = 0.99 * kold
                deltaki = 0.01 * knew
                Do
                    FindNeutral(knew, N, True, lw)
                    If (Yielding Or Rupture) Then
                        Exit Do
                    Else
                        knew = knew + deltaki
                    End If
                Loop
                If Neg Then
                    YCurvatureNegYield = knew
                Else
                    YCurvaturePosYield = knew
                End If
            End If
        End If
    End Sub

#End Region

#End Region


#Region " CALCOLO DELLO SFORZO NORMALE "

    ''' <summary>
    ''' Finds the axial force at the largest admissible uniform strain of the given sign. A trial
    ''' strain of ±1e-5 is divided by 10 until it causes no rupture, MinSafety gives the scale
    ''' factor to the first limit, and the force at the scaled strain is stored. For instance, a
    ''' factor of 350 at 1e-5 evaluates the state at 3.5e-3.
    ''' </summary>
    Public Sub EstimateUltimateNormal(ByVal Neg As Boolean)

        Dim eps As Single = 0.00001

        If Neg Then eps = -eps

        'Individuo eps in modo che il primo SetUniform vada bene
        Do
            SetUniform(eps)
            If Rupture Then
                eps = eps / 10
            Else
                Exit Do
            End If
        Loop
        Dim fs As Single
        fs = MinSafety(RelevantCurvatureType.Ultimate)


        ' A factor of 0 stores zero force; -1 marks the force unbounded and leaves the stored
        ' value alone; a factor below 1 ends with Error 200.
        If fs = 0 Then
            'EStamento inaccettabile
            If Neg Then
                InfiniteNormalNeg = False
                NormalNegUlt = 0
            Else
                InfiniteNormalPos = False
                NormalPosUlt = 0
            End If
            Exit Sub
        ElseIf fs < 0 Then
            If Neg Then
                InfiniteNormalNeg = True
            Else
                InfiniteNormalPos = True
            End If
            Exit Sub
        ElseIf fs < 1 Then
            Error 200

        Else
            SetUniform(eps * fs)
            If Neg Then
                InfiniteNormalNeg = False
                NormalNegUlt = NormalForce()
            Else
                InfiniteNormalPos = False
                NormalPosUlt = NormalForce()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Summarises the current strain state for SBWhyRupture: the largest concrete compression,
    ''' taken as -epsilon over all region fibres; the largest absolute rebar strain; and the largest
    ''' positive strain over group fibres and positive-area section fibres. Each maximum starts at
    ''' 0, so a state without such a strain reports 0.
    ''' </summary>
    Public Function ComputeState() As SBWhyRupture
        'Serve a determinare in quale fibra si è rotto il conglomerato ecc. ecc..

        Dim tsbr As New SBWhyRupture
        Dim maxepsilon As Single

        'scansiono le fibre dei vari conci e determino l'ultimo superato

        maxepsilon = 0
        For Each sBRegion1 As SBRegion In Regions
            For Each fiber1 As SBFibre In sBRegion1.Fibres

                If -fiber1.epsilon > maxepsilon Then
                    maxepsilon = -fiber1.epsilon
                End If
            Next fiber1
        Next sBRegion1
        tsbr.SetConcrete(maxepsilon)

        maxepsilon = 0
        For Each r2 As SBRebar In Rebars

            If r2.Epsilon > maxepsilon Then
                maxepsilon = r2.Epsilon
            End If

            If -r2.Epsilon > maxepsilon Then
                maxepsilon = -r2.Epsilon
            End If
        Next
        tsbr.SetSteel(maxepsilon)

        'Scorrimento delle FRs
        maxepsilon = 0
        For Each f As SBFRGroup In FRGroups
            For Each f2 As SBFR In f.FRs
                If f2.Epsilon > maxepsilon Then
                    maxepsilon = f2.Epsilon
                End If
            Next
        Next

        For Each f2 As SBFR In FRs
            If f2.A > 0 Then
                If f2.Epsilon > maxepsilon Then
                    maxepsilon = f2.Epsilon
                End If
            End If
        Next
        tsbr.SetFR(maxepsilon)

        Return tsbr


    End Function

    ''' <summary>
    ''' Sums the axial force contributions of regions, rebars, FR groups and section-level FRs for
    ''' the current strain state; FindNeutral keeps moving the neutral axis until this sum meets its
    ''' target.
    ''' </summary>
    Public Function NormalForce() As Single
        Dim tsm As Single = 0
        Dim tsmp As Single = 0
        Dim tsmn As Single = 0
        Dim deps As Single = 0

        'CALCOLATO NORMAL FORCE
        For Each sBRegion2 As SBRegion In Regions
            tsmp += sBRegion2.NormalForce
            tsm += sBRegion2.NormalForce
        Next sBRegion2

        For Each r3 As SBRebar In Rebars
            tsm += r3.NormalForce
            If r3.NormalForce > 0 Then
                tsmp += r3.NormalForce
            Else
                tsmn += r3.NormalForce
            End If
        Next
        For Each f As SBFRGroup In FRGroups
            tsm += f.NormalForce
        Next

        For Each f2 As SBFR In FRs
            tsm += f2.NormalForce
        Next

        Return tsm

    End Function

    ''' <summary>
    ''' Sums moment contributions about x for the current state; section-level FRs count only with
    ''' positive A.
    ''' </summary>
    Public Function MomentX() As Single
        Dim tsm As Single = 0

        For Each sBRegion As SBRegion In Regions
            tsm += sBRegion.MomentX
        Next sBRegion

        For Each r3 As SBRebar In Rebars
            tsm += r3.MomentX
        Next
        For Each f As SBFRGroup In FRGroups
            tsm += f.MomentX
        Next
        'Momento delle FR
        'ANCHE FRs
        For Each f2 As SBFR In FRs
            If f2.A > 0 Then tsm += f2.MomentX
        Next
        Return tsm
    End Function

    Public Function MomentY() As Single
        Dim tsm As Single = 0

        For Each sBRegion As SBRegion In Regions
            tsm += sBRegion.MomentY
        Next sBRegion

        For Each r3 As SBRebar In Rebars
            tsm += r3.MomentY
        Next
        For Each f As SBFRGroup In FRGroups
            tsm += f.MomentY
        Next

        'Momento delle FR
        'ANCHE FRs
        For Each f2 As SBFR In FRs
            If f2.A > 0 Then
                tsm += f2.MomentY
            End If
        Next
        Return tsm

    End Function

#End Region


#Region " CARATTERISTICHE GEOMETRICHE "

    ''' <summary>
    ''' Computes the homogenised area and first moments, weighting each contribution by its
    ''' material's Hom. For example, two bars with A = 1 and Hom = 1 at x = 0 and x = 10 give Area =
    ''' 2, Sy = 10 and Gx = 5. Group fibres use the group's FRMat, and section fibres use their own
    ''' fiber material.
    ''' </summary>
    Private Sub ComputeValues()
        Dim tsm As Single
        Area = 0
        Sx = 0
        Sy = 0
        'Conci
        For Each sbr As SBRegion In Regions
            tsm = sbr.Material.Hom
            Area += tsm * sbr.Area
            Sx += tsm * sbr.Sx
            Sy += tsm * sbr.Sy
        Next

        'Acciaio
        For Each sbr2 As SBRebar In Rebars
            tsm = sbr2.Steel.Hom
            Area += tsm * sbr2.A
            Sx += tsm * sbr2.A * sbr2.y
            Sy += tsm * sbr2.A * sbr2.x
        Next

        'FR
        For Each sbr3 As SBFRGroup In FRGroups
            tsm = sbr3.FRMat.Hom
            For Each sbr4 As SBFR In sbr3.FRs
                Area += tsm * sbr4.A
                Sx += tsm * sbr4.A * sbr4.y
                Sy += tsm * sbr4.A * sbr4.x
            Next
        Next
        For Each sbr4 As SBFR In FRs
            If sbr4.A > 0 Then
                tsm = sbr4.fiber.Hom
                Area += tsm * sbr4.A
                Sx += tsm * sbr4.A * sbr4.y
                Sy += tsm * sbr4.A * sbr4.x
            End If
        Next


        ' With nothing in the section, Area is 0 and these Single divisions give NaN.
        Gx = Sy / Area
        Gy = Sx / Area
    End Sub

#End Region


#Region " MOMENTO CENTRALE "

    ''' <summary>
    ''' Fits a bilinear curve through (0, 0), a knee and the last sample. The second branch has the
    ''' slope of the last sampled segment, and the knee is placed so that both curves enclose the
    ''' same area I. Worked case: curvatures 0, 1, 2 with moments 0, 10, 12 give I = 16, end point
    ''' (2, 12) and slope 2. The knee curvature is then (32 + 8 - 48) / (4 - 12) = 1 and the knee
    ''' moment 12 - 2 = 10.
    ''' </summary>
    Public Sub BilateralMCurvatureX(ByVal Neg As Boolean)
        'Bilatero tale che:
        'Mult / Mbil  = Chiult / Chibil

        'in pratica la risposta nel tratto elastico è approssimante con una
        'bilatera che ha stessa tangente iniziale e congruenza del momento
        'nel punto di snervamento, valore della curvatura Chi Mult S
        'Dovrà inoltre valere geometricamente

        Dim chi, m As NumericList
        Dim I As Single
        Dim i1, k As Integer
        Dim deltachi, mm, mp As Single
        Dim initA As Integer

        If Neg Then
            chi = XCurvatureNeg
            m = XMomentNeg
        Else
            chi = XCurvaturePos
            m = XMomentPos
        End If

        I = 0
        k = chi.NumOfData

        ' Trapezoidal rule over consecutive samples gives the area under the sampled
        ' moment-curvature curve.
        For i1 = 1 To k - 1
            deltachi = chi.Data(i1) - chi.Data(i1 - 1)
            mm = m.Data(i1 - 1)
            mp = m.Data(i1)
            I = I + 0.5 * deltachi * (mm + mp)

        Next
        initA = 0
        If Neg Then
            ' Fewer than three samples, as after a zero ultimate curvature or a rupture at the
            ' first step, give an all-zero fit.
            If k < 3 Then
                XCBilUltNeg = 0
                XMBilUltNeg = 0
                XCBilYieldNeg = 0
                XMBilYieldNeg = 0
                Exit Sub
            End If
            XCBilUltNeg = chi.Data(k - 1)
            XMBilUltNeg = m.Data(k - 1)
            Dim arho As Single
            arho = (m.Data(k - 1) - m.Data(k - 2 - initA)) / (chi.Data(k - 1) - chi.Data(k - 2 - initA))
            XCBilYieldNeg = (2 * I + arho * XCBilUltNeg ^ 2 - 2 * XMBilUltNeg * XCBilUltNeg) / (arho * XCBilUltNeg - XMBilUltNeg)
            XMBilYieldNeg = XMBilUltNeg - arho * (XCBilUltNeg - XCBilYieldNeg)
        Else
            If k < 3 Then
                XCBilUltPos = 0
                XMBilUltPos = 0
                XCBilYieldPos = 0
                XMBilYieldPos = 0
                Exit Sub
            End If
            XCBilUltPos = chi.Data(k - 1)
            XMBilUltPos = m.Data(k - 1)
            Dim arho As Single
            arho = (m.Data(k - 1) - m.Data(k - 2 - initA)) / (chi.Data(k - 1) - chi.Data(k - 2 - initA))
            XCBilYieldPos = (2 * I + arho * XCBilUltPos ^ 2 - 2 * XMBilUltPos * XCBilUltPos) / (arho * XCBilUltPos - XMBilUltPos)
            XMBilYieldPos = XMBilUltPos - arho * (XCBilUltPos - XCBilYieldPos)
        End If


    End Sub

    ''' <summary>
    ''' Same equal-area fit applied to the curves about y.
    ''' </summary>
    Public Sub BilateralMCurvatureY(ByVal Neg As Boolean)
        'Bilatero tale che:
        'Mult / Mbil  = Chiult / Chibil

        'in pratica la risposta nel tratto elastico è approssimante con una
        'bilatera che ha stessa tangente iniziale e congruenza del momento
        'nel punto di snervamento, valore della curvatura Chi Mult S
        'Dovrà inoltre valere geometricamente

        Dim chi, m As NumericList
        Dim I As Single
        Dim i1, k As Integer
        Dim deltachi, mm, mp As Single
        Dim initA As Integer

        If Neg Then
            chi = YCurvatureNeg
            m = YMomentNeg
        Else
            chi = YCurvaturePos
            m = YMomentPos
        End If

        I = 0
        k = chi.NumOfData

        For i1 = 1 To k - 1
            deltachi = chi.Data(i1) - chi.Data(i1 - 1)
            mm = m.Data(i1 - 1)
            mp = m.Data(i1)
            I = I + 0.5 * deltachi * (mm + mp)

        Next
        initA = 0
        If Neg Then
            If k < 3 Then
                YCBilUltNeg = 0
                YMBilUltNeg = 0
                YCBilYieldNeg = 0
                YMBilYieldNeg = 0
                Exit Sub

            End If
            YCBilUltNeg = chi.Data(k - 1)
            YMBilUltNeg = m.Data(k - 1)
            Dim arho As Single
            arho = (m.Data(k - 1) - m.Data(k - 2 - initA)) / (chi.Data(k - 1) - chi.Data(k - 2 - initA))
            YCBilYieldNeg = (2 * I + arho * YCBilUltNeg ^ 2 - 2 * YMBilUltNeg * YCBilUltNeg) / (arho * YCBilUltNeg - YMBilUltNeg)
            YMBilYieldNeg = YMBilUltNeg - arho * (YCBilUltNeg - YCBilYieldNeg)
        Else

            If k < 3 Then
                YCBilUltPos = 0
                YMBilUltPos = 0
                YCBilYieldPos = 0
                YMBilYieldPos = 0
                Exit Sub
            End If
            YCBilUltPos = chi.Data(k - 1)
            YMBilUltPos = m.Data(k - 1)
            Dim arho As Single
            arho = (m.Data(k - 1) - m.Data(k - 2 - initA)) / (chi.Data(k - 1) - chi.Data(k - 2 - initA))
            YCBilYieldPos = (2 * I + arho * YCBilUltPos ^ 2 - 2 * YMBilUltPos * YCBilUltPos) / (arho * YCBilUltPos - YMBilUltPos)
            YMBilYieldPos = YMBilUltPos - arho * (YCBilUltPos - YCBilYieldPos)
        End If


    End Sub

#End Region


#Region " SALVATAGGIO RISPOSTA "

    ''' <summary>
    ''' Writes three text files through VB file number 1, closing each before the next opens. The
    ''' first holds the sampled curve from the negative end through the origin to the positive end.
    ''' The second holds the five points of the bilinear fit. The third holds, for each sign, a
    ''' localised header, the knee moment, the ratio of end to knee moment, and (cu - cy) / cy.
    ''' </summary>
    Public Sub SaveMCurvatureX(ByVal file As String, ByVal file_bil As String, ByVal file_sap As String)

        Dim i As Integer


        'PLOT MULTILINEARE
        FileOpen(1, file, OpenMode.Output)
        ' The negative list is written backwards, so curvature runs from the most negative value
        ' toward the origin.
        For i = XCurvatureNeg.NumOfData - 1 To 0 Step -1
            PrintLine(1, XCurvatureNeg.Data(i), XMomentNeg.Data(i))
        Next


        PrintLine(1, 0, 0)

        For i = 0 To XCurvaturePos.NumOfData - 1

            PrintLine(1, XCurvaturePos.Data(i), XMomentPos.Data(i))
        Next

        FileClose(1)

        'PLOT BILATERALE
        FileOpen(1, file_bil, OpenMode.Output)
        PrintLine(1, XCBilUltNeg, XMBilUltNeg)
        PrintLine(1, XCBilYieldNeg, XMBilYieldNeg)

        PrintLine(1, 0, 0)

        PrintLine(1, XCBilYieldPos, XMBilYieldPos)
        PrintLine(1, XCBilUltPos, XMBilUltPos)
        FileClose(1)


        'PLOT SAP
        FileOpen(1, file_sap, OpenMode.Output)

        PrintLine(1, lang3dm.Language.GetFromDictionary("SBSection", "SBSection_Msg014"))
        PrintLine(1, XMBilYieldPos)
        PrintLine(1, XMBilUltPos / XMBilYieldPos)
        PrintLine(1, (XCBilUltPos - XCBilYieldPos) / XCBilYieldPos)

        PrintLine(1, lang3dm.Language.GetFromDictionary("SBSection", "SBSection_Msg015"))
        PrintLine(1, XMBilYieldNeg)
        PrintLine(1, XMBilUltNeg / XMBilYieldNeg)
        PrintLine(1, (XCBilUltNeg - XCBilYieldNeg) / XCBilYieldNeg)

        FileClose(1)

    End Sub

#End Region


#Region " LOAD AND SAVE OF SECTION "

    ''' <summary>
    ''' Writes a block-coded binary file: an opening block 32, then one counted block per collection
    ''' (33 steel types, 34 concrete types, 35 FR material types, 36 regions, 37 rebars, 38 FR
    ''' groups), with each item serialising itself, and a closing block 12.
    ''' </summary>
    Public Sub SaveSection(ByVal file As String)

        Name = UtilBase.FileNameOnly(file)

        Dim b As FileStream = FileUtilities.BDataFileOpenWrite(file)

        FileUtilities.BDataFileStartBlock(b, 32)

        'ACCIAIO
        FileUtilities.BDataFileStartBlock(b, 33, SteelTypes.Count)
        For Each st As SBSteel In SteelTypes
            st.Serialize(b)
        Next

        'CONCRETE
        FileUtilities.BDataFileStartBlock(b, 34, ConcreteTypes.Count)
        For Each st As SBConcrete In ConcreteTypes
            st.Serialize(b)
        Next

        'FR
        FileUtilities.BDataFileStartBlock(b, 35, FRMatTypes.Count)
        For Each st As SBFRMat In FRMatTypes
            st.Serialize(b)
        Next

        'REGIONI
        FileUtilities.BDataFileStartBlock(b, 36, Regions.Count)
        For Each sbr As SBRegion In Regions
            sbr.Serialize(b)
        Next

        FileUtilities.BDataFileStartBlock(b, 37, Rebars.Count)
        For Each sbr2 As SBRebar In Rebars
            sbr2.Serialize(b)
        Next


        FileUtilities.BDataFileStartBlock(b, 38, FRGroups.Count)
        For Each sbr3 As SBFRGroup In FRGroups
            sbr3.Serialize(b)
        Next


        FileUtilities.BDataFileStartBlock(b, 12)
        b.Close()

    End Sub

    ''' <summary>
    ''' Clears the section, then reads blocks by code until code 12. Each counted block reads a
    ''' count marker and an integer n, creates n placeholders through the Add methods and lets each
    ''' inSerialize itself, then expects another block start and reads the next code. Any unexpected
    ''' marker or code ends with Error 200, and the Finally closes the stream either way.
    ''' </summary>
    Public Sub LoadSection(ByVal file As String)
        Dim code As Byte
        Dim fine As Boolean = False
        Dim n As Integer
        Dim i As Integer
        ' RemoveAll runs first, so the loaded items replace the current contents, defaults
        ' included, rather than adding to them.
        RemoveAll()

        Name = UtilBase.FileNameOnly(file)

        Dim b As FileStream = FileUtilities.BDataFileOpenRead(file)
        Try
        If BinRead.GetCode(b) <> FileUtilities.BDATAFILE_START_BLOCK Then
            Error 200
        End If
        code = BinRead.GetCode(b)

        Do While Not fine
            Select Case code
                Case 32 'FILE DI CALCOLO

                    If BinRead.GetCode(b) <> FileUtilities.BDATAFILE_START_BLOCK Then
                        Error 200
                    End If
                    code = BinRead.GetCode(b)

                Case 33 'MATERIALI

                    If BinRead.GetCode(b) <> FileUtilities.BDATAFILE_COUNT Then
                        Error 200
                    End If
                    n = BinRead.GetInteger(b)
                    For i = 1 To n
                        ' Placeholders created this way also become the current selection, so the
                        ' last loaded item of each kind ends up selected.
                        AddSteelType().inSerialize(b)
                    Next

                    If BinRead.GetCode(b) <> FileUtilities.BDATAFILE_START_BLOCK Then
                        Error 200
                    End If
                    code = BinRead.GetCode(b)

                Case 35 'FRMAT
                    If BinRead.GetCode(b) <> FileUtilities.BDATAFILE_COUNT Then
                        Error 200
                    End If
                    n = BinRead.GetInteger(b)
                    For i = 1 To n
                        AddFRMatType().inSerialize(b)
                    Next

                    If BinRead.GetCode(b) <> FileUtilities.BDATAFILE_START_BLOCK Then
                        Error 200
                    End If
                    code = BinRead.GetCode(b)

                Case 34 'CONCRETO
                    If BinRead.GetCode(b) <> FileUtilities.BDATAFILE_COUNT Then
                        Error 200
                    End If
                    n = BinRead.GetInteger(b)
                    For i = 1 To n
                        AddConcreteType().inSerialize(b)
                    Next

                    If BinRead.GetCode(b) <> FileUtilities.BDATAFILE_START_BLOCK Then
                        Error 200
                    End If
                    code = BinRead.GetCode(b)

                Case 37 'Rebars

                    If BinRead.GetCode(b) <> FileUtilities.BDATAFILE_COUNT Then
                        Error 200
                    End If
                    n = BinRead.GetInteger(b)
                    For i = 1 To n
                        ' The placeholder bar is created with the current SelectedSteel and then
                        ' overwritten by its serialised data, which is read with the section
                        ' passed in.
                        AddRebar(0, 0, 0).inSerialize(b, Me)
                    Next

                    If BinRead.GetCode(b) <> FileUtilities.BDATAFILE_START_BLOCK Then
                        Error 200
                    End If
                    code = BinRead.GetCode(b)

                Case 38 'FRGROUPS

                    If BinRead.GetCode(b) <> FileUtilities.BDATAFILE_COUNT Then
                        Error 200
                    End If
                    n = BinRead.GetInteger(b)
                    For i = 1 To n
                        AddFRGroup().inSerialize(b, Me)
                    Next

                    If BinRead.GetCode(b) <> FileUtilities.BDATAFILE_START_BLOCK Then
                        Error 200
                    End If
                    code = BinRead.GetCode(b)
                Case 36 'REGIONI

                    If BinRead.GetCode(b) <> FileUtilities.BDATAFILE_COUNT Then
                        Error 200
                    End If
                    n = BinRead.GetInteger(b)
                    For i = 1 To n
                        AddRegion("temp").inSerialize(b, Me)
                    Next

                    If BinRead.GetCode(b) <> FileUtilities.BDATAFILE_START_BLOCK Then
                        Error 200
                    End If
                    code = BinRead.GetCode(b)

                Case 12
                    fine = True

                Case Else
                    Error 200
            End Select
        Loop

        Finally
            b.Close()
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Adds one default steel, one concrete, which is also listed in the form's combo box and
    ''' selected for regions, and one FR material with a localised name.
    ''' </summary>
    Public Sub CreateDefaults()
        AddSteelType("Feb44K", 315, 206000, 0.01)
        AddConcreteType("Rck31", 31)
        AddFRMatType(lang3dm.Language.GetFromDictionary("SBSection", "SBSection_Msg016"), 230000)

    End Sub


#Region " RIMOZIONE DI UN MATERIALE "

#Region "Determinazione Utilizzo"
    ''' <summary>
    ''' The usage checks look only at direct owners: concrete through region materials, steel
    ''' through rebars, and FR material through FR groups.
    ''' </summary>
    Public Function ConcreteUsed(ByVal c As SBConcrete) As Boolean
        For Each sbr As SBRegion In Regions
            If sbr.Material Is c Then
                Return True
            End If
        Next
        Return False
    End Function
    Public Function SteelUsed(ByVal s As SBSteel) As Boolean
        For Each sbr2 As SBRebar In Rebars
            If sbr2.Steel Is s Then
                Return True
            End If
        Next
        Return False
    End Function
    Public Function FRMatUsed(ByVal f As SBFRMat) As Boolean
        For Each sbr3 As SBFRGroup In FRGroups
            If sbr3.FRMat Is f Then
                Return True
            End If
        Next
        Return False
    End Function
#End Region


    ''' <summary>
    ''' Refuses with a message box while the concrete is still used; otherwise removes it at the
    ''' index returned by Find.
    ''' </summary>
    Public Sub RemoveConcrete(ByVal c As SBConcrete)

        If ConcreteUsed(c) Then
            ShowMessage.CustomBoxMsgs("SBSection_undeleteconcreate", MsgBoxStyle.OkOnly, "3DMacro")
            Exit Sub
        End If
        Dim k As Integer = ConcreteTypes.Find(c)
        ConcreteTypes.Remove(k)
    End Sub

    Public Sub RemoveSteel(ByVal s As SBSteel)

        If SteelUsed(s) Then
            ShowMessage.CustomBoxMsgs("SBSection_undeletesteel", MsgBoxStyle.OkOnly, "3DMacro")
            Exit Sub
        End If
        Dim k As Integer = SteelTypes.Find(s)
        SteelTypes.Remove(k)
    End Sub

    Public Sub RemoveFRMat(ByVal f As SBFRMat)

        If FRMatUsed(f) Then
            ShowMessage.CustomBoxMsgs("SBSection_undeletereinforcement", MsgBoxStyle.OkOnly, "3DMacro")
            Exit Sub
        End If
        Dim k As Integer = FRMatTypes.Find(f)
        FRMatTypes.Remove(k)
    End Sub
#End Region


#Region " RIMOZIONE DI UN CONCIO "

    Public Sub RemoveRegion(ByVal r As SBRegion)
        Dim i As Integer

        'trovo la regione
        i = Regions.Find(r)
        RemoveRegion(i)

    End Sub

    ''' <summary>
    ''' When the selected region is removed, selection moves to the previous region, or to the next
    ''' one when the first was removed. For example, removing selected index 0 of three selects the
    ''' item that becomes index 0 afterwards; removing the only region clears the selection.
    ''' </summary>
    Public Sub RemoveRegion(ByVal i As Integer)
        If Regions.SBRegionCollection(i) Is SelectedRegion Then
            If i > 0 Then
                SelectedRegion = Regions.SBRegionCollection(i - 1)
            ElseIf Regions.Count > 1 Then
                SelectedRegion = Regions.SBRegionCollection(1)
            Else
                SelectedRegion = Nothing
                'conviene disattivare tutto, barre, fibre, impalcato
            End If
        End If
        Regions.Remove(i)

    End Sub

#End Region

    Public Sub RemoveRebar(ByVal r As SBRebar)
        Dim i As Integer

        'trovo il ferro
        i = Rebars.Find(r)
        RemoveRebar(i)

    End Sub

    ''' <summary>
    ''' Same reselection rule as RemoveRegion, applied to SelectedRebar.
    ''' </summary>
    Public Sub RemoveRebar(ByVal i As Integer)
        If Rebars.SBRebarCollection(i) Is SelectedRebar Then
            If i > 0 Then
                SelectedRebar = Rebars.SBRebarCollection(i - 1)

            ElseIf Rebars.Count > 1 Then
                SelectedRebar = Rebars.SBRebarCollection(1)
            Else
                SelectedRebar = Nothing
                'conviene disattivare tutto, barre, fibre, impalcato
            End If
        End If
        Rebars.Remove(i)

    End Sub


#Region " RIMOZIONE DI UN CONCIO "

    Public Sub RemoveFRGroup(ByVal r As SBFRGroup)
        Dim i As Integer

        'trovo il gruppo
        i = FRGroups.Find(r)
        RemoveFRGroup(i)

    End Sub

    ''' <summary>
    ''' Same reselection rule, applied to SelectedFRGroup.
    ''' </summary>
    Public Sub RemoveFRGroup(ByVal i As Integer)
        If FRGroups.SBFRGroupCollection(i) Is SelectedFRGroup Then
            If i > 0 Then
                SelectedFRGroup = FRGroups.SBFRGroupCollection(i - 1)

            ElseIf FRGroups.Count > 1 Then
                SelectedFRGroup = FRGroups.SBFRGroupCollection(1)
            Else
                SelectedFRGroup = Nothing
                'conviene disattivare tutto, barre, fibre, impalcato
            End If
        End If
        FRGroups.Remove(i)

    End Sub

#End Region


#Region " RIMOZIONE DI TUTTO "

    ''' <summary>
    ''' Removes from the last index down, so the indices still to visit stay valid. With
    ''' LeaveMaterials False the material types go too; because all regions, rebars and groups are
    ''' removed first, the usage checks no longer block them.
    ''' </summary>
    Public Sub RemoveAll(Optional ByVal LeaveMaterials As Boolean = False)
        Dim i As Integer

        i = Regions.Count - 1
        While i >= 0
            RemoveRegion(i)
            i = i - 1
        End While

        i = Rebars.Count - 1
        While i >= 0
            RemoveRebar(i)
            i = i - 1
        End While


        i = FRGroups.Count - 1
        While i >= 0
            RemoveFRGroup(i)
            i = i - 1
        End While

        If Not LeaveMaterials Then

            'Elimino i materiali "potenzialmente inutilizzati"
            'non server awhrere Remove xkè i conci sono stati tolti
            i = ConcreteTypes.Count - 1
            While i >= 0
                RemoveConcrete(ConcreteTypes.SBConcreteCollection(i))
                i = i - 1
            End While

            i = SteelTypes.Count - 1
            While i >= 0
                RemoveSteel(SteelTypes.SBSteelCollection(i))
                i = i - 1
            End While

            i = FRMatTypes.Count - 1
            While i >= 0
                RemoveFRMat(FRMatTypes.SBFRMatCollection(i))
                i = i - 1
            End While

        End If
    End Sub

#End Region


#Region " LIMITI "
    ''' <summary>
    ''' Rebuilds the extents from scratch over all elements, including section-level FRs only when A
    ''' is positive; FindNeutral uses the result as its first bracket.
    ''' </summary>
    Public Sub ComputeLimits()
        Limits.Reset()

        For Each sbr As SBRegion In Regions
            Limits.Include(sbr)
        Next

        For Each sbr2 As SBRebar In Rebars
            Limits.Include(sbr2)
        Next

        For Each sbr3 As SBFRGroup In FRGroups
            Limits.Include(sbr3)
        Next

        For Each sbr4 As SBFR In FRs
            If sbr4.A > 0 Then
                Limits.Include(sbr4)
            End If
        Next
    End Sub
#End Region


    ''' <summary>
    ''' Returns through the ByRef arguments the most negative region-fibre strain and that fibre's
    ''' stress; both stay 0 when no fibre strain is below zero.
    ''' </summary>
    Public Sub MinRegionEpsilon(ByRef eps As Single, ByRef sig As Single)

        'Ritorna epsilon min tra le fibre dei vari conci,
        'assumedo che la compressione sia positiva
        'Va invocata dopo Concio.GeneraFibra

        eps = 0
        sig = 0
        For Each sbr As SBRegion In Regions
            For Each sbf As SBFibre In sbr.Fibres
                If sbf.epsilon < eps Then
                    eps = sbf.epsilon
                    sig = sbf.sigma
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Most negative rebar strain and its stress; both stay 0 when no bar strain is negative.
    ''' </summary>
    Public Sub MinRebarEpsilon(ByRef eps As Single, ByRef sig As Single)

        'Ritorna epsilon min tra i ferri

        eps = 0
        sig = 0
        For Each sbr As SBRebar In Rebars
            If sbr.Epsilon < eps Then
                eps = sbr.Epsilon
                sig = sbr.Sigma
            End If
        Next
    End Sub

    ''' <summary>
    ''' Largest positive rebar strain and its stress; both stay 0 when no bar strain is positive.
    ''' </summary>
    Public Sub MaxRebarEpsilon(ByRef eps As Single, ByRef sig As Single)

        'Ritorna epsilon max tra i ferri

        eps = 0
        sig = 0
        For Each sbr As SBRebar In Rebars
            If sbr.Epsilon > eps Then
                eps = sbr.Epsilon
                sig = sbr.Sigma
            End If
        Next
    End Sub

    ''' <summary>
    ''' Largest positive strain among section-level FRs with positive A, with its stress; fibres
    ''' inside FR groups are not scanned.
    ''' </summary>
    Public Sub MaxFiberEpsilon(ByRef eps As Single, ByRef sig As Single)

        eps = 0
        sig = 0
        For Each sbr As SBFR In FRs
            If (sbr.Epsilon > eps) And (sbr.A > 0) Then
                eps = sbr.Epsilon
                sig = sbr.Sigma
            End If
        Next
    End Sub

End Class
