' Holds a reusable setup for nonlinear links: for each of six degrees of freedom (X, Y, Z, RX, RY,
' RZ) a control mode, an optional FULaw and a damping value. The constructor fills in defaults.
' Serialize writes the base data and then one tagged record per value. inSerialize reads the
' records back in any order until the closing bracket tag. Laws are saved by name and looked up
' again through Model.Finder on load, so they must already exist in the model. Which template is
' the model's default is kept in Model.Elements.DefaultNLinkTemplate and saved as a flag on that
' template only.
Imports System.IO
Imports BaseLyr
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D


Public Class NLinkTemplate
    Inherits PastableFormat

    ' Fields for collector file

    Const BFILE_XLAW As Byte = 10
    Const BFILE_YLAW As Byte = 11
    Const BFILE_ZLAW As Byte = 12
    Const BFILE_RXLAW As Byte = 13
    Const BFILE_RYLAW As Byte = 14
    Const BFILE_RZLAW As Byte = 15

    Const BFILE_DAMPINGX As Byte = 16
    Const BFILE_DAMPINGY As Byte = 17
    Const BFILE_DAMPINGZ As Byte = 18
    Const BFILE_DAMPINGRX As Byte = 19
    Const BFILE_DAMPINGRY As Byte = 20
    Const BFILE_DAMPINGRZ As Byte = 21

    Const BFILE_XCONTROL As Byte = 22
    Const BFILE_YCONTROL As Byte = 23
    Const BFILE_ZCONTROL As Byte = 24
    Const BFILE_RXCONTROL As Byte = 25
    Const BFILE_RYCONTROL As Byte = 26
    Const BFILE_RZCONTROL As Byte = 27

    ''' <summary>
    ''' Control mode per degree of freedom. Serialize stores each one as an Integer.
    ''' </summary>
    Public X As NLink.NLinkControlType
    Public Y As NLink.NLinkControlType
    Public Z As NLink.NLinkControlType
    Public RX As NLink.NLinkControlType
    Public RY As NLink.NLinkControlType
    Public RZ As NLink.NLinkControlType
    ''' <summary>
    ''' Law per degree of freedom. Nothing means no law. These fields point at the model's own FULaw
    ''' objects, so CopyFrom shares them and does not duplicate them.
    ''' </summary>
    Public Xlaw As FULaw
    Public Ylaw As FULaw
    Public Zlaw As FULaw
    Public RXlaw As FULaw
    Public RYlaw As FULaw
    Public RZlaw As FULaw
    ''' <summary>
    ''' Damping per degree of freedom. Every one starts at 0.
    ''' </summary>
    Public DampX As Single
    Public DampY As Single
    Public DampZ As Single
    Public DampRX As Single
    Public DampRY As Single
    Public DampRZ As Single

    ''' <summary>
    ''' Defaults: X is controlled, Y and Z are free, and all three rotations are locked. Text1 falls
    ''' back to a dictionary message when it is empty.
    ''' </summary>
    Public Sub New(ByVal name_ As String, ByVal m As Model, Optional ByVal txt1 As String = "", Optional ByVal txt2 As String = "")
        MyBase.New(m)
        Name = name_
        Text1 = txt1
        Text2 = txt2
        If Text1 = "" Then Text1 = lang3dm.Language.GetFromDictionary("NLinkTemplate", "NLinkTemplate_Msg001")
        FormatType = formatType.NLink
        X = NLink.NLinkControlType.Controlled
        Y = NLink.NLinkControlType.Free
        Z = NLink.NLinkControlType.Free
        RX = NLink.NLinkControlType.Lock
        RY = NLink.NLinkControlType.Lock
        RZ = NLink.NLinkControlType.Lock
        ' Gives X the first FULinear in the model when there is one. In an empty model every law
        ' stays Nothing.
        If Model.Elements.FULinears.Count > 0 Then Xlaw = Model.Elements.FULinears.PastableFormatCollection(0) Else Xlaw = Nothing
        Ylaw = Nothing
        Zlaw = Nothing
        RXlaw = Nothing
        RYlaw = Nothing
        RZlaw = Nothing
        DampX = 0
        DampY = 0
        DampZ = 0
        DampRX = 0
        DampRY = 0
        DampRZ = 0
    End Sub


    ''' <summary>
    ''' Counts the laws that are set and places the count between two dictionary messages. A new
    ''' template in a model with one FULinear gives h = 1. Trim$ removes the leading space that Str$
    ''' puts before a non-negative number.
    ''' </summary>
    Public Overrides Function GetSummary() As String
        Dim h As Integer = 0
        If Xlaw IsNot Nothing Then h += 1
        If Ylaw IsNot Nothing Then h += 1
        If Zlaw IsNot Nothing Then h += 1
        If RXlaw IsNot Nothing Then h += 1
        If RYlaw IsNot Nothing Then h += 1
        If RZlaw IsNot Nothing Then h += 1
        Return lang3dm.Language.GetFromDictionary("NLinkTemplate", "NLinkTemplate_Msg002") & Trim$(Str$(h)) & lang3dm.Language.GetFromDictionary("NLinkTemplate", "NLinkTemplate_Msg003")
    End Function


    ''' <summary>
    ''' The base record comes first and the bracket close comes last. inSerialize relies on this
    ''' order, reading the base part first and then looping until the close tag.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        MyBase.Serialize(nfile)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_XCONTROL, CInt(X))
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_YCONTROL, CInt(Y))
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ZCONTROL, CInt(Z))
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_RXCONTROL, CInt(RX))
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_RYCONTROL, CInt(RY))
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_RZCONTROL, CInt(RZ))
        ' A Nothing law writes no tag. On load, a missing tag leaves the field Nothing.
        If Xlaw IsNot Nothing Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_XLAW, Xlaw.Name)
        If Ylaw IsNot Nothing Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_YLAW, Ylaw.Name)
        If Zlaw IsNot Nothing Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ZLAW, Zlaw.Name)
        If RXlaw IsNot Nothing Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_RXLAW, RXlaw.Name)
        If RYlaw IsNot Nothing Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_RYLAW, RYlaw.Name)
        If RZlaw IsNot Nothing Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_RZLAW, RZlaw.Name)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DAMPINGX, DampX)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DAMPINGY, DampY)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DAMPINGZ, DampZ)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DAMPINGRX, DampRX)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DAMPINGRY, DampRY)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DAMPINGRZ, DampRZ)
        ' The default flag is written only when this template is the model's default.
        If Model.Elements.DefaultNLinkTemplate Is Me Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DEFAULT, True)
        End If
        BaseLyr.FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' The base read returns the first tag after its own data. Each pass of the loop reads the
    ''' value for the current tag and then the next tag.
    ''' </summary>
    Public Overloads Overrides Function inSerialize(ByVal nFile As System.IO.FileStream) As Byte
        Dim tmpret As Byte
        tmpret = MyBase.inSerialize(nFile)
        ' The constructor's X law is dropped: a template saved with a law has its tag.
        Xlaw = Nothing
        Do

            Select Case tmpret

                Case BFILE_XCONTROL
                    ' The stored Integer is turned back into the control enum. A number with no
                    ' matching enum member is accepted as it is.
                    X = BinRead.GetInteger(nFile)
                Case BFILE_YCONTROL
                    Y = BinRead.GetInteger(nFile)
                Case BFILE_ZCONTROL
                    Z = BinRead.GetInteger(nFile)
                Case BFILE_RXCONTROL
                    RX = BinRead.GetInteger(nFile)
                Case BFILE_RYCONTROL
                    RY = BinRead.GetInteger(nFile)
                Case BFILE_RZCONTROL
                    RZ = BinRead.GetInteger(nFile)
                Case BFILE_XLAW
                    ' Looks the law up by the name that Serialize wrote.
                    Xlaw = Model.Finder.FindFULaw(BinRead.GetString(nFile, False))
                Case BFILE_YLAW
                    Ylaw = Model.Finder.FindFULaw(BinRead.GetString(nFile, False))
                Case BFILE_ZLAW
                    Zlaw = Model.Finder.FindFULaw(BinRead.GetString(nFile, False))
                Case BFILE_RXLAW
                    RXlaw = Model.Finder.FindFULaw(BinRead.GetString(nFile, False))
                Case BFILE_RYLAW
                    RYlaw = Model.Finder.FindFULaw(BinRead.GetString(nFile, False))
                Case BFILE_RZLAW
                    RZlaw = Model.Finder.FindFULaw(BinRead.GetString(nFile, False))

                Case BFILE_DAMPINGX
                    DampX = BinRead.GetSingle(nFile)
                Case BFILE_DAMPINGY
                    DampY = BinRead.GetSingle(nFile)
                Case BFILE_DAMPINGZ
                    DampZ = BinRead.GetSingle(nFile)
                Case BFILE_DAMPINGRX
                    DampRX = BinRead.GetSingle(nFile)
                Case BFILE_DAMPINGRY
                    DampRY = BinRead.GetSingle(nFile)
                Case BFILE_DAMPINGRZ
                    DampRZ = BinRead.GetSingle(nFile)

                Case BFILE_DEFAULT
                    ' A True flag makes this template the model's default.
                    If BinRead.GetBoolean(nFile) Then Model.Elements.DefaultNLinkTemplate = Me

                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    ' Reads one more code after the close tag before the loop ends, so the stream
                    ' moves on past this record.
                    BinRead.GetCode(nFile)
                    Exit Do
                Case Else
                    ' Any tag not listed above raises runtime error 200 and reading stops. Without
                    ' this, later values would be read from the wrong positions.
                    Error 200
            End Select
            tmpret = BinRead.GetCode(nFile)
        Loop
    End Function

    ''' <summary>
    ''' PF must be an NLinkTemplate, or each CType fails. The laws are copied as references.
    ''' </summary>
    Public Overrides Sub CopyFrom(ByVal PF As PastableFormat)
        MyBase.CopyFrom(PF)
        X = CType(PF, NLinkTemplate).X
        Y = CType(PF, NLinkTemplate).Y
        Z = CType(PF, NLinkTemplate).Z
        RX = CType(PF, NLinkTemplate).RX
        RY = CType(PF, NLinkTemplate).RY
        RZ = CType(PF, NLinkTemplate).RZ
        Xlaw = CType(PF, NLinkTemplate).Xlaw
        Ylaw = CType(PF, NLinkTemplate).Ylaw
        Zlaw = CType(PF, NLinkTemplate).Zlaw
        RXlaw = CType(PF, NLinkTemplate).RXlaw
        RYlaw = CType(PF, NLinkTemplate).RYlaw
        RZlaw = CType(PF, NLinkTemplate).RZlaw
        DampX = CType(PF, NLinkTemplate).DampX
        DampY = CType(PF, NLinkTemplate).DampY
        DampZ = CType(PF, NLinkTemplate).DampZ
        DampRX = CType(PF, NLinkTemplate).DampRX
        DampRY = CType(PF, NLinkTemplate).DampRY
        DampRZ = CType(PF, NLinkTemplate).DampRZ
    End Sub


End Class
