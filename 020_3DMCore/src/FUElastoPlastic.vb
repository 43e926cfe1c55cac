' An elasto-plastic FULaw that adds a yield value Fy and an ultimate value uc to the inherited
' stiffness k. GenerateMaterials turns these into a symmetric SimpleMaterial linked back to this
' law. Fy and uc are written in their own tagged block after FULaw's fields, and this class closes
' the record.
Imports System.IO
Imports BaseLyr
Imports lang3dm

Public Class FUElastoPlastic
    Inherits FULaw

    ''' <summary>
    ''' These tags must differ from FULaw's 11 and 12. Otherwise the base loop would consume them as
    ''' its own fields.
    ''' </summary>
    Const BFILE_FY As Byte = 21
    Const BFILE_UC As Byte = 22

    Public Fy As Single
    Public uc As Single

    Public Sub New(ByVal name_ As String, ByVal m As Model, ByVal rot As Boolean, Optional ByVal txt1 As String = "", Optional ByVal txt2 As String = "")
        MyBase.New(name_, m, txt1, txt2)

        If Text1 = "" Then
            Text1 = Language.GetFromDictionary("FUElastoPlastic", "FUElastoPlastic_Msg001")
        End If
        FormatType = formatType.FUElastoPlastic
        Rotational = rot
        Fy = 100.0
        uc = 100.0
    End Sub


    ''' <summary>
    ''' Uses the same magnitude in tension and compression. For example, Fy = 100 and uc = 100 give
    ''' Rest 100, Resc -100, urt 100 and urc -100. Setting GeneratedBy and HasGenerated links the
    ''' new material and this law to each other.
    ''' </summary>
    Public Overrides Sub GenerateMaterials()
        Material = New SimpleMaterial(Model, 0, "_" & Name & "_fuelastoplastic_", Model.MatTypeElastoPlastic, Nothing)

        Material.SetProp(k, "Mod", directionType.Positive)
        Material.SetProp(k, "Mod", directionType.Negative)
        Material.SetProp(Fy, "Rest", directionType.Positive)
        Material.SetProp(Fy, "Rest", directionType.Negative)
        Material.SetProp(-Fy, "Resc", directionType.Positive)
        Material.SetProp(-Fy, "Resc", directionType.Negative)

        Material.SetProp(uc, "urt", directionType.Positive)
        Material.SetProp(uc, "urt", directionType.Negative)
        Material.SetProp(-uc, "urc", directionType.Positive)
        Material.SetProp(-uc, "urc", directionType.Negative)

        Material.SetProp(1.0, "unloadt", -1)
        Material.SetProp(1.0, "unloadc", -1)

        Material.SetProp(0.0, "w", -1)
        Material.Generated = True

        Material.GeneratedBy = Me
        HasGenerated = Material
    End Sub

    ''' <summary>
    ''' FULaw leaves its record open, so the closing bracket is written here after this class's own
    ''' fields.
    ''' </summary>
    Public Overloads Overrides Sub Serialize(ByVal nfile As FileStream)
        MyBase.Serialize(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_FY, Fy)
        FileUtilities.BinaryWrite(nfile, BFILE_UC, uc)

        FileUtilities.BDataFileBracketClose(nfile)
    End Sub


    ''' <summary>
    ''' Reads Fy and uc in any order after FULaw's fields. On the closing bracket it returns the
    ''' next code to the caller; any other tag raises error 200.
    ''' </summary>
    Public Overloads Overrides Function inSerialize(ByVal nfile As FileStream) As Byte
        Dim itemCode As Byte = MyBase.inSerialize(nfile)
        Do
            Select Case itemCode
                Case BFILE_FY
                    Fy = BinRead.GetSingle(nfile)

                Case BFILE_UC
                    uc = BinRead.GetSingle(nfile)

                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    itemCode = BinRead.GetCode(nfile)
                    Exit Do
                Case Else
                    Error 200
            End Select
            itemCode = BinRead.GetCode(nfile)
        Loop
        Return itemCode
    End Function

End Class
