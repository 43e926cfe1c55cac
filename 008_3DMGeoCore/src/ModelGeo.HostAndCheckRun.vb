' Runs the geotechnical foundation checks for this model and shows each foundation's soil layers
' as a picture. inSerialize restores settings, soils, stratigraphies, load combinations and
' reports from a tagged binary stream. DoCheck is the entry point for one foundation, one analysis
' and one limit state. It looks up the foundation's DatiFondazione, builds a Fondazione, loads the
' analysis step chosen by SollecitazioniSub and nStepSluFunction through LoadResponse, computes an
' equivalent soil with TerrenoVerificaSLU, and passes everything to the SLUgeoA, SLUgeoB or SLE
' routine. Foundations without usable data get placeholder error reports from NoStratigrafia.
Imports System.Drawing
Imports System.IO
Imports _3DMCore
Imports ThemeManagementUI

Partial Public Class ModelGeo
    Inherits ThirdPartyModel
    ''' <summary>
    ''' Reads the tagged fields that follow the base-class data. Each pass handles the current tag,
    ''' reads exactly one value or one counted list for it, then reads the next tag, so tags may
    ''' come in any order. Reading ends only at tag &amp;HFD.
    ''' </summary>
    Public Overrides Function inSerialize(ByVal fs As FileStream) As Byte
        Dim nTer As Integer
        Dim nStrati As Integer
        Dim nSollecitazioni As Integer
        Dim nReportsSLUgeoA As Integer
        Dim nReportsSLUgeoB As Integer
        Dim nReportsSLE As Integer
        Dim i As Integer
        Dim code As Byte

        ' The base class reads its own part and returns the first tag that belongs to this class.
        code = MyBase.inSerialize(fs)
        Do
            Select Case code
                Case &H12
                    Me.CD_SLUgeoA = BaseLyr.BinRead.GetBoolean(fs)
                Case &H13
                    Me.CND_SLUgeoA = BaseLyr.BinRead.GetBoolean(fs)
                Case &H33
                    Me.CD_SLUgeoA_Seismic = BaseLyr.BinRead.GetBoolean(fs)
                Case &H34
                    Me.CND_SLUgeoA_Seismic = BaseLyr.BinRead.GetBoolean(fs)
                Case &H23
                    Me.ApplyDimensionReductionInNonSeismicSluGeoA = BaseLyr.BinRead.GetBoolean(fs)
                Case &H24
                    Me.ApplyPunzonamentoCorrectionInNonSeismicSluGeoA = BaseLyr.BinRead.GetBoolean(fs)
                Case &H25
                    Me.ApplyFormaCorrectionInNonSeismicSluGeoA = BaseLyr.BinRead.GetBoolean(fs)
                Case &H26
                    Me.ApplyProfonditaPianoPosaCorrectionInNonSeismicSluGeoA = BaseLyr.BinRead.GetBoolean(fs)
                Case &H27
                    Me.ApplyInclinazioneCaricoCorrectionInNonSeismicSluGeoA = BaseLyr.BinRead.GetBoolean(fs)
                Case &H28
                    Me.ApplyInclinazionePianoCampagnaCorrectionInNonSeismicSluGeoA = BaseLyr.BinRead.GetBoolean(fs)
                Case &H29
                    Me.ApplyInclinazionePianoPosaCorrectionInNonSeismicSluGeoA = BaseLyr.BinRead.GetBoolean(fs)

                Case &H2A
                    Me.ApplyDimensionReductionInSeismicSluGeoA = BaseLyr.BinRead.GetBoolean(fs)
                Case &H2B
                    Me.ApplyPunzonamentoCorrectionInSeismicSluGeoA = BaseLyr.BinRead.GetBoolean(fs)
                Case &H2C
                    Me.ApplyFormaCorrectionInSeismicSluGeoA = BaseLyr.BinRead.GetBoolean(fs)
                Case &H2D
                    Me.ApplyProfonditaPianoPosaCorrectionInSeismicSluGeoA = BaseLyr.BinRead.GetBoolean(fs)
                Case &H2E
                    Me.ApplyInclinazioneCaricoCorrectionInSeismicSluGeoA = BaseLyr.BinRead.GetBoolean(fs)
                Case &H2F
                    Me.ApplyInclinazionePianoCampagnaCorrectionInSeismicSluGeoA = BaseLyr.BinRead.GetBoolean(fs)
                Case &H30
                    Me.ApplyInclinazionePianoPosaCorrectionInSeismicSluGeoA = BaseLyr.BinRead.GetBoolean(fs)
                Case &H31
                    Me.ApplyKinematicCorrectionInSeismicSluGeoA = BaseLyr.BinRead.GetBoolean(fs)
                Case &H32
                    Me.ApplyInertiaCorrectionInSeismicSluGeoA = BaseLyr.BinRead.GetBoolean(fs)

                Case &H1F
                    Me.CD_SLUgeoB = BaseLyr.BinRead.GetBoolean(fs)
                Case &H20
                    Me.CND_SLUgeoB = BaseLyr.BinRead.GetBoolean(fs)
                Case &H14
                    Me.CD_SLE = BaseLyr.BinRead.GetBoolean(fs)
                Case &H15
                    Me.CND_SLE = BaseLyr.BinRead.GetBoolean(fs)
                Case &H1D
                    Me.CD_CND_SLE = BaseLyr.BinRead.GetBoolean(fs)
                Case &HA
                    ' The stored integer is cast straight to the enum; the same holds for the
                    ' other enum tags below.
                    Me.Approccio = CType(BaseLyr.BinRead.GetInteger(fs), ApproccioEnum)
                Case &H1C
                    Me.OpzRalsalix = CType(BaseLyr.BinRead.GetInteger(fs), OpzRalsalixEnum)
                Case &HB
                    Me.CalcoloCapPortRalsalix = CType(BaseLyr.BinRead.GetInteger(fs), CalcoloCapPortRalsalixEnum)
                Case &HC
                    Me.CalcoloCedCD = CType(BaseLyr.BinRead.GetInteger(fs), CalcoloCedCDEnum)
                Case &HD
                    Me.CalcoloCedCND = CType(BaseLyr.BinRead.GetInteger(fs), CalcoloCedCNDEnum)
                Case &H16
                    Me.TempoCD = BaseLyr.BinRead.GetSingle(fs)
                Case &H18
                    Me.HasReportCD_SLUgeoA = BaseLyr.BinRead.GetBoolean(fs)
                Case &H19
                    Me.HasReportCND_SLUgeoA = BaseLyr.BinRead.GetBoolean(fs)
                Case &H21
                    Me.HasReportCD_SLUgeoB = BaseLyr.BinRead.GetBoolean(fs)
                Case &H22
                    Me.HasReportCND_SLUgeoB = BaseLyr.BinRead.GetBoolean(fs)
                Case &H1A
                    Me.HasReportCD_SLE = BaseLyr.BinRead.GetBoolean(fs)
                Case &H1B
                    Me.HasReportCND_SLE = BaseLyr.BinRead.GetBoolean(fs)

                Case &H1E
                    Me.SizeMesh = BaseLyr.BinRead.GetSingle(fs)
                ' Each list is a count followed by that many serialized objects. They are appended
                ' to the existing collections, not replacing them, and each object is added before
                ' it reads its own data.
                Case &H1
                    nTer = BaseLyr.BinRead.GetInteger(fs)
                    For i = 1 To nTer
                        Dim obj As New Terreno("", Me.model, Me)
                        Me.Terreni.Add(obj)
                        obj.inSerialize(fs)
                    Next
                Case &H2
                    nStrati = BaseLyr.BinRead.GetInteger(fs)
                    For i = 1 To nStrati
                        Dim obj As New Stratigrafia("", Me.model, Me)
                        ' The layer list of the new stratigraphy is emptied before it reads itself
                        ' from the stream.
                        obj.Strati.Clear()
                        Me.Stratigrafie.Add(obj)
                        obj.inSerialize(fs)
                    Next
                Case &H17
                    nSollecitazioni = BaseLyr.BinRead.GetInteger(fs)
                    For i = 1 To nSollecitazioni
                        Dim comb As New Combinazione(Me.model)
                        Sollecitazioni.Add(comb)
                        comb.inSerialize(fs)
                    Next
                Case &HE
                    nReportsSLUgeoA = BaseLyr.BinRead.GetInteger(fs)
                    For i = 1 To nReportsSLUgeoA
                        Dim obj As New ReportSLUgeoA("", Me.model)
                        ReportsSLUgeoA.Add(obj)
                        obj.inSerialize(fs)
                    Next
                Case &HF
                    nReportsSLUgeoB = BaseLyr.BinRead.GetInteger(fs)
                    For i = 1 To nReportsSLUgeoB
                        Dim obj As New ReportSLUgeoB("", Me.model)
                        ReportsSLUgeoB.Add(obj)
                        obj.inSerialize(fs)
                    Next

                Case &H11
                    nReportsSLE = BaseLyr.BinRead.GetInteger(fs)
                    For i = 1 To nReportsSLE
                        Dim obj As New ReportSLE("", Me.model, Me)
                        ReportsSLE.Add(obj)
                        obj.inSerialize(fs)
                    Next
                ' The end marker is followed by one more code, which is read and dropped so the
                ' stream is left past this block.
                Case &HFD
                    BaseLyr.BinRead.GetCode(fs)
                    Exit Function
                Case Else
                    ' Any tag not listed raises run-time error 200 and stops the read.
                    Error 200
            End Select
            code = BaseLyr.BinRead.GetCode(fs)
        Loop
    End Function
    ''' <summary>
    ''' Only the two stratigraphy-editing menu items get default foundation data; every other item
    ''' gives Nothing.
    ''' </summary>
    Public Overrides Function CreateDefaultData(ByVal tpmi As ThirdPartyMenuItem) As ThirdPartyData
        Select Case CType(tpmi.ID, MenuItemID)
            Case MenuItemID.ModificaStratigrafiaSingola, MenuItemID.ModificaStratigrafieMultiple
                CreateDefaultData = New DatiFondazione(Me, tpmi)
            Case Else
                CreateDefaultData = Nothing
        End Select
    End Function
    ''' <summary>
    ''' Both the edit items and the delete-all item return an empty DatiFondazione bound to the
    ''' matching menu item. Any other ID shows a warning and the function returns Nothing.
    ''' </summary>
    Public Overrides Function CreateVoidData(ByVal MenuItemID_ As Integer) As ThirdPartyData
        Dim tipt = MenuItems.Find(MenuItemID_)
        Select Case CType(MenuItemID_, MenuItemID)
            Case MenuItemID.ModificaStratigrafiaSingola, MenuItemID.ModificaStratigrafieMultiple
                Return New DatiFondazione(Me, tipt)
            Case MenuItemID.EliminaStratigrafiaTutte
                Return New DatiFondazione(Me, tipt)
            Case Else
                ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg018"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
        End Select
    End Function
    ''' <summary>
    ''' New data attached to a trace redraws that trace's soil planes at once.
    ''' </summary>
    Public Overrides Sub MineDataAdded(ByVal data As ThirdPartyData, ByVal trace As Trace)
        core_update_custom_planes(data, trace)
    End Sub
    ''' <summary>
    ''' With no third-party data on the trace, Nothing is passed, which only clears the trace's
    ''' custom planes.
    ''' </summary>
    Public Overrides Sub UpdateCustomPlanes(ByVal trace As Trace)
        If trace.ThirdPartyData Is Nothing Then
            core_update_custom_planes(Nothing, trace)
        Else
            core_update_custom_planes(trace.ThirdPartyData.Find(Me), trace)
        End If
    End Sub
    ''' <summary>
    ''' Draw3D is the switch that core_update_custom_planes checks before drawing any layer picture.
    ''' </summary>
    Public Overrides Function GetDraw3D() As Boolean
        Return Draw3D
    End Function
    Public Overrides Sub AssignDraw3D(draw As Boolean)
        Draw3D = draw
    End Sub
    ''' <summary>
    ''' Builds a bitmap of the stratigraphy below the foundation and attaches it to the trace as a
    ''' custom plane. Existing planes are always cleared first. The method then stops without
    ''' drawing if there is no data, Draw3D is off, there is no stratigraphy or it has no layers.
    ''' </summary>
    Private Sub core_update_custom_planes(ByVal data As ThirdPartyData, ByVal trace As Trace)

        If Not trace.CustomPlanes Is Nothing Then trace.CustomPlanes.Clear()
        If Not data Is Nothing Then
            If Draw3D = True Then
                Dim geodata As DatiFondazione
                geodata = data
                If Not geodata.Stratigrafia Is Nothing Then
                    If geodata.Stratigrafia.Strati.Count = 0 Then
                        Exit Sub
                    End If
                    Dim Hp As Single
                    ' The lowest Hinf of the last layer sets the picture's depth, so layers are
                    ' taken to be stored from top to bottom.
                    Hp = geodata.Stratigrafia.Strati(geodata.Stratigrafia.Strati.Count - 1).Hinf 'quota inferiore della stratigrafia
                    Dim rapp As Single
                    Dim dimm As Single
                    rapp = 100
                    dimm = 1
                    Dim Df As Single = geodata.D
                    Dim hClampPoint As Single
                    ' The vertical offset comes from the section height when the trace has a
                    ' line-type foundation; otherwise a fixed offset of 35 is used.
                    If Not trace.Foundation Is Nothing Then
                        If trace.Foundation.Format.FoundationType = FoundationTemplate.FoundationTypeEnum.FoundationTrace Then
                            hClampPoint = trace.Foundation.Format.GetSection.GetH
                        Else  ' platea
                            hClampPoint = 35
                        End If
                    Else
                        hClampPoint = 35
                    End If
                    ' The bitmap is 100 wide and (Hp - Df) tall, rounded to Integer. For example,
                    ' Hp = 12 and Df = 2 give a 100 x 10 bitmap.
                    Dim dimx As Integer = rapp
                    Dim dimy As Integer = (Hp - Df) * dimm
                    Dim bitmap As Bitmap = Nothing
                    Dim M As Integer = 0
                    Dim trycreate As Boolean = True
                    ' Bitmap creation is tried up to 20 times, pumping UI messages between
                    ' failures. If every try fails, the method exits with the planes already
                    ' cleared.
                    While trycreate = True And M < 20
                        Try
                            bitmap = New Bitmap(dimx, dimy)
                            trycreate = False
                        Catch ex As Exception
                            M += 1
                            System.Windows.Forms.Application.DoEvents()
                        End Try
                    End While
                    If bitmap Is Nothing Then Exit Sub
                    Dim g As Graphics = Nothing
                    trycreate = True
                    M = 0
                    ' Getting a Graphics object uses the same 20-try loop and gives up silently in
                    ' the same way.
                    While trycreate = True And M < 20
                        Try
                            g = Graphics.FromImage(bitmap)
                            trycreate = False
                        Catch ex As Exception
                            M += 1
                            System.Windows.Forms.Application.DoEvents()
                        End Try
                    End While
                    If g Is Nothing Then Exit Sub
                    Dim hh As Single
                    Dim yy As Single
                    Dim width As Single = rapp
                    ' Each layer is filled with its soil's brush. It starts 1% of its thickness
                    ' below its Hsup, measured from the foundation depth, and covers 99% of the
                    ' thickness, which leaves a thin gap between layers. For example, a layer from
                    ' 3 to 5 with Df = 2 starts at y = 1.02 and is 1.98 tall, before the offset is
                    ' added.
                    For Each el1 As Strato In geodata.Stratigrafia.Strati
                        hh = 0.99 * (el1.Hinf - el1.Hsup) * dimm
                        yy = ((-Df + el1.Hsup) + 0.01 * (el1.Hinf - el1.Hsup)) * dimm
                        g.FillRectangle(el1.Terreno.ObjectBrush, 0, yy + hClampPoint, width, hh)
                    Next
                    ' The Graphics object is released before the bitmap is handed to the trace.
                    g.Dispose()

                    trace.AddCustomPlane(bitmap, bitmap.Height, bitmap.Width, bitmap.Height, 0.5 * (1 - Df * dimm / bitmap.Height) <> 0)
                End If
            End If
        End If
    End Sub
    Public Overrides Function GetVisualizationOptionsText() As String
        GetVisualizationOptionsText = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg019")

    End Function
    ''' <summary>
    ''' Returns the soil used for the SLU checks. With Omogenizza on, it builds a new soil whose G,
    ''' C, Phi, Cu, Gamma and Gammaeff are thickness-weighted means over the depth window from D to
    ''' D + Hsignificativa. Otherwise it returns the soil of the stratigraphy's StratoVerifica.
    ''' </summary>
    Public Function TerrenoVerificaSLU(ByVal stratigrafia As Stratigrafia, ByVal D As Single, ByVal Hsignificativa As Single) As Terreno
        Dim CategoriaSuolo As RegulationITA08.SoilType
        Dim t As Terreno = New Terreno("", stratigrafia.model, stratigrafia.ModelGeo)
        If (stratigrafia.Omogenizza) Then
            Dim phi, c, cu, gamma, gammaeff As Single
            Dim w As Single
            Dim Gw As Single
            Dim xx As Single
            Dim area As Single
            Dim exp As Single
            Dim Htemp As Single
            c = 0
            phi = 0
            cu = 0
            gamma = 0
            gammaeff = 0
            Gw = 0
            w = 0
            area = 0
            ' The exponent is 1, so each layer's weight is simply the thickness it has inside the
            ' window.
            exp = 1
            t.CND_SLU = False
            t.CD_SLU = False
            For Each el1 As Strato In stratigrafia.Strati
                ' Layers that end at or above the foundation depth D are skipped. The name lists
                ' the soils counted, with a separator added only after a layer with positive Gamma
                ' has been summed.
                If el1.Hinf > D Then
                    If gamma > 0 Then t.Name = t.Name + ", "
                    t.Name = t.Name & el1.Terreno.Name
                    Htemp = Math.Max(el1.Hsup, D)
                    ' Example: D = 1 and Hsignificativa = 2 give the window 1 to 3. A layer from 0
                    ' to 1.5 with Phi 30 weighs 0.5, and a layer from 1.5 to 4 with Phi 20 weighs
                    ' 1.5 and ends the loop. The mean Phi is (15 + 30) / 2 = 22.5.
                    xx = (Math.Min(el1.Hinf, Hsignificativa + D) - Htemp) ^ exp
                    area += xx
                    Gw += el1.Terreno.G * xx
                    c += el1.Terreno.C * xx
                    phi += el1.Terreno.Phi * xx
                    cu += el1.Terreno.Cu * xx
                    gamma += el1.Terreno.Gamma * xx
                    gammaeff += el1.Terreno.Gammaeff * xx
                    ' The soil category is taken from the last layer counted.
                    CategoriaSuolo = el1.Terreno.CatSuolo
                    ' A counted layer with Cu > 0 can switch the undrained flag on through its own
                    ' flag. A counted layer with Cu <= 0 resets it to False, though a deeper
                    ' counted layer can set it again; the drained flag follows Phi in the same
                    ' way.
                    If el1.Terreno.Cu > 0 Then
                        t.CND_SLU = el1.Terreno.CND_SLU Or t.CND_SLU
                    Else
                        t.CND_SLU = False
                    End If
                    If el1.Terreno.Phi > 0 Then
                        t.CD_SLU = el1.Terreno.CD_SLU Or t.CD_SLU
                    Else
                        t.CD_SLU = False
                    End If
                    ' The loop stops after the first counted layer whose Hinf exceeds
                    ' Hsignificativa + D.
                    If el1.Hinf > Hsignificativa + D Then Exit For
                End If
            Next

            ' Dividing by the summed weights gives the means. If no layer reaches below D, the
            ' area stays 0.
            t.G = Gw / area
            t.C = c / area
            t.Phi = phi / area
            t.Cu = cu / area
            t.Gamma = gamma / area
            t.Gammaeff = gammaeff / area
            t.CatSuolo = CategoriaSuolo
        Else
            t = stratigrafia.StratoVerifica.Terreno
        End If
        TerrenoVerificaSLU = t
    End Function

    ''' <summary>
    ''' Goes over every line foundation of every wall and keeps the largest inverse of the FsGauge
    ''' values of the two reports. It then inverts that value back, so the result is the smallest
    ''' factor. For example, factors 2 and 4 give inverses 0.5 and 0.25, so the result is 2. With no
    ''' foundations the result is 0.
    ''' </summary>
    Public Function VerificaGeo(ByVal aus As AUStatic, ByVal nStep As Integer) As Single
        Dim report1 As ReportSLUgeoA
        report1 = New ReportSLUgeoA("", Me.model)
        Dim report2 As ReportSLUgeoB
        report2 = New ReportSLUgeoB("", Me.model)
        Dim MaxInverStress As Single = 0
        For Each w As Wall In Me.model.Elements.Walls
            For Each found As LineFoundation In w.Elements.LineFoundations
                If (aus.HasGenerated(False)) Then
                    For Each aus1 As AUStatic In Me.model.Elements.AUStatics
                        If aus1.IsGeneratedFrom(aus) Then
                            If aus1.CurrentState = Analysis.anExec Or aus1.CurrentState = Analysis.anExec Then
                            End If
                        End If
                    Next
                Else
                    If aus.CurrentState = Analysis.anExec Or aus.CurrentState = Analysis.anExec Then

                    End If
                End If
                MaxInverStress = Math.Max(MaxInverStress, 1 / report1.FsGauge)
                MaxInverStress = Math.Max(MaxInverStress, 1 / report2.FsGauge)
            Next
        Next
        If MaxInverStress <> 0 Then MaxInverStress = 1.0 / MaxInverStress
        Return MaxInverStress
    End Function
    ''' <summary>
    ''' Loads the analysis step for the given limit state and fills the matching force record. It
    ''' sets ralsalix to True for seismic or dynamic analyses and to False otherwise, and returns
    ''' whether a step was loaded.
    ''' </summary>
    Private Function SollecitazioniSub(ByVal aus As AUStatic, ByVal found As LineFoundation, ByVal SL As SLenum,
                                       ByRef ForcesSLE As LineFoundationForces, ByRef ForcesSLU As LineFoundationForces, ByRef LimitStateSLE As Integer,
                                       ByRef LimitStateSLU As Integer, ByRef ralsalix As Boolean) As Boolean
        Dim nStep As Integer
        Dim LoadResponseOK As Boolean = False
        If aus.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then
            ralsalix = True
            ' For seismic or dynamic analyses only the SLU states are handled; an SLE request
            ' loads nothing and returns False.
            If SL <> SLenum.SLE Then
                nStep = 0
                ' Every limit state is scanned and the last one named SLV or SLU decides the step,
                ' with LimitStateSLU set to 2 or 3. If none matches, step 0 is used.
                For i = 0 To aus.LimitStates.Count - 1
                    If aus.LimitStates(i).LimitState.LSD.Name = "SLV" Then
                        nStep = nStepSluFunction(aus, i)
                        LimitStateSLU = 2
                    ElseIf aus.LimitStates(i).LimitState.LSD.Name = "SLU" Then
                        nStep = nStepSluFunction(aus, i)
                        LimitStateSLU = 3
                    End If
                Next i
                LoadResponseOK = LoadResponse(aus, nStep)
                If LoadResponseOK Then
                    ForcesSLU = Me.model.Response.getLineFoundationForces(CType(found.Wall, Wall), found, aus, nStep)
                    ' N and Mb are negated so the foundation forces use the sign convention of the
                    ' geotechnical checks. The same is done in the two branches below.
                    ForcesSLU.N = -ForcesSLU.N
                    ForcesSLU.Mb = -ForcesSLU.Mb
                    ForcesSLU.NStep = nStep
                End If

            End If
        Else
            ' Non-seismic analyses use the analysis's own step for both SLE and SLU; only the
            ' output record differs.
            ralsalix = False
            If SL = SLenum.SLE Then
                nStep = aus.ForceAnalysis.nStep
                LoadResponseOK = LoadResponse(aus, nStep)
                If LoadResponseOK Then
                    ForcesSLE = Me.model.Response.getLineFoundationForces(CType(found.Wall, Wall), found, aus, nStep)
                    ForcesSLE.N = -ForcesSLE.N
                    ForcesSLE.Mb = -ForcesSLE.Mb
                    ForcesSLE.NStep = nStep
                End If

            Else
                nStep = aus.ForceAnalysis.nStep
                LoadResponseOK = LoadResponse(aus, nStep)
                If LoadResponseOK Then
                    ForcesSLU = Me.model.Response.getLineFoundationForces(CType(found.Wall, Wall), found, aus, nStep)
                    ForcesSLU.N = -ForcesSLU.N
                    ForcesSLU.Mb = -ForcesSLU.Mb
                    ForcesSLU.NStep = nStep
                End If

            End If
        End If
        Return LoadResponseOK
    End Function
    ''' <summary>
    ''' Sets the model's current analysis state to step nStep of aus, with the filter limited to
    ''' IntS, and creates the AnStep holder if it does not exist yet. A negative step changes
    ''' nothing and returns False.
    ''' </summary>
    Public Function LoadResponse(ByVal aus As AUStatic, ByVal nStep As Integer) As Boolean
        LoadResponse = False
        If nStep >= 0 Then
            Dim filter As OutParameterFilter
            filter = New OutParameterFilter()
            filter.IntS = True
            If Me.model.CurrentAn Is Nothing Then Me.model.CurrentAn = New AnStep(Me.model)
            Me.model.CurrentAn.SetTo(aus, nStep, filter, True)
            LoadResponse = True
        End If
    End Function
    ''' <summary>
    ''' Picks the step for limit state i according to OpzRalsalix. Any other option gives step 0.
    ''' </summary>
    Public Function nStepSluFunction(ByVal aus As AUStatic, ByVal i As Integer) As Integer
        ' Example for DomandaCapacita: demand step 12 and capacity step 8 give 8. A demand step of
        ' -1 falls back to the capacity step.
        nStepSluFunction = 0
        Select Case OpzRalsalix
            Case OpzRalsalixEnum.DomandaCapacita
                nStepSluFunction = aus.LimitStates(i).nStepDemand
                If nStepSluFunction >= 0 Then
                    nStepSluFunction = BaseLyr.UtilBase.Min(nStepSluFunction, aus.LimitStates(i).nStepCapacity)
                Else
                    nStepSluFunction = aus.LimitStates(i).nStepCapacity
                End If
            Case OpzRalsalixEnum.Domanda
                nStepSluFunction = aus.LimitStates(i).nStepDemand
            Case OpzRalsalixEnum.Capacita
                nStepSluFunction = aus.LimitStates(i).nStepCapacity
        End Select
    End Function
    ''' <summary>
    ''' Stores the foundation's forces for this analysis as a new Combinazione. The two SLU states
    ''' take the SLU record and every other state takes the SLE record. The success flag is not
    ''' checked, so when no step loads, the newly created force records go in as they are.
    ''' </summary>
    Public Sub AddSollecitazioni(ByVal aus As AUStatic, ByVal found As LineFoundation, ByVal SL As SLenum)
        Dim forcesSLE As New LineFoundationForces
        Dim forcesSLU As New LineFoundationForces
        Dim limitStateSLE As Integer
        Dim limitStateSLU As Integer
        Dim ralsalix As Boolean
        Dim comb As New Combinazione(found.model)
        SollecitazioniSub(aus, found, SL, forcesSLE, forcesSLU, limitStateSLE, limitStateSLU, ralsalix)
        If SL = SLenum.SLUgeoA Or SL = SLenum.SLUgeoB Then
            comb.Assegna2(found.Id, aus.Name, forcesSLU.N, forcesSLU.Vb, forcesSLU.Vl,
                      forcesSLU.Mb, forcesSLU.Ml)
        Else
            comb.Assegna2(found.Id, aus.Name, forcesSLE.N, forcesSLE.Vb, forcesSLE.Vl,
                                      forcesSLE.Mb, forcesSLE.Ml)
        End If

        Sollecitazioni.Add(comb)
    End Sub
    ''' <summary>
    ''' Adds a placeholder error report marked UndefinedStratigrafia, with "-" in the result fields,
    ''' for a foundation that cannot be checked. Nothing is added when the check for this state and
    ''' drainage case is turned off.
    ''' </summary>
    Private Sub NoStratigrafia(ByVal aus As AUStatic, ByVal found As LineFoundation, ByVal SL As SLenum, ByVal CD As Boolean, ByVal posizione As Integer)
        Dim _SL_ As Boolean
        Select Case SL
            Case SLenum.SLUgeoA
                If CD = True Then
                    ' For SLUgeoA the report is written if either the seismic or the non-seismic
                    ' switch of the chosen drainage case is on.
                    _SL_ = Me.CD_SLUgeoA Or Me.CD_SLUgeoA_Seismic
                Else
                    _SL_ = Me.CND_SLUgeoA Or Me.CND_SLUgeoA_Seismic
                End If
                If _SL_ = True Then
                    Dim report As ReportSLUgeoA
                    report = New ReportSLUgeoA("", Me.model)
                    report.NomeFondazione = found.GetNameFoundation()
                    report.IdFondazione = found.Id
                    report.IdCombinazione = aus.Name
                    report.CoeffSic = "-"
                    report.Condizione = "-"
                    report.Verifica = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg020")
                    report.IsNotError = False
                    report.CodeError = ReportSLUgeoA.CodeErrorEnum.UndefinedStratigrafia
                    Me.ReportsSLUgeoA.Add(report)
                End If

            Case SLenum.SLUgeoB
                If CD = True Then
                    _SL_ = Me.CD_SLUgeoB
                Else
                    _SL_ = Me.CND_SLUgeoB
                End If

                If _SL_ = True Then
                    Dim report As ReportSLUgeoB
                    report = New ReportSLUgeoB("", Me.model)
                    report.NomeFondazione = found.GetNameFoundation()
                    report.IdFondazione = found.Id
                    report.IdCombinazione = aus.Name
                    report.CoeffSic = "-"
                    report.Condizione = "-"
                    report.Verifica = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg021")
                    report.IsNotError = False
                    report.CodeError = ReportSLUgeoB.CodeErrorEnum.UndefinedStratigrafia
                    Me.ReportsSLUgeoB.Add(report)
                End If
            Case SLenum.SLE
                If CD = True Then
                    _SL_ = Me.CD_SLE
                Else
                    _SL_ = Me.CND_SLE
                End If

                If _SL_ = True Then
                    Dim report As ReportSLE
                    report = New ReportSLE("", Me.model, Me)
                    report.NomeFondazione = found.GetNameFoundation()
                    report.IdFondazione = found.Id
                    report.IdCombinazione = aus.Name
                    report.Posizione = posizione
                    report.Condizione = "-"
                    report.Metodo = "-"
                    report.Verifica = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg022")
                    report.IsNotError = False
                    report.CodeError = ReportSLE.CodeErrorEnum.UndefinedStratigrafia
                    Me.ReportsSLE.Add(report)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Runs one check of one foundation for one analysis and limit state, adding its results to the
    ''' report lists. Missing data, missing or invalid stratigraphy lead to placeholder reports,
    ''' while a zero width stops the check without a report.
    ''' </summary>
    Public Sub DoCheck(ByVal aus As AUStatic, ByVal found As LineFoundation, ByVal wall As Wall, ByVal CD As Boolean, ByVal SL As SLenum,
                       Optional ByVal Posizione As Integer = 0, Optional ByVal Geo As Boolean = False)
        Dim verify As Boolean
        Dim loadOK As Boolean
        If found.Trace.ThirdPartyData Is Nothing Then
            NoStratigrafia(aus, found, SL, CD, Posizione)
            Exit Sub
        End If
        Dim geo_data As DatiFondazione
        geo_data = found.Trace.ThirdPartyData.Find(Me)
        If (geo_data Is Nothing) Then
            NoStratigrafia(aus, found, SL, CD, Posizione)
            Exit Sub
        End If
        ' A foundation whose master is a different foundation is skipped without any report, so
        ' only masters and standalone foundations are checked.
        If Not IsNothing(found.LineFondationMaster) And Not (found.LineFondationMaster Is found) Then Exit Sub
        If geo_data.Stratigrafia Is Nothing Then
            Dim msg As String = "La fondazione " & Str(found.Id) & " non ha una stratigrafia!"
            ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            NoStratigrafia(aus, found, SL, CD, Posizione)
            Exit Sub
        End If
        Dim fond As Fondazione

        fond = New Fondazione(found.model)
        fond.assegna(found, found.GetNameFoundation(), found.GetTotalLength, found.GetGeoBContactMaster, geo_data.D, geo_data.beta, geo_data.alpha, geo_data.Stratigrafia, geo_data.TypeFoundation)
        ' A zero width stops the check. The warning is shown once, after which the flag is
        ' cleared, so later zero-width foundations skip the message.
        If fond.B = 0 Then
            If Me.MsgFondazioneBzero = True Then
                Me.MsgFondazioneBzero = False
                ShowMessage.ShowMsg((lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg023")), MsgBoxStyle.OkOnly, "3DMGeo", False, False, -1)
            End If
            Exit Sub
        End If
        If geo_data.Stratigrafia.IsValid = False Then
            ShowMessage.ShowMsg((lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg024") & Str(found.Id) & "!"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            NoStratigrafia(aus, found, SL, CD, Posizione)
            Exit Sub

        End If
        Dim forcesSLE As New LineFoundationForces
        Dim forcesSLU As New LineFoundationForces
        Dim limitStateSLE As Integer
        Dim limitStateSLU As Integer
        Dim ralsalix As Boolean
        ' Forces are loaded once here and reused for whichever limit state is requested. loadOK is
        ' passed on so the check routines know whether the forces are real.
        loadOK = SollecitazioniSub(aus, found, SL, forcesSLE, forcesSLU, limitStateSLE, limitStateSLU, ralsalix)
        If SL = SLenum.SLUgeoA Then
            ' The equivalent soil uses the foundation width B as the depth of the window below D.
            fond.TerrenoVerificaSLU = Me.TerrenoVerificaSLU(fond.Stratigrafia, fond.D, fond.B)
            ' A seismic analysis is governed by the seismic switches and any other by the
            ' non-seismic ones.
            If ralsalix Then
                If CD = True Then
                    verify = Me.CD_SLUgeoA_Seismic
                Else
                    verify = Me.CND_SLUgeoA_Seismic
                End If
            Else
                If CD = True Then
                    verify = Me.CD_SLUgeoA
                Else
                    verify = Me.CND_SLUgeoA
                End If
            End If
            ' Once the check is switched on, the actual run depends on the equivalent soil's
            ' drained or undrained flag. The HasReport flags only ever turn on, so they record
            ' whether any foundation produced a report.
            If verify = True Then
                If CD Then
                    verify = fond.TerrenoVerificaSLU.CD_SLU
                    Me.HasReportCD_SLUgeoA = verify Or Me.HasReportCD_SLUgeoA
                Else
                    verify = fond.TerrenoVerificaSLU.CND_SLU
                    Me.HasReportCND_SLUgeoA = verify Or Me.HasReportCND_SLUgeoA
                End If

                Me.VerificaSLUgeoA(aus, ralsalix, limitStateSLU, found, fond, Geo, forcesSLU, verify, loadOK, CD)
            End If
        End If
        If SL = SLenum.SLUgeoB Then
            ' SLUgeoB has one switch per drainage case, with no separate seismic variant.
            fond.TerrenoVerificaSLU = Me.TerrenoVerificaSLU(fond.Stratigrafia, fond.D, fond.B)
            If CD = True Then
                verify = Me.CD_SLUgeoB
            Else
                verify = Me.CND_SLUgeoB
            End If
            If verify = True Then
                If CD Then
                    verify = fond.TerrenoVerificaSLU.CD_SLU
                    Me.HasReportCD_SLUgeoB = verify Or Me.HasReportCD_SLUgeoB
                Else
                    verify = fond.TerrenoVerificaSLU.CND_SLU
                    Me.HasReportCND_SLUgeoB = verify Or Me.HasReportCND_SLUgeoB
                End If
                Me.VerificaSLUgeoB(aus, ralsalix, limitStateSLU, found, fond, Geo, forcesSLU, verify, loadOK, CD)

            End If

        End If

        ' SLE runs only for non-seismic analyses. In the undrained case it is enabled by either
        ' CND_SLE or CD_CND_SLE, and ValidateSLE decides whether the check is actually run.
        If SL = SLenum.SLE And ralsalix = False Then
            If CD = True Then
                verify = Me.CD_SLE
            Else
                verify = Me.CND_SLE Or Me.CD_CND_SLE
            End If
            If verify = True Then
                If CD Then
                    verify = ValidateSLE(fond, CD) 'Spossamento e Gamma
                    Me.HasReportCD_SLE = verify Or Me.HasReportCD_SLE
                Else
                    verify = ValidateSLE(fond, CD) 'Spossamento e Gamma
                    Me.HasReportCND_SLE = verify Or Me.HasReportCND_SLE
                End If
                Me.VerificaSLE(aus, ralsalix, limitStateSLE, found, fond, Geo, Posizione, forcesSLE, verify, loadOK, CD)
            End If
        End If
    End Sub


End Class
