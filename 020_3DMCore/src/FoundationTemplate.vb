' Holds a foundation template with these settings: rigid restraint or foundation element on soil,
' line or point shape, soil model and stiffness, a frame section, and the sizes of the block
' beneath it. The constructor sets defaults and always creates six restraint records, which
' Serialize, inSerialize and CopyFrom each walk in index order. Serialize writes tagged records
' ending with a bracket. inSerialize reads them in any order until the end code, then renames the
' template if another one in the model has the same name.
Imports lang3dm
Imports BaseLyr
Imports System.IO

Public Class FoundationTemplate
    Inherits PastableFormat

    ''' <summary>
    ''' Values are stored as integers, RigidRestraint 0 and FoundationElement 1, so reordering the
    ''' members changes what saved files mean.
    ''' </summary>
    Public Enum FoundationTypeEnum
        RigidRestraint
        FoundationElement
        ' The name LineFoundation uses for the rigid block that follows the wall trace.
        FoundationTrace = RigidRestraint
    End Enum
    Public Enum SoilTypeEnum
        LinearElastic
        NoTension
    End Enum

    Public Enum FoundationShapeEnum
        Line
        Point
    End Enum

    ''' <summary>
    ''' Tag bytes for the file records; each must stay unique within this class and keep its value
    ''' for existing files to load.
    ''' </summary>
    Private Const BFILE_SOILK As Byte = 10
    Private Const BFILE_SECTIONARCHIVE As Byte = 11
    Private Const BFILE_FOUNDATIONTYPE As Byte = 12
    Private Const BFILE_SUBFOUNDATIONEXTRAWIDTH As Byte = 13
    Private Const BFILE_SOILTYPE As Byte = 14
    Private Const BFILE_RESCODE As Byte = 15
    Private Const BFILE_FOUNDATIONSHAPE As Byte = 16
    Private Const BFILE_SUBFOUNDATIONWIDTH As Byte = 17
    Private Const BFILE_SUBFOUNDATIONLENGTH As Byte = 18
    Private Const BFILE_RIGIDFOUNDATIONWIDTH As Byte = 19


    Public FoundationType As FoundationTypeEnum
    Public FoundationShape As FoundationShapeEnum
    Public SoilType As SoilTypeEnum
    Public SoilK As Single
    Public Section As Section 'sezione suolo-fondama 13/05/2011
    Public SubFoundationExtraWidth As Single
    Public SubFoundationWidth As Single
    Public SubFoundationLength As Single
    ''' <summary>
    ''' Six restraint records, indexes 0 to 5; every method that touches them expects all six to
    ''' exist.
    ''' </summary>
    Public Res(5) As RestraintDOF
    ''' <summary>
    ''' This initializer runs before the constructor body; the value is also the fallback width in
    ''' GetBContact.
    ''' </summary>
    Public RigidFoundationWidth As Single = 100

    Public Sub New(ByVal name_ As String, ByVal m As Model, Optional ByVal txt1 As String = "", Optional ByVal txt2 As String = "", Optional ByVal DontCreateSection As Boolean = False, _
                   Optional ByVal FoundationShape_ As FoundationShapeEnum = FoundationShapeEnum.Line)

        MyBase.New(m)
        Name = name_
        Text1 = txt1
        Text2 = txt2
        If Text1 = "" Then Text1 = Language.GetFromDictionary("FoundationTemplate", "FoundationTemplate_Msg001")

        FormatType = formatType.Foundation

        FoundationType = FoundationTypeEnum.RigidRestraint
        FoundationShape = FoundationShape_
        SoilType = SoilTypeEnum.LinearElastic
        ' Soil stiffness, which GetSummary labels in kN/cm3.
        SoilK = 0.05

        ' Section stays Nothing when the model has no frame sections yet. Serialize writes
        ' Section.Index only when one is set.
        If Model.Elements.FrameSections.Count = 0 Then
            Section = Nothing
        Else
            Section = Model.Elements.FrameSections(0)
        End If
        SubFoundationExtraWidth = 20
        SubFoundationWidth = 100
        SubFoundationLength = 100

        ' FoundationType was set to RigidRestraint just above, so this branch always runs and all
        ' six Res entries are created.
        If FoundationType = FoundationTypeEnum.RigidRestraint Then
            Dim c As Integer
            For c = 0 To 5
                Res(c) = New RestraintDOF(Index)
            Next
        End If
    End Sub

    Public Overrides Function GetSummary() As String
        ' Foundation elements show the section name, or nothing when none is set, and SoilK. Str
        ' writes a period as the decimal mark and a leading space for positive values, which Trim
        ' removes. Rigid restraints get only a fixed localized label per shape.
        If FoundationType = FoundationTypeEnum.FoundationElement Then
            If FoundationShape = FoundationShapeEnum.Line Then
                Return Language.GetFromDictionary("FoundationTemplate", "FoundationTemplate_Msg002") & If(GetSection() Is Nothing, "", GetSection().Name) & Language.GetFromDictionary("FoundationTemplate", "FoundationTemplate_Msg003") & Trim(Str(SoilK)) & " kN/cm3"
            Else
                Return Language.GetFromDictionary("FoundationTemplate", "FoundationTemplate_Msg004") & If(GetSection() Is Nothing, "", GetSection().Name) & Language.GetFromDictionary("FoundationTemplate", "FoundationTemplate_Msg005") & Trim(Str(SoilK)) & " kN/cm3"
            End If
        Else
            If FoundationShape = FoundationShapeEnum.Line Then
                Return Language.GetFromDictionary("FoundationTemplate", "FoundationTemplate_Msg006")
            Else
                Return Language.GetFromDictionary("FoundationTemplate", "FoundationTemplate_Msg007")
            End If
        End If
    End Function

    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        Dim c As Integer

        MyBase.Serialize(nfile)

        ' The base record comes first, then the tagged fields. The section is saved by its index
        ' in the model's frame-section list, so the list order at load time decides which section
        ' comes back.
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_FOUNDATIONTYPE, FoundationType)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_FOUNDATIONSHAPE, FoundationShape)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SOILTYPE, SoilType)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SOILK, SoilK)
        If Section IsNot Nothing Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SECTIONARCHIVE, Section.Index)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SUBFOUNDATIONEXTRAWIDTH, SubFoundationExtraWidth)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SUBFOUNDATIONWIDTH, SubFoundationWidth)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SUBFOUNDATIONLENGTH, SubFoundationLength)

        ' The restraint tag carries a 0 placeholder, followed by six records that the RestraintDOF
        ' objects write themselves in index order.
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_RESCODE, 0)
        For c = 0 To 5
            Res(c).Serialize(nfile)
        Next

        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_RIGIDFOUNDATIONWIDTH, RigidFoundationWidth)

        BaseLyr.FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Reads tags in any order, starting from the first one the base reader left, until the
    ''' end-of-data code; a tag absent from the file leaves its field unchanged.
    ''' </summary>
    Public Overrides Function inSerialize(ByVal nfile As System.IO.FileStream) As Byte
        Dim Code As Byte = MyBase.inSerialize(nfile)

        Dim nt, c As Integer

        Do While (True)
            Select Case Code
                Case BFILE_FOUNDATIONTYPE
                    FoundationType = BinRead.GetInteger(nfile)
                Case BFILE_FOUNDATIONSHAPE
                    FoundationShape = BinRead.GetInteger(nfile)
                Case BFILE_SOILTYPE
                    SoilType = BinRead.GetInteger(nfile)

                Case BFILE_SOILK
                    SoilK = BinRead.GetSingle(nfile)
                Case BFILE_SECTIONARCHIVE
                    nt = BinRead.GetInteger(nfile)
                    ' An index at or past the end of the list falls back to the first section.
                    If nt >= Model.Elements.FrameSections.Count Then nt = 0
                    Section = Model.Elements.FrameSections(nt)

                Case BFILE_SUBFOUNDATIONEXTRAWIDTH
                    SubFoundationExtraWidth = BinRead.GetSingle(nfile)
                Case BFILE_SUBFOUNDATIONWIDTH
                    SubFoundationWidth = BinRead.GetSingle(nfile)
                Case BFILE_SUBFOUNDATIONLENGTH
                    SubFoundationLength = BinRead.GetSingle(nfile)

                Case BFILE_RESCODE
                    ' Reads the placeholder written with the tag, then hands the stream to each
                    ' restraint record in the order they were written.
                    nt = BinRead.GetSingle(nfile)
                    For c = 0 To 5
                        Res(c).inSerialize(nfile)
                    Next

                Case BFILE_RIGIDFOUNDATIONWIDTH
                    RigidFoundationWidth = BinRead.GetSingle(nfile)

                Case FileUtilities.BFILE_EOD
                    ' After the end code is consumed, a case-insensitive name clash with any other
                    ' foundation template shows a warning and renames this one. Loading "f1" when
                    ' "F1" exists gives "F1_rinominato".
                    Dim idc As Integer = BinRead.GetCode(nfile)
                    For Each t As FoundationTemplate In Model.Elements.FoundationTemplates
                        If t IsNot Me Then
                            If UCase(t.Name) = UCase(Name) Then
                                ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("FoundationTemplate", "FoundationTemplate_Msg008") & " """ & t.Name & """ " & Language.GetFromDictionary("FoundationTemplate", "FoundationTemplate_Msg009"), vbExclamation, "3DMacro", False, False, -1)
                                Name = t.Name & "_rinominato"
                            End If
                        End If
                    Next
                    Exit Do
                Case Else
                    ' An unknown tag stops debug builds and raises runtime error 200.
                    Debug.Assert(False)
                    Error 200

            End Select
            Code = BinRead.GetCode(nfile)
        Loop

        ' Nothing converts to 0 for the Byte return type.
        Return Nothing

    End Function

    ''' <summary>
    ''' Copies all settings, and each restraint record copies from the source's entry with the same
    ''' index. A PF of another type makes DirectCast throw.
    ''' </summary>
    Public Overrides Sub CopyFrom(ByVal PF As PastableFormat)
        Dim c As Integer

        MyBase.CopyFrom(PF)
        FoundationType = (DirectCast(PF, FoundationTemplate)).FoundationType
        FoundationShape = (DirectCast(PF, FoundationTemplate)).FoundationShape
        SoilType = (DirectCast(PF, FoundationTemplate)).SoilType
        SoilK = (DirectCast(PF, FoundationTemplate)).SoilK
        Section = (DirectCast(PF, FoundationTemplate)).Section
        SubFoundationExtraWidth = (DirectCast(PF, FoundationTemplate)).SubFoundationExtraWidth
        SubFoundationWidth = (DirectCast(PF, FoundationTemplate)).SubFoundationWidth
        SubFoundationLength = (DirectCast(PF, FoundationTemplate)).SubFoundationLength
        For c = 0 To 5
            Res(c).CopyFrom((DirectCast(PF, FoundationTemplate)).Res(c))
        Next

        RigidFoundationWidth = (DirectCast(PF, FoundationTemplate)).RigidFoundationWidth
    End Sub

    Public Function GetSection() As Section
        Return Section
    End Function
    ''' <summary>
    ''' For a foundation element with a section, the contact width is the gap between GetMinXMinY
    ''' and GetMaxXMinY plus SubFoundationExtraWidth on each side, for example 40 + 2 × 20 = 80. In
    ''' every other case it is RigidFoundationWidth, 100 by default.
    ''' </summary>
    Public Function GetBContact() As Single
        If FoundationType = FoundationTypeEnum.FoundationElement Then
            If Section IsNot Nothing Then
                Return 2 * SubFoundationExtraWidth + (Section.GetMaxXMinY - Section.GetMinXMinY)
            Else
                Return RigidFoundationWidth
            End If
        Else
            Return RigidFoundationWidth
        End If
    End Function
End Class
