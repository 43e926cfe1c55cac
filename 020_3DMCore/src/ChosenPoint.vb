' Records which point a user picked in the model, either nothing, a floor body or a wall element
' with one of its computational nodes, and stores it in and reads it from the program's binary
' data files. The Set methods and Assign always change the type and the matching fields together,
' so a floor pick clears the element and an element pick clears the floor. GetAsString,
' GetElement, GetNode and IsValid each branch on that type. ChosenPointCollection is a typed list
' of these picks.
Imports ThemeManagementUI
Imports BaseLyr
Imports lang3dm

Public Class ChosenPoint
    ''' <summary>
    ''' Record codes that tag each field in the binary stream. Serialize writes them and inSerialize
    ''' matches on them, so both must keep the same values.
    ''' </summary>
    Const BFILE_TYPE As Byte = 1
    Const BFILE_FLOOR As Byte = 2
    Const BFILE_ELEMENT As Byte = 3
    Const BFILE_ELEMENTNODEINDEX As Byte = 4

    Public model As Model

    'stores the chosen input point information
    Enum ChosenPointType
        None
        Floor
        Element
    End Enum

    ''' <summary>
    ''' Decides which of Floor or Element is meaningful. The fields of the other case are left as
    ''' Nothing or 0.
    ''' </summary>
    Public Type As ChosenPointType
    Public Floor As CompoundBody                    ' memorizza l'elemento in cui ricade il punto scelto
    Public Element As WallElement                       ' memorizza l'eventuale elemento "nodo" scelto
    Public ElementNodeIndex As Integer              ' memorizza -se scelto- il nodo dell'elemento

    Public Sub New(ByVal m As Model)
        model = m
        SetNone()
    End Sub

    Public Sub SetNone()
        Type = ChosenPointType.None
        Floor = Nothing
        Element = Nothing
        ElementNodeIndex = 0
    End Sub
    Public Sub SetFloor(ByVal cb As CompoundBody)
        Type = ChosenPointType.Floor
        Floor = cb
        Element = Nothing
        ElementNodeIndex = 0
    End Sub
    Public Sub SetElement(ByVal el As WallElement, ByVal nidx As Integer)
        Type = ChosenPointType.Element
        Floor = Nothing
        Element = el
        ElementNodeIndex = nidx
    End Sub
    Public Sub SetElement(ByVal el As WallElement, ByVal node As Node)
        Type = ChosenPointType.Element
        Floor = Nothing
        Element = el
        ' The index is found from the node's position among the element's computational nodes, so
        ' GetNode later returns that node through the index.
        ElementNodeIndex = el.FindComputationalNode(node)
    End Sub

    ''' <summary>
    ''' With no return type this yields an Object. A Type value outside the three cases falls
    ''' through every branch and returns Nothing.
    ''' </summary>
    Public Function GetAsString()
        Select Case Type
            Case ChosenPointType.None
                GetAsString = Language.GetFromDictionary("ChosenPoint", "ChosenPoint_Msg001")
            Case ChosenPointType.Floor
                If Floor Is Nothing Then
                    GetAsString = Language.GetFromDictionary("ChosenPoint", "ChosenPoint_Msg002")
                Else
                    GetAsString = Language.GetFromDictionary("ChosenPoint", "ChosenPoint_Msg003") + Floor.ElementName(False)
                End If
            Case ChosenPointType.Element
                If Element Is Nothing Then
                    GetAsString = Language.GetFromDictionary("ChosenPoint", "ChosenPoint_Msg004")
                Else
                    GetAsString = Language.GetFromDictionary("ChosenPoint", "ChosenPoint_Msg005") + Trim(Str(Element.ComputationalNode(ElementNodeIndex).Id)) + Language.GetFromDictionary("ChosenPoint", "ChosenPoint_Msg006") + Element.ElementName(False)
                End If
        End Select
    End Function

    Public Function GetElement() As WallElement
        Select Case Type
            Case ChosenPointType.None
                GetElement = Nothing
            Case ChosenPointType.Floor
                ' For a floor pick the floor body itself is returned as the element.
                GetElement = Floor
            Case ChosenPointType.Element
                GetElement = Element
            Case Else
                GetElement = Nothing
        End Select
    End Function

    Public Function GetNode() As Node
        Select Case Type
            Case ChosenPointType.None
                GetNode = Nothing
            Case ChosenPointType.Floor
                GetNode = Nothing
            Case ChosenPointType.Element
                ' An element pick needs Element to be set, because the node is read from it at the
                ' stored index.
                GetNode = Element.ComputationalNode(ElementNodeIndex)
        End Select
    End Function

    ''' <summary>
    ''' A joint on a compound body becomes a floor pick. Any other element becomes an element pick
    ''' using the joint's node index.
    ''' </summary>
    Public Sub Assign(ByVal mj As AnalysisModelJoint)
        Select Case mj.Element.Type
            Case ElementType.CompoundBody
                SetFloor(CType(mj.Element, CompoundBody))
            Case Else
                SetElement(mj.Element, mj.NodeIndex)
        End Select
    End Sub

    Public Sub Serialize(ByVal nfile As System.IO.FileStream)
        FileUtilities.BDataFileBracketAdd(nfile)                                ' @ apertura
        FileUtilities.BinaryWrite(nfile, BFILE_TYPE, CInt(Type))                ' 1. Type
        ' Floor and element records are written only when set, so a None pick produces just the
        ' type record inside the brackets.
        If Not Floor Is Nothing Then FileUtilities.BinaryWrite(nfile, BFILE_FLOOR, Floor.Id)    ' 2. Floor
        If Not Element Is Nothing Then
            ' The 0 is a placeholder value for the code. On reading, that integer is consumed and
            ' discarded before the element itself is loaded.
            FileUtilities.BinaryWrite(nfile, BFILE_ELEMENT, 0)                   ' 3. Element
            Element.SaveToBFile(nfile)
            FileUtilities.BinaryWrite(nfile, BFILE_ELEMENTNODEINDEX, ElementNodeIndex)  ' 4. index of the computational node wich has been chosen
        End If
        FileUtilities.BDataFileBracketClose(nfile)                              ' @ chiusura
    End Sub
    ''' <summary>
    ''' Fields are set only from records actually present. Any field without a record keeps its
    ''' current value, such as the defaults from SetNone in the constructor.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
        Dim Continua1 As Boolean
        Continua1 = True

        Do While Continua1
            Select Case BinRead.GetCode(nfile)
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    Continua1 = False                                               ' @ chiusura
                Case BFILE_TYPE
                    Type = BinRead.GetInteger(nfile)                                ' 1. Type
                Case BFILE_FLOOR
                    Floor = model.Finder.FindCBody(BinRead.GetInteger(nfile))       ' 2. Floor
                Case BFILE_ELEMENT
                    BinRead.GetInteger(nfile)
                    Element = BinReadModel.PPDBGetElement(nfile, model)
                Case BFILE_ELEMENTNODEINDEX
                    ElementNodeIndex = BinRead.GetInteger(nfile)                    ' 4.index of the computational node wich has been chosen
                Case Else                                                           ' 0. Codice inesistente
                    ' Any unknown record code raises a run-time error instead of being skipped.
                    Error 200
            End Select
        Loop

        ' Fine: il programma riposiziona il file alla fine dell'ultima istruzione LETTA
        BinRead.GetCode(nfile)                                                          ' @ = codice di fine
    End Sub

    ''' <summary>
    ''' Floor picks count as valid only when the first body of the floor has a format with a defined
    ''' structural behaviour. Element picks only need an element. A None pick is never valid, and
    ''' any other Type value is reported valid.
    ''' </summary>
    Public Function IsValid() As Boolean
        Select Case Type
            Case ChosenPointType.None
                IsValid = False
            Case ChosenPointType.Floor
                If Floor Is Nothing Then
                    IsValid = False
                    Exit Function
                End If
                If Floor.Elements.Count = 0 Then
                    IsValid = False
                    Exit Function
                End If
                If Floor.Elements.SimpleBodyCollection(0).Format Is Nothing Then
                    IsValid = False
                    Exit Function
                End If
                If Floor.Elements.SimpleBodyCollection(0).Format.StructuralBehaviour = FloorTemplate.StructuralType.Undefined Then
                    IsValid = False
                    Exit Function
                End If
            Case ChosenPointType.Element
                If Element Is Nothing Then
                    IsValid = False
                    Exit Function
                End If
        End Select
        IsValid = True
    End Function

End Class

Public Class ChosenPointCollection
    Inherits CollectionBase

    Public Sub Add(ByVal ChosenPoint As ChosenPoint)
        List.Add(ChosenPoint)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a message box and leaves the list unchanged instead of
        ' throwing.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("ChosenPointCollection", "ChosenPointCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property ChosenPointCollection(ByVal index As Integer) As ChosenPoint
        Get
            ' The cast fails if a non-ChosenPoint object was put in the list through the base
            ' class.
            ChosenPointCollection = CType(List.Item(index), ChosenPoint)
        End Get
        Set(ByVal Value As ChosenPoint)
            List.Item(index) = Value
        End Set
    End Property

End Class
