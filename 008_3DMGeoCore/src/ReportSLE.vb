' Holds one foundation report's scalar results, per-layer arrays and error code, and moves them to
' and from a file as tagged binary records. Serialize writes the base class data first, then one
' tag-plus-value record per scalar, then each non-empty array as a count record followed by its
' element records, and ends with a bracket-close marker. inSerialize reads the base data first,
' then dispatches on each tag until it meets that marker or the end of the stream, using
' modelgeo.Ind as the single running index for whichever array is being filled. Scalars may arrive
' in any order, but each array's elements must directly follow its own count. AUStatic is stored
' as an index and resolved against the model's collection when read, so that collection must
' already be loaded.
Imports _3DMCore

Public Class ReportSLE
    Inherits PastableFormat

    ''' <summary>
    ''' One-byte record tags that both Serialize and inSerialize match on. Changing a value makes
    ''' older files decode into the wrong field, and any value not handled by a Case in inSerialize
    ''' aborts reading.
    ''' </summary>
    Const BFILE_NomeFondazione As Byte = 10
    Const BFILE_IdFondazione As Byte = 11
    Const BFILE_IdCombinazione As Byte = 12
    Const BFILE_CoeffSic As Byte = 13
    Const BFILE_Condizione As Byte = 14


    Const BFILE_W As Byte = 15
    Const BFILE_Wamm As Byte = 16
    Const BFILE_FsGauge As Byte = 17
    Const BFILE_Verifica As Byte = 18
    Const BFILE_METODO As Byte = 19
    Const BFILE_POSIZIONE As Byte = 20
    Const BFILE_CD As Byte = 21
    Const BFILE_N As Byte = 22
    Const BFILE_A As Byte = 23
    Const BFILE_P As Byte = 24

    Const BFILE_SIGMAVO As Byte = 25
    Const BFILE_SIGMAVP As Byte = 26
    Const BFILE_ZP As Byte = 27
    Const BFILE_Q As Byte = 28
    Const BFILE_IZ_O As Byte = 29
    Const BFILE_IZ_MAX As Byte = 30
    Const BFILE_Z_MAX As Byte = 31
    Const BFILE_Z_MIN As Byte = 32


    Const BFILE_DZ As Byte = 33
    Const BFILE_DZ_COUNT As Byte = 34
    Const BFILE_E_COUNT As Byte = 35
    Const BFILE_E As Byte = 36
    Const BFILE_IZ_COUNT As Byte = 37
    Const BFILE_IZ As Byte = 38

    Const BFILE_C1 As Byte = 39
    Const BFILE_C2 As Byte = 40
    Const BFILE_C3 As Byte = 41
    Const BFILE_ZI As Byte = 42
    Const BFILE_NAV As Byte = 43
    Const BFILE_IC As Byte = 44
    Const BFILE_BBC_COUNT As Byte = 45
    ''' <summary>
    ''' Equal to BFILE_BBC_COUNT, so the reader's Select only ever reaches the BFILE_BBC_COUNT
    ''' branch, which uses the bbcLeft counter to tell element records from count records.
    ''' </summary>
    Const BFILE_BBC As Byte = 45

    'verifica UPL
    Const BFILE_Nsd As Byte = 46
    Const BFILE_Vb As Byte = 47
    Const BFILE_Vl As Byte = 48
    Const BFILE_Mb As Byte = 49
    Const BFILE_Ml As Byte = 50

    Const BFILE_B As Byte = 51
    Const BFILE_L As Byte = 52
    Const BFILE_D As Byte = 53

    Const BFILE_STRATONAME As Byte = 54
    Const BFILE_STRATONAME_COUNT As Byte = 55

    Const BFILE_R0 As Byte = 56
    Const BFILE_R0_COUNT As Byte = 57
    Const BFILE_Rc As Byte = 58
    Const BFILE_Rc_COUNT As Byte = 59

    Const BFILE_W0 As Byte = 60
    Const BFILE_WC As Byte = 61

    Const BFILE_NOMESTRATO As Byte = 62
    Const BFILE_NOMESTRATO_COUNT As Byte = 63
    Const BFILE_EU As Byte = 64
    Const BFILE_EU_COUNT As Byte = 65
    Const BFILE_W_STRATO As Byte = 66
    Const BFILE_W_STRATO_COUNT As Byte = 67
    Const BFILE_W0_STRATO As Byte = 68
    Const BFILE_W0_STRATO_COUNT As Byte = 69
    Const BFILE_WC_STRATO As Byte = 70
    Const BFILE_WC_STRATO_COUNT As Byte = 71

    Const BFILE_DoVerifica As Byte = 72

    'CodeError
    Const BFILE_Fs As Byte = 73
    Const BFILE_CodeError As Byte = 74

    Const BFILE_I1 As Byte = 75
    Const BFILE_I2sup As Byte = 76
    Const BFILE_I2sup_COUNT As Byte = 77
    Const BFILE_I2inf As Byte = 78
    Const BFILE_I2inf_COUNT As Byte = 79
    Const BFILE_BetaSup As Byte = 80
    Const BFILE_BetaSup_COUNT As Byte = 81
    Const BFILE_BetaInf As Byte = 82
    Const BFILE_BetaInf_COUNT As Byte = 83
    Const BFILE_IcSup As Byte = 84
    Const BFILE_IcSup_COUNT As Byte = 85
    Const BFILE_IcInf As Byte = 86
    Const BFILE_IcInf_COUNT As Byte = 87
    Const BFILE_Askempton As Byte = 88
    Const BFILE_Askempton_COUNT As Byte = 89
    Const BFILE_AUSTATIC As Byte = 90
    Const BFILE_NSTEP As Byte = 91

    Public foundation As LineFoundation
    Public NomeFondazione As String
    Public IdFondazione As Integer
    Public IdCombinazione As String
    Public CoeffSic As String
    Public Condizione As String


    Public Posizione As Integer
    Public W As Single
    Public Wamm As Single
    Public FsGauge As Single
    Public Fs As Single
    Public Verifica As String
    Public Metodo As String
    Public CD As Boolean

    Public N As Single
    Public A As Single
    Public p As Single

    Public SigmaVo As Single
    Public SigmaVp As Single
    Public Zp As Single
    Public q As Single
    Public Iz0 As Single
    Public IzMax As Single
    Public Zmax As Single
    Public Zmin As Single

    ''' <summary>
    ''' Per-layer arrays. Serialize skips any that is Nothing or empty, so after a read they stay
    ''' Nothing unless the file held a count record for them.
    ''' </summary>
    Public Dz() As Single
    Public E() As Single
    Public Eu() As Single
    Public Iz() As Single

    Public C1 As Single
    Public C2 As Single
    Public C3 As Single
    Public Zi As Single
    Public Nav As Single
    Public Ic As Single
    ''' <summary>
    ''' Integer elements, read with GetInteger, unlike the Single arrays around it.
    ''' </summary>
    Public BBc() As Integer

    Public Nsd As Single
    Public Vb As Single
    Public Vl As Single
    Public Mb As Single
    Public Ml As Single

    Public B As Single
    Public L As Single
    Public D As Single

    Public StratoName() As String

    Public R0() As Single
    ' certamente è un vettore e contiene i valori dei coefficienti probabilmente è Null
    Public Rc() As Single
    'rappresenta il peso dell'acqua o la "spinta" dell'acqua nella fondazione Null se non ce falda
    Public W0 As Single
    Public Wc As Single
    Public W_strato() As Single
    Public W0_strato() As Single
    Public Wc_strato() As Single
    ''' <summary>
    ''' Set by the constructor. inSerialize uses its Ind field as the element cursor for every
    ''' array, so it must not be Nothing when a file containing array records is read.
    ''' </summary>
    Public modelgeo As ModelGeo
    ''' <summary>
    ''' Saved and read under the BFILE_DoVerifica tag, not a tag of its own name.
    ''' </summary>
    Public IsNotError As Boolean
    Public CodeError As CodeErrorEnum
    Public I1 As Single
    Public I2sup() As Single
    Public I2inf() As Single
    Public BetaSup() As Single
    Public BetaInf() As Single
    Public IcSup() As Single
    Public IcInf() As Single
    Public Askempton() As Single
    ''' <summary>
    ''' Persisted only as its Index. On read it is looked up in
    ''' Model.Elements.AUStatics.AUStaticCollection, so it is only meaningful while that collection
    ''' keeps the same order.
    ''' </summary>
    Public AUStatic As AUStatic
    Public NStep As Integer

    ''' <summary>
    ''' Stored in files as its Integer value, so existing numbers must keep their values. The gaps
    ''' between 1, 10–13, 20–21 and 30–34 are part of the stored format.
    ''' </summary>
    Public Enum CodeErrorEnum
        none = 0
        UndefinedStratigrafia = 1
        UndefinedParameters = 10
        UndefinedSollecitaction = 11
        InvalidFormulation = 12
        StratigrafiaIncoerente = 13
        ' Codes the geotechnics forms (002) colour and flag rows by; no check in this part sets them.
        WarningMissingInfluenceDistance = 20
        WarningMissingLc = 21
        ErrorResults = 30
        ErrorAccidentalWithoutSeismic = 31
        ErrorLoadFactors = 32
        ErrorSeismicLoad = 33
        ErrorAccidentalWithMultipleDss = 34

    End Enum

    ''' <summary>
    ''' Product of the scalar I1 and one element of I2sup, e.g. I1 = 0.5 and I2sup(2) = 0.8 give
    ''' 0.4. I2sup must be allocated and i must be within its bounds, or the array access throws.
    ''' </summary>
    Public Function Iw_sup(i As Integer) As Single
        Return I1 * I2sup(i)
    End Function
    ''' <summary>
    ''' Same product as Iw_sup but with I2inf, with the same bounds requirement on i.
    ''' </summary>
    Public Function Iw_inf(i As Integer) As Single
        Return I1 * I2inf(i)
    End Function

    ''' <summary>
    ''' Passes the model to PastableFormat, names the report and marks it as a third-party format.
    ''' The modelgeo passed here is needed later by inSerialize as its array cursor.
    ''' </summary>
    Public Sub New(ByVal name_ As String, ByVal m As _3DMCore.Model, ByVal modelgeo_ As ModelGeo)
        MyBase.New(m)
        Name = name_
        FormatType = _3DMCore.formatType.ThirdParty
        modelgeo = modelgeo_
    End Sub

    ''' <summary>
    ''' Writes every scalar unconditionally and every array only when it has elements. Record order
    ''' here is free for scalars, because the reader dispatches by tag, but each array's count must
    ''' precede its elements.
    ''' </summary>
    Public Overrides Sub Serialize(nfile As IO.FileStream)

        ' The base data goes first because inSerialize reads the base block first and expects the
        ' next code to be one of this class's tags.
        MyBase.Serialize(nfile)

        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_NomeFondazione, NomeFondazione)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_IdFondazione, IdFondazione)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_IdCombinazione, IdCombinazione)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_CoeffSic, CoeffSic)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Condizione, Condizione)

        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_POSIZIONE, Posizione)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_METODO, Metodo)

        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_W, W)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_W0, W0)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_WC, Wc)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Wamm, Wamm)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_FsGauge, FsGauge)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Fs, Fs)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Verifica, Verifica)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_CD, CD)

        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_N, N)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_A, A)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_P, p)

        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SIGMAVO, SigmaVo)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SIGMAVP, SigmaVp)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ZP, Zp)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Q, q)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_IZ_O, Iz0)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_IZ_MAX, IzMax)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Z_MAX, Zmax)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Z_MIN, Zmin)

        ' Array pattern: one count record, then one element record per item. For example, E = {10,
        ' 20, 30} writes tag 35 with 3, then three tag-36 records, and the reader rebuilds E(0..2)
        ' in that order.
        If Not (E Is Nothing) AndAlso E.Count > 0 Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_E_COUNT, E.Count)
            For i As Integer = 0 To E.Count - 1
                BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_E, E(i))
            Next
        End If

        If Not (Eu Is Nothing) AndAlso Eu.Count > 0 Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_EU_COUNT, Eu.Count)
            For i As Integer = 0 To Eu.Count - 1
                BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_EU, Eu(i))
            Next
        End If

        If Not (Dz Is Nothing) AndAlso Dz.Count > 0 Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DZ_COUNT, Dz.Count)
            For i As Integer = 0 To Dz.Count - 1
                BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DZ, Dz(i))
            Next
        End If

        If Not (Iz Is Nothing) AndAlso Iz.Count > 0 Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_IZ_COUNT, Iz.Count)
            For i As Integer = 0 To Iz.Count - 1
                BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_IZ, Iz(i))
            Next
        End If

        ' Both the count and the elements use tag 45 here. For example, BBc = {4, 7} writes 45:2,
        ' 45:4, 45:7, and the reader counts down from 2 to take the next two as elements.
        If Not (BBc Is Nothing) AndAlso BBc.Count > 0 Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_BBC_COUNT, BBc.Count)
            For i As Integer = 0 To BBc.Count - 1
                BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_BBC, BBc(i))
            Next
        End If

        If Not (StratoName Is Nothing) AndAlso StratoName.Count > 0 Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_STRATONAME_COUNT, StratoName.Count)
            For i As Integer = 0 To StratoName.Count - 1
                BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_STRATONAME, StratoName(i))
            Next
        End If

        If Not (R0 Is Nothing) AndAlso R0.Count > 0 Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_R0_COUNT, R0.Count)
            For i As Integer = 0 To R0.Count - 1
                BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_R0, R0(i))
            Next
        End If

        If Not (Rc Is Nothing) AndAlso Rc.Count > 0 Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Rc_COUNT, Rc.Count)
            For i As Integer = 0 To Rc.Count - 1
                BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Rc, Rc(i))
            Next
        End If

        If Not (W_strato Is Nothing) AndAlso W_strato.Count > 0 Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_W_STRATO_COUNT, W_strato.Count)
            For i As Integer = 0 To W_strato.Count - 1
                BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_W_STRATO, W_strato(i))
            Next
        End If


        If Not (W0_strato Is Nothing) AndAlso W0_strato.Count > 0 Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_W0_STRATO_COUNT, W0_strato.Count)
            For i As Integer = 0 To W0_strato.Count - 1
                BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_W0_STRATO, W0_strato(i))
            Next
        End If


        If Not (Wc_strato Is Nothing) AndAlso Wc_strato.Count > 0 Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_WC_STRATO_COUNT, Wc_strato.Count)
            For i As Integer = 0 To Wc_strato.Count - 1
                BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_WC_STRATO, Wc_strato(i))
            Next
        End If


        ' Written even when I2sup and I2inf are absent, so Iw_sup and Iw_inf are the only results
        ' that need the arrays as well.
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_I1, I1)

        If Not (I2sup Is Nothing) AndAlso I2sup.Count > 0 Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_I2sup_COUNT, I2sup.Count)
            For i As Integer = 0 To I2sup.Count - 1
                BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_I2sup, I2sup(i))
            Next
        End If

        If Not (I2inf Is Nothing) AndAlso I2inf.Count > 0 Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_I2inf_COUNT, I2inf.Count)
            For i As Integer = 0 To I2inf.Count - 1
                BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_I2inf, I2inf(i))
            Next
        End If

        If Not (BetaSup Is Nothing) AndAlso BetaSup.Count > 0 Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_BetaSup_COUNT, BetaSup.Count)
            For i As Integer = 0 To BetaSup.Count - 1
                BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_BetaSup, BetaSup(i))
            Next
        End If

        If Not (BetaInf Is Nothing) AndAlso BetaInf.Count > 0 Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_BetaInf_COUNT, BetaInf.Count)
            For i As Integer = 0 To BetaInf.Count - 1
                BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_BetaInf, BetaInf(i))
            Next
        End If

        If Not (IcSup Is Nothing) AndAlso IcSup.Count > 0 Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_IcSup_COUNT, IcSup.Count)
            For i As Integer = 0 To IcSup.Count - 1
                BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_IcSup, IcSup(i))
            Next
        End If

        If Not (IcInf Is Nothing) AndAlso IcInf.Count > 0 Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_IcInf_COUNT, IcInf.Count)
            For i As Integer = 0 To IcInf.Count - 1
                BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_IcInf, IcInf(i))
            Next
        End If

        If Not (Askempton Is Nothing) AndAlso Askempton.Count > 0 Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Askempton_COUNT, Askempton.Count)
            For i As Integer = 0 To Askempton.Count - 1
                BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Askempton, Askempton(i))
            Next
        End If

        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_C1, C1)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_C2, C2)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_C3, C3)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ZI, Zi)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_NAV, Nav)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_IC, Ic)

        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Nsd, Nsd)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Vb, Vb)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Vl, Vl)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Mb, Mb)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Ml, Ml)

        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_B, B)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_L, L)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_D, D)

        ' Stored under the BFILE_DoVerifica tag; inSerialize maps it back to IsNotError.
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DoVerifica, IsNotError)

        ' The enum is written as a plain Integer and cast back on read.
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_CodeError, CInt(CodeError))
        ' No record is written when AUStatic is Nothing, so a reloaded report keeps AUStatic as
        ' Nothing in that case.
        If Not AUStatic Is Nothing Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_AUSTATIC, AUStatic.Index)
        End If

        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_NSTEP, NStep)

        ' Marks the end of this object's records. inSerialize leaves its loop when it reads this
        ' code.
        BaseLyr.FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Reads records until the bracket-close code or the end of the stream and fills the matching
    ''' field for each tag. Array fields are rebuilt from a count record followed by element
    ''' records.
    ''' </summary>
    Public Overrides Function inSerialize(nfile As System.IO.FileStream) As Byte

        Dim retart As Byte
        Dim count As Integer
        ' Number of BBc element records still expected after the last BBc count. While it is 0,
        ' the next tag-45 record is read as a new count.
        Dim bbcLeft As Integer = 0
        ' The base call consumes the inherited block and returns the code of the first record that
        ' belongs to this class.
        retart = MyBase.inSerialize(nfile) ' ad inizio perchè anche il modelgeo deve essere letto (contiene le )
        ' retart always holds the tag of the record about to be read. Each Case reads exactly that
        ' record's value, so the stream stays aligned on the next tag.
        Do
            Select Case retart
                Case BFILE_NomeFondazione
                    NomeFondazione = BaseLyr.BinRead.GetString(nfile, False)
                Case BFILE_IdFondazione
                    IdFondazione = BaseLyr.BinRead.GetInteger(nfile)
                Case BFILE_IdCombinazione
                    IdCombinazione = BaseLyr.BinRead.GetString(nfile, False)
                Case BFILE_CoeffSic
                    CoeffSic = BaseLyr.BinRead.GetString(nfile, False)
                Case BFILE_Condizione
                    Condizione = BaseLyr.BinRead.GetString(nfile, False)
                Case BFILE_W
                    W = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Wamm
                    Wamm = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_FsGauge
                    FsGauge = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Fs
                    Fs = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Verifica
                    Verifica = BaseLyr.BinRead.GetString(nfile, False)
                Case BFILE_METODO
                    Metodo = BaseLyr.BinRead.GetString(nfile, False)
                Case BFILE_POSIZIONE
                    Posizione = BaseLyr.BinRead.GetInteger(nfile)
                Case BFILE_CD
                    CD = BaseLyr.BinRead.GetBoolean(nfile)
                Case BFILE_N
                    N = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_A
                    A = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_P
                    p = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_SIGMAVO
                    SigmaVo = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_SIGMAVP
                    SigmaVp = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_ZP
                    Zp = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Q
                    q = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_IZ_O
                    Iz0 = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_IZ_MAX
                    IzMax = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Z_MAX
                    Zmax = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Z_MIN
                    Zmin = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_DZ_COUNT
                    count = BaseLyr.BinRead.GetInteger(nfile)
                    ' ReDim with count - 1 gives exactly count slots, e.g. count 3 gives indices
                    ' 0..2; a count of 0 gives an empty array. Resetting Ind to -1 lets the first
                    ' element record increment it to 0.
                    ReDim Dz(count - 1)
                    modelgeo.Ind = -1
                Case BFILE_DZ
                    ' Ind is shared by all arrays. Element records of one array must therefore
                    ' directly follow that array's count, or they land at the wrong positions or
                    ' run past the end.
                    modelgeo.Ind += 1
                    Dz(modelgeo.Ind) = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_IZ_COUNT
                    count = BaseLyr.BinRead.GetInteger(nfile)
                    ReDim Iz(count - 1)
                    modelgeo.Ind = -1
                Case BFILE_IZ
                    modelgeo.Ind += 1
                    Iz(modelgeo.Ind) = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_E_COUNT
                    count = BaseLyr.BinRead.GetInteger(nfile)
                    ReDim E(count - 1)
                    modelgeo.Ind = -1
                Case BFILE_E
                    modelgeo.Ind += 1
                    E(modelgeo.Ind) = BaseLyr.BinRead.GetSingle(nfile)

                Case BFILE_EU_COUNT
                    count = BaseLyr.BinRead.GetInteger(nfile)
                    ReDim Eu(count - 1)
                    modelgeo.Ind = -1
                Case BFILE_EU
                    modelgeo.Ind += 1
                    Eu(modelgeo.Ind) = BaseLyr.BinRead.GetSingle(nfile)

                Case BFILE_BBC_COUNT
                    ' BBc count and element records share one tag value. The records that
                    ' follow a count, up to that count, are its elements.
                    If bbcLeft > 0 Then
                        modelgeo.Ind += 1
                        BBc(modelgeo.Ind) = BaseLyr.BinRead.GetInteger(nfile)
                        bbcLeft -= 1
                    Else
                        ' A new count re-allocates BBc and arms bbcLeft. With count 0, bbcLeft
                        ' stays 0, so the next tag-45 record is again treated as a count.
                        count = BaseLyr.BinRead.GetInteger(nfile)
                        ReDim BBc(count - 1)
                        modelgeo.Ind = -1
                        bbcLeft = count
                    End If
                Case BFILE_R0_COUNT
                    count = BaseLyr.BinRead.GetInteger(nfile)
                    ReDim R0(count - 1)
                    modelgeo.Ind = -1

                Case BFILE_R0
                    modelgeo.Ind += 1
                    R0(modelgeo.Ind) = BaseLyr.BinRead.GetSingle(nfile)

                Case BFILE_Rc_COUNT
                    count = BaseLyr.BinRead.GetInteger(nfile)
                    ReDim Rc(count - 1)
                    modelgeo.Ind = -1

                Case BFILE_Rc
                    modelgeo.Ind += 1
                    Rc(modelgeo.Ind) = BaseLyr.BinRead.GetSingle(nfile)

                Case BFILE_W_STRATO_COUNT
                    count = BaseLyr.BinRead.GetInteger(nfile)
                    ReDim W_strato(count - 1)
                    modelgeo.Ind = -1
                Case BFILE_W_STRATO
                    modelgeo.Ind += 1
                    W_strato(modelgeo.Ind) = BaseLyr.BinRead.GetSingle(nfile)


                Case BFILE_W0_STRATO_COUNT
                    count = BaseLyr.BinRead.GetInteger(nfile)
                    ReDim W0_strato(count - 1)
                    modelgeo.Ind = -1
                Case BFILE_W0_STRATO
                    modelgeo.Ind += 1
                    W0_strato(modelgeo.Ind) = BaseLyr.BinRead.GetSingle(nfile)

                Case BFILE_WC_STRATO_COUNT
                    count = BaseLyr.BinRead.GetInteger(nfile)
                    ReDim Wc_strato(count - 1)
                    modelgeo.Ind = -1
                Case BFILE_WC_STRATO
                    modelgeo.Ind += 1
                    Wc_strato(modelgeo.Ind) = BaseLyr.BinRead.GetSingle(nfile)

                Case BFILE_STRATONAME_COUNT
                    count = BaseLyr.BinRead.GetInteger(nfile)
                    ReDim StratoName(count - 1)
                    modelgeo.Ind = -1
                Case BFILE_STRATONAME
                    modelgeo.Ind += 1
                    StratoName(modelgeo.Ind) = BaseLyr.BinRead.GetString(nfile, False)

                Case BFILE_C1
                    C1 = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_C2
                    C2 = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_C3
                    C3 = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_ZI
                    Zi = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_NAV
                    Nav = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_IC
                    Ic = BaseLyr.BinRead.GetSingle(nfile)

                    'verifica upl
                Case BFILE_Vb
                    Vb = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Vl
                    Vl = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Nsd
                    Nsd = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Mb
                    Mb = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Ml
                    Ml = BaseLyr.BinRead.GetSingle(nfile)
                    'fine
                Case BFILE_B
                    B = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_L
                    L = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_D
                    D = BaseLyr.BinRead.GetSingle(nfile)

                Case BFILE_W0
                    W0 = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_WC
                    Wc = BaseLyr.BinRead.GetSingle(nfile)

                Case BFILE_DoVerifica
                    IsNotError = BaseLyr.BinRead.GetBoolean(nfile)

                Case BFILE_CodeError
                    ' CType does not check that the integer is a defined member, so an unknown
                    ' stored value loads as an undeclared enum value without an error.
                    CodeError = CType(BaseLyr.BinRead.GetInteger(nfile), CodeErrorEnum)

                Case BFILE_I1
                    I1 = BaseLyr.BinRead.GetSingle(nfile)

                Case BFILE_I2sup_COUNT
                    count = BaseLyr.BinRead.GetInteger(nfile)
                    ReDim I2sup(count - 1)
                    modelgeo.Ind = -1
                Case BFILE_I2sup
                    modelgeo.Ind += 1
                    I2sup(modelgeo.Ind) = BaseLyr.BinRead.GetSingle(nfile)

                Case BFILE_I2inf_COUNT
                    count = BaseLyr.BinRead.GetInteger(nfile)
                    ReDim I2inf(count - 1)
                    modelgeo.Ind = -1
                Case BFILE_I2inf
                    modelgeo.Ind += 1
                    I2inf(modelgeo.Ind) = BaseLyr.BinRead.GetSingle(nfile)

                Case BFILE_BetaSup_COUNT
                    count = BaseLyr.BinRead.GetInteger(nfile)
                    ReDim BetaSup(count - 1)
                    modelgeo.Ind = -1
                Case BFILE_BetaSup
                    modelgeo.Ind += 1
                    BetaSup(modelgeo.Ind) = BaseLyr.BinRead.GetSingle(nfile)

                Case BFILE_BetaInf_COUNT
                    count = BaseLyr.BinRead.GetInteger(nfile)
                    ReDim BetaInf(count - 1)
                    modelgeo.Ind = -1
                Case BFILE_BetaInf
                    modelgeo.Ind += 1
                    BetaInf(modelgeo.Ind) = BaseLyr.BinRead.GetSingle(nfile)

                Case BFILE_IcSup_COUNT
                    count = BaseLyr.BinRead.GetInteger(nfile)
                    ReDim IcSup(count - 1)
                    modelgeo.Ind = -1
                Case BFILE_IcSup
                    modelgeo.Ind += 1
                    IcSup(modelgeo.Ind) = BaseLyr.BinRead.GetSingle(nfile)

                Case BFILE_IcInf_COUNT
                    count = BaseLyr.BinRead.GetInteger(nfile)
                    ReDim IcInf(count - 1)
                    modelgeo.Ind = -1
                Case BFILE_IcInf
                    modelgeo.Ind += 1
                    IcInf(modelgeo.Ind) = BaseLyr.BinRead.GetSingle(nfile)

                Case BFILE_Askempton_COUNT
                    count = BaseLyr.BinRead.GetInteger(nfile)
                    ReDim Askempton(count - 1)
                    modelgeo.Ind = -1
                Case BFILE_Askempton
                    modelgeo.Ind += 1
                    Askempton(modelgeo.Ind) = BaseLyr.BinRead.GetSingle(nfile)

                Case BFILE_AUSTATIC
                    Dim AUStatic_index As Integer = BaseLyr.BinRead.GetInteger(nfile)
                    ' Resolved through the already loaded model collection. An index outside that
                    ' collection makes the lookup fail while reading.
                    AUStatic = Model.Elements.AUStatics.AUStaticCollection(AUStatic_index)

                Case BFILE_NSTEP
                    NStep = BaseLyr.BinRead.GetInteger(nfile)

                ' Reads one further code after the close marker, then leaves the loop without
                ' reading another tag.
                Case BaseLyr.FileUtilities.BDATAFILE_BRACKET_CLOSE
                    BaseLyr.BinRead.GetCode(nfile)
                    Exit Do
                Case Else
                    ' Any tag without a Case here, including one added to Serialize without a
                    ' matching reader branch, stops the read with runtime error 200.
                    Error 200
            End Select
            ' The next tag is read only after the current record's value. The loop also ends if
            ' the stream runs out before a bracket-close record is found.
            retart = BaseLyr.BinRead.GetCode(nfile)
        Loop Until nfile.Position >= nfile.Length

    End Function

End Class
