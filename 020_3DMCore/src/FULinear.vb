' A linear-elastic FULaw with no fields of its own. GenerateMaterials makes a linear-elastic
' SimpleMaterial with modulus k in both directions and links it back to this law. The saved record
' is FULaw's fields followed directly by the closing bracket.
Imports System.IO
Imports BaseLyr
Imports lang3dm

Public Class FULinear
    Inherits FULaw

    Public Sub New(ByVal name_ As String, ByVal m As Model, ByVal rot As Boolean, Optional ByVal txt1 As String = "", Optional ByVal txt2 As String = "")

        MyBase.New(name_, m, txt1, txt2)

        If Text1 = "" Then
            Text1 = Language.GetFromDictionary("FULinear", "FULinear_Msg001")
        End If
        FormatType = formatType.FULinear
        Rotational = rot

    End Sub


    Public Overrides Sub GenerateMaterials()
        Material = New SimpleMaterial(Model, 0, "_" & Name & "_fulinear_", Model.MatTypeLinearElastic, Nothing)

        Material.SetProp(k, "Mod", directionType.Positive)
        Material.SetProp(k, "Mod", directionType.Negative)
        Material.SetProp(0.0, "w", -1)
        Material.Generated = True

        Material.GeneratedBy = Me
        HasGenerated = Material
    End Sub

    Public Overloads Overrides Sub Serialize(ByVal nfile As FileStream)
        MyBase.Serialize(nfile)
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub


    ''' <summary>
    ''' Since this class adds no tags, the first code FULaw leaves must be the closing bracket,
    ''' otherwise error 200 is raised. The code after the bracket is returned to the caller.
    ''' </summary>
    Public Overloads Overrides Function inSerialize(ByVal nfile As FileStream) As Byte
        Dim itemCode As Byte = MyBase.inSerialize(nfile)
        If itemCode = FileUtilities.BDATAFILE_BRACKET_CLOSE Then
            itemCode = BinRead.GetCode(nfile)
        Else
            Error 200
        End If
        Return itemCode
    End Function

End Class
