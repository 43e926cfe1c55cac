' Models a section material through its elastic constants E, w and ni and a shear modulus G, and
' derives a linear elastic SimpleMaterial from them. Saving writes the base record, then ni and G
' as tagged values, then a closing bracket. Loading reads the same tags in any order and rebuilds
' G from E and ni when the file has no G tag. AxialBending reflects E and w only as they stood at
' the last GenerateMaterials call, which CopyFrom makes after copying ni and G.
Imports System.IO
Imports BaseLyr
Imports lang3dm

Public Class HLEMaterial
    Inherits SectionMaterial
#Region "Costanti"
    ''' <summary>
    ''' inSerialize reads these record tags back, and any tag it doesn't recognise raises error 200,
    ''' so every new field needs its own tag here and a matching Case.
    ''' </summary>
    Private Const BFILE_NI As Byte = 21
    Private Const BFILE_G As Byte = 22
#End Region
#Region "Proprietà"
    Public G As Single
    ''' <summary>
    ''' The constructor leaves this as Nothing; only GenerateMaterials fills it, and each call
    ''' replaces it with a new object.
    ''' </summary>
    Public AxialBending As SimpleMaterial
#End Region
#Region "Inizializzazione / Creazione / Distruzione"
    Sub New(ByVal name_ As String, ByVal m As Model, Optional ByVal txt1 As String = "", Optional ByVal txt2 As String = "")
        MyBase.New(name_, m, txt1, txt2)
        If Text1 = "" Then
            Text1 = Language.GetFromDictionary("HLEMaterial", "HLEMaterial_Msg001")
        End If
        FormatType = formatType.HLEMaterial
        E = 800
        w = 0.000007
        ni = 0.2
        ' Shear modulus from the isotropic relation G = E / (2(1 + ni)); with the defaults, 800 /
        ' 2.4 ≈ 333.33. It is derived here and again on loading a file saved without G; other
        ' changes to E or ni leave G as it was.
        G = E / (2 * (1 + ni))
    End Sub
#End Region
#Region "Subroutine  e Funzioni"
    Public Sub GenerateMaterials()
        ' Builds a new linear elastic material that takes this material's name, with E set on
        ' "Mod" at indices 0 and 1 and w at index -1. Generated and GeneratedBy link it back to
        ' this object.
        AxialBending = New SimpleMaterial(Model, 0, Name, Model.MatTypeLinearElastic, Nothing)
        AxialBending.SetProp(E, "Mod", 0)
        AxialBending.SetProp(E, "Mod", 1)
        AxialBending.SetProp(w, "w", -1)
        AxialBending.Generated = True
        AxialBending.GeneratedBy = Me
    End Sub

    Public Overrides Function GetSectionMaterialType() As SectionMaterialType
        Return SectionMaterialType.HLE
    End Function
    Public Overrides Sub Serialize(ByVal nfile As FileStream)
        MyBase.Serialize(nfile)
        ' Only ni and G are written here; everything else goes through the base record first.
        FileUtilities.BinaryWrite(nfile, BFILE_NI, ni)
        FileUtilities.BinaryWrite(nfile, BFILE_G, G)
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    Public Overrides Function inSerialize(ByVal nfile As FileStream) As Byte
        Dim i2 As Byte = MyBase.inSerialize(nfile)
        Dim gRead As Boolean = False
        ' The first tag comes from the base reader; each pass reads one value, then fetches the
        ' next tag, until the closing bracket code is read and consumed.
        Do
            Select Case i2
                Case BFILE_NI : ni = BinRead.GetSingle(nfile)
                Case BFILE_G : G = BinRead.GetSingle(nfile) : gRead = True
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE : BinRead.GetCode(nfile) : Exit Do
                Case Else
                    Error 200
            End Select
            i2 = BinRead.GetCode(nfile)
        Loop
        ' This runs after the loop, so it uses the final ni whatever order the tags came in; for
        ' example E = 800 and a loaded ni = 0.25 give G = 320.
        If Not gRead Then G = E / (2 * (1 + ni))
    End Function

    Public Overrides Sub CopyFrom(ByVal PF As PastableFormat)
        MyBase.CopyFrom(PF)
        ni = CType(PF, HLEMaterial).ni
        G = CType(PF, HLEMaterial).G
        ' Rebuilds AxialBending from the values now on this object, so the copy gets its own
        ' derived material instead of sharing the source's.
        GenerateMaterials()
    End Sub

    Public Overrides Function SuitableForComposite() As Boolean
        Return True
    End Function

    Public Overrides Function SuitableForCompositeReinforcement() As Boolean
        Return True
    End Function

    Public Overrides Function SuitableForHomogeneous() As Boolean
        Return True
    End Function
#End Region
End Class
