' Holds the settings of a masonry wall template: thickness, two render thicknesses, a masonry
' material, an element index and three element flags. The material is saved as its position in
' Model.Elements.MasonryMaterials and looked up again on load, with a warning and a fallback when
' that position no longer exists. Loading also brings back which template is the model's default
' panel template, and it renames this template when another panel template already has the same
' name, ignoring case. CompareWith ranks templates by thickness and then by name, which is the
' order PastableFormatCollection.GetSorted uses.
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

Public Class MasonryWallTemplate
    Inherits WallTemplate
#Region "Costanti"
    Private Const BFILE_MATERIAL As Byte = 11
    Private Const BFILE_RENDERTHICKNESS1 As Byte = 12
    Private Const BFILE_RENDERTHICKNESS2 As Byte = 13
    Private Const BFILE_ISOPORELEMNTINDEX As Byte = 14
    Private Const BFILE_DOUBLEHEAD As Byte = 15
    Private Const BFILE_SINGLEHEAD As Byte = 16
    Private Const BFILE_ROTATEELEMENT As Byte = 17
#End Region
#Region "Proprietà"
    Public RenderThickness1, RenderThickness2 As Single
    ''' <summary>
    ''' Backing field, assigned through the MasonryMaterial property so that the texture is loaded
    ''' on every assignment.
    ''' </summary>
    Private MasonryMaterial_ As MasonryMaterial
    Public BradetixElementIndex As Integer
    Public DoubleHead As Boolean
    Public SingleHead As Boolean
    Public RotateElement As Boolean
#End Region
#Region "Inizializzazione / Creazione / Distruzione"
    Public Sub New(ByVal name_ As String, ByVal m As Model, Optional ByVal txt1 As String = "", Optional ByVal txt2 As String = "", Optional ByVal BradetixElement_ As Integer = 0, Optional DH As Boolean = False, Optional RE As Boolean = False, Optional SH As Boolean = False)
        MyBase.New(name_, m, txt1, txt2)
        If Text1 = "" Then Text1 = Language.GetFromDictionary("MasonryWallTemplate", "MasonryWallTemplate_Msg001")
        FormatType = formatType.MasonryPanel
        Thickness = 60.0
        RenderThickness1 = 0.0
        RenderThickness2 = 0.0
        ' Needs at least one masonry material in the model, because index 0 is read unguarded. The
        ' colour is copied from that material only here, at construction.
        MasonryMaterial = Model.Elements.MasonryMaterials(0)
        my_color = MasonryMaterial.my_color
        BradetixElementIndex = BradetixElement_
        DoubleHead = DH
        SingleHead = SH
        RotateElement = RE
    End Sub
#End Region
    Public Property MasonryMaterial() As MasonryMaterial
        Get
            Return MasonryMaterial_
        End Get
        Set(ByVal value As MasonryMaterial)
            ' Nothing is accepted and stored without loading anything.
            If value IsNot Nothing Then value.LoadTexture()
            MasonryMaterial_ = value
        End Set
    End Property
#Region "Gestione Serializzazione Modello"
    Public Overrides Function GetSummary() As String
        ' Reads MasonryMaterial.Name, so it expects a material to be set.
        Return Language.GetFromDictionary("MasonryWallTemplate", "MasonryWallTemplate_Msg002") + UnitsCore.DimensionalValue(Thickness, DimensionalFiguresLibrary.dfLen, Model.CurrentUnits) + Language.GetFromDictionary("MasonryWallTemplate", "MasonryWallTemplate_Msg003") + MasonryMaterial.Name
    End Function
    Public Overrides Sub Serialize(ByVal nfile As IO.FileStream)
        MyBase.Serialize(nfile)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_RENDERTHICKNESS1, RenderThickness1)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_RENDERTHICKNESS2, RenderThickness2)
        ' BFILE_DEFAULT is written only for the model's default panel template; on load a True
        ' value makes this object the default again.
        If Model.Elements.DefaultPanelTemplate Is Me Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DEFAULT, True)
        End If
        ' No material tag is written when the material is Nothing; on load this template then
        ' keeps whatever material it already had.
        If MasonryMaterial IsNot Nothing Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_MATERIAL, MasonryMaterial.Index)
        End If
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ISOPORELEMNTINDEX, BradetixElementIndex)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DOUBLEHEAD, DoubleHead)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SINGLEHEAD, SingleHead)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ROTATEELEMENT, RotateElement)
        BaseLyr.FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    Public Overrides Function inSerialize(ByVal nfile As IO.FileStream) As Byte
        Dim i2 As Byte = MyBase.inSerialize(nfile)
        Dim j As Integer
        Do
            Select Case i2
                Case BFILE_RENDERTHICKNESS1 : RenderThickness1 = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_RENDERTHICKNESS2 : RenderThickness2 = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_ISOPORELEMNTINDEX : BradetixElementIndex = BaseLyr.BinRead.GetInteger(nfile)
                Case BFILE_DOUBLEHEAD
                    DoubleHead = BaseLyr.BinRead.GetBoolean(nfile)
                Case BFILE_SINGLEHEAD
                    SingleHead = BaseLyr.BinRead.GetBoolean(nfile)
                Case BFILE_ROTATEELEMENT
                    RotateElement = BaseLyr.BinRead.GetBoolean(nfile)
                Case BFILE_MATERIAL
                    j = BaseLyr.BinRead.GetInteger(nfile)
                    ' For example, with 3 materials a saved index of 5 shows a warning and falls
                    ' back to material 0; with no materials at all the field becomes Nothing.
                    If Model.Elements.MasonryMaterials.Count > j Then
                        MasonryMaterial = Model.Elements.MasonryMaterials(j)
                    Else
                        ShowMessage.CustomBoxMsgs("MasonryWallTemplate_nomasonrymaterial", MsgBoxStyle.Exclamation, "3DMacro", Name)
                        If Model.Elements.MasonryMaterials.Count > 0 Then
                            MasonryMaterial = Model.Elements.MasonryMaterials(0)
                        Else
                            MasonryMaterial = Nothing
                        End If
                    End If
                Case BFILE_DEFAULT
                    If BaseLyr.BinRead.GetBoolean(nfile) Then
                        Model.Elements.DefaultPanelTemplate = Me
                    End If
                ' Consumes the closing code, then checks this template's name against the other
                ' panel templates before leaving the loop.
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    BaseLyr.BinRead.GetCode(nfile)
                    Dim pf As MasonryWallTemplate
                    ' The loop variable is typed MasonryWallTemplate, so it expects PanelTemplates
                    ' to hold only that type.
                    For Each pf In Model.Elements.PanelTemplates
                        If pf IsNot Me Then
                            If UCase(pf.Name) = UCase(Name) Then
                                ShowMessage.ShowMsg(Language.GetFromDictionary("MasonryWallTemplate", "MasonryWallTemplate_Msg004") & " """ & pf.Name & """ " & Language.GetFromDictionary("MasonryWallTemplate", "MasonryWallTemplate_Msg005"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                                ' For example, when "Muro" already exists and the loaded template
                                ' is named "MURO", the loaded one becomes "Muro_rinominato",
                                ' taking the casing of the other template. The new name is not
                                ' checked again in the same pass.
                                Name = pf.Name & "_rinominato"
                            End If
                        End If
                    Next
                    Exit Do
                Case Else
                    Error 200
            End Select
            i2 = BaseLyr.BinRead.GetCode(nfile)
        Loop
    End Function

    Public Overrides Sub CopyFrom(ByVal PF As PastableFormat)
        MyBase.CopyFrom(PF)
        Thickness = CType(PF, MasonryWallTemplate).Thickness
        RenderThickness1 = CType(PF, MasonryWallTemplate).RenderThickness1
        RenderThickness2 = CType(PF, MasonryWallTemplate).RenderThickness2
        ' Goes through the property, which reloads the texture, and shares the same material
        ' object as the source.
        MasonryMaterial = CType(PF, MasonryWallTemplate).MasonryMaterial
        BradetixElementIndex = CType(PF, MasonryWallTemplate).BradetixElementIndex
        DoubleHead = CType(PF, MasonryWallTemplate).DoubleHead
        SingleHead = CType(PF, MasonryWallTemplate).SingleHead
        RotateElement = CType(PF, MasonryWallTemplate).RotateElement
    End Sub

    ''' <summary>
    ''' Returns True when this template should come before other: thinner first, then by trimmed
    ''' upper-case name. For example, 30 against 60 gives True, and two 60s named "a" and "B"
    ''' compare "A" &lt; "B" and also give True. The implicit cast expects other to be a
    ''' MasonryWallTemplate.
    ''' </summary>
    Public Overrides Function CompareWith(ByVal other As PastableFormat) As Boolean
        Dim wt As MasonryWallTemplate = other
        If Thickness < wt.Thickness Then
            CompareWith = True
        ElseIf Thickness = wt.Thickness And UCase(Trim(Name)) < UCase(Trim(other.Name)) Then
            CompareWith = True
        Else
            CompareWith = False
        End If
    End Function
#End Region
End Class
