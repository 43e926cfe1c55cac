' Describes a reusable reinforcement template whose kind is chosen by ReinforcementType: none,
' steel stirrups, FRP fibre sheets, CAM or Calastrelli. The Set methods and constructors fill in
' the fields for one kind. ComputeVrd then picks a formula by kind, using Compute_f_fd,
' ComputeEtaA and ComputeGammaF for fibre and Ash and fy_wd for stirrups. Serialize appends tagged
' fields after the base class data and closes the bracket itself. inSerialize continues the base
' class's tag loop from the code the base returns. Compute_ptf is a separate fibre-sheet path that
' stores theta, Af and eps_fd on the instance as it computes.
Imports System.IO
Imports lang3dm
Imports BaseLyr



Public Class ReinforcementNodeTemplate
    Inherits PastableFormat
    ''' <summary>
    ''' Tag codes for the fields below; BFILE_MaterialReinforcement is declared Integer, so
    ''' Serialize narrows it with CByte when writing.
    ''' </summary>
    Private Const BFILE_NodoInterno As Byte = 10
    Private Const BFILE_ReinforcementType As Byte = 11
    Private Const BFILE_E As Byte = 12
    Private Const BFILE_fyk As Byte = 13
    Private Const BFILE_th As Byte = 14
    Private Const BFILE_n_str As Byte = 15
    Private Const BFILE_NumFRPproperties As Byte = 16
    Private Const BFILE_FRPproperty As Byte = 17
    Private Const BFILE_DiamSteel As Byte = 18
    Private Const BFILE_MaterialReinforcement As Integer = 19
    Private Const BFILE_Esposizione As Byte = 20
    Private Const BFILE_Fibra As Byte = 21
    Private Const BFILE_ApplicazioneTipo As Byte = 22
    Private Const BFILE_eps_fk As Byte = 23
    Private Const BFILE_eta_a As Byte = 24
    Private Const BFILE_gamma_f As Byte = 25
    Private Const BFILE_ns As Byte = 26
    Private Const BFILE_nl As Byte = 27
    Private Const BFILE_fiberangle As Byte = 28
    Private Const BFILE_Af As Byte = 29
    Private Const BFILE_theta As Byte = 30
    Private Const BFILE_eps_fd As Byte = 31
    Private Const BFILE_FiocchiSettings As Byte = 32
    ''' <summary>
    ''' ComputeVrd has cases for None, Stirrup, Fiber and CAM only; Calastrelli reaches the end of
    ''' that function and yields the Single default 0.
    ''' </summary>
    Public Enum ReinforcementTypeEnum
        None = 0
        Stirrup = 1
        Fiber = 2
        CAM = 3
        Calastrelli = 4
    End Enum
    Public ReinforcementType As ReinforcementTypeEnum
    ''' <summary>
    ''' Selects the presets in SetFiberProperties; ComputeEtaA reads the separate Fibra field
    ''' instead.
    ''' </summary>
    Public FiberType As FibersTemplate.FiberTypeEnum = FibersTemplate.FiberTypeEnum.Carbon
    Public Ef As Single = 23000
    Public f_fk As Single
    Public tf As Single = 0.1
    ''' <summary>
    ''' SetFiber and inSerialize append to this list without clearing it, so repeated calls or loads
    ''' accumulate entries.
    ''' </summary>
    Public FRPtextureProperties As New List(Of FRPtextureProperty)
    ''' <summary>
    ''' ComputeVrd multiplies tf by this value; SetFiber stores its _n_str in a new texture property
    ''' instead, and Serialize does not write this field.
    ''' </summary>
    Public n_str As Integer = 1
    Public Enum EsposizioneTypeEnum
        Interna = 0
        Esterna = 1
        AmbienteAggressivo = 2
        Custom = 3
    End Enum
    Public Esposizione As EsposizioneTypeEnum = EsposizioneTypeEnum.Esterna
    Public Enum FiberTypeEnum
        Vetro = 0
        Arammidica = 1
        Carbonio = 2
        Custom = 3
    End Enum
    Public Fibra As FiberTypeEnum = FiberTypeEnum.Carbonio
    Public Enum ApplicazioniTypeEnum
        A = 0
        B = 1
    End Enum
    Public ApplicazioneTipo As ApplicazioniTypeEnum = ApplicazioniTypeEnum.A
    Public eps_fk As Single
    Public eta_a As Single
    Public gamma_f As Single
    'Tessuto unidirezionale

    Public ns As Integer
    Public nl As Integer
    Public Enum FiberAngleEnum
        Uni_0
        Uni_90
        Bias
        Quad
        Custom
    End Enum
    Public fiberangle As FiberAngleEnum
    Public Af As Single
    Public theta As Single
    Public eps_fd As Single
    Public MaterialReinforcement As SectionMaterial

    ''' <summary>
    ''' Only DiamSteel is written by Serialize, so nSteel keeps its current value after a load.
    ''' </summary>
    Public nSteel As Integer = 2
    Public DiamSteel As Single = 8

    ''' <summary>
    ''' Nothing unless a file supplies it or it is assigned from outside; Serialize writes the
    ''' nested block only when it is set.
    ''' </summary>
    Public FiocchiSettings As Fiocchi

    Public Sub New(ByVal m As Model)
        MyBase.New(m)
        Name = Language.GetFromDictionary("frmChecks", "None", "Text", "Controls")
        init()
        ReinforcementType = ReinforcementTypeEnum.None
    End Sub
    Public Sub New(ByVal m As Model, ByVal _name As String, ByVal _E As Single, ByVal _eps As Single, ByVal _th As Single, ByVal _n_str As Integer, ByVal _theta As Single)
        MyBase.New(m)
        init()
        SetFiber(_name, _E, _eps, _th, _n_str, _theta)

    End Sub

    ''' <summary>
    ''' Unlike the other constructors this one does not call init, so FormatType and
    ''' MaterialReinforcement are not assigned here.
    ''' </summary>
    Public Sub New(ByVal m As Model, ByVal _name As String, ByVal _Ef As Single, ByVal _tf As Single,
                  ByVal _eta_a As Single, ByVal _gamma_f As Single,
                  ByVal _ns As Integer, ByVal _nl As Integer,
                  ByVal _f_fk As Single, ByVal _eps_fk As Single, ByVal _fiberangle As FiberAngleEnum)
        MyBase.New(m)
        ReinforcementType = ReinforcementTypeEnum.Fiber
        Name = _name
        Ef = _Ef
        tf = _tf
        eta_a = _eta_a
        gamma_f = _gamma_f
        ns = _ns
        nl = _nl
        f_fk = _f_fk
        eps_fk = _eps_fk
        fiberangle = _fiberangle
    End Sub
    Public Sub New(ByVal m As Model, ByVal _name As String, ByVal type As ReinforcementTypeEnum)
        MyBase.New(m)
        init()
        Name = _name
        ReinforcementType = type
    End Sub
    ''' <summary>
    ''' Takes the model's first steel material as the default, so the model is expected to hold at
    ''' least one steel material.
    ''' </summary>
    Private Sub init()
        FormatType = formatType.ReinforcementNode
        MaterialReinforcement = Me.Model.Elements.SteelMaterials.First
        Compute_f_fd()
    End Sub

    ''' <summary>
    ''' The _fyk argument is stored as f_fk, and each call adds one more texture property.
    ''' </summary>
    Public Sub SetFiber(ByVal _name As String, ByVal _E As Single, ByVal _fyk As Single, ByVal _th As Single, ByVal _n_str As Integer, ByVal _theta As Single)
        Name = _name
        Ef = _E
        f_fk = _fyk
        tf = _th
        FRPtextureProperties.Add(New FRPtextureProperty(_n_str, _theta))
        ReinforcementType = ReinforcementTypeEnum.Fiber

    End Sub
    ''' <summary>
    ''' Assigning the Single _nSteel to the Integer nSteel rounds to the nearest even integer, e.g.
    ''' 2.5 becomes 2.
    ''' </summary>
    Public Sub SetStirrup(ByVal _name As String, ByVal _nSteel As Single, ByVal _DiamSteel As Single)
        Name = _name
        nSteel = _nSteel
        DiamSteel = _DiamSteel
        ReinforcementType = ReinforcementTypeEnum.Stirrup
    End Sub
    Public Sub SetCAM(ByVal _name As String)
        Name = _name
        ReinforcementType = ReinforcementTypeEnum.CAM
    End Sub

    ''' <summary>
    ''' PsF must be a ReinforcementNodeTemplate or the casts throw; the texture list, the
    ''' fibre-sheet fields, n_str and FiocchiSettings are not copied, and MaterialReinforcement is
    ''' shared by reference.
    ''' </summary>
    Public Overrides Sub CopyFrom(PsF As PastableFormat)
        MyBase.CopyFrom(PsF)
        ReinforcementType = CType(PsF, ReinforcementNodeTemplate).ReinforcementType
        Ef = CType(PsF, ReinforcementNodeTemplate).Ef
        f_fk = CType(PsF, ReinforcementNodeTemplate).f_fk
        tf = CType(PsF, ReinforcementNodeTemplate).tf
        Esposizione = CType(PsF, ReinforcementNodeTemplate).Esposizione
        Fibra = CType(PsF, ReinforcementNodeTemplate).Fibra
        ApplicazioneTipo = CType(PsF, ReinforcementNodeTemplate).ApplicazioneTipo
        nSteel = CType(PsF, ReinforcementNodeTemplate).nSteel
        DiamSteel = CType(PsF, ReinforcementNodeTemplate).DiamSteel
        MaterialReinforcement = CType(PsF, ReinforcementNodeTemplate).MaterialReinforcement
    End Sub

    Public Overrides Sub Serialize(nfile As FileStream)
        MyBase.Serialize(nfile)
        BinaryWrite(nfile, BFILE_ReinforcementType, CInt(ReinforcementType))
        BinaryWrite(nfile, BFILE_E, Ef)
        BinaryWrite(nfile, BFILE_fyk, f_fk)
        BinaryWrite(nfile, BFILE_th, tf)
        ' The count is written before the entries, so the reader loops exactly that many nested
        ' reads.
        BinaryWrite(nfile, BFILE_NumFRPproperties, FRPtextureProperties.Count)
        For Each FRP In FRPtextureProperties
            FRP.Serialize(nfile)
        Next
        BinaryWrite(nfile, BFILE_eps_fk, eps_fk)

        BinaryWrite(nfile, BFILE_eta_a, eta_a)
        BinaryWrite(nfile, BFILE_gamma_f, gamma_f)
        BinaryWrite(nfile, BFILE_ns, ns)
        BinaryWrite(nfile, BFILE_nl, nl)
        BinaryWrite(nfile, BFILE_fiberangle, CInt(fiberangle))
        BinaryWrite(nfile, BFILE_Af, Af)
        BinaryWrite(nfile, BFILE_theta, theta)
        BinaryWrite(nfile, BFILE_eps_fd, eps_fd)

        BinaryWrite(nfile, BFILE_DiamSteel, DiamSteel)
        ' The material is stored by name and resolved through Model.Finder on load; when it is
        ' Nothing the tag is omitted and the value from init remains.
        If Not MaterialReinforcement Is Nothing Then BinaryWrite(nfile, CByte(BFILE_MaterialReinforcement), MaterialReinforcement.Name)

        BinaryWrite(nfile, BFILE_Esposizione, CInt(Esposizione))
        BinaryWrite(nfile, BFILE_Fibra, CInt(Fibra))
        BinaryWrite(nfile, BFILE_ApplicazioneTipo, CInt(ApplicazioneTipo))
        If FiocchiSettings IsNot Nothing Then
            ' The integer 1 only marks that a nested Fiocchi block follows; inSerialize discards
            ' it.
            BinaryWrite(nfile, BFILE_FiocchiSettings, 1)
            FiocchiSettings.Serialize(nfile)
        End If
        BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' temp starts as the first code left unread by the base class; each Case consumes its value
    ''' and the next code is read at the bottom of the loop. No return value is assigned, so the
    ''' function yields 0.
    ''' </summary>
    Public Overrides Function inSerialize(ByVal nfile As System.IO.FileStream) As Byte
        Dim temp As Byte = MyBase.inSerialize(nfile)

        Do
            Select Case temp
                Case BFILE_ReinforcementType
                    ReinforcementType = CType(BinRead.GetInteger(nfile), ReinforcementTypeEnum)

                Case BFILE_E
                    Ef = BinRead.GetSingle(nfile)
                Case BFILE_fyk
                    f_fk = BinRead.GetSingle(nfile)
                Case BFILE_th
                    tf = BinRead.GetSingle(nfile)
                Case BFILE_NumFRPproperties
                    Dim N = BinRead.GetInteger(nfile)
                    ' A count of zero or less adds nothing.
                    For i = 0 To N - 1
                        Dim FrPtext As New FRPtextureProperty
                        FrPtext.inSerialize(nfile)
                        FRPtextureProperties.Add(FrPtext)
                    Next
                Case BFILE_DiamSteel
                    DiamSteel = BinRead.GetSingle(nfile)
                Case BFILE_MaterialReinforcement
                    MaterialReinforcement = Model.Finder.FindSectionMaterial(BinRead.GetString(nfile, False))
                Case BFILE_Esposizione
                    Esposizione = CType(BinRead.GetInteger(nfile), EsposizioneTypeEnum)
                Case BFILE_Fibra
                    Fibra = CType(BinRead.GetInteger(nfile), FiberTypeEnum)
                Case BFILE_ApplicazioneTipo
                    ApplicazioneTipo = CType(BinRead.GetInteger(nfile), ApplicazioniTypeEnum)
                Case BFILE_eps_fk
                    eps_fk = BinRead.GetSingle(nfile)
                Case BFILE_eta_a
                    eta_a = BinRead.GetSingle(nfile)
                Case BFILE_gamma_f
                    gamma_f = BinRead.GetSingle(nfile)
                Case BFILE_ns
                    ns = BinRead.GetInteger(nfile)
                Case BFILE_nl
                    nl = BinRead.GetInteger(nfile)
                Case BFILE_fiberangle
                    fiberangle = CType(BinRead.GetInteger(nfile), FiberAngleEnum)
                Case BFILE_Af
                    Af = BinRead.GetSingle(nfile)
                Case BFILE_theta
                    theta = BinRead.GetSingle(nfile)
                Case BFILE_eps_fd
                    eps_fd = BinRead.GetSingle(nfile)
                ' Serialize does not write tags 15, 17 and 10; their values are read and discarded
                ' so the stream stays positioned at the next code.
                Case BFILE_n_str
                    BinRead.GetInteger(nfile)
                Case BFILE_FRPproperty
                    BinRead.GetSingle(nfile)
                Case BFILE_NodoInterno
                    BinRead.GetBoolean(nfile)
                Case BFILE_FiocchiSettings
                    BinRead.GetInteger(nfile)
                    FiocchiSettings = New Fiocchi
                    FiocchiSettings.inSerialize(nfile)
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    ' Consumes the extra code that follows the close marker before leaving.
                    BinRead.GetCode(nfile)
                    Exit Do
                Case Else
                    Error 200
            End Select
            temp = BinRead.GetCode(nfile)
        Loop
    End Function
    ''' <summary>
    ''' Yield limit of MaterialReinforcement in the positive direction; requires that material to be
    ''' set.
    ''' </summary>
    Function fy_wd() As Single
        Return MaterialReinforcement.YieldingLimit(SectionMaterial.directionType.Positive)
    End Function

    ''' <summary>
    ''' Total area of nSteel circular bars, e.g. the defaults give 2*8²/4*pi ≈ 100.5.
    ''' </summary>
    Function Ash() As Single
        Return nSteel * DiamSteel ^ 2 / 4 * Math.PI
    End Function

    ''' <summary>
    ''' For fibre the result is Atf*ht*ft*(1+2*cos(theta)) with theta in radians. With tf 0.1, n_str
    ''' 1, ht 100, theta 0 and ft 92 this is 920+1840 = 2760. The default ht of 0 makes the fibre
    ''' result 0.
    ''' </summary>
    Function ComputeVrd(Optional ht As Single = 0) As Single
        Select Case ReinforcementType
            Case ReinforcementTypeEnum.Fiber
                Dim Atf As Single = n_str * tf
                Dim _ft As Single = Compute_f_fd()
                Return Atf * ht * _ft + 2 * (Atf * ht * _ft * Math.Cos(theta))
            Case ReinforcementTypeEnum.Stirrup
                Return Ash() * fy_wd()
            Case ReinforcementTypeEnum.CAM
                Return 0
            Case ReinforcementTypeEnum.None
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Overwrites Ef and f_fk from FiberType; any other FiberType value leaves them unchanged.
    ''' </summary>
    Public Sub SetFiberProperties()
        Select Case FiberType
            Case FibersTemplate.FiberTypeEnum.Aramidic
                Ef = 8000
                f_fk = 370
            Case FibersTemplate.FiberTypeEnum.Carbon
                Ef = 28000
                f_fk = 410
            Case FibersTemplate.FiberTypeEnum.Glas
                Ef = 8000
                f_fk = 350
            Case FibersTemplate.FiberTypeEnum.Steel
                Ef = 20600
                f_fk = 25
        End Select
    End Sub
    ''' <summary>
    ''' Single division, so an Ef of 0 yields Infinity or NaN rather than an exception.
    ''' </summary>
    Public Function Compute_Eps_fk() As Single

        Return f_fk / Ef
    End Function

    ''' <summary>
    ''' The local gamma_f hides the field, and eta comes from ComputeEtaA rather than the eta_a
    ''' field. The strain is floored at 0.004 before being multiplied by Ef. Example: carbon preset
    ''' 410/28000 ≈ 0.01464, Esterna gives 0.85, type A gives 1.1, so 0.01131*28000 ≈ 316.8. With
    ''' f_fk 0 the floor gives 0.004*Ef.
    ''' </summary>
    Private Function Compute_f_fd() As Single
        Dim gamma_f As Single = ComputeGammaF()

        Return Math.Max(ComputeEtaA() * Compute_Eps_fk() / gamma_f, 0.004) * Ef
    End Function
    Private Function ComputeGammaF() As Single
        If ApplicazioneTipo = ApplicazioniTypeEnum.A Then
            Return 1.1
        Else
            Return 1.25
        End If
    End Function
    ''' <summary>
    ''' Factor looked up by exposure and fibre; Custom exposure always gives 1, and any combination
    ''' not matched falls through to 0.5.
    ''' </summary>
    Private Function ComputeEtaA() As Single
        Select Case Esposizione
            Case EsposizioneTypeEnum.Interna
                Select Case Fibra
                    Case FiberTypeEnum.Vetro
                        Return 0.75
                    Case FiberTypeEnum.Arammidica
                        Return 0.85
                    Case FiberTypeEnum.Carbonio
                        Return 0.95
                    Case FiberTypeEnum.Custom
                        Return 1
                End Select
            Case EsposizioneTypeEnum.Esterna
                Select Case Fibra
                    Case FiberTypeEnum.Vetro
                        Return 0.65
                    Case FiberTypeEnum.Arammidica
                        Return 0.75
                    Case FiberTypeEnum.Carbonio
                        Return 0.85
                    Case FiberTypeEnum.Custom
                        Return 1
                End Select
            Case EsposizioneTypeEnum.AmbienteAggressivo
                Select Case Fibra
                    Case FiberTypeEnum.Vetro
                        Return 0.5
                    Case FiberTypeEnum.Arammidica
                        Return 0.7
                    Case FiberTypeEnum.Carbonio
                        Return 0.85
                    Case FiberTypeEnum.Custom
                        Return 1
                End Select
            Case EsposizioneTypeEnum.Custom
                Return 1
        End Select
        Return 0.5
    End Function

    ''' <summary>
    ''' No return type is declared, so the result is an Object. Bias reduces to
    ''' ns*nl*tf*hc/cos(theta), which grows without bound as theta nears pi/2. Example: Uni_90 with
    ''' ns 1, nl 1, tf 0.1, hc 300 and theta 0 gives 30.
    ''' </summary>
    Public Function Compute_Af(ByVal hc As Single, ByVal theta As Single)
        Select Case fiberangle
            Case FiberAngleEnum.Uni_0
                Return ns * nl * tf * hc * Math.Sin(theta)
            Case FiberAngleEnum.Uni_90
                Return ns * nl * tf * hc * Math.Cos(theta)
            Case FiberAngleEnum.Bias
                Return ns * nl * tf * hc * Math.Cos(theta) * (1 + Math.Tan(theta) ^ 2)
            Case FiberAngleEnum.Quad
                Return ns * nl * tf * hc * Math.Cos(theta) * (1 + Math.Tan(theta) + 2 * Math.Tan(theta) ^ 2)
            Case FiberAngleEnum.Custom
                Return 0
        End Select
        Return 0
    End Function

    ''' <summary>
    ''' Short label for fiberangle; Custom and unmatched values give an empty string.
    ''' </summary>
    Public Function GetFiberAngle() As String
        Select Case fiberangle
            Case FiberAngleEnum.Uni_0
                Return "U0"

            Case FiberAngleEnum.Uni_90
                Return "U90"

            Case FiberAngleEnum.Bias
                Return "B"

            Case FiberAngleEnum.Quad
                Return "Q"

            Case FiberAngleEnum.Custom
                Return ""

        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Overwrites the theta, Af and eps_fd fields as side effects, and reads the eta_a, eps_fk and
    ''' gamma_f fields directly. In VB 2 / 3 is floating division, about 0.667. The strain is the
    ''' smaller of eta_a*eps_fk/gamma_f and the fcm-based bound. An Af of 0 makes that bound
    ''' infinite, so the first term is chosen and the result is 0.
    ''' </summary>
    Public Function Compute_ptf(ByVal fcm As Single, ByVal hc As Single, ByVal bc As Single, ByVal _theta As Single) As Single
        theta = _theta
        Af = Compute_Af(hc, _theta)
        eps_fd = Math.Min(eta_a * eps_fk / gamma_f, 34 * (fcm ^ (2 / 3) / Af / Ef / 1000) ^ 0.6)
        Return eps_fd * Ef * Af / (bc * hc / Math.Sin(_theta)) * 10
    End Function


End Class
