' Defines a soil profile (Stratigrafia) built from an ordered list of layers (Strato), each tying
' a Terreno to a top and bottom depth, and a typed collection that holds the layers. Both classes
' persist themselves as tagged binary blocks. Serialize writes a byte tag before each value and
' closes the block with a bracket marker. inSerialize loops on the tags until that marker. Layers
' refer to terrains by their index in ModelGeo.Terreni, and the profile refers to its check layer
' by its index in Strati, so those lists must be in place before a file is read.
Imports _3DMCore
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D

''' <summary>
''' Stratigrafia
''' </summary>
Public Class Stratigrafia
    Inherits PastableFormat

    ''' <summary>
    ''' Tag bytes that identify each field in the saved stream. inSerialize dispatches on the same
    ''' values, so changing any of them stops existing files from loading.
    ''' </summary>
    Private Const BFILE_STRATI As Byte = 11
    Private Const BFILE_STRATO_VERIFICA As Byte = 12
    Private Const BFILE_OMOGENIZZA As Byte = 13
    Private Const BFILE_TERRENO_OMOGENEO As Byte = 14
    Private Const BFILE_QUOTAPC As Byte = 15
    Private Const BFILE_VERIFICA_CD_SLU As Byte = 20
    Private Const BFILE_FALDA_CD As Byte = 21
    Private Const BFILE_PROFONDITA_FALDA_CD As Byte = 22
    Private Const BFILE_VERIFICA_CD_SLE As Byte = 23
    Private Const BFILE_VERIFICA_CND_SLU As Byte = 30
    Private Const BFILE_FALDA_CND As Byte = 31
    Private Const BFILE_PROFONDITA_FALDA_CND As Byte = 32
    Private Const BFILE_VERIFICA_CND_SLE As Byte = 33
    Private Const BFILE_CED_AMM As Byte = 34
    Private Const BFILE_SONDAGGIO As Byte = 35

    ''' <summary>
    ''' Layers ordered from the top down; MaxProfondita takes the last item as the deepest.
    ''' </summary>
    Public Strati As StratoCollection

    ''' <summary>
    ''' Chooses which condition IsValid checks: a positive total depth when True, a chosen
    ''' StratoVerifica when False.
    ''' </summary>
    Public Omogenizza As Boolean
    ''' <summary>
    ''' Saved and restored as its position in Strati, so it must be an item of that collection.
    ''' </summary>
    Public StratoVerifica As Strato

    Public TerrenoOmogeneo As Terreno

    Public VerificaCD_SLU As Boolean
    Public VerificaCD_SLE As Boolean
    Public FaldaCD As Boolean
    Public ProfonditaFaldaCD As Single

    Public VerificaCND_SLU As Boolean
    Public VerificaCND_SLE As Boolean
    Public FaldaCND As Boolean
    Public ProfonditaFaldaCND As Single

    Public ModelGeo As _3DMGeoCore.ModelGeo

    Public CedAmm As Single
    Public Sondaggio As String

    ''' <summary>
    ''' When ModelGeo is Nothing or has no terrains, a fresh terrain named "T1" backs the default
    ''' layer. The SLU/SLE check flags start from that terrain's own flags.
    ''' </summary>
    Public Sub New(ByVal name_ As String, ByVal m As Model, ByVal ModelGeo_ As _3DMGeoCore.ModelGeo)
        MyBase.New(m)
        Name = name_
        Me.ModelGeo = ModelGeo_
        Me.FormatType = formatType.PROF_CONVENTION
        Strati = New StratoCollection
        CedAmm = 2
        Omogenizza = True
        Dim t As Terreno
        If Not Me.ModelGeo Is Nothing AndAlso Me.ModelGeo.Terreni.Count > 0 Then
            t = Me.ModelGeo.Terreni(0)
        Else
            t = New Terreno("T1", Model, Me.ModelGeo)
        End If

        ' The single default layer spans from 0 to 3000 cm, so MaxProfondita is 3000 and IsValid
        ' passes while Omogenizza is True.
        Dim s As New Strato(t.Name, Model, Me.ModelGeo)
        s.Terreno = t
        s.Hinf = 3000
        s.Hsup = 0

        VerificaCD_SLU = t.CD_SLU
        VerificaCND_SLU = t.CND_SLU
        VerificaCD_SLE = t.CD_SLE
        VerificaCND_SLE = t.CND_SLE

        Sondaggio = "1"

        'aggiungo lo strato base
        Strati.Add(s)

    End Sub

    ''' <summary>
    ''' The Strati collection is new, but it holds the same Strato objects as the source.
    ''' StratoVerifica and TerrenoOmogeneo are shared references too, so editing a layer affects
    ''' both profiles.
    ''' </summary>
    Overrides Sub CopyFrom(ByVal PF As PastableFormat)
        MyBase.CopyFrom(PF)

        Strati = New StratoCollection
        For Each curStrato As Strato In CType(PF, Stratigrafia).Strati
            Strati.Add(curStrato)
        Next
        Omogenizza = CType(PF, Stratigrafia).Omogenizza
        StratoVerifica = CType(PF, Stratigrafia).StratoVerifica

        TerrenoOmogeneo = CType(PF, Stratigrafia).TerrenoOmogeneo

        VerificaCD_SLU = CType(PF, Stratigrafia).VerificaCD_SLU
        VerificaCD_SLE = CType(PF, Stratigrafia).VerificaCD_SLE
        FaldaCD = CType(PF, Stratigrafia).FaldaCD
        ProfonditaFaldaCD = CType(PF, Stratigrafia).ProfonditaFaldaCD

        VerificaCND_SLU = CType(PF, Stratigrafia).VerificaCND_SLU
        VerificaCND_SLE = CType(PF, Stratigrafia).VerificaCND_SLE
        FaldaCND = CType(PF, Stratigrafia).FaldaCND
        ProfonditaFaldaCND = CType(PF, Stratigrafia).ProfonditaFaldaCND
        CedAmm = CType(PF, Stratigrafia).CedAmm

        Sondaggio = CType(PF, Stratigrafia).Sondaggio

    End Sub


    ''' <summary>
    ''' Strati must be written before the StratoVerifica index, because inSerialize resolves that
    ''' index against the layers it has already loaded.
    ''' </summary>
    Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        MyBase.Serialize(nfile)
        If Not Strati Is Nothing Then
            ' An empty or Nothing collection writes no layer block, and the profile then keeps
            ' whatever layers it already holds when read back.
            If Strati.Count > 0 Then
                FileUtilities.BinaryWrite(nfile, BFILE_STRATI, Strati.Count)
                For Each curStrato As Strato In Strati
                    curStrato.Serialize(nfile)
                Next
            End If
        End If
        FileUtilities.BinaryWrite(nfile, BFILE_OMOGENIZZA, Omogenizza)
        If Not StratoVerifica Is Nothing Then FileUtilities.BinaryWrite(nfile, BFILE_STRATO_VERIFICA, StratoVerifica.Index)

        If Not TerrenoOmogeneo Is Nothing Then
            ' The 0 written here is read back into nTerrenoOmogeneo before the terrain's own
            ' block; both sides must keep this extra integer in step.
            FileUtilities.BinaryWrite(nfile, BFILE_TERRENO_OMOGENEO, 0)
            TerrenoOmogeneo.Serialize(nfile)
        End If

        FileUtilities.BinaryWrite(nfile, BFILE_VERIFICA_CD_SLU, VerificaCD_SLU)
        FileUtilities.BinaryWrite(nfile, BFILE_VERIFICA_CD_SLE, VerificaCD_SLE)
        FileUtilities.BinaryWrite(nfile, BFILE_FALDA_CD, FaldaCD)
        FileUtilities.BinaryWrite(nfile, BFILE_PROFONDITA_FALDA_CD, ProfonditaFaldaCD)

        FileUtilities.BinaryWrite(nfile, BFILE_VERIFICA_CND_SLU, VerificaCND_SLU)
        FileUtilities.BinaryWrite(nfile, BFILE_VERIFICA_CND_SLE, VerificaCND_SLE)
        FileUtilities.BinaryWrite(nfile, BFILE_FALDA_CND, FaldaCND)
        FileUtilities.BinaryWrite(nfile, BFILE_PROFONDITA_FALDA_CND, ProfonditaFaldaCND)
        FileUtilities.BinaryWrite(nfile, BFILE_CED_AMM, CedAmm)
        FileUtilities.BinaryWrite(nfile, BFILE_SONDAGGIO, Sondaggio)
        ' Every block ends with this marker; it is what ends the read loop in inSerialize.
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub
    Overrides Function inSerialize(ByVal nfile As System.IO.FileStream) As Byte


        Dim nTerrenoOmogeneo As Integer
        Dim nStratoVerifica As Integer

        ' The base class consumes its own fields and returns the first tag it does not handle,
        ' which starts the loop below.
        Dim b As Byte = MyBase.inSerialize(nfile)
        Do

            Select Case b
                ' Loaded layers replace whatever Strati already holds, such as the default layer
                ' added by the constructor.
                Case BFILE_STRATI
                    Dim nStrati As Integer = BinRead.GetInteger(nfile)
                    Strati = New StratoCollection
                    For i As Integer = 1 To nStrati
                        Dim Strato_ As New Strato("", Model, ModelGeo)
                        Strato_.inSerialize(nfile)
                        Strati.Add(Strato_)
                    Next
                Case BFILE_OMOGENIZZA
                    Omogenizza = BinRead.GetBoolean(nfile)
                Case BFILE_STRATO_VERIFICA
                    nStratoVerifica = BinRead.GetInteger(nfile)
                    ' Only resolves correctly if the BFILE_STRATI block came earlier in the
                    ' stream; an index outside Strati makes the indexer throw.
                    StratoVerifica = Strati(nStratoVerifica)
                Case BFILE_TERRENO_OMOGENEO
                    nTerrenoOmogeneo = BinRead.GetInteger(nfile)
                    TerrenoOmogeneo = New Terreno("", Model, ModelGeo)
                    TerrenoOmogeneo.inSerialize(nfile)
                Case BFILE_VERIFICA_CD_SLU
                    VerificaCD_SLU = BinRead.GetBoolean(nfile)
                Case BFILE_VERIFICA_CD_SLE
                    VerificaCD_SLE = BinRead.GetBoolean(nfile)
                Case BFILE_FALDA_CD
                    FaldaCD = BinRead.GetBoolean(nfile)
                Case BFILE_PROFONDITA_FALDA_CD
                    ProfonditaFaldaCD = BinRead.GetSingle(nfile)

                Case BFILE_VERIFICA_CND_SLU
                    VerificaCND_SLU = BinRead.GetBoolean(nfile)
                Case BFILE_VERIFICA_CND_SLE
                    VerificaCND_SLE = BinRead.GetBoolean(nfile)
                Case BFILE_FALDA_CND
                    FaldaCND = BinRead.GetBoolean(nfile)
                Case BFILE_PROFONDITA_FALDA_CND
                    ProfonditaFaldaCND = BinRead.GetSingle(nfile)
                Case BFILE_CED_AMM
                    CedAmm = BinRead.GetSingle(nfile)
                Case BFILE_QUOTAPC
                    ' The value is read and discarded so the stream position stays aligned with
                    ' the next tag.
                    BinRead.GetSingle(nfile)
                Case BFILE_SONDAGGIO
                    Sondaggio = BinRead.GetString(nfile, False)

                Case BDATAFILE_BRACKET_CLOSE
                    ' The code after the closing marker is read before leaving the loop, so the
                    ' caller resumes at its next tag.
                    b = BinRead.GetCode(nfile)
                    Exit Do
                Case Else
                    ' An unknown tag raises a runtime error rather than skipping, since the length
                    ' of the unknown value cannot be known.
                    Error 200
            End Select
            b = BinRead.GetCode(nfile)
        Loop

    End Function
    Overrides Function GetImage() As System.Drawing.Image
        Return My.Resources.Stratigrafia
    End Function
    ''' <summary>
    ''' For example, Omogenizza False with no StratoVerifica chosen returns False whatever the
    ''' layers are.
    ''' </summary>
    Function IsValid() As Boolean
        If Omogenizza Then
            If MaxProfondita() <= 0 Then Return False
        Else
            If StratoVerifica Is Nothing Then Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The depth comes from the last layer's Hinf in cm. With layers ending at 500 and 1200 cm it
    ''' returns 1200. With no layers it returns 0, which makes IsValid fail when Omogenizza is True.
    ''' </summary>
    Function MaxProfondita() As Single
        If Strati.Count > 0 Then
            Return Strati(Strati.Count - 1).Hinf
        Else
            Return 0
        End If


    End Function

End Class


''' <summary>
''' Strato
''' </summary>
Public Class Strato
    Inherits PastableFormat

    ''' <summary>
    ''' Numbering restarts here because each class reads only the tags inside its own block.
    ''' </summary>
    Private Const BFILE_TERRENO As Byte = 11
    Private Const BFILE_QUOTASUP As Byte = 12
    Private Const BFILE_HSUP As Byte = 13
    Private Const BFILE_QUOTAINF As Byte = 14
    Private Const BFILE_HINF As Byte = 15

    Public Terreno As Terreno
    ''' <summary>
    ''' Top depth, in the same units as Hinf.
    ''' </summary>
    Public Hsup As Single
    Public Hinf As Single 'in cm
    Public ModelGeo As _3DMGeoCore.ModelGeo
    Public DwgTop As Integer
    Public DwgBottom As Integer

    Public Sub New(ByVal name_ As String, ByVal m As Model, ByVal ModelGeo_ As _3DMGeoCore.ModelGeo)
        MyBase.New(m)
        Name = name_
        Me.ModelGeo = ModelGeo_
        Me.FormatType = formatType.PROF_CONVENTION
    End Sub

    ''' <summary>
    ''' Depths are divided by 100 to give metres. For example, Hsup 250 and Hinf 600 pass 2.5 and 6
    ''' to UtilBase.FormatStd, followed by " m".
    ''' </summary>
    Overrides Function GetSummary() As String
        Return Language.GetFromDictionary("Strato", "Strato_Msg001") & UtilBase.FormatStd(Hsup / 100) & Language.GetFromDictionary("Strato", "Strato_Msg002") & UtilBase.FormatStd(Hinf / 100) & " m"
    End Function

    Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        MyBase.Serialize(nfile)
        ' Terreno must be set and belong to ModelGeo.Terreni, since only its index is stored and
        ' inSerialize looks it up there.
        FileUtilities.BinaryWrite(nfile, BFILE_TERRENO, Terreno.Index)
        FileUtilities.BinaryWrite(nfile, BFILE_HSUP, Hsup)
        FileUtilities.BinaryWrite(nfile, BFILE_HINF, Hinf)
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub
    Overrides Function inSerialize(ByVal nfile As System.IO.FileStream) As Byte

        Dim nTerreno As Integer

        Dim b As Byte = MyBase.inSerialize(nfile)
        Do

            Select Case b
                ' These tags are never written by Serialize; their values are read and dropped so
                ' older streams still parse.
                Case BFILE_QUOTASUP
                    BinRead.GetSingle(nfile)
                Case BFILE_QUOTAINF
                    BinRead.GetSingle(nfile)
                Case BFILE_HSUP
                    Hsup = BinRead.GetSingle(nfile)
                Case BFILE_HINF
                    Hinf = BinRead.GetSingle(nfile)
                Case BFILE_TERRENO
                    nTerreno = BinRead.GetInteger(nfile)
                    ' When the stored index is past the end of the list, the layer falls back to
                    ' the last terrain and a warning is shown. For example, index 5 with three
                    ' terrains assigns Terreni(2). The message names the last profile in
                    ' ModelGeo.Stratigrafie, taken as the one being loaded.
                    If nTerreno < Me.ModelGeo.Terreni.Count Then
                        Terreno = Me.ModelGeo.Terreni(nTerreno)
                    Else
                        Dim msg As String = "Attenzione: lo strato " & Me.Name & " della stratigrafia " & _
                                            Me.ModelGeo.Stratigrafie(Me.ModelGeo.Stratigrafie.Count - 1).Name & _
                                            " non è stato salvato correttamente. Al fine di consentire l'apertura del modello è stato " & _
                                            "assegnato allo strato il terreno " & Me.ModelGeo.Terreni(Me.ModelGeo.Terreni.Count - 1).Name & _
                                            ". Si consiglia di verificare la definizione degli strati della stratigrafia."
                        ShowMessage.ShowMsg(msg, vbExclamation + vbOKOnly, "3DMacro", False, False, -1)
                        Terreno = Me.ModelGeo.Terreni(Me.ModelGeo.Terreni.Count - 1)
                    End If
                Case BDATAFILE_BRACKET_CLOSE
                    b = BinRead.GetCode(nfile)
                    Exit Do
                Case Else
                    Error 200
            End Select
            b = BinRead.GetCode(nfile)
        Loop

    End Function
End Class

''' <summary>
''' Collection di Strato
''' </summary>
Public Class StratoCollection
    Inherits PastableFormatCollection

    ''' <summary>
    ''' Only Strato items can enter through this method, which lets the indexer cast without a
    ''' check.
    ''' </summary>
    Public Overloads Sub Add(ByVal Strato_ As Strato)
        Me.List.Add(Strato_)
    End Sub

    ''' <summary>
    ''' An index outside 0..Count-1 shows a message and leaves the list unchanged. For example,
    ''' index 2 on two layers is rejected.
    ''' </summary>
    Public Overloads Sub Remove(ByVal index As Integer)
        If index > Me.Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("StratoCollection", "StratoCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        End If
        Me.List.RemoveAt(index)
    End Sub

    ''' <summary>
    ''' The getter casts the stored item back to Strato; the setter replaces the item at that
    ''' position and does not check its range first.
    ''' </summary>
    Default Public Overloads Property StratoCollection(ByVal index As Integer) As Strato
        Get
            Return CType(Me.List.Item(index), Strato)
        End Get
        Set(ByVal Value As Strato)
            Me.List.Item(index) = Value
        End Set
    End Property

End Class
