' Base of the law types. It holds the Rotational flag, the stiffness k and the generated
' SimpleMaterial. Serialize appends these two values to PastableFormat's record without closing
' it, leaving the closing bracket to subclasses. inSerialize returns the first tag it does not
' recognise so the subclass can continue reading.
Imports System.IO
Imports BaseLyr

Public Class FULaw
    Inherits PastableFormat


    Const BFILE_ROT As Byte = 11

    Const BFILE_K As Byte = 12

    ''' <summary>
    ''' Index of a material property for the two directions of a law (SimpleMaterialType.AddProp
    ''' gives them 0 and 1), passed to SimpleMaterial.SetProp by GenerateMaterials.
    ''' </summary>
    Protected Enum directionType
        Positive = 0
        Negative = 1
    End Enum

    Public Rotational As Boolean
    Public k As Single

    ''' <summary>
    ''' Material is the law built by GenerateMaterials; the subclasses shown store the same object
    ''' in HasGenerated.
    ''' </summary>
    Public HasGenerated As SimpleMaterial
    Public Material As SimpleMaterial

    Public Sub New(ByVal name_ As String, ByVal m As Model, Optional ByVal txt1 As String = "", Optional ByVal txt2 As String = "")
        MyBase.New(m)
        Name = name_
        Text1 = txt1
        Text2 = txt2
        Rotational = False
        k = 1.0
    End Sub

    ''' <summary>
    ''' Empty here; subclasses override it to build Material from their own fields.
    ''' </summary>
    Public Overridable Sub GenerateMaterials()
    End Sub

    Public Overrides Sub Serialize(ByVal nfile As FileStream)
        MyBase.Serialize(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_ROT, Rotational)
        FileUtilities.BinaryWrite(nfile, BFILE_K, k)
    End Sub

    ''' <summary>
    ''' The Rotational flag is read back as a Single, and any nonzero value counts as True. Any
    ''' other tag is returned without being consumed, so the subclass dispatches on it next.
    ''' </summary>
    Public Overrides Function inSerialize(ByVal nfile As FileStream) As Byte
        Dim itemCode As Byte = MyBase.inSerialize(nfile)
        Do
            Select Case itemCode
                Case BFILE_ROT
                    Rotational = BinRead.GetSingle(nfile) <> 0.0

                Case BFILE_K
                    k = BinRead.GetSingle(nfile)

                Case Else
                    Return itemCode

            End Select
            itemCode = BinRead.GetCode(nfile)
        Loop
    End Function

End Class
