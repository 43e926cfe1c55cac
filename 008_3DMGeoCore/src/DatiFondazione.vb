Imports BaseLyr
Imports _3DMCore

''' <summary>
''' The geotechnical data that ModelGeo attaches to the trace of a line foundation: the
''' stratigraphy under it, the depth D of the foundation base (cm), the slope of the ground beta and
''' of the foundation base alpha (degrees) and the foundation type. The assign form edits a copy and
''' writes it back; the trace writes it to the model file after the model id and the menu item id,
''' and reads it back through ModelGeo.CreateVoidData. The stratigraphy is written as its index in
''' ModelGeo.Stratigrafie (the geotechnics block is read before the traces).
''' </summary>
Public Class DatiFondazione
    Inherits ThirdPartyData

    Private Const BFILE_STRATIGRAFIA As Byte = 10
    Private Const BFILE_D As Byte = 11
    Private Const BFILE_BETA As Byte = 12
    Private Const BFILE_ALPHA As Byte = 13
    Private Const BFILE_TYPEFOUNDATION As Byte = 14

    Public Stratigrafia As Stratigrafia
    Public D As Single
    Public beta As Single
    Public alpha As Single
    Public TypeFoundation As ModelGeo.TypeFoundationEnum

    Public Sub New(ByVal tpm As ModelGeo, Optional ByVal menuitem_ As ThirdPartyMenuItem = Nothing)
        MyBase.New(tpm, menuitem_)
    End Sub

    ''' <summary>
    ''' A copy of other, for the same model and menu item.
    ''' </summary>
    Public Sub New(ByVal tpm As ModelGeo, ByVal other As DatiFondazione)
        MyBase.New(tpm, other.MenuItem)
        Stratigrafia = other.Stratigrafia
        D = other.D
        beta = other.beta
        alpha = other.alpha
        TypeFoundation = other.TypeFoundation
    End Sub

    Public Overrides Function GetPropertyBox() As String()
        If Stratigrafia Is Nothing Then Return MyBase.GetPropertyBox()
        Return {lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg016"), Stratigrafia.Name}
    End Function

    Public Overrides Sub Serialize(ByVal fs As System.IO.FileStream)
        FileUtilities.BDataFileBracketAdd(fs)
        If Stratigrafia IsNot Nothing Then FileUtilities.BinaryWrite(fs, BFILE_STRATIGRAFIA, Stratigrafia.Index)
        FileUtilities.BinaryWrite(fs, BFILE_D, D)
        FileUtilities.BinaryWrite(fs, BFILE_BETA, beta)
        FileUtilities.BinaryWrite(fs, BFILE_ALPHA, alpha)
        FileUtilities.BinaryWrite(fs, BFILE_TYPEFOUNDATION, CInt(TypeFoundation))
        FileUtilities.BDataFileBracketClose(fs)
    End Sub

    ''' <summary>
    ''' Reads the records until code 253 closes the block; any other unknown code raises error 200.
    ''' </summary>
    Public Overrides Function inSerialize(ByVal fs As System.IO.FileStream) As Byte
        Dim b As Byte = MyBase.inSerialize(fs)
        Do
            Select Case b
                Case BFILE_STRATIGRAFIA
                    Dim i As Integer = BinRead.GetInteger(fs)
                    Dim geo As ModelGeo = CType(tpModel, ModelGeo)
                    If i >= 0 AndAlso i < geo.Stratigrafie.Count Then Stratigrafia = geo.Stratigrafie(i)
                Case BFILE_D
                    D = BinRead.GetSingle(fs)
                Case BFILE_BETA
                    beta = BinRead.GetSingle(fs)
                Case BFILE_ALPHA
                    alpha = BinRead.GetSingle(fs)
                Case BFILE_TYPEFOUNDATION
                    TypeFoundation = CType(BinRead.GetInteger(fs), ModelGeo.TypeFoundationEnum)
                Case BDATAFILE_BRACKET_CLOSE
                    BinRead.GetCode(fs)
                    Exit Do
                Case Else
                    Error 200
            End Select
            b = BinRead.GetCode(fs)
        Loop
        Return b
    End Function

End Class
