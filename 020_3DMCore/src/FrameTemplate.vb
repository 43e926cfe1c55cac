' Describes how a frame element behaves: its frame type, its span and nodal sections, its
' plastic-hinge settings and its rigid nodal length. Behaviour and Interaction are not stored;
' they are worked out from FrameType each time they are read. Serialize writes tagged records,
' each a code byte followed by its value, and ends with a bracket close. inSerialize reads codes
' in a loop until that close, so the two must agree on every code and value type. Sections are
' stored by their index in Model.Elements.FrameSections, so that list must already be filled when
' a template is read back.
Imports BaseLyr
Imports BaseLyr.FileUtilities
Imports lang3dm


Public Class FrameTemplate
    Inherits PastableFormat

    ''' <summary>
    ''' Record codes for this class. They share one Select in inSerialize with BFILE_DEFAULT and the
    ''' bracket-close code, so a value equal to either of those would never reach its own branch.
    ''' BFILE_LOAD is only read, and its integer is skipped.
    ''' </summary>
    Private Const BFILE_BEHAVIOUR As Byte = 10
    Private Const BFILE_INTERACTION As Byte = 11
    Private Const BFILE_SECTIONARCHIVE As Byte = 12
    Private Const BFILE_LOAD As Byte = 13
    Private Const BFILE_FRAMETYPE As Byte = 14

    Private Const BFILE_PLASTICROTCRITERION As Byte = 15
    Private Const BFILE_CUSTOMPLASTICLEN As Byte = 16
    Private Const BFILE_CUSTOMPLASTICLENFACTOR As Byte = 17
    Private Const BFILE_GAMMAE As Byte = 18
    Private Const BFILE_SECTIONNODEARCHIVE As Byte = 19

    Private Const BFILE_NODALLENGTHCRITERION As Byte = 20
    Private Const BFILE_RELATIVELENGTH As Byte = 21
    Private Const BFILE_ABSOLUTELENGTH As Byte = 22
    Private Const BFILE_PLASTICHINGEPOSITIONING As Byte = 23
    Private Const BFILE_IgnoreInteraction As Byte = 24

    Public FrameType As FrameTypeEnum 'in sostituzione di Behaviour
    ''' <summary>
    ''' Tie gives 1, Beam2D gives 2, and Column and Beam3D give 3. Any other FrameType value falls
    ''' back to 2. These match the Truss, BH and F3D values of BehaviourType.
    ''' </summary>
    Public ReadOnly Property Behaviour As Integer
        Get
            Select Case FrameType
                Case FrameTypeEnum.Beam2D
                    Return 2
                Case FrameTypeEnum.Tie
                    Return 1
                Case FrameTypeEnum.Column
                    Return 3
                Case FrameTypeEnum.Beam3D
                    Return 3
                Case Else
                    Return 2
            End Select

        End Get
    End Property
    ''' <summary>
    ''' Only Tie turns interaction off; every other FrameType value, including unknown ones, turns
    ''' it on.
    ''' </summary>
    Public ReadOnly Property Interaction As Boolean
        Get
            Select Case FrameType
                Case FrameTypeEnum.Beam2D, FrameTypeEnum.Column, FrameTypeEnum.Beam3D
                    Return True
                Case FrameTypeEnum.Tie
                    Return False
                Case Else
                    Return True
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Values of Behaviour that Frame.GetBehaviour callers test: BH is the plane beam (2, also the
    ''' fallback with no template), F3D the space frame (3); SpandrelBH, a spandrel beam, is no
    ''' Behaviour any template gives.
    ''' </summary>
    Enum BehaviourType
        BH = 2
        F3D = 3
        SpandrelBH = 4
        ' Truss: the pin-ended bar (frmElementResponse.FrameFormat.FrameFormatBehaviour.Truss), read by 001's Excel export
        Truss = 1
    End Enum

    ''' <summary>
    ''' These numbers are what Serialize writes for FrameType, so renumbering them changes the
    ''' meaning of saved files.
    ''' </summary>
    Enum FrameTypeEnum
        Beam2D = 0
        Tie = 1
        Column = 2
        Beam3D = 3
    End Enum

    Public Section As Section   'in sostituzione di Properties e Material
    ''' <summary>
    ''' The constructor leaves this Nothing, and while it stays Nothing Serialize writes no record
    ''' for it.
    ''' </summary>
    Public SectionNode As Section   ' sezione nei nodi dell'elemento frame (per deformazione nulla in funzione della tipologia,pilastri, elementi di bordo in muratura)

    Enum NMInteractionType
        None = 0
        PMM = 1
    End Enum

    ''' <summary>
    ''' Builds "&lt;prefix&gt;&lt;section name&gt;; &lt;frame type text&gt;", with an empty name
    ''' when there is no section.
    ''' </summary>
    Public Overrides Function GetSummary() As String
        Dim res As String

        If Interaction Then
            Dim txt1 As String = Language.GetFromDictionary("FrameTemplate", "FrameTemplate_Msg003")
        Else
            Dim txt2 As String = Language.GetFromDictionary("FrameTemplate", "FrameTemplate_Msg004")
        End If

        res = Language.GetFromDictionary("FrameTemplate", "FrameTemplate_Msg005") & If(Me.GetSection Is Nothing, "", Me.GetSection.Name) & "; " & Me.GetFrameTypeString()

        Return res
    End Function

    Public PlasticRotationCriterion As PlasticRotationCriteria
    Public CustomPlasticLen As Single
    Public CustomPlasticLenFactor As Single
    Public GammaE As Single
    Public NodalLengthCriterion As NodalLengthCriteria
    Public RelativeLength As Single 'lunghezza rigida come percentuale di dimensione sezione (potrebbe essere maggiore di dim sez se inclinato angolo?)
    Public AbsoluteLength As Single 'lunghezza rigida dai nodi
    Public PlasticHingePositioning As PlasticHingePosition
    Public IgnoreInteraction As Boolean
    ''' <summary>
    ''' Associated is neither copied by CopyFrom nor written by Serialize, so it exists only in
    ''' memory.
    ''' </summary>
    Public Associated As Boolean

    Public Enum PlasticRotationCriteria
        Regulation = 0
        FixedLp = 1
        FixedLpFactor = 2
    End Enum
    Public Enum NodalLengthCriteria
        Relative = 0
        Absolute = 1
    End Enum
    Public Enum PlasticHingePosition
        Nodes = 0
        NodesAndCenter = 1
        Everywhere = 2
    End Enum

    ''' <summary>
    ''' If txt1 is empty, Text1 takes a dictionary text. The frame type starts as Beam2D. The
    ''' section is the first entry of FrameSections; if that list is empty, a message is shown and
    ''' Section stays Nothing.
    ''' </summary>
    Public Sub New(ByVal name_ As String, ByVal m As Model, Optional ByVal txt1 As String = "", Optional ByVal txt2 As String = "", Optional ByVal DontCreateSection As Boolean = False)
        MyBase.New(m)
        name = name_
        Text1 = txt1
        Text2 = txt2
        If Text1 = "" Then Text1 = Language.GetFromDictionary("FrameTemplate", "FrameTemplate_Msg001")

        FormatType = formatType.Frame
        'sections
        FrameType = FrameTypeEnum.Beam2D
        ' With no sections, Section stays Nothing: Serialize then writes no section record and
        ' GetSummary shows an empty name.
        If Model.Elements.FrameSections.Count = 0 Then

            Dim smsg1 As String = Language.GetFromDictionary("FrameTemplate", "FrameTemplate_Msg002")

            Call ThemeManagementUI.ShowMessage.ShowMsg(smsg1, MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
        Else
            Section = Model.Elements.FrameSections(0)
            SectionNode = Nothing
        End If

        PlasticRotationCriterion = PlasticRotationCriteria.Regulation
        CustomPlasticLen = 50
        CustomPlasticLenFactor = 1
        GammaE = 1.5
        NodalLengthCriterion = NodalLengthCriteria.Relative
        ' 0.1 means 10% of the section dimension, which is why it is used with
        ' NodalLengthCriteria.Relative.
        RelativeLength = 0.1 '10% ; dovrebbe essere lunghezza sez diviso 500
        AbsoluteLength = 10
        PlasticHingePositioning = PlasticHingePosition.Nodes


        IgnoreInteraction = False
    End Sub
    Public Sub SetFrameType(ByVal type As FrameTypeEnum)

        FrameType = type
    End Sub
    ''' <summary>
    ''' PF is cast to FrameTemplate, so passing a PastableFormat of another type raises an
    ''' InvalidCastException. Section and SectionNode are assigned as they are, so both templates
    ''' then refer to the same section objects.
    ''' </summary>
    Public Overrides Sub CopyFrom(ByVal PF As PastableFormat)
        MyBase.CopyFrom(PF)
        FrameType = CType(PF, FrameTemplate).FrameType
        Section = CType(PF, FrameTemplate).Section
        SectionNode = CType(PF, FrameTemplate).SectionNode
        'rotazioni plastiche
        PlasticRotationCriterion = CType(PF, FrameTemplate).PlasticRotationCriterion
        CustomPlasticLen = CType(PF, FrameTemplate).CustomPlasticLen
        CustomPlasticLenFactor = CType(PF, FrameTemplate).CustomPlasticLenFactor
        GammaE = CType(PF, FrameTemplate).GammaE
        NodalLengthCriterion = CType(PF, FrameTemplate).NodalLengthCriterion
        RelativeLength = CType(PF, FrameTemplate).RelativeLength
        AbsoluteLength = CType(PF, FrameTemplate).AbsoluteLength
        PlasticHingePositioning = CType(PF, FrameTemplate).PlasticHingePositioning
        IgnoreInteraction = CType(PF, FrameTemplate).IgnoreInteraction


    End Sub

    ''' <summary>
    ''' FrameType is written before Behaviour on purpose, because inSerialize checks Behaviour using
    ''' the FrameType it has already read. The default flag is written only when this template is
    ''' the model's default; reading it back makes the template the default again.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As IO.FileStream)
        'Called when writing  model into file
        MyBase.Serialize(nfile)
        'write the archive ID for Section and Load

        Call BinaryWrite(nfile, BFILE_FRAMETYPE, FrameType)

        ' Both values are derived. On reading, the interaction value is thrown away and the
        ' behaviour value is only consumed.
        Call BinaryWrite(nfile, BFILE_BEHAVIOUR, Behaviour)
        Call BinaryWrite(nfile, BFILE_INTERACTION, Interaction)

        If Not Section Is Nothing Then
            ' Only the list index is stored. inSerialize looks it up in FrameSections again, so
            ' reordering that list between saving and loading changes which section is attached.
            Call BinaryWrite(nfile, BFILE_SECTIONARCHIVE, Section.Index)
        End If
        If Not SectionNode Is Nothing Then
            Call BinaryWrite(nfile, BFILE_SECTIONNODEARCHIVE, SectionNode.Index)
        End If

        Call BinaryWrite(nfile, BFILE_PLASTICROTCRITERION, PlasticRotationCriterion)
        Call BinaryWrite(nfile, BFILE_CUSTOMPLASTICLEN, CustomPlasticLen)
        Call BinaryWrite(nfile, BFILE_CUSTOMPLASTICLENFACTOR, CustomPlasticLenFactor)
        Call BinaryWrite(nfile, BFILE_GAMMAE, GammaE)
        Call BinaryWrite(nfile, BFILE_NODALLENGTHCRITERION, NodalLengthCriterion)
        Call BinaryWrite(nfile, BFILE_RELATIVELENGTH, RelativeLength)
        Call BinaryWrite(nfile, BFILE_ABSOLUTELENGTH, AbsoluteLength)

        If Model.Elements.DefaultFrameTemplate Is Me Then
            Call BinaryWrite(nfile, BFILE_DEFAULT, True)
        End If
        Call BinaryWrite(nfile, BFILE_PLASTICHINGEPOSITIONING, PlasticHingePositioning)
        Call BinaryWrite(nfile, BFILE_IgnoreInteraction, IgnoreInteraction)

        Call BDataFileBracketClose(nfile)
    End Sub
    ''' <summary>
    ''' The base class reads its own records and returns the first code it does not handle. The loop
    ''' then handles that code and reads the next one. It returns 250 at the bracket close and 251
    ''' when the template is refused. An unknown code raises error 200.
    ''' </summary>
    Public Overrides Function inSerialize(ByVal nfile As IO.FileStream) As Byte
        'Called when reading from file

        Dim cod As Byte = MyBase.inSerialize(nfile)

        Do
            Select Case cod
                Case BFILE_FRAMETYPE
                    FrameType = CType(BinRead.GetInteger(nfile), FrameTemplate.FrameTypeEnum)
                Case BFILE_BEHAVIOUR
                    Dim bh As Integer = BinRead.GetInteger(nfile)
                    ' The test uses Me.Behaviour, which comes from the FrameType read just before,
                    ' not the bh value read here. For example, a Column template gives 3, and it
                    ' is refused without the mixed-structures add-on unless the serial number
                    ' matches the exception. Returning 251 stops reading partway through the
                    ' record.
                    If (Me.Behaviour = 3 And Not Me.Model.UserInfo.MixedStructuresAddOn) And Me.Model.UserInfo.SerialNo <> "101-186" Then
                        Call ThemeManagementUI.ShowMessage.CustomBoxMsgs("FrameTemplate_notdisponibrcwall", MsgBoxStyle.Exclamation, "3DMacro")
                        Return 251
                    End If
                Case BFILE_INTERACTION
                    Dim interaction As Boolean = BinRead.GetBoolean(nfile)
                Case BFILE_SECTIONARCHIVE
                    Dim idx As Integer = BinRead.GetInteger(nfile)
                    ' An index beyond the list falls back to the first section. For example, index
                    ' 7 with 5 sections becomes 0.
                    If idx >= Model.Elements.FrameSections.Count Then
                        idx = 0
                    End If
                    Section = Model.Elements.FrameSections(idx)
                Case BFILE_SECTIONNODEARCHIVE
                    Dim idx As Integer = BinRead.GetInteger(nfile)
                    If idx >= Model.Elements.FrameSections.Count Then
                        idx = 0
                    End If
                    SectionNode = Model.Elements.FrameSections(idx)
                Case BFILE_LOAD
                    Dim lidx As Integer = BinRead.GetInteger(nfile)
                Case BFILE_DEFAULT
                    If BinRead.GetBoolean(nfile) Then
                        Model.Elements.DefaultFrameTemplate = Me
                    End If
                Case BFILE_PLASTICROTCRITERION
                    PlasticRotationCriterion = CType(BinRead.GetInteger(nfile), PlasticRotationCriteria)
                Case BFILE_CUSTOMPLASTICLEN
                    CustomPlasticLen = BinRead.GetSingle(nfile)
                Case BFILE_CUSTOMPLASTICLENFACTOR
                    CustomPlasticLenFactor = BinRead.GetSingle(nfile)
                Case BFILE_GAMMAE
                    GammaE = BinRead.GetSingle(nfile)
                Case BFILE_NODALLENGTHCRITERION
                    NodalLengthCriterion = CType(BinRead.GetInteger(nfile), NodalLengthCriteria)
                Case BFILE_RELATIVELENGTH
                    RelativeLength = BinRead.GetSingle(nfile)
                Case BFILE_ABSOLUTELENGTH
                    AbsoluteLength = BinRead.GetSingle(nfile)
                Case BFILE_PLASTICHINGEPOSITIONING
                    PlasticHingePositioning = CType(BinRead.GetInteger(nfile), PlasticHingePosition)
                Case BFILE_IgnoreInteraction
                    IgnoreInteraction = BinRead.GetBoolean(nfile)
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    ' Names are compared in upper case against every other template. For example,
                    ' when "Trave" is already loaded and "TRAVE" arrives, a message is shown and
                    ' this one is renamed "Trave_rinominato". The new name is not checked again.
                    BinRead.GetCode(nfile) 'check resets section

                    'ricerca eventuale nome_ duplicato
                    For Each ElemPF As FrameTemplate In Model.Elements.FrameTemplates
                        If ElemPF Is Me Then Continue For
                        If UCase(ElemPF.Name) = UCase(Name) Then

                            Dim smsg As String = Language.GetFromDictionary("FrameTemplate", "FrameTemplate_Msg006") & " """ & ElemPF.Name & """ " & Language.GetFromDictionary("FrameTemplate", "FrameTemplate_Msg007")
                            Call ThemeManagementUI.ShowMessage.ShowMsg(smsg, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                            Name = ElemPF.Name & "_rinominato"

                        End If
                    Next
                    Return 250 'file closed
                Case Else
                    ' Any code not listed here raises runtime error 200, which ends the read.
                    Error 200
            End Select

            cod = BinRead.GetCode(nfile)
        Loop

    End Function
    ''' <summary>
    ''' No Case matches a FrameType outside the enum, so the function then returns Nothing.
    ''' </summary>
    Function GetFrameTypeString() As String
        Select Case FrameType
            Case FrameTypeEnum.Beam2D
                Return Language.GetFromDictionary("FrameTemplate", "FrameTemplate_Msg008")
            Case FrameTypeEnum.Beam3D
                Return Language.GetFromDictionary("FrameTemplate", "FrameTemplate_Msg009")
            Case FrameTypeEnum.Tie
                Return Language.GetFromDictionary("FrameTemplate", "FrameTemplate_Msg010")
            Case FrameTypeEnum.Column
                Return Language.GetFromDictionary("FrameTemplate", "FrameTemplate_Msg011")
        End Select


    End Function
    Function GetSection() As Section
        Return Section
    End Function
    Function GetSectionNode() As Section
        Return SectionNode
    End Function
    ''' <summary>
    ''' Gives PMM only for a Column whose section material is concrete. Section is dereferenced
    ''' here, so a Column template needs a section.
    ''' </summary>
    Function GetNMInteraction() As NMInteractionType
        If Me.FrameType = FrameTypeEnum.Column Then
            Dim mt As SectionMaterial = Section.Material
            If mt.GetSectionMaterialType = SectionMaterial.SectionMaterialType.Concrete Then
                Return NMInteractionType.PMM
            Else : Return NMInteractionType.None
            End If
        Else
            Return NMInteractionType.None
        End If

    End Function

    Public Function GetNMInteractionString() As String
        Dim nm As NMInteractionType = GetNMInteraction()
        ' The non-PMM text is a fixed string and does not come from the language dictionary.
        If nm = NMInteractionType.PMM Then Return Language.GetFromDictionary("FrameTemplate", "FrameTemplate_Msg012") Else Return "Elasto-plastica"
    End Function

    ''' <summary>
    ''' Only the Column and NotColumn conditions depend on this template; every other condition
    ''' gives False.
    ''' </summary>
    Overrides Function SatisfyCondition(Condition As PastableFormat.FormatConditionEnum) As Boolean
        Select Case Condition
            Case FormatConditionEnum.NotColumn
                Return Not FrameType = FrameTypeEnum.Column
            Case FormatConditionEnum.Column
                Return FrameType = FrameTypeEnum.Column
            Case Else
                Return False
        End Select
    End Function

End Class
