''' <summary>
''' Models one soil material: its unit weights and porosity, shear and Young's moduli, wave
''' velocities, at-rest stress ratio, Padfield-Sharrock settlement factors, and the text and picture
''' used to show it. A preset routine (the Imposta... subs) fills the input values and flags, then
''' AggiornaParametri derives the rest: weights and density first, then G or Vs, then either Ko,
''' Poisson, Vp and E from OCR or the reverse from Vp, and finally Eu. The Calcola*, CD_* and CND_*
''' flags decide which values are inputs and which get overwritten, so any change to an input needs
''' AggiornaParametri again. Serialize, inSerialize and CopyFrom move the stored values as they are,
''' without recomputing them. Values are in kN and cm, as the preset comments show: 18.9 kN/m3 is
''' written 0.0000189 (kN/cm3), and 100 m/s is written 10000 (cm/s).
''' </summary>
Public Class Terreno
    Inherits _3DMCore.PastableFormat

    ''' <summary>
    ''' Record tags for the binary file. Serialize writes each value after one of these, and
    ''' inSerialize dispatches on it, so each tag must stay unique and keep its number, or files
    ''' already written would load values into the wrong field.
    ''' </summary>
    Private Const BFILE_ID As Byte = 11
    Private Const BFILE_CU As Byte = 12
    Private Const BFILE_C As Byte = 13
    Private Const BFILE_PHI As Byte = 14
    Private Const BFILE_GAMMA As Byte = 16
    Private Const BFILE_GAMMAS As Byte = 17
    Private Const BFILE_GAMMAD As Byte = 18
    Private Const BFILE_GAMMASAT As Byte = 19
    Private Const BFILE_GAMMAEFF As Byte = 20
    Private Const BFILE_W As Byte = 21
    Private Const BFILE_N As Byte = 22
    Private Const BFILE_WMAX As Byte = 23
    Private Const BFILE_VUOTI As Byte = 24
    Private Const BFILE_SATURAZIONE As Byte = 25
    Private Const BFILE_RO As Byte = 30
    Private Const BFILE_VP As Byte = 31
    Private Const BFILE_VS As Byte = 32
    Private Const BFILE_E As Byte = 33
    Private Const BFILE_G As Byte = 34
    Private Const BFILE_POISSON As Byte = 35
    Private Const BFILE_E_EDOMETRICO As Byte = 36
    Private Const BFILE_E_COMPRESSIBILITA As Byte = 37
    Private Const BFILE_CatSuolo As Byte = 38
    Private Const BFILE_OCR As Byte = 39
    Private Const BFILE_KO As Byte = 40
    Private Const BFILE_CalcolaPeso As Byte = 41
    Private Const BFILE_CalcolaG As Byte = 42
    Private Const BFILE_CalcolaEed As Byte = 43
    Private Const BFILE_CD_SLU As Byte = 44
    Private Const BFILE_CND_SLU As Byte = 45
    Private Const BFILE_CalcolaE As Byte = 46
    Private Const BFILE_CalcolaE_by_OCR As Byte = 47
    Private Const BFILE_BB_Sabbia As Byte = 48
    Private Const BFILE_BB_Ghiaia As Byte = 49
    Private Const BFILE_CalcolaEu As Byte = 50
    Private Const BFILE_PStype As Byte = 51
    Private Const BFILE_PSCedIniziale As Byte = 52
    Private Const BFILE_PSCedConsolidamento As Byte = 53
    Private Const BFILE_TIPO_TERRENO As Byte = 54
    Private Const BFILE_CD_SLE As Byte = 55
    Private Const BFILE_CND_SLE As Byte = 56
    Private Const BFILE_ValoriDefault As Byte = 57
    Private Const BFILE_DescrizioneBreve As Byte = 58
    Private Const BFILE_DescrizioneEstesa As Byte = 59
    Private Const BFILE_Askempton As Byte = 60
    Private Const BFILE_Eu As Byte = 61
    Private Const BFILE_TypeSoilEC8 As Byte = 62

    ''' <summary>
    ''' Selects the pair of Padfield-Sharrock factors. AggiornaPadfieldSharrock assigns only the two
    ''' clay cases, so PsPersonalizzato keeps whatever PSCedIniziale and PSCedConsolidamento already
    ''' hold.
    ''' </summary>
    Public Enum PsTypeEnum
        PsArgillaSC = 0
        PsArgillaNC = 1
        PsPersonalizzato = 2
    End Enum
    ''' <summary>
    ''' Stored in the file as an integer, so these numbers are part of the file format. Each value
    ''' except Personalizzato has a matching Imposta preset.
    ''' </summary>
    Public Enum TipoTerrenoEnum
        SabbiaUniformeNonAddensata = 0
        SabbiaUniformeAddensata = 1
        SabbiaAssortitaAddensata = 2
        ArgillaTenera = 3
        ArgillaConsistente = 4
        ArgillaMontmorillonitica = 5
        Personalizzato = 6
    End Enum

    Public DescrizioneBreve As String
    Public DescrizioneEstesa As String
    ''' <summary>
    ''' The constructor never sets this. Its default of 0 is SabbiaUniformeNonAddensata, which
    ''' matches the preset the constructor applies.
    ''' </summary>
    Public TipoTerreno As TipoTerrenoEnum
    Public AllowAdvanced As Boolean
    ''' <summary>
    ''' Backing field of CalcolaPeso. When True, CalcolaGammaEff derives every weight from Gamma, w
    ''' and Gammas. When False, Gammaeff is the input and only Gammasat and Ro are derived.
    ''' </summary>
    Private CalcolaPeso_ As Boolean
    ''' <summary>
    ''' When True, G is computed from Vs. When False, Vs is computed from G.
    ''' </summary>
    Public CalcolaG As Boolean
    Public CalcolaEed As Boolean
    ''' <summary>
    ''' Of the four limit-state flags, only CD_SLE and CND_SLE drive computation in this class.
    ''' CD_SLE gates the E/Vp/OCR step and CND_SLE gates Eu. CD_SLU and CND_SLU are only set, copied
    ''' and stored.
    ''' </summary>
    Public CD_SLU As Boolean
    Public CND_SLU As Boolean
    Public CD_SLE As Boolean
    Public CND_SLE As Boolean
    ''' <summary>
    ''' Read by AggiornaParametri only when CD_SLE is True. CalcolaE_by_OCR then picks the
    ''' direction: True gives Ko, Poisson, Vp and E from OCR and Phi; False gives Poisson, Ko, OCR
    ''' and E from the Vp/Vs ratio.
    ''' </summary>
    Public CalcolaE As Boolean
    Public CalcolaE_by_OCR As Boolean
    Public BB_Sabbia As Boolean
    Public BB_Ghiaia As Boolean
    Public CalcolaEu As Boolean
    Public PStype As PsTypeEnum
    ''' <summary>
    ''' Overwritten by AggiornaPadfieldSharrock for the two clay types, and kept as set for
    ''' PsPersonalizzato.
    ''' </summary>
    Public PSCedIniziale As Single
    Public PSCedConsolidamento As Single
    Public modelGeo As ModelGeo

    ''' <summary>
    ''' If there is no model, CatSuolo gets soil type A. If the current regulation is
    ''' RegulationITA08, CatSuolo takes its soil. For any other regulation it keeps the enum
    ''' default. The preset must run before AggiornaParametri, because the derivation reads the
    ''' inputs the preset writes.
    ''' </summary>
    Public Sub New(name_ As String, ByVal m As _3DMCore.Model, ByVal modelGeo_ As ModelGeo)
        MyBase.New(m)
        Name = name_
        FormatType = _3DMCore.formatType.ThirdParty
        modelGeo = modelGeo_
        If m Is Nothing Then
            CatSuolo = _3DMCore.RegulationITA08.SoilType.A
        ElseIf TypeOf m.Regulations.RegulationCollection(m.CurrentRegulation) Is _3DMCore.RegulationITA08 Then
            Me.CatSuolo = CType(m.Regulations.RegulationCollection(m.CurrentRegulation), _3DMCore.RegulationITA08).Soil
        End If
        ImpostaSabbiaUniformeNonAddensata()
        AggiornaParametri()

    End Sub

    ''' <summary>
    ''' PF must be a Terreno, or each CType throws InvalidCastException. Inputs and derived values
    ''' are copied as stored and nothing is recomputed, so the copy matches the source even when its
    ''' flags would produce different results.
    ''' </summary>
    Public Overrides Sub CopyFrom(ByVal PF As _3DMCore.PastableFormat)
        MyBase.CopyFrom(PF)
        Me.TipoTerreno = CType(PF, Terreno).TipoTerreno
        Me.AllowAdvanced = CType(PF, Terreno).AllowAdvanced
        Me.CalcolaPeso = CType(PF, Terreno).CalcolaPeso
        Me.CalcolaG = CType(PF, Terreno).CalcolaG
        Me.CalcolaEed = CType(PF, Terreno).CalcolaEed
        Me.CalcolaE = CType(PF, Terreno).CalcolaE
        Me.CalcolaE_by_OCR = CType(PF, Terreno).CalcolaE_by_OCR
        Me.Nspt = CType(PF, Terreno).Nspt
        Me.BB_Sabbia = CType(PF, Terreno).BB_Sabbia
        Me.BB_Ghiaia = CType(PF, Terreno).BB_Ghiaia
        Me.CD_SLU = CType(PF, Terreno).CD_SLU
        Me.CND_SLU = CType(PF, Terreno).CND_SLU
        Me.CD_SLE = CType(PF, Terreno).CD_SLE
        Me.CND_SLE = CType(PF, Terreno).CND_SLE
        Me.CalcolaEu = CType(PF, Terreno).CalcolaEu
        Me.Cu = CType(PF, Terreno).Cu
        Me.C = CType(PF, Terreno).C
        Me.Phi = CType(PF, Terreno).Phi
        Me.Gamma = CType(PF, Terreno).Gamma
        Me.Gammas = CType(PF, Terreno).Gammas
        Me.Gammad = CType(PF, Terreno).Gammad
        Me.Gammasat = CType(PF, Terreno).Gammasat
        Me.Gammaeff = CType(PF, Terreno).Gammaeff
        Me.n = CType(PF, Terreno).n
        Me.w = CType(PF, Terreno).w
        Me.wmax = CType(PF, Terreno).wmax
        Me.Vuoti = CType(PF, Terreno).Vuoti
        Me.Saturazione = CType(PF, Terreno).Saturazione
        Me.OCR = CType(PF, Terreno).OCR
        Me.Ko = CType(PF, Terreno).Ko
        Me.Vs = CType(PF, Terreno).Vs
        Me.Vp = CType(PF, Terreno).Vp
        Me.Ro = CType(PF, Terreno).Ro
        Me.E = CType(PF, Terreno).E
        Me.Eed = CType(PF, Terreno).Eed
        Me.Eb = CType(PF, Terreno).Eb
        Me.Eu = CType(PF, Terreno).Eu
        Me.G = CType(PF, Terreno).G
        Me.Poisson = CType(PF, Terreno).Poisson
        Me.Askempton = CType(PF, Terreno).Askempton
        Me.CatSuolo = CType(PF, Terreno).CatSuolo
        Me.DescrizioneBreve = CType(PF, Terreno).DescrizioneBreve
        Me.DescrizioneEstesa = CType(PF, Terreno).DescrizioneEstesa
        Me.PStype = CType(PF, Terreno).PStype
        Me.PSCedIniziale = CType(PF, Terreno).PSCedIniziale
        Me.PSCedConsolidamento = CType(PF, Terreno).PSCedConsolidamento
        Me.TypeSoilEC8 = CType(PF, Terreno).TypeSoilEC8

    End Sub

    ''' <summary>
    ''' The base record comes first, then one tag/value pair per setting, then a closing bracket.
    ''' The write order need not match any read order, because inSerialize dispatches on each tag.
    ''' Enums are written as Integer through CInt so GetInteger can read them back.
    ''' </summary>
    Public Overrides Sub Serialize(nfile As IO.FileStream)
        MyBase.Serialize(nfile)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_TIPO_TERRENO, CInt(TipoTerreno))
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ValoriDefault, AllowAdvanced)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_CalcolaPeso, CalcolaPeso)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_CalcolaG, CalcolaG)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_CD_SLU, CD_SLU)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_CND_SLU, CND_SLU)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_CD_SLE, CD_SLE)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_CND_SLE, CND_SLE)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_CalcolaEed, CalcolaEed)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_CalcolaE, CalcolaE)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_CalcolaE_by_OCR, CalcolaE_by_OCR)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_BB_Sabbia, BB_Sabbia)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_BB_Ghiaia, BB_Ghiaia)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_CalcolaEu, CalcolaEu)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_CU, Cu)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_C, C)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_PHI, Phi)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_GAMMA, Gamma)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_GAMMAD, Gammad)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_GAMMAEFF, Gammaeff)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_GAMMAS, Gammas)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_GAMMASAT, Gammasat)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_W, w)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_N, n)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_WMAX, wmax)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_VUOTI, Vuoti)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SATURAZIONE, Saturazione)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_RO, Ro)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_VP, Vp)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_VS, Vs)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_E, E)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Eu, Eu)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_E_EDOMETRICO, Eed)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_E_COMPRESSIBILITA, Eb)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_POISSON, Poisson)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_G, G)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_KO, Ko)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_OCR, OCR)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_CatSuolo, CInt(CatSuolo))
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Askempton, Askempton)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DescrizioneBreve, DescrizioneBreve)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DescrizioneEstesa, DescrizioneEstesa)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_TypeSoilEC8, CInt(TypeSoilEC8))
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_PStype, CInt(PStype))
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_PSCedIniziale, PSCedIniziale)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_PSCedConsolidamento, PSCedConsolidamento)
        ' Marks the end of this object's records; inSerialize leaves its loop when it meets this
        ' code.
        BaseLyr.FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' The base class reads its own records and returns the first code it did not consume, which
    ''' starts this class's records. Each pass reads the value for the current tag, then the next
    ''' tag. A tag absent from the file leaves its field as the constructor's preset set it. Derived
    ''' values are not recomputed after loading.
    ''' </summary>
    Public Overrides Function inSerialize(nfile As IO.FileStream) As Byte
        Dim leg As Byte = MyBase.inSerialize(nfile)

        Do
            Select Case leg
                Case BFILE_ID
                    Id = BaseLyr.BinRead.GetInteger(nfile)
                Case BFILE_CU
                    Cu = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_C
                    C = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_PHI
                    Phi = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_GAMMA
                    Gamma = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_GAMMAS
                    Gammas = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_GAMMAD
                    Gammad = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_GAMMASAT
                    Gammasat = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_GAMMAEFF
                    Gammaeff = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_W
                    w = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_N
                    n = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_WMAX
                    wmax = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_VUOTI
                    Vuoti = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_SATURAZIONE
                    Saturazione = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_RO
                    Ro = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_VP
                    Vp = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_VS
                    Vs = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_E
                    E = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_E_EDOMETRICO
                    Eed = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_E_COMPRESSIBILITA
                    Eb = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_G
                    G = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_POISSON
                    Poisson = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_CatSuolo
                    CatSuolo = CType(BaseLyr.BinRead.GetInteger(nfile), _3DMCore.RegulationITA08.SoilType)
                Case BFILE_KO
                    Ko = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_OCR
                    OCR = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_CalcolaPeso
                    CalcolaPeso = BaseLyr.BinRead.GetBoolean(nfile)
                Case BFILE_CalcolaG
                    CalcolaG = BaseLyr.BinRead.GetBoolean(nfile)
                Case BFILE_CalcolaEed
                    CalcolaEed = BaseLyr.BinRead.GetBoolean(nfile)
                Case BFILE_CD_SLU
                    CD_SLU = BaseLyr.BinRead.GetBoolean(nfile)
                Case BFILE_CND_SLU
                    CND_SLU = BaseLyr.BinRead.GetBoolean(nfile)
                Case BFILE_CD_SLE
                    CD_SLE = BaseLyr.BinRead.GetBoolean(nfile)
                Case BFILE_CND_SLE
                    CND_SLE = BaseLyr.BinRead.GetBoolean(nfile)
                Case BFILE_CalcolaE
                    CalcolaE = BaseLyr.BinRead.GetBoolean(nfile)
                Case BFILE_CalcolaE_by_OCR
                    CalcolaE_by_OCR = BaseLyr.BinRead.GetBoolean(nfile)
                Case BFILE_BB_Sabbia
                    BB_Sabbia = BaseLyr.BinRead.GetBoolean(nfile)
                Case BFILE_BB_Ghiaia
                    BB_Ghiaia = BaseLyr.BinRead.GetBoolean(nfile)
                Case BFILE_CalcolaEu
                    CalcolaEu = BaseLyr.BinRead.GetBoolean(nfile)
                Case BFILE_TIPO_TERRENO
                    TipoTerreno = CType(BaseLyr.BinRead.GetInteger(nfile), TipoTerrenoEnum)
                Case BFILE_ValoriDefault
                    AllowAdvanced = BaseLyr.BinRead.GetBoolean(nfile)
                Case BFILE_DescrizioneBreve
                    DescrizioneBreve = BaseLyr.BinRead.GetString(nfile, False)
                Case BFILE_DescrizioneEstesa
                    DescrizioneEstesa = BaseLyr.BinRead.GetString(nfile, False)
                Case BFILE_Askempton
                    Askempton = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Eu
                    Eu = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_PStype
                    PStype = CType(BaseLyr.BinRead.GetInteger(nfile), PsTypeEnum)
                Case BFILE_PSCedIniziale
                    PSCedIniziale = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_PSCedConsolidamento
                    PSCedConsolidamento = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_TypeSoilEC8
                    TypeSoilEC8 = CType(BaseLyr.BinRead.GetInteger(nfile), ModelGeo.TypeSoilEC8Enum)
                ' One more code is read and discarded before leaving the loop, so the stream is
                ' left past it for the caller.
                Case BaseLyr.FileUtilities.BDATAFILE_BRACKET_CLOSE
                    BaseLyr.BinRead.GetCode(nfile)
                    Exit Do
                ' An unknown tag raises runtime error 200 through the Error statement and stops
                ' the load. The reader has no length for an unknown value, so it cannot skip to
                ' the next tag.
                Case Else
                    Error 200
            End Select
            leg = BaseLyr.BinRead.GetCode(nfile)
        Loop

    End Function

    ''' <summary>
    ''' Unit conversion factors. VB runs field initializers in declaration order, so these must stay
    ''' above Gammaw. Gammaw reads kgmc_kNcmc: 1000 × 0.00000001 = 0.00001 kN/cm3, the water unit
    ''' weight in this class's units.
    ''' </summary>
    Private kgcmq_kNcmq As Single = 0.01
    Private kgmc_kNcmc As Single = 0.00000001
    Private msec_cmsec As Single = 100

    Public Id As Integer
    Public Gammaw As Single = 1000 * kgmc_kNcmc '1000kg/mc
    ''' <summary>
    ''' Gravity in cm/s2. Ro = Gammasat / Gravity is then a mass density that fits Vs in cm/s, so G
    ''' = Ro·Vs² comes out in kN/cm2.
    ''' </summary>
    Public Gravity As Single = 980.61
    ''' <summary>
    ''' Phi feeds the Ko and OCR formulas. Cu and C are only set by the presets, copied and stored
    ''' here.
    ''' </summary>
    Public Cu, C, Phi, Gamma, Gammas, Gammad, Gammasat, Gammaeff As Single
    Public w, n As Single
    Public Vuoti, wmax, Saturazione As Single
    Public Ro As Single
    Public Vp As Single
    Public Vs As Single
    ''' <summary>
    ''' Eb and Nspt are never computed here. Nspt comes only from the presets and CopyFrom.
    ''' </summary>
    Public Eed, Eb, E, Eu, G, Poisson, Ko, OCR, Nspt, Askempton As Single
    ''' <summary>
    ''' Every preset overwrites this default, so a new instance carries its preset's EC8 category.
    ''' </summary>
    Public TypeSoilEC8 As ModelGeo.TypeSoilEC8Enum = ModelGeo.TypeSoilEC8Enum.ArgilleSensibili
    Public CatSuolo As _3DMCore.RegulationITA08.SoilType
    Public Image As System.Drawing.Image
    Public ImageW As Single
    Public ImageH As Single
    Public Texture As dxi.TextureWithScale
    Public UserTexture As _3DMCore.TextureRef

    ''' <summary>
    ''' Chooses the themed soil icon when a custom theme is active, otherwise the built-in resource.
    ''' It does not use the Image field, which holds the preset's sample picture.
    ''' </summary>
    Public Overrides Function GetImage() As System.Drawing.Image
        Dim r As System.Drawing.Image
        If ThemeManagementUI.ColorManagement.ApplyCustomTheme = True Then
            r = ThemeManagementUI.ColorManagement.Theme.Soil_Icon
        Else
            r = My.Resources.Terreno
        End If
        Return r
    End Function

    ''' <summary>
    ''' A plain wrapper with no side effects; setting it does not recompute anything.
    ''' </summary>
    Public Property CalcolaPeso As Boolean
        Get
            Return CalcolaPeso_
        End Get
        Set(value As Boolean)
            CalcolaPeso_ = value
        End Set
    End Property

    ''' <summary>
    ''' Sets inputs only, so the caller must run AggiornaParametri afterwards. Vp is not assigned,
    ''' because with CD_SLE, CalcolaE and CalcolaE_by_OCR all True, AggiornaParametri derives it
    ''' from OCR. Eed is set, but CalcolaEed is False.
    ''' </summary>
    Public Sub ImpostaSabbiaUniformeNonAddensata()
        '--- PARAMETRI DISPLAY AMMISSIBILI
        TypeSoilEC8 = ModelGeo.TypeSoilEC8Enum.SabbieSciolteSecche
        AllowAdvanced = True
        CalcolaPeso = True
        CalcolaG = True
        CD_SLU = True
        CD_SLE = True
        CalcolaE = True
        CalcolaE_by_OCR = True
        CND_SLU = False
        CND_SLE = False
        CalcolaEed = False
        CalcolaEu = True

        '--- PESO DI VOLUME
        Gamma = 0.0000189 '18.9 kN/m3
        w = 20 / 100 '20%
        Gammas = 0.00002662 '26.62 kN/m3

        '--- PROPRIETA ELASTICHE
        Vs = 10000 '100 m/s
        C = 0
        Phi = 30
        Cu = 0

        '--- CARICO DI SNERVAMENTO EDOMETRICO
        OCR = 1.0F
        Eed = 1
        Eu = 0
        Askempton = 1.0F

        '--- PASTORE E SHARROKK
        PStype = PsTypeEnum.PsPersonalizzato
        ' With PsPersonalizzato this call changes nothing, so the PS factors keep their previous
        ' values (zero on a new instance).
        AggiornaPadfieldSharrock()

        '--- PENETROMETRIA DINAMICA
        Nspt = 10

        '--- IMMAGINI
        DescrizioneBreve = lang3dm.Language.GetFromDictionary("Terreno", "Terreno_Msg001")
        DescrizioneEstesa = lang3dm.Language.GetFromDictionary("Terreno", "Terreno_Msg002") & lang3dm.Language.GetFromDictionary("Terreno", "Terreno_Msg003") & lang3dm.Language.GetFromDictionary("Terreno", "Terreno_Msg004")
        ' Sample picture of the soil and the size it is shown at.
        Image = My.Resources.Sabbia01
        ImageW = 650
        ImageH = 650
    End Sub
    ''' <summary>
    ''' Same flags and derivation path as the loose sand, with heavier, stiffer inputs: Vs of 180
    ''' m/s, Phi 37 and a small cohesion.
    ''' </summary>
    Public Sub ImpostaSabbiaUniformeAddensata()
        '--- PARAMETRI DISPLAY AMMISSIBILI
        TypeSoilEC8 = ModelGeo.TypeSoilEC8Enum.SabbieDense
        AllowAdvanced = True
        CalcolaPeso = True
        CalcolaG = True
        CD_SLU = True
        CD_SLE = True
        CalcolaE = True
        CalcolaE_by_OCR = True
        CND_SLU = False
        CND_SLE = False
        CalcolaEed = False
        CalcolaEu = True

        '--- PESO DI VOLUME
        Gamma = 0.0000209 '20.9 kN/m3
        w = 1 / 100 '1% a saturazione netta
        Gammas = 0.00002711 '27.11 kN/m3

        '--- PROPRIETA ELASTICHE
        Vs = 18000
        C = 0.0001
        Phi = 37
        Cu = 0

        '--- CARICO DI SNERVAMENTO EDOMETRICO
        OCR = 1.0F
        Eed = 5
        Eu = 0
        Askempton = 1.0F

        '--- PASTORE E SHARROKK
        PStype = PsTypeEnum.PsPersonalizzato
        AggiornaPadfieldSharrock()

        '--- PENETROMETRIA DINAMICA
        Nspt = 10

        '--- IMMAGINI
        DescrizioneBreve = lang3dm.Language.GetFromDictionary("Terreno", "Terreno_Msg005")
        DescrizioneEstesa = lang3dm.Language.GetFromDictionary("Terreno", "Terreno_Msg006") & lang3dm.Language.GetFromDictionary("Terreno", "Terreno_Msg007") & lang3dm.Language.GetFromDictionary("Terreno", "Terreno_Msg008")
        Image = My.Resources.sabbia02
        ImageW = 500
        ImageH = 500
    End Sub
    ''' <summary>
    ''' Same derivation path as the other sand presets, with the highest Phi (40) and C of 0.0002
    ''' kN/cm2.
    ''' </summary>
    Public Sub ImpostaSabbiaAssortitaAddensata()
        '--- PARAMETRI DISPLAY AMMISSIBILI
        TypeSoilEC8 = ModelGeo.TypeSoilEC8Enum.SabbieDense
        AllowAdvanced = True
        CalcolaPeso = True
        CalcolaG = True
        CD_SLU = True
        CD_SLE = True
        CalcolaE = True
        CalcolaE_by_OCR = True
        CND_SLU = False
        CND_SLE = False
        CalcolaEed = False
        CalcolaEu = True

        '--- PESO DI VOLUME
        Gamma = 0.0000216 '21.6 kN/m3
        w = 15 / 100 '15%
        Gammas = 0.00002679 '26.79 kN/m3

        '--- PROPRIETA ELASTICHE
        Vs = 18000
        C = 0.0002
        Phi = 40
        Cu = 0
        '--- CARICO DI SNERVAMENTO EDOMETRICO
        OCR = 1.0F
        Eed = 5
        Askempton = 1.0F

        '--- PASTORE E SHARROKK
        PStype = PsTypeEnum.PsPersonalizzato
        AggiornaPadfieldSharrock()

        '--- PENETROMETRIA DINAMICA
        Nspt = 10

        '--- IMMAGINI
        DescrizioneBreve = lang3dm.Language.GetFromDictionary("Terreno", "Terreno_Msg009")
        DescrizioneEstesa = lang3dm.Language.GetFromDictionary("Terreno", "Terreno_Msg010") & lang3dm.Language.GetFromDictionary("Terreno", "Terreno_Msg011") & lang3dm.Language.GetFromDictionary("Terreno", "Terreno_Msg012")
        Image = My.Resources.sabbia03
        ImageW = 300
        ImageH = 300
    End Sub

    ''' <summary>
    ''' Undrained clay flags: CND_SLE is True and CalcolaE is False. AggiornaParametri therefore
    ''' keeps Vp = 2·Vs as set here, skips the E step, and sets Eu = 3·G.
    ''' </summary>
    Public Sub ImpostaArgillaTenera()
        '--- PARAMETRI DISPLAY AMMISSIBILI
        TypeSoilEC8 = ModelGeo.TypeSoilEC8Enum.ArgilleNonSensibili
        AllowAdvanced = True
        CalcolaPeso = True
        CalcolaG = True
        CD_SLU = False
        CD_SLE = False
        CalcolaE = False
        CalcolaE_by_OCR = False
        CND_SLU = True
        CND_SLE = True
        CalcolaEed = False
        CalcolaEu = True

        '--- PESO DI VOLUME
        Gamma = 0.0000177 '17.7 kN/m3
        w = 77 / 100 '77%
        Gammas = 0.00001818 '18.18 kN/m3

        '--- PROPRIETA ELASTICHE ' Tschebotariof pag. 72
        Vs = 10000
        Vp = 2 * Vs
        C = 0.0
        Phi = 5
        Cu = 0.009
        '--- CARICO DI SNERVAMENTO EDOMETRICO
        OCR = 1.0F
        Eed = 0.1
        Askempton = 1.0F

        '--- PASTORE E SHARROKK
        PStype = PsTypeEnum.PsArgillaNC
        AggiornaPadfieldSharrock()

        '--- PENETROMETRIA DINAMICA
        Nspt = 10
        '--- IMMAGINI
        DescrizioneBreve = lang3dm.Language.GetFromDictionary("Terreno", "Terreno_Msg013")
        DescrizioneEstesa = lang3dm.Language.GetFromDictionary("Terreno", "Terreno_Msg014") & lang3dm.Language.GetFromDictionary("Terreno", "Terreno_Msg015") & lang3dm.Language.GetFromDictionary("Terreno", "Terreno_Msg016")
        Image = My.Resources.Argilla01
        ImageW = 400
        ImageH = 400
    End Sub
    ''' <summary>
    ''' Stiff clay. It differs from the soft clay in Vs (360 m/s), Cu (0.2 kN/cm2) and Askempton
    ''' (0.5), and PsArgillaSC gives factors of 0.6 and 0.4.
    ''' </summary>
    Public Sub ImpostaArgillaConsistente()
        '--- PARAMETRI DISPLAY AMMISSIBILI
        TypeSoilEC8 = ModelGeo.TypeSoilEC8Enum.ArgilleSensibili
        AllowAdvanced = True
        CalcolaPeso = True
        CalcolaG = True
        CD_SLU = False
        CD_SLE = False
        CalcolaE = False
        CalcolaE_by_OCR = False
        CND_SLU = True
        CND_SLE = True
        CalcolaEed = False
        CalcolaEu = True

        '--- PESO DI VOLUME
        Gamma = 0.0000207 '20.7 kN/m3
        w = 20 / 100 '20%
        Gammas = 0.0000267 '26.7 kN/m3

        '--- PROPRIETA ELASTICHE ' Tschebotariof pag. 72
        Vs = 36000 'Vs=360m/s
        Vp = 2 * Vs 'Vp=720m/s
        C = 0.0
        Phi = 5
        Cu = 0.2
        '--- CARICO DI SNERVAMENTO EDOMETRICO
        OCR = 1.0F
        Eed = 0.5

        Askempton = 0.5
        '--- PASTORE E SHARROKK
        PStype = PsTypeEnum.PsArgillaSC
        AggiornaPadfieldSharrock()

        '--- PENETROMETRIA DINAMICA
        Nspt = 10
        '--- IMMAGINI
        DescrizioneBreve = lang3dm.Language.GetFromDictionary("Terreno", "Terreno_Msg017")
        DescrizioneEstesa = lang3dm.Language.GetFromDictionary("Terreno", "Terreno_Msg018") & lang3dm.Language.GetFromDictionary("Terreno", "Terreno_Msg019") & lang3dm.Language.GetFromDictionary("Terreno", "Terreno_Msg020")
        Image = My.Resources.Argilla02
        ImageW = 100
        ImageH = 100
    End Sub
    ''' <summary>
    ''' CalcolaE and CalcolaE_by_OCR are True, but CD_SLE is False, so AggiornaParametri still skips
    ''' the E step and Vp stays 2·Vs. It shares the Argilla02 picture with the stiff clay.
    ''' </summary>
    Public Sub ImpostaArgillaMontmorillonitica()
        '--- PARAMETRI DISPLAY AMMISSIBILI
        TypeSoilEC8 = ModelGeo.TypeSoilEC8Enum.ArgilleSensibili
        AllowAdvanced = True
        CalcolaPeso = True
        CalcolaG = True
        CD_SLU = False
        CD_SLE = False
        CalcolaE = True
        CalcolaE_by_OCR = True
        CND_SLU = True
        CND_SLE = True
        CalcolaEed = False
        CalcolaEu = True

        '--- PESO DI VOLUME
        Gamma = 0.000019 '19kN/m3
        w = 0.2 '20%
        Gammas = 0.000026 '26kN /m3

        '--- PROPRIETA ELASTICHE ' Tschebotariof pag. 72
        Vs = 18000 'Vs=180m/s
        Vp = 2 * Vs
        C = 0.0
        Phi = 5
        Cu = 0.034
        '--- CARICO DI SNERVAMENTO EDOMETRICO
        OCR = 1.0F
        Eed = 0.5
        Askempton = 1.0F
        '--- PASTORE E SHARROKK
        PStype = PsTypeEnum.PsArgillaNC
        AggiornaPadfieldSharrock()

        '--- PENETROMETRIA DINAMICA
        Nspt = 10
        '--- IMMAGINI
        DescrizioneBreve = lang3dm.Language.GetFromDictionary("Terreno", "Terreno_Msg021")
        DescrizioneEstesa = lang3dm.Language.GetFromDictionary("Terreno", "Terreno_Msg022") & lang3dm.Language.GetFromDictionary("Terreno", "Terreno_Msg023") & lang3dm.Language.GetFromDictionary("Terreno", "Terreno_Msg024")
        Image = My.Resources.Argilla02
        ImageW = 100
        ImageH = 100
    End Sub

    ''' <summary>
    ''' The order matters: Ro from the weight step feeds G, and G and Ro feed E and Eu. For a new
    ''' loose sand, Ro ≈ 2.02e-8 gives G ≈ 2.02 kN/cm2, then Vp = 20000 and E ≈ 5.39. CND_SLE is
    ''' False for sand, so Eu stays 0.
    ''' </summary>
    Public Sub AggiornaParametri()
        '------ PESO VOLUME
        CalcolaGammaEff()
        '------ PROPRIETA' ELASTICHE
        CalcolaGfunction()
        If CD_SLE Then
            If CalcolaE Then
                If CalcolaE_by_OCR = True Then
                    CalcolaVpDaOCR()
                Else
                    CalcolaOCRDaVp()
                End If
            End If
        End If
        If CND_SLE Then
            If CalcolaEu Then
                ' 3·G equals E = 2·G·(1+ν) with Poisson 0.5, the undrained value.
                Eu = 3 * G
            End If
        End If
        '------ PASTORE SHARROKK 
        AggiornaPadfieldSharrock()
    End Sub
    '------ PESO VOLUME
    Public Sub CalcolaGammaEff()
        ' Loose sand example: Gammad = 1.89e-5/1.2 = 1.575e-5, n = 1 − 1.575/2.662 ≈ 0.408, Vuoti
        ' ≈ 0.690, wmax ≈ 0.376·0.690 ≈ 0.259, Saturazione ≈ 0.77, Gammasat ≈ 1.983e-5, Gammaeff ≈
        ' 0.983e-5, Ro ≈ 2.02e-8.
        If CalcolaPeso Then
            Gammad = Gamma / (1 + w)
            n = 1 - Gammad / Gammas
            Vuoti = n / (1 - n)
            wmax = Gammaw / Gammas * Vuoti
            ' Saturazione goes above 1 when w exceeds the water content that would fill all the
            ' voids.
            Saturazione = w / wmax
            Gammasat = Gammas * (1 - n) + n * Gammaw
            Gammaeff = Gammasat - Gammaw
            Ro = Gammasat / Gravity

        Else
            ' Here Gammaeff is the input. n, Vuoti, wmax, Saturazione, Gammad and Gammasat are not
            ' recomputed and keep their last values, apart from Gammasat.
            Gammasat = Gammaeff + Gammaw
            Ro = Gammasat / Gravity
        End If
    End Sub

    '------ PROPRIETA' ELASTICHE
    Public Sub CalcolaGDaVs()
        ' Loose sand: 2.02e-8 × 10000² ≈ 2.02 kN/cm2.
        G = Ro * Vs ^ 2
    End Sub
    Public Sub CalcolaVsDaG()
        ' The inverse of CalcolaGDaVs; it needs Ro from CalcolaGammaEff to be current.
        Vs = (G / Ro) ^ 0.5
    End Sub

    Public Sub CalcolaGfunction()
        ' Exactly one of G and Vs acts as input; the other is overwritten.
        If CalcolaG = True Then
            CalcolaGDaVs()

        Else
            CalcolaVsDaG()

        End If
    End Sub
    Public Sub CalcolaVpDaOCR()
        Dim fi As Single = Phi * Math.PI / 180
        ' Ko = (1 − sin φ)·OCR^sin φ. For Phi 30 and OCR 1: 0.5 × 1 = 0.5.
        Ko = (1 - Math.Sin(fi)) * OCR ^ (Math.Sin(fi))
        ' Inverts Ko = ν/(1−ν). Ko 0.5 gives Poisson ≈ 0.333.
        Poisson = Ko / (1 + Ko)
        ' f is (Vp/Vs)². At Poisson 0.333, f = 0.667/0.167 = 4, so Vp = 2·Vs. Vp stays real only
        ' while Ko is below 1, which keeps Poisson below 0.5.
        Dim f As Single = ((1 - Poisson) / (0.5 - Poisson))
        Vp = Vs * Math.Sqrt(f)
        ' E = 2·G·(1+ν), with G written out as Ro·Vs². Loose sand: 2 × 2.02 × 1.333 ≈ 5.39 kN/cm2.
        E = 2 * Ro * Vs ^ 2 * (1 + Poisson)
    End Sub
    Public Sub CalcolaOCRDaVp()
        Dim fi As Single = Phi * Math.PI / 180
        ' The inverse path: Vp = 2·Vs gives F = 4, Poisson = (2−1)/3 ≈ 0.333, Ko = 0.5, and with
        ' Phi 30 OCR = (0.5/0.5)² = 1.
        Dim F As Single = (Vp / Vs) ^ 2
        Poisson = ((1 / 2) * F - 1) / (F - 1)
        Ko = Poisson / (1 - Poisson)
        ' Requires F different from 1 and Phi not zero; Phi 0 makes the exponent 1/Sin(fi)
        ' infinite.
        OCR = ((Ko / CSng(1 - Math.Sin(fi))) ^ CSng(1 / Math.Sin(fi)))
        E = 2 * Ro * Vs ^ 2 * (1 + Poisson)
    End Sub

    '------ PASTORE SHARROKK 
    Public Sub AggiornaPadfieldSharrock()
        ' Only the two clay types assign factors; PsPersonalizzato falls through and keeps the
        ' current values.
        Select Case PStype
            Case PsTypeEnum.PsArgillaSC
                PSCedIniziale = 0.6
                PSCedConsolidamento = 0.4
            Case PsTypeEnum.PsArgillaNC
                PSCedIniziale = 0.1
                PSCedConsolidamento = 1
        End Select
    End Sub

End Class
