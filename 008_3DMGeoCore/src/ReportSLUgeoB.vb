' Holds one row of the geotechnical ULS verification table for a foundation and stores it in the
' model file as tagged binary fields. Serialize writes the base data, then one byte tag plus value
' per field, then a close marker. inSerialize reads tags in a loop and dispatches on each one, so
' field order in the file does not matter but every tag must be known. The AUStatic reference is
' stored as an index and looked up in the model's AUStatic collection on load.
' ReportSLUgeoBCollection is a typed list of these rows.
Imports BaseLyr
Imports BaseLyr.FileUtilities
Imports _3DMCore
Imports lang3dm
Imports ThemeManagementUI
Imports System.Windows.Forms

''' <summary>
''' tabella di verifica SLU geotecniche
''' </summary>
Public Class ReportSLUgeoB
    Inherits _3DMCore.PastableFormat

#Region "costanti per la gestione dei files di 3dm"
    ''' <summary>
    ''' Each tag is written before its value in the file. They are persisted, so each must keep its
    ''' value and stay distinct from the others (10 through 39 here), or existing files will be read
    ''' into the wrong fields.
    ''' </summary>
    Private Const BFILE_NomeFondazione As Byte = 10
    Private Const BFILE_IdFondazione As Byte = 11
    Private Const BFILE_IdCombinazione As Byte = 12
    Private Const BFILE_CoeffSic As Byte = 13
    Private Const BFILE_Condizione As Byte = 14
    Private Const BFILE_Vsd As Byte = 15
    Private Const BFILE_Vrd As Byte = 16
    Private Const BFILE_FsGauge As Byte = 17
    Private Const BFILE_Verifica As Byte = 18
    Private Const BFILE_Nsd As Byte = 19
    Private Const BFILE_Vb As Byte = 20
    Private Const BFILE_Vl As Byte = 21
    Private Const BFILE_Mb As Byte = 22
    Private Const BFILE_Ml As Byte = 23
    Private Const BFILE_eccB As Byte = 24
    Private Const BFILE_eccL As Byte = 25
    Private Const BFILE_c As Byte = 26
    Private Const BFILE_Phi As Byte = 27
    Private Const BFILE_B As Byte = 28
    Private Const BFILE_L As Byte = 29
    Private Const BFILE_D As Byte = 30
    Private Const BFILE_TIPO_ROTTURA As Byte = 31
    Private Const BFILE_CD As Byte = 32
    Private Const BFILE_Aeff As Byte = 33
    Private Const BFILE_IS_NOT_ERROR As Byte = 34
    Private Const BFILE_Fs As Byte = 35
    ''' <summary>
    ''' This tag has no matching field and Serialize never writes it, but inSerialize still accepts
    ''' it and discards the boolean.
    ''' </summary>
    Private Const BFILE_SollIsValid As Byte = 36
    Private Const BFILE_CodeError As Byte = 37
    Private Const BFILE_AUSTATIC As Byte = 38
    Private Const BFILE_NSTEP As Byte = 39
#End Region

    ''' <summary>
    ''' Neither Serialize nor inSerialize handles this field, so a loaded row has it Nothing until
    ''' it is assigned.
    ''' </summary>
    Public foundation As LineFoundation   'parentFoundation

    Public NomeFondazione As String 'descrizione della fondazione quando creata dal piano di posa B
    Public IdFondazione As Integer
    Public IdCombinazione As String 'id della combinazione
    Public CoeffSic As String ' coefficienti di sicurezza utilizzati

    Public Condizione As String 'condizione di carico
    Public Vsd As Single    'sforzo verticale sollecitante
    Public Vrd As Single    'sforzo verticale resistente
    Public FsGauge As Single  'fattore di sicurezza: Vrd/Vsd
    Public Fs As Single 'fattore di sicurezza fondazione nastriforme
    Public Verifica As String
    Public Nsd As Single
    Public Vb As Single
    Public Vl As Single
    Public Mb As Single
    Public Ml As Single
    Public eccL As Single 'eccentricita' man mano che procede la rotazione secondo l'asse L
    Public eccB As Single 'eccentricita' man mano che procede la rotazione secondo l'asse B
    Public c As Single 'coesione trave
    Public phi As Single 'angolo d'attrito trave
    Public B As Single 'larghezza platea
    Public L As Single 'dimensione ortogonale a B
    Public D As Single 'affondamento della platea sotto il p.c.
    Public CD As Boolean ' indica se il calcolo e' stato fatto in condizioni drenate
    Public TipoRottura As String 'tipo di rottura della fondazione trave
    Public Aeff As Single 'area precedente i parametri di efficacia (solo nel caso di pressoflessione)
    Public IsNotError As Boolean
    Public CodeError As CodeErrorEnum
    ''' <summary>
    ''' Only its Index is persisted, and only when it is not Nothing; a row saved without it loads
    ''' with AUStatic left Nothing.
    ''' </summary>
    Public AUStatic As AUStatic
    Public NStep As Integer

    ''' <summary>
    ''' Stored as an integer and grouped by tens: 0 is none, 1, 10 and 11 name undefined inputs, 20
    ''' is a warning, and 30 to 32 concern results.
    ''' </summary>
    Public Enum CodeErrorEnum
        none = 0
        UndefinedStratigrafia = 1
        UndefinedParameters = 10
        UndefinedSollecitaction = 11
        ' Codes the geotechnics forms (002) colour and flag rows by; no check in this part sets them.
        WarningMissingInfluenceDistance = 20
        ErrorResults = 30
        ErrorNoStabilita = 31
        FsCrashVerifyed = 32
    End Enum

    ''' <summary>
    ''' Passes the model to the base format, sets the name and marks the format type as ThirdParty.
    ''' </summary>
    Public Sub New(ByVal name_ As String, ByVal m As Model)
        MyBase.New(m)
        Me.Name = name_
        Me.FormatType = _3DMCore.formatType.ThirdParty
    End Sub

#Region "procedure per la memorizzazione delle informazioni nel database"
    ''' <summary>
    ''' procedura di scrittura del DB di 3dm
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        ' Base data goes first because inSerialize starts from the code returned by the base
        ' reader.
        MyBase.Serialize(nfile)

        BinaryWrite(nfile, BFILE_NomeFondazione, NomeFondazione)
        BinaryWrite(nfile, BFILE_IdFondazione, IdFondazione)
        BinaryWrite(nfile, BFILE_IdCombinazione, IdCombinazione)
        BinaryWrite(nfile, BFILE_CoeffSic, CoeffSic)
        BinaryWrite(nfile, BFILE_Condizione, Condizione)
        ' Fields are written in a different order than their tag numbers; this is harmless because
        ' the reader dispatches on each tag.
        BinaryWrite(nfile, BFILE_Vrd, Vrd)
        BinaryWrite(nfile, BFILE_FsGauge, FsGauge)
        BinaryWrite(nfile, BFILE_Fs, Fs)
        BinaryWrite(nfile, BFILE_Verifica, Verifica)
        BinaryWrite(nfile, BFILE_Nsd, Nsd)
        BinaryWrite(nfile, BFILE_Vb, Vb)
        BinaryWrite(nfile, BFILE_Vl, Vl)
        BinaryWrite(nfile, BFILE_Vsd, Vsd)
        BinaryWrite(nfile, BFILE_Mb, Mb)
        BinaryWrite(nfile, BFILE_Ml, Ml)
        BinaryWrite(nfile, BFILE_eccB, eccB)
        BinaryWrite(nfile, BFILE_eccL, eccL)
        BinaryWrite(nfile, BFILE_c, c)
        BinaryWrite(nfile, BFILE_Phi, phi)
        BinaryWrite(nfile, BFILE_B, B)
        BinaryWrite(nfile, BFILE_L, L)
        BinaryWrite(nfile, BFILE_D, D)
        BinaryWrite(nfile, BFILE_TIPO_ROTTURA, TipoRottura)
        BinaryWrite(nfile, BFILE_CD, CD)
        BinaryWrite(nfile, BFILE_Aeff, Aeff)
        BinaryWrite(nfile, BFILE_IS_NOT_ERROR, IsNotError)
        BinaryWrite(nfile, BFILE_CodeError, CodeError)
        If AUStatic IsNot Nothing Then BinaryWrite(nfile, BFILE_AUSTATIC, AUStatic.Index)
        BinaryWrite(nfile, BFILE_NSTEP, NStep)
        ' The close marker ends the record, and inSerialize leaves its loop only when it reaches
        ' this marker.
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' procedura per il caricamento dei dati da DB
    ''' </summary>
    Public Overrides Function inSerialize(ByVal nfile As System.IO.FileStream) As Byte
        ' The byte returned by the base reader is treated as the first tag of this class's fields.
        Dim Mycod As Byte = MyBase.inSerialize(nfile)
        Dim LastCod As Integer

        ' Each pass handles one tag and then reads the next code. Fields whose tag is absent keep
        ' their defaults: 0 for numbers, False for booleans and Nothing for strings.
        Do
            Select Case Mycod
                Case BFILE_NomeFondazione
                    NomeFondazione = BinRead.GetString(nfile, False)
                Case BFILE_IdFondazione
                    IdFondazione = BinRead.GetInteger(nfile)
                Case BFILE_IdCombinazione
                    IdCombinazione = BinRead.GetString(nfile, False)
                Case BFILE_CoeffSic
                    CoeffSic = BinRead.GetString(nfile, False)
                Case BFILE_Condizione
                    Condizione = BinRead.GetString(nfile, False)
                Case BFILE_Vsd
                    Vsd = BinRead.GetSingle(nfile)
                Case BFILE_Vrd
                    Vrd = BinRead.GetSingle(nfile)
                Case BFILE_FsGauge
                    FsGauge = BinRead.GetSingle(nfile)
                Case BFILE_Fs
                    Fs = BinRead.GetSingle(nfile)
                Case BFILE_Verifica
                    Verifica = BinRead.GetString(nfile, False)
                ' The boolean must still be read to move the stream past its value.
                Case BFILE_SollIsValid
                    BinRead.GetBoolean(nfile)
                Case BFILE_Vb
                    Vb = BinRead.GetSingle(nfile)
                Case BFILE_Vl
                    Vl = BinRead.GetSingle(nfile)
                Case BFILE_Nsd
                    Nsd = BinRead.GetSingle(nfile)
                Case BFILE_Mb
                    Mb = BinRead.GetSingle(nfile)
                Case BFILE_Ml
                    Ml = BinRead.GetSingle(nfile)
                Case BFILE_eccB
                    eccB = BinRead.GetSingle(nfile)
                Case BFILE_eccL
                    eccL = BinRead.GetSingle(nfile)
                Case BFILE_c
                    c = BinRead.GetSingle(nfile)
                Case BFILE_Phi
                    phi = BinRead.GetSingle(nfile)
                Case BFILE_B
                    B = BinRead.GetSingle(nfile)
                Case BFILE_L
                    L = BinRead.GetSingle(nfile)
                Case BFILE_D
                    D = BinRead.GetSingle(nfile)
                Case BFILE_TIPO_ROTTURA
                    TipoRottura = BinRead.GetString(nfile, False)
                Case BFILE_Aeff
                    Aeff = BinRead.GetSingle(nfile)
                Case BFILE_CD
                    CD = BinRead.GetBoolean(nfile)
                Case BFILE_IS_NOT_ERROR
                    IsNotError = BinRead.GetBoolean(nfile)
                Case BFILE_CodeError
                    ' The integer is converted implicitly to CodeErrorEnum; a number with no named
                    ' member is kept as it is.
                    CodeError = BinRead.GetInteger(nfile)
                Case BFILE_AUSTATIC
                    Dim integ As Integer = BinRead.GetInteger(nfile)
                    ' The stored index is looked up in the model's AUStatic collection, so that
                    ' collection must already hold an entry at that index when this row is read.
                    AUStatic = Model.Elements.AUStatics.AUStaticCollection(integ)
                Case BFILE_NSTEP
                    Me.NStep = BinRead.GetInteger(nfile)

                Case BDATAFILE_BRACKET_CLOSE
                    ' Reads one more code after the close marker before leaving the loop.
                    BinRead.GetCode(nfile)
                    Exit Do
                Case Else
                    ' An unknown tag raises run-time error 200, because the reader cannot tell how
                    ' many bytes its value spans and so cannot skip it.
                    Error 200
            End Select
            LastCod = Mycod
            Mycod = BinRead.GetCode(nfile)
        Loop
    End Function

#End Region

End Class

Public Class ReportSLUgeoBCollection
    Inherits _3DMCore.PastableFormatCollection

    Public Sub Add(ByVal ReportSLUgeoB_ As ReportSLUgeoB)
        List.Add(ReportSLUgeoB_)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        ' An index outside 0 to Count-1 shows a localized message instead of throwing, and nothing
        ' is removed; for example, with Count 3, index 3 is rejected.
        If (index > Count - 1 Or index < 0) Then
            Call ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("ReportSLUgeoBCollection", "ReportSLUgeoBCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Default Public ReadOnly Property Item(ByVal index As Integer) As ReportSLUgeoB
        Get
            ' Casts the stored object, so an element of another type would throw
            ' InvalidCastException.
            Return CType(List.Item(index), ReportSLUgeoB)
        End Get
    End Property
    ''' <summary>
    ''' Read-write counterpart of Item: the getter relies on implicit conversion of the stored
    ''' object, and the setter replaces the element in place.
    ''' </summary>
    Public Property ReportSLUgeoBCollection(ByVal index As Integer) As ReportSLUgeoB
        Get
            Return (List.Item(index))
        End Get
        Set(ByVal Value As ReportSLUgeoB)
            List.Item(index) = Value
        End Set

    End Property
End Class
