' Models a concrete section material. It holds strength and strain values, partial and knowledge
' factors, a concrete type that depends on the regulation, and the two SimpleMaterial laws built
' from them. The constructor that takes a regulation has that Regulation fill in the values
' through SetConcrete. GenerateMaterials later turns E, G, fc, fct, epscu and w into a Coulomb
' shear law and an elasto-plastic bending law. Serialize writes the base record, then tagged
' fields, then a closing bracket; inSerialize reads the tags in any order until it meets that
' bracket. The ConcreteType setter keeps the per-regulation RegulationChanges array in step with
' the chosen type.
Imports System.IO
Imports BaseLyr
Imports lang3dm

Public Class ConcreteMaterial
    Inherits SectionMaterial

    ''' <summary>
    ''' Tag bytes written before each field. inSerialize dispatches on them, so each must stay
    ''' unique in this record and unchanged for files already saved. BFILE_G is still accepted on
    ''' read, but its value is discarded because G is computed from E and ni.
    ''' </summary>
    Const BFILE_G As Byte = 21
    Const BFILE_FC As Byte = 22
    Const BFILE_EPSC0 As Byte = 23
    Const BFILE_EPSCU As Byte = 24
    Const BFILE_NEWMATERIAL As Byte = 25
    Const BFILE_CONCRETETYPE As Byte = 26
    Const BFILE_KNOWLEDGE As Byte = 27
    Const BFILE_CONFIDENCE As Byte = 28
    Const BFILE_GAMMA1 As Byte = 29
    Const BFILE_GAMMA2 As Byte = 30
    Const BFILE_FCT As Byte = 31
    Const BFILE_NU As Byte = 32
    Const BFILE_RCK As Byte = 33
    Const BFILE_FCK As Byte = 34
    Const BFILE_USEGAMMAFOREXISTING As Byte = 35

    Public NewMaterial As Boolean
    Public Rck As Single
    Public fck As Single
    Public fc As Single
    Public fct As Single
    Public epsc0 As Single
    Public epscu As Single
    Public Regulation As Regulation

    ''' <summary>
    ''' Backing field for ConcreteType. Assigning through the property also updates
    ''' RegulationChanges; SetRegulationChange writes this field directly and skips that.
    ''' </summary>
    Public ConcreteType_ As Integer

    Public WrittenInDataFile As Boolean
    'Concrete factors
    Public Gamma1 As Single
    Public Gamma2 As Single
    Public UseGammaForExisting As Boolean
    'Knowlegde factors
    Public KnowledgeLevel As Integer
    Public ConfidenceFactor As Single

    Public Shear As SimpleMaterial
    Public Bending As SimpleMaterial

    ''' <summary>
    ''' Leaves Regulation as Nothing, so no regulation fills in strengths or factors here, and fc,
    ''' fct, epscu and the gammas keep their default 0 until set elsewhere.
    ''' </summary>
    Public Sub New(ByVal name_ As String, ByVal m As Model, Optional ByVal txt1 As String = "", Optional ByVal txt2 As String = "")
        MyBase.New(name_, m, txt1, txt2)

        If Text1 = "" Then
            Text1 = Language.GetFromDictionary("ConcreteMaterial", "ConcreteMaterial_Msg001")
        End If
        FormatType = formatType.ConcreteMaterial
        Regulation = Nothing
        ' ConcreteType_ starts at 0, so the setter's comparison is false and no reset runs. Only
        ' RegulationChanges(Model.CurrentRegulation) is set to 0.
        ConcreteType = 0
        w = 0.000025
        KnowledgeLevel = Model.DefaultKnowledgeLevel
        NewMaterial = Not Model.ExistingBuilding
        UseGammaForExisting = True

    End Sub

    ''' <summary>
    ''' The order matters. Regulation must be assigned before GetDefaultConcreteType is called on
    ''' it, and SetConcrete runs last so it sees the type, knowledge level, w and NewMaterial
    ''' already set. A reg of Nothing fails at the GetDefaultConcreteType call.
    ''' </summary>
    Public Sub New(ByVal name_ As String, ByVal m As Model, ByVal reg As Regulation, Optional ByVal txt1 As String = "", Optional ByVal txt2 As String = "")
        MyBase.New(name_, m, txt1, txt2)

        If Text1 = "" Then
            Text1 = Language.GetFromDictionary("ConcreteMaterial", "ConcreteMaterial_Msg002")
        End If
        FormatType = formatType.ConcreteMaterial

        Regulation = reg
        ConcreteType = Regulation.GetDefaultConcreteType()
        KnowledgeLevel = Model.DefaultKnowledgeLevel
        w = 0.000025
        NewMaterial = Not Model.ExistingBuilding
        UseGammaForExisting = True

        Regulation.SetConcrete(Me, False)
    End Sub

    Public Overrides Function GetSectionMaterialType() As SectionMaterialType
        Return SectionMaterialType.Concrete
    End Function

    ''' <summary>
    ''' Builds new Shear and Bending objects on every call, replacing any earlier ones. The current
    ''' field values are read at call time, so the strengths must be set before this runs. Each
    ''' property gets the same value for the Positive and Negative directions.
    ''' </summary>
    Public Sub GenerateMaterials()
        'Shear 
        Shear = New SimpleMaterial(Model, 0, "_" & Name & "_sh_", Model.MatTypeCoulomb, Nothing)

        ' The shear modulus comes from G(), so it follows the current E and ni rather than any
        ' stored value.
        Shear.SetProp(G, "Mod", directionType.Positive)
        Shear.SetProp(G, "Mod", directionType.Negative)
        Shear.SetProp(100.0, "c", directionType.Positive)
        Shear.SetProp(100.0, "c", directionType.Negative)
        Shear.SetProp(0.4, Language.GetFromDictionary("ConcreteMaterial", "ConcreteMaterial_Msg003"), directionType.Positive)
        Shear.SetProp(0.4, Language.GetFromDictionary("ConcreteMaterial", "ConcreteMaterial_Msg004"), directionType.Negative)
        Shear.SetProp(0.0053, "gr", directionType.Positive)
        Shear.SetProp(0.0053, "gr", directionType.Negative)

        ' Index -1 is used for properties that are set once rather than per direction.
        Shear.SetProp(1.0, "unload", -1)
        Shear.SetProp(0.0, "w", -1)
        Shear.Generated = True

        'Bending
        Bending = New SimpleMaterial(Model, 0, "_" & Name & "_b_", Model.MatTypeElastoPlastic, Nothing)

        Bending.SetProp(E, "Mod", directionType.Positive)
        Bending.SetProp(E, "Mod", directionType.Negative)
        ' Tension strength is stored as a positive value and compression as a negative one. For
        ' example, fct = 2 and fc = 20 give Rest = 2 and Resc = -20, and epscu = 0.0035 gives urc
        ' = -0.0035.
        Bending.SetProp(fct, "Rest", directionType.Positive)
        Bending.SetProp(fct, "Rest", directionType.Negative)
        Bending.SetProp(-fc, "Resc", directionType.Positive)
        Bending.SetProp(-fc, "Resc", directionType.Negative)
        Bending.SetProp(100.0, "urt", directionType.Positive)
        Bending.SetProp(100.0, "urt", directionType.Negative)
        Bending.SetProp(-epscu, "urc", directionType.Positive)
        Bending.SetProp(-epscu, "urc", directionType.Negative)

        Bending.SetProp(1.0, "unloadc", -1)
        Bending.SetProp(1.0, "unloadt", -1)
        Bending.SetProp(w, "w", -1)
        Bending.Generated = True

    End Sub


    ''' <summary>
    ''' Fields are written after the base record. Because reading dispatches on tags, their order
    ''' here does not matter, but the closing bracket must come last. Regulation, Shear and Bending
    ''' are not written.
    ''' </summary>
    Public Overloads Overrides Sub Serialize(ByVal nfile As FileStream)
        MyBase.Serialize(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_CONCRETETYPE, ConcreteType)
        FileUtilities.BinaryWrite(nfile, BFILE_NEWMATERIAL, NewMaterial)
        FileUtilities.BinaryWrite(nfile, BFILE_KNOWLEDGE, KnowledgeLevel)
        FileUtilities.BinaryWrite(nfile, BFILE_CONFIDENCE, ConfidenceFactor)

        FileUtilities.BinaryWrite(nfile, BFILE_RCK, Rck)
        FileUtilities.BinaryWrite(nfile, BFILE_FCK, fck)
        FileUtilities.BinaryWrite(nfile, BFILE_FC, fc)
        FileUtilities.BinaryWrite(nfile, BFILE_FCT, fct)
        FileUtilities.BinaryWrite(nfile, BFILE_NU, ni)
        FileUtilities.BinaryWrite(nfile, BFILE_EPSC0, epsc0)
        FileUtilities.BinaryWrite(nfile, BFILE_EPSCU, epscu)

        FileUtilities.BinaryWrite(nfile, BFILE_GAMMA1, Gamma1)
        FileUtilities.BinaryWrite(nfile, BFILE_GAMMA2, Gamma2)
        FileUtilities.BinaryWrite(nfile, BFILE_USEGAMMAFOREXISTING, UseGammaForExisting)
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub


    ''' <summary>
    ''' The base call consumes the tags it knows and returns the first one it does not. This loop
    ''' handles the rest. On the closing bracket it reads the following code and returns it, so the
    ''' caller continues from the tag after this record. An unknown tag raises error 200.
    ''' </summary>
    Public Overloads Overrides Function inSerialize(ByVal nfile As FileStream) As Byte
        Dim itemCode As Byte
        itemCode = MyBase.inSerialize(nfile)
        Do
            Select Case itemCode
                Case BFILE_CONCRETETYPE
                    ' Goes through the ConcreteType setter, so loading a type also rewrites
                    ' RegulationChanges.
                    ConcreteType = BinRead.GetInteger(nfile)

                Case BFILE_NEWMATERIAL
                    NewMaterial = BinRead.GetBoolean(nfile)

                Case BFILE_G
                    Call BinRead.GetSingle(nfile)

                Case BFILE_RCK
                    Rck = BinRead.GetSingle(nfile)

                Case BFILE_FCK
                    fck = BinRead.GetSingle(nfile)

                Case BFILE_FC
                    fc = BinRead.GetSingle(nfile)

                Case BFILE_FCT
                    fct = BinRead.GetSingle(nfile)

                Case BFILE_NU
                    ni = BinRead.GetSingle(nfile)

                Case BFILE_EPSC0
                    epsc0 = BinRead.GetSingle(nfile)

                Case BFILE_EPSCU
                    epscu = BinRead.GetSingle(nfile)

                Case BFILE_KNOWLEDGE
                    KnowledgeLevel = BinRead.GetInteger(nfile)

                Case BFILE_CONFIDENCE
                    ConfidenceFactor = BinRead.GetSingle(nfile)

                Case BFILE_GAMMA1
                    Gamma1 = BinRead.GetSingle(nfile)

                Case BFILE_GAMMA2
                    Gamma2 = BinRead.GetSingle(nfile)

                Case BFILE_USEGAMMAFOREXISTING
                    UseGammaForExisting = BinRead.GetBoolean(nfile)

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

    ''' <summary>
    ''' Casts PF to ConcreteMaterial for every field, so a PF of any other type raises
    ''' InvalidCastException. ConcreteType is assigned through its setter and so also updates
    ''' RegulationChanges.
    ''' </summary>
    Public Overrides Sub CopyFrom(ByVal PF As PastableFormat)
        MyBase.CopyFrom(PF)

        NewMaterial = CType(PF, ConcreteMaterial).NewMaterial
        Rck = CType(PF, ConcreteMaterial).Rck
        fck = CType(PF, ConcreteMaterial).fck
        fc = CType(PF, ConcreteMaterial).fc
        fct = CType(PF, ConcreteMaterial).fct
        ni = CType(PF, ConcreteMaterial).ni
        epsc0 = CType(PF, ConcreteMaterial).epsc0
        epscu = CType(PF, ConcreteMaterial).epscu
        Regulation = CType(PF, ConcreteMaterial).Regulation
        ConcreteType = CType(PF, ConcreteMaterial).ConcreteType
        Gamma1 = CType(PF, ConcreteMaterial).Gamma1
        Gamma2 = CType(PF, ConcreteMaterial).Gamma2

        KnowledgeLevel = CType(PF, ConcreteMaterial).KnowledgeLevel
        ConfidenceFactor = CType(PF, ConcreteMaterial).ConfidenceFactor

        Shear = CType(PF, ConcreteMaterial).Shear
        Bending = CType(PF, ConcreteMaterial).Bending

        UseGammaForExisting = CType(PF, ConcreteMaterial).UseGammaForExisting
    End Sub


    ''' <summary>
    ''' On a real change, every regulation's entry is cleared to -1 and then the current one is
    ''' recorded. For example, with three regulations, current index 1 and a type change from 2 to
    ''' 5, RegulationChanges becomes {-1, 5, -1}. Setting the same value again only rewrites the
    ''' current entry.
    ''' </summary>
    Public Property ConcreteType() As Integer
        Get
            Return ConcreteType_
        End Get
        Set(ByVal value As Integer)
            If ConcreteType_ <> value Then
                ConcreteType_ = value
                For I = 0 To Model.Regulations.Count - 1
                    RegulationChanges(I) = -1
                Next
            End If
            RegulationChanges(Model.CurrentRegulation) = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the stored type for regIndex without the setter's reset. If no type was recorded for
    ''' that regulation, the -1 entry becomes ConcreteType_.
    ''' </summary>
    Public Sub SetRegulationChange(ByVal regIndex As Integer)
        ConcreteType_ = RegulationChanges(regIndex)
    End Sub

    Public Overrides Function SuitableForComposite() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Shear modulus from E and Poisson's ratio: E = 30000 and ni = 0.2 give 30000 / 2.4 = 12500.
    ''' </summary>
    Public Function G() As Single
        Return E / (2 * (1 + ni))
    End Function

    ''' <summary>
    ''' Returns epscu as stored (the bending law uses its negative), so callers get a positive
    ''' magnitude if epscu is positive.
    ''' </summary>
    Public Overrides Function UltimateStrain() As Single
        Return epscu
    End Function
End Class
