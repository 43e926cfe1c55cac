' Describes a steel material for fiber sections. It stores the strength fy, the ultimate strain
' epsu, the factor Gamma and a steel type, and reports them as yield limits and ultimate strain.
' GenerateMaterials builds an elasto-plastic SimpleMaterial from these values. Both constructors
' mark the material as new only when the model is not an existing building, and both take the
' model's default knowledge level. The steel type is recorded per regulation in RegulationChanges,
' and SetRegulationChange reloads the value recorded for a given regulation.
Imports lang3dm

Public Class FiberMaterial
    Inherits SectionMaterial
    Public NewMaterial As Boolean

    Public Enum SteelPurpose
        ReinforcedConcrete
        SteelWorks
    End Enum

    Private Gamma_ As Single
    Public KnowledgeLevel As Integer
    Public ConfidenceFactor As Single
    Public fyk As Single
    Public fy As Single
    Public epsu As Single
    Public Regulation As Regulation
    Public SteelType_ As Integer
    Public UseGammaForExisting As Boolean
    Public AxialBending As SimpleMaterial

    ''' <summary>
    ''' Goes through the SteelType setter with 0, so the current regulation's entry in
    ''' RegulationChanges is written during construction.
    ''' </summary>
    Public Sub New(ByVal name_ As String, ByVal m As Model, Optional ByVal txt1 As String = "", Optional ByVal txt2 As String = "")
        MyBase.New(name_, m, txt1, txt2)
        If Text1 = "" Then Text1 = Language.GetFromDictionary("FiberMaterial", "FiberMaterial_Msg001")
        FormatType = formatType.FiberMaterial
        'inizializzazione delle istanziazioni
        SteelType = 0
        UseGammaForExisting = True
        Regulation = Nothing
        NewMaterial = Not Model.ExistingBuilding
        KnowledgeLevel = Model.DefaultKnowledgeLevel
    End Sub

    ''' <summary>
    ''' Unlike the other constructor, this one takes the regulation directly and does not go through
    ''' the SteelType setter, so RegulationChanges is left as it was.
    ''' </summary>
    Public Sub New(ByVal name_ As String, ByVal m As Model, ByVal reg As Regulation, Optional ByVal txt1 As String = "", Optional ByVal txt2 As String = "", Optional ByVal purpose_ As SteelPurpose = SteelPurpose.ReinforcedConcrete)
        MyBase.New(name_, m, txt1, txt2)
        If Text1 = "" Then Text1 = Language.GetFromDictionary("FiberMaterial", "FiberMaterial_Msg002")
        FormatType = formatType.SteelMaterial
        Regulation = reg
        UseGammaForExisting = True
        NewMaterial = Not Model.ExistingBuilding
        KnowledgeLevel = Model.DefaultKnowledgeLevel
    End Sub

    Public Overrides Function GetSectionMaterialType() As SectionMaterial.SectionMaterialType
        Return SectionMaterial.SectionMaterialType.Steel
    End Function

    Public Sub GenerateMaterials(frm As frmRun)

        ' Replaces any previous AxialBending. Each strength and strain is set for indices 0 and 1.
        ' The t-suffixed keys get the positive value and the c-suffixed keys its negation, so fy =
        ' 450 gives Rest 450 and Resc -450. The unload keys and w use index -1.
        AxialBending = New SimpleMaterial(Model, 0, Name, Model.MatTypeElastoPlastic, Nothing)
        AxialBending.SetProp(E, "Mod", 0)
        AxialBending.SetProp(E, "Mod", 1)
        AxialBending.SetProp(fy, "Rest", 0)
        AxialBending.SetProp(fy, "Rest", 1)
        AxialBending.SetProp(-fy, "Resc", 0)
        AxialBending.SetProp(-fy, "Resc", 1)
        AxialBending.SetProp(epsu, "urt", 0)
        AxialBending.SetProp(epsu, "urt", 1)
        AxialBending.SetProp(-epsu, "urc", 0)
        AxialBending.SetProp(-epsu, "urc", 1)
        AxialBending.SetProp(1, "unloadt", -1)
        AxialBending.SetProp(1, "unloadc", -1)
        AxialBending.SetProp(w, "w", -1)
        AxialBending.Generated = True

    End Sub

    Public Overrides Function HasYielding() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Any direction other than Positive yields the negated strength, so the limit is symmetric
    ''' about zero.
    ''' </summary>
    Public Overrides Function YieldingLimit(ByVal direction As directionType) As Single
        If direction = directionType.Positive Then
            Return fy
        Else
            Return -fy
        End If
    End Function

    Public Overrides Function UltimateStrain() As Single
        Return epsu
    End Function

    Public Sub SetToMeanTypology()
        'Nothing to do
    End Sub

    ''' <summary>
    ''' PF must be a FiberMaterial or a SteelMaterial, or CType throws InvalidCastException. Gamma goes through its
    ''' setter, so a non-positive source value shows a message and the current value is kept.
    ''' </summary>
    Public Overrides Sub CopyFrom(ByVal PF As PastableFormat)
        MyBase.CopyFrom(PF)
        ' A FiberMaterial source is copied field by field and the method returns; any other source
        ' is read as a SteelMaterial. SteelType is assigned through its setter, so the current
        ' regulation's entry is updated too.
        If TypeOf PF Is FiberMaterial Then
            Dim FM As FiberMaterial = CType(PF, FiberMaterial)
            NewMaterial = FM.NewMaterial
            Gamma = FM.Gamma
            KnowledgeLevel = FM.KnowledgeLevel
            ConfidenceFactor = FM.ConfidenceFactor
            fyk = FM.fyk
            fy = FM.fy
            epsu = FM.epsu
            Regulation = FM.Regulation
            SteelType = FM.SteelType
            AxialBending = FM.AxialBending
            Exit Sub
        End If
        NewMaterial = CType(PF, SteelMaterial).NewMaterial
        Gamma = CType(PF, SteelMaterial).Gamma
        KnowledgeLevel = CType(PF, SteelMaterial).KnowledgeLevel
        ConfidenceFactor = CType(PF, SteelMaterial).ConfidenceFactor
        fyk = CType(PF, SteelMaterial).fyk
        fy = CType(PF, SteelMaterial).fy
        epsu = CType(PF, SteelMaterial).epsu
        Regulation = CType(PF, SteelMaterial).Regulation
        SteelType = CType(PF, SteelMaterial).SteelType
        AxialBending = CType(PF, SteelMaterial).AxialBending
    End Sub

    Public Property SteelType() As Integer
        Get
            Return SteelType_
        End Get
        Set(ByVal value As Integer)
            ' A real change first resets every regulation's entry to -1 and then writes the
            ' current one. With three regulations and current index 1, changing 0 to 2 leaves
            ' RegulationChanges as -1, 2, -1. Setting the same value again only rewrites the
            ' current entry.
            If SteelType_ <> value Then
                SteelType_ = value
                For i As Integer = 0 To Model.Regulations.Count - 1
                    RegulationChanges(i) = -1
                Next
            End If
            RegulationChanges(Model.CurrentRegulation) = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the stored type straight into SteelType_, bypassing the setter, so RegulationChanges
    ''' stays untouched. For a regulation cleared by a later change, this loads -1.
    ''' </summary>
    Public Sub SetRegulationChange(ByVal regIndex As Integer)
        SteelType_ = RegulationChanges(regIndex)
    End Sub


    Public Property Gamma As Single
        Get
            Return Gamma_
        End Get
        Set(ByVal value As Single)
            ' Zero or negative factors are refused with a critical message naming the material,
            ' and the previous value is kept.
            If value <= 0 Then
                MsgBox(Language.GetFromDictionary("FiberMaterial", "FiberMaterial_Msg003") & Name & Language.GetFromDictionary("FiberMaterial", "FiberMaterial_Msg004"), MsgBoxStyle.Critical, "3DMacro")
                Exit Property
            End If
            Gamma_ = value
        End Set
    End Property

End Class
