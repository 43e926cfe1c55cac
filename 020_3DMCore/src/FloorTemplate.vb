Imports System.IO
Imports BaseLyr

''' <summary>
''' Represents a FloorTemplate including a floor or roof section for the floor of one level, and an enumerator that specify the structural behaviour in relation to the seismic analysis
''' </summary>
Public Class FloorTemplate
    Inherits PastableFormat

    ''' <summary>
    ''' The values follow from Undefined = -1, giving LoadArea 0, Rigid 1 and Plate 2. These
    ''' integers are what the structural behaviour tag stores.
    ''' </summary>
    Public Enum StructuralType
        Undefined = -1
        LoadArea
        Rigid
        Plate
    End Enum

    ''' <summary>
    ''' Constant for binary file: loading type of the floor = 11
    ''' </summary>
    ''' <remarks>deprecated</remarks>
    Const BFILE_LOAD As Byte = 11
    ''' <summary>
    ''' Constant for binary file: floor section = 12
    ''' </summary>
    Const BFILE_SECTION As Byte = 12
    ''' <summary>
    ''' Constant for binary file: floor structural behaviour( isRigid) = 13
    ''' </summary>
    ''' <remarks>deprecated</remarks>
    Const BFILE_STRUCTURALBODY As Byte = 13
    ''' <summary>
    ''' Constant for binary file: own weight type ( Automatic OwnWeightAuto) = 14
    ''' </summary>
    Const BFILE_OWNWAUTO As Byte = 14
    ''' <summary>
    ''' Constant for binary file: own weight value ( OwnWeight) = 15
    ''' </summary>
    Const BFILE_OWNW As Byte = 15
    ''' <summary>
    ''' Constant for binary file: structural behaviour ( StructuralBehaviour) = 16
    ''' </summary>
    Const BFILE_STRUCTURALBEHAVIOUR As Byte = 16

    ''' <summary>
    ''' the section of this floor template
    ''' </summary>
    Public Section As FloorSection
    ''' <summary>
    ''' the structural behaviour in relation to the seismic analysis 
    ''' </summary>
    Public StructuralBehaviour As StructuralType
    ''' <summary>
    ''' true if the floor own weight is calculated automatically based on its section
    ''' </summary>
    Public OwnWeightAuto As Boolean
    ''' <summary>
    ''' gives the external load given by the weight per surface of this floor type
    ''' </summary>
    Public OwnWeight As Single

    ''' <summary>
    ''' Creates a FloorTemplate in a case a level is added to a model. New floor templates will be referenced to the floor of the added level
    ''' </summary>
    ''' <param name="name_">the name of the floor template</param>
    ''' <param name="m">the model in which the caseitem is used</param>
    Sub New(name_ As String, m As Model, Optional txt1 As String = "", Optional txt2 As String = "")
        MyBase.New(m)

        Name = name_
        Text1 = txt1
        Text2 = txt2
        If Text1 = "" Then Text1 = lang3dm.Language.GetFromDictionary("FloorTemplate", "FloorTemplate_Msg001")
        StructuralBehaviour = StructuralType.Rigid
        FormatType = formatType.Floor
        ' The model must already hold at least one floor section. The first one supplies both the
        ' section and the starting own weight.
        Section = Model.Elements.FloorSections.PastableFormatCollection(0)
        OwnWeightAuto = True
        OwnWeight = CType(Model.Elements.FloorSections.PastableFormatCollection(0), FloorSection).SWA
    End Sub

    ''' <summary>
    ''' Gives a string info about the floor template, formatted taking into account of the unit of measure of the model
    ''' </summary>
    Public Overrides Function GetSummary() As String
        Return lang3dm.Language.GetFromDictionary("FloorTemplate", "FloorTemplate_Msg002") & Section.Name & lang3dm.Language.GetFromDictionary("FloorTemplate", "FloorTemplate_Msg003") & UnitsCore.DimensionalValue(GetOwnWeight(), DimensionalFiguresLibrary.dfForcePerSurface, Model.CurrentUnits)
    End Function

    ''' <summary>
    ''' Saves this floor template in the specified file stream
    ''' </summary>
    ''' <param name="nfile">the file stream in which the floor template will be saved, previously opened</param>   
    Public Overrides Sub Serialize(nfile As FileStream)
        MyBase.Serialize(nfile)
        ' Tag 5 is written right after the base data, and only for the default template.
        If Model.Elements.DefaultFloorTemplate Is Me Then
            FileUtilities.BinaryWrite(nfile, BFILE_DEFAULT, True)
        End If
        FileUtilities.BinaryWrite(nfile, BFILE_SECTION, Section.Index)
        FileUtilities.BinaryWrite(nfile, BFILE_STRUCTURALBEHAVIOUR, CInt(StructuralBehaviour))
        FileUtilities.BinaryWrite(nfile, BFILE_OWNWAUTO, OwnWeightAuto)
        FileUtilities.BinaryWrite(nfile, BFILE_OWNW, OwnWeight)
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Reads and loads from binary file the floor template
    ''' </summary>
    ''' <param name="nfile">the file stream from which the floor template is read</param>
    Public Overrides Function inSerialize(nfile As FileStream) As Byte
        Dim code As Byte
        code = MyBase.inSerialize(nfile)
        ' Tags are dispatched by code, so their order in the file does not matter. The first code
        ' comes from the base reader, and each pass reads the next one.
        Do
            Select Case code
                ' Tag 5 is written only for the model's default template, so reading True restores
                ' that default.
                Case BFILE_DEFAULT
                    If BinRead.GetBoolean(nfile) Then Model.Elements.DefaultFloorTemplate = Me
                Case BFILE_SECTION
                    Dim i As Integer = BinRead.GetInteger(nfile)
                    ' When sections exist, an index past the end falls back to the first section
                    ' and a warning is added. For example, index 4 with 3 sections becomes 0.
                    If i > Model.Elements.FloorSections.Count - 1 Then
                        Model.AddWarning(lang3dm.Language.GetFromDictionary("FloorTemplate", "FloorTemplate_Msg004") & " """ & Name & """).")
                        If Model.Elements.FloorSections.Count > 0 Then i = 0
                    End If
                    Section = Model.Elements.FloorSections.PastableFormatCollection(i)
                ' This deprecated tag is still read: True maps to Rigid and False to LoadArea.
                ' Serialize no longer writes it.
                Case BFILE_STRUCTURALBODY
                    If BinRead.GetBoolean(nfile) Then
                        StructuralBehaviour = StructuralType.Rigid
                    Else
                        StructuralBehaviour = StructuralType.LoadArea
                    End If
                Case BFILE_STRUCTURALBEHAVIOUR
                    StructuralBehaviour = CType(BinRead.GetInteger(nfile), StructuralType)
                ' Deprecated tag. The integer is read only to keep the stream positioned at the
                ' next code.
                Case BFILE_LOAD
                    Dim ll As Integer = BinRead.GetInteger(nfile)
                Case BFILE_OWNWAUTO
                    OwnWeightAuto = BinRead.GetBoolean(nfile)
                Case BFILE_OWNW
                    OwnWeight = BinRead.GetSingle(nfile)
                ' Tag 253 ends the record: one further code is read and the loop exits. The name
                ' check below therefore runs only after all other tags have been read.
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    BinRead.GetCode(nfile)
                    'change name if already present in the list
                    For Each WalType As FloorTemplate In Model.Elements.FloorTemplates
                        If WalType IsNot Me Then
                            ' Names are compared case-insensitively. On a clash, a suffix is
                            ' appended to this template's name, and the other template keeps its
                            ' name.
                            If UCase(WalType.Name) = UCase(Name) Then
                                ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("FloorTemplate", "FloorTemplate_Msg005") & " """ & WalType.Name & _
                                                        """ " & lang3dm.Language.GetFromDictionary("FloorTemplate", "FloorTemplate_Msg006"), vbOKOnly + vbExclamation + vbApplicationModal, "3DMacro", False, False, -1)
                                Name = WalType.Name & "_rinominato"
                            End If
                        End If
                    Next
                    Exit Do
                ' Any tag without a case here raises error 200, so a file with an unknown tag
                ' fails to load. A new tag needs both a write in Serialize and a case here.
                Case Else
                    Error 200
            End Select
            code = BinRead.GetCode(nfile)
        Loop
    End Function

    ''' <summary>
    ''' Copy the specified floor template attributes into this floor template
    ''' </summary>
    ''' <param name="PF">the floor template to be copied into this</param>
    Public Overrides Sub CopyFrom(PF As PastableFormat)
        MyBase.CopyFrom(PF)

        Section = CType(PF, FloorTemplate).Section
        StructuralBehaviour = CType(PF, FloorTemplate).StructuralBehaviour
        OwnWeightAuto = CType(PF, FloorTemplate).OwnWeightAuto
        OwnWeight = CType(PF, FloorTemplate).OwnWeight
    End Sub

    ''' <summary>
    ''' Returns the own-weight value in kN/m2 if OwnWeightAuto=false, the own-weight value calculated based on its section otherwise
    ''' </summary>
    Public Function GetOwnWeight() As Single
        ' With OwnWeightAuto set, the section's SWA is returned and OwnWeight is ignored but kept,
        ' so turning auto off brings back the manual value.
        If OwnWeightAuto Then
            Return Section.SWA
        Else
            Return OwnWeight
        End If
    End Function

    ''' <summary>
    ''' The compound bodies that contain simple bodies of this floor template are split, so that each of their simple bodies gets a compound body of its own.
    ''' </summary>
    Public Sub UpdateCbody(newtemp As FloorTemplate)
        Dim c As CompoundBody
        Dim s As SimpleBody
        Dim clist As New List(Of CompoundBody)
        Dim c1 As CompoundBody
        ' Only the first wall collection is scanned. Exit For stops at the first matching simple
        ' body, so each compound body is listed once.
        For Each c In Model.Elements.Walls.WallCollection(0).Elements.CBodies
            For Each s In c.Elements
                If s.Format Is Me Then
                    If Not clist.Contains(c) Then
                        clist.Add(c)
                        Exit For
                    End If
                End If
            Next
        Next
        Dim level As TDBFloorLevel
        For Each c In clist
            level = c.FloorLevel
            ' The loop walks backwards because RemoveObj shrinks the collection. Each simple body
            ' moves to a new compound body on the same level, and that body is marked for update.
            For i As Integer = c.Elements.Count - 1 To 0 Step -1
                s = c.Elements.SimpleBodyCollection(i)
                c.Elements.RemoveObj(s)
                c1 = Model.Elements.Walls.WallCollection(0).AddCompoundBody(level.Level)
                c1.Add(s, False)
                s.CBody = c1
                c1.IsToUpdate = True
            Next i
        Next c
    End Sub

    ''' <summary>
    ''' Returns a compound body contiguous to the specified list of points using these constraints: the specified compound body must belong to the level, a simple body in the compound body must have a rigid floor template and at least one background point coincident with the specified list of points
    ''' </summary>
    ''' <param name="model">the model to which the specified compound body belongs</param>
    ''' <param name="level">the level that the compound body belongs to</param>
    ''' <param name="listOfNodes">the list of the nodes to be checked </param>
    Public Function GetContiguosCBody(model As Model, level As TDBFloorLevel, listOfNodes As Vector2FCollection) As CompoundBody
        For Each CB As CompoundBody In model.Elements.Walls.WallCollection(0).Elements.CBodies
            If CB.FloorLevel Is level Then
                For Each SB As SimpleBody In CB.Elements
                    ' SB.Format is read as a floor template. The first compound body on the level
                    ' that has a rigid simple body with a coincident point is returned, or Nothing
                    ' if there is none.
                    If SB.Format.StructuralBehaviour = FloorTemplate.StructuralType.Rigid Then

                        For Each P As BaseLyr.Vector2F In SB.InputPoints
                            For j As Integer = 0 To listOfNodes.Count - 1
                                If listOfNodes.Vector2FCollection(j).IsCoincidentWith(P, 1) Then
                                    Return CB
                                End If
                            Next j
                        Next P
                    End If
                Next SB
            End If
        Next CB
        Return Nothing
    End Function

End Class
