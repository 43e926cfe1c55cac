' Models a steel section material. It holds yield and characteristic strength, ultimate strain, a
' purpose (reinforcement or steelwork), a partial factor Gamma, knowledge data and a steel type
' that depends on the regulation. The constructor that takes a regulation picks the default type
' for the purpose and has the Regulation fill in values through SetSteel. GenerateMaterials builds
' one symmetric elasto-plastic SimpleMaterial from E, fy, epsu and w. Saving uses the same
' tagged-record pattern as the other materials, and the SteelType setter keeps RegulationChanges
' in step per regulation.
Imports System.IO
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

Public Class SteelMaterial
    Inherits SectionMaterial

    ''' <summary>
    ''' Tag bytes for this record; they must stay unique and unchanged for saved files. BFILE_G is
    ''' still accepted on read, but its value is discarded.
    ''' </summary>
    Const BFILE_G As Byte = 21

    Const BFILE_FY As Byte = 22
    Const BFILE_EPSU As Byte = 23
    Const BFILE_NEWMATERIAL As Byte = 24
    Const BFILE_PURPOSE As Byte = 25
    Const BFILE_FYK As Byte = 26
    Const BFILE_GAMMA As Byte = 27
    Const BFILE_KNOWLEDGE As Byte = 28
    Const BFILE_CONFIDENCE As Byte = 29
    Const BFILE_STEELTYPE As Byte = 30
    Const BFILE_USEGAMMAFOREXISTING As Byte = 31

    Public NewMaterial As Boolean
    Public Purpose As SteelPurpose
    ''' <summary>
    ''' Backing field for Gamma. It is only assigned through the Gamma setter, which rejects values
    ''' of 0 or less.
    ''' </summary>
    Dim Gamma_ As Single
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
    ''' Gamma is never assigned here, so Gamma_ stays at 0 until a regulation or a load sets it.
    ''' Because SteelType_ starts at 0, the SteelType = 0 call only records 0 for the current
    ''' regulation.
    ''' </summary>
    Public Sub New(ByVal name_ As String, ByVal m As Model, Optional ByVal txt1 As String = "", Optional ByVal txt2 As String = "")
        MyBase.New(name_, m, txt1, txt2)

        If Text1 = "" Then
            Text1 = Language.GetFromDictionary("SteelMaterial", "SteelMaterial_Msg001")
        End If
        FormatType = formatType.SteelMaterial

        Purpose = SteelPurpose.ReinforcedConcrete
        SteelType = 0
        UseGammaForExisting = True


        Regulation = Nothing
        NewMaterial = Not Model.ExistingBuilding
        KnowledgeLevel = Model.DefaultKnowledgeLevel

    End Sub

    ''' <summary>
    ''' Regulation and Purpose must be set before GetDefaultSteelType, because the default depends
    ''' on the purpose. SetSteel runs last so it sees the type, NewMaterial and knowledge level.
    ''' </summary>
    Public Sub New(ByVal name_ As String, ByVal m As Model, ByVal reg As Regulation, Optional ByVal txt1 As String = "", Optional ByVal txt2 As String = "", Optional purpose_ As SteelPurpose = SteelPurpose.ReinforcedConcrete)
        MyBase.New(name_, m, txt1, txt2)

        If Text1 = "" Then
            Text1 = Language.GetFromDictionary("SteelMaterial", "SteelMaterial_Msg002")
        End If
        FormatType = formatType.SteelMaterial
        Regulation = reg

        UseGammaForExisting = True

        Purpose = purpose_
        SteelType = Regulation.GetDefaultSteelType(Purpose)
        NewMaterial = Not Model.ExistingBuilding
        KnowledgeLevel = Model.DefaultKnowledgeLevel
        Regulation.SetSteel(Me)

    End Sub

    Public Overrides Function GetSectionMaterialType() As SectionMaterialType
        Return SectionMaterialType.Steel
    End Function

    ''' <summary>
    ''' Builds a new AxialBending on each call, named after the material itself. For example, fy =
    ''' 400 and epsu = 0.01 give Rest 400, Resc -400, urt 0.01 and urc -0.01 in both directions.
    ''' </summary>
    Public Sub GenerateMaterials(ByVal frm As frmRun)

        AxialBending = New SimpleMaterial(Model, 0, Name, Model.MatTypeElastoPlastic, Nothing)

        AxialBending.SetProp(E, "Mod", directionType.Positive)
        AxialBending.SetProp(E, "Mod", directionType.Negative)
        AxialBending.SetProp(fy, "Rest", directionType.Positive)
        AxialBending.SetProp(fy, "Rest", directionType.Negative)
        AxialBending.SetProp(-fy, "Resc", directionType.Positive)
        AxialBending.SetProp(-fy, "Resc", directionType.Negative)
        AxialBending.SetProp(epsu, "urt", directionType.Positive)
        AxialBending.SetProp(epsu, "urt", directionType.Negative)
        AxialBending.SetProp(-epsu, "urc", directionType.Positive)
        AxialBending.SetProp(-epsu, "urc", directionType.Negative)

        AxialBending.SetProp(1.0, "unloadt", -1)
        AxialBending.SetProp(1.0, "unloadc", -1)
        AxialBending.SetProp(w, "w", -1)
        AxialBending.Generated = True

    End Sub


    ''' <summary>
    ''' Gamma is written through its getter. When loaded, it passes the setter again, so a stored
    ''' value of 0 or less shows a warning and asks the current regulation for a default.
    ''' </summary>
    Public Overloads Overrides Sub Serialize(ByVal nfile As FileStream)
        MyBase.Serialize(nfile)
        Call FileUtilities.BinaryWrite(nfile, BFILE_STEELTYPE, SteelType)
        FileUtilities.BinaryWrite(nfile, BFILE_FY, fy)
        FileUtilities.BinaryWrite(nfile, BFILE_EPSU, epsu)
        FileUtilities.BinaryWrite(nfile, BFILE_NEWMATERIAL, NewMaterial)
        FileUtilities.BinaryWrite(nfile, BFILE_KNOWLEDGE, KnowledgeLevel)
        FileUtilities.BinaryWrite(nfile, BFILE_CONFIDENCE, ConfidenceFactor)
        FileUtilities.BinaryWrite(nfile, BFILE_PURPOSE, CInt(Purpose))
        FileUtilities.BinaryWrite(nfile, BFILE_FYK, fyk)

        FileUtilities.BinaryWrite(nfile, BFILE_USEGAMMAFOREXISTING, UseGammaForExisting)
        FileUtilities.BinaryWrite(nfile, BFILE_GAMMA, Gamma)

        FileUtilities.BDataFileBracketClose(nfile)
    End Sub


    ''' <summary>
    ''' Reads fields by tag in any order after the base record. The code following the closing
    ''' bracket is returned to the caller, and an unknown tag raises error 200.
    ''' </summary>
    Public Overloads Overrides Function inSerialize(ByVal nfile As FileStream) As Byte
        Dim itemCode As Byte = MyBase.inSerialize(nfile)
        Do
            Select Case itemCode
                Case BFILE_STEELTYPE
                    SteelType = BinRead.GetInteger(nfile)

                Case BFILE_G
                    Call BinRead.GetSingle(nfile)

                Case BFILE_FY
                    fy = BinRead.GetSingle(nfile)

                Case BFILE_EPSU
                    epsu = BinRead.GetSingle(nfile)

                Case BFILE_NEWMATERIAL
                    NewMaterial = BinRead.GetBoolean(nfile)

                Case BFILE_KNOWLEDGE
                    KnowledgeLevel = BinRead.GetInteger(nfile)

                Case BFILE_CONFIDENCE
                    ConfidenceFactor = BinRead.GetSingle(nfile)

                Case BFILE_PURPOSE
                    ' Purpose is saved as an Integer, so the stored number follows SteelPurpose's
                    ' order: 0 for ReinforcedConcrete, 1 for SteelWorks.
                    Purpose = CType(BinRead.GetInteger(nfile), SteelPurpose)

                Case BFILE_FYK
                    fyk = BinRead.GetSingle(nfile)

                Case BFILE_USEGAMMAFOREXISTING
                    UseGammaForExisting = BinRead.GetBoolean(nfile)

                Case BFILE_GAMMA
                    Gamma = BinRead.GetSingle(nfile)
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

    Public Overrides Function HasYielding() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The positive direction returns fy and any other direction returns -fy; fy = 400 gives 400
    ''' and -400.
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

    End Sub

    ''' <summary>
    ''' Every field is read through a cast to SteelMaterial, so another PF type raises
    ''' InvalidCastException. Gamma goes through its setter: copying from a material whose Gamma is
    ''' still 0, such as one made by the first constructor, shows the warning and applies the
    ''' regulation default instead.
    ''' </summary>
    Public Overrides Sub CopyFrom(ByVal PF As PastableFormat)
        MyBase.CopyFrom(PF)

        NewMaterial = CType(PF, SteelMaterial).NewMaterial
        Purpose = CType(PF, SteelMaterial).Purpose
        Gamma = CType(PF, SteelMaterial).Gamma

        KnowledgeLevel = CType(PF, SteelMaterial).KnowledgeLevel
        ConfidenceFactor = CType(PF, SteelMaterial).ConfidenceFactor

        fyk = CType(PF, SteelMaterial).fyk
        ni = CType(PF, SteelMaterial).ni
        fy = CType(PF, SteelMaterial).fy
        epsu = CType(PF, SteelMaterial).epsu
        Regulation = CType(PF, SteelMaterial).Regulation
        SteelType = CType(PF, SteelMaterial).SteelType

        AxialBending = CType(PF, SteelMaterial).AxialBending

        UseGammaForExisting = CType(PF, SteelMaterial).UseGammaForExisting
    End Sub

    ''' <summary>
    ''' Same per-regulation bookkeeping as ConcreteType. A real change clears every
    ''' RegulationChanges entry to -1, and then the current regulation's entry is always set to the
    ''' value.
    ''' </summary>
    Public Property SteelType() As Integer
        Get
            Return SteelType_
        End Get
        Set(ByVal value As Integer)
            If SteelType_ <> value Then
                SteelType_ = value
                For I = 0 To Model.Regulations.Count - 1
                    RegulationChanges(I) = -1
                Next
            End If
            RegulationChanges(Model.CurrentRegulation) = value
        End Set
    End Property

    ''' <summary>
    ''' Restores the type stored for regIndex without clearing other entries; an entry never set
    ''' stays -1.
    ''' </summary>
    Public Sub SetRegulationChange(ByVal regIndex As Integer)
        SteelType_ = RegulationChanges(regIndex)
    End Sub


    ''' <summary>
    ''' Only reinforcing steel counts for composite reinforcement, and only structural steel counts
    ''' for homogeneous sections.
    ''' </summary>
    Public Overrides Function SuitableForCompositeReinforcement() As Boolean
        Return Purpose = SteelPurpose.ReinforcedConcrete
    End Function


    Public Overrides Function SuitableForHomogeneous() As Boolean
        Return Purpose = SteelPurpose.SteelWorks
    End Function

    ''' <summary>
    ''' A value of 0 or less is not stored. Instead, a warning naming the material is shown and the
    ''' current regulation's SetDefaultGammaForSteel is called with this material. Positive values
    ''' are stored as given.
    ''' </summary>
    Public Property Gamma() As Single
        Get
            Return Gamma_
        End Get
        Set(ByVal value As Single)
            If value <= 0 Then
                ShowMessage.ShowMsg(Language.GetFromDictionary("SteelMaterial", "SteelMaterial_Msg003") & Name & Language.GetFromDictionary("SteelMaterial", "SteelMaterial_Msg004"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                Model.Regulations.RegulationCollection(Model.CurrentRegulation).SetDefaultGammaForSteel(Me)
            Else
                Gamma_ = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The numeric order is what gets saved, so reordering these members changes the meaning of
    ''' existing files.
    ''' </summary>
    Public Enum SteelPurpose
        ReinforcedConcrete
        SteelWorks
    End Enum

    ''' <summary>
    ''' Steel type codes RegulationITA03.ChangeTo converts between. The old types hold the 2003
    ''' codes the material carries (RegulationITA03.SteelTypeEnum); the B450 types are the codes of
    ''' the later regulations (B450C = 0, B450A = 1). Structural steels share 100 to 107 in all of
    ''' them.
    ''' </summary>
    Public Enum SteelTypeEnum
        FeB44k = 0
        FeB38k = 1
        FeB32k = 2
        FeB22k = 3
        ''' <summary>
        ''' Several names share one code (0, 1 and 103), so a comparison by value cannot tell them
        ''' apart, and converting such a code back to a name gives only one of them.
        ''' </summary>
        FeB450Ductile = 0
        FeB450High = 0
        FeB450_EC02 = 0
        FeB450Ordinary = 1
        S235 = 100
        S275 = 101
        S355 = 102
        S450 = 103
        S420 = 103
        Fe360 = 104
        Fe430 = 105
        Fe510 = 106
        UserSW = 107
        ' Aluminium alloy, a type FrameCheckNodo tests for; no regulation's table lists it.
        Allumino_Lega = 200
    End Enum

    ''' <summary>
    ''' Reinforcing steel type codes RegulationITA18.ChangeTo converts between: the 2018 codes
    ''' (RegITA18's SteelTypeEnum, custom = UserRC) and the older steels other tables name.
    ''' </summary>
    Public Enum SteelTypes
        ''' <summary>
        ''' The older steels here have different codes from SteelTypeEnum: FeB44k is 2 here but 0
        ''' there, so a code only has meaning together with the table it came from.
        ''' </summary>
        FeB450C = 0
        FeB450A = 1
        FeB44k = 2
        FeB38k = 3
        FeB32k = 4
        FeB22k = 5
        custom = 6
        FeB38k_440 = 7
        FeB38k_440_690 = 8
        FeB38k_540_675 = 9
        DSN_St38_1 = 10
        DSN_St38_2 = 11
        DSN_St38_3 = 12
    End Enum


End Class
