' Keeps NLinks in a collection and stores their analysis results. NLinkResponse holds one step
' history per displacement and per force component; the Alloc methods create the lists for the
' first NParam slots, and the Add and Rewind methods and ShowStatus then work on those slots, so
' allocation must come first. NLinkResponseScheme turns a parameter id and component index into
' display text. UniversalBinaryID describes an element by type and index, with an optional wall
' index, and writes these four fields to a binary file in a fixed order.
Option Explicit On
Imports BaseLyr
Imports lang3dm
Imports System
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports System.Drawing.Color
Imports System.IO.IsolatedStorage
Imports ThemeManagementUI
''' <summary>
''' Represents a collection of NLinks.
''' </summary>
Public Class NLinkCollection
    Inherits ElementCollectionBase
    ''' <summary>
    ''' Adds an NLink to the collection.
    ''' </summary>
    ''' <param name="NLink"></param>
    ''' <remarks></remarks>
    Public Sub Add(ByVal NLink As NLink)
        ' Appends without setting any index on the NLink, unlike LoadSpanCollection.Add.
        List.Add(NLink)
    End Sub
    ''' <summary>
    ''' Removes an NLink from the collection.
    ''' </summary>
    ''' <param name="index"></param>
    ''' <remarks></remarks>
    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a dictionary message and leaves the collection unchanged.
        If (index > Count - 1 Or index < 0) Then
            ShowMessage.MessageBox(Language.GetFromDictionary("NLinkCollection", "NLinkCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub
    Default Public Property NLinkCollection(ByVal index As Integer) As NLink
        Get
            Return CType(List.Item(index), NLink)
        End Get
        Set(ByVal Value As NLink)
            List.Item(index) = Value
        End Set
    End Property
End Class
''' <summary>
''' Represents response for a single NLink, calculated after analysis.
''' </summary>
''' <remarks></remarks>
Public Class NLinkResponse : Inherits ElementResponseWithSprings
    ''' <summary>
    ''' Slots 0 to 11; the getters below read 0 to 5 for end i and 6 to 11 for the other end, and
    ''' only the first NParam slots are created by the Alloc loops, the rest staying Nothing.
    ''' </summary>
    Public ugdl(11) As NumericList 'Displacements of node i,j at end (11 = axial elongation)
    Public fgdl(11) As NumericList 'Forces of node i,j at end (11 = axial force)
    ''' <summary>
    ''' Taken from the owner at construction; it bounds every allocation, rewind and add loop, so a
    ''' value above 12 would run past the arrays.
    ''' </summary>
    Public NParam As Integer

    ''' <summary>
    ''' nStep is the length given to each NumericList created in Alloc.
    ''' </summary>
    Sub New(ByVal n As Integer, ByVal e As NLink)
        MyBase.New()         'Create base
        nStep = n            'Save number of steps
        Me.Owner = e         'Save owner
        NParam = e.NParam()
    End Sub
    Overrides Sub ShowStatus(ByVal n As Integer, ByVal lst As ListView, Optional ByVal Model As Model = Nothing)
        Dim backcolorvis As Color = AliceBlue
        Dim forecolorvis As Color = DarkBlue
        lst.BeginUpdate()
        lst.Items.Clear()
        ' The first row shows the owner's Id; then one row follows for each allocated displacement
        ' slot and each allocated force slot, with its value at step n and numbered from 1.
        lst.Items.Add(Language.GetFromDictionary("NLinkResponse", "NLinkResponse_Msg001"), Me.Owner.IconIndex())
        lst.Items(lst.Items.Count - 1).SubItems.Add(Trim(Str(Me.Owner.GetAsNLink().Id)))
        Dim dirx As Integer
        For dirx = 0 To NParam - 1
            ' Slots still Nothing are skipped, so rows appear only for allocated lists.
            If ugdl(dirx) IsNot Nothing Then
                lst.Items.Add(Language.GetFromDictionary("NLinkResponse", "NLinkResponse_Msg002") + Trim(Str(dirx + 1)), 7)
                lst.Items(lst.Items.Count - 1).SubItems.Add(UtilBase.FormatStd(ugdl(dirx).Data(n)))
                lst.Items(lst.Items.Count - 1).BackColor = backcolorvis
                lst.Items(lst.Items.Count - 1).ForeColor = forecolorvis
            End If
        Next
        For dirx = 0 To NParam - 1
            If fgdl(dirx) IsNot Nothing Then
                lst.Items.Add(Language.GetFromDictionary("NLinkResponse", "NLinkResponse_Msg003") + Trim(Str(dirx + 1)), 7)
                lst.Items(lst.Items.Count - 1).SubItems.Add(UtilBase.FormatStd(fgdl(dirx).Data(n)))
                lst.Items(lst.Items.Count - 1).BackColor = backcolorvis
                lst.Items(lst.Items.Count - 1).ForeColor = forecolorvis
            End If
        Next
        lst.EndUpdate()
    End Sub
    ''' <summary>
    ''' fdiag0 selects the displacement lists and fdiag1 the force lists, with subid as the slot;
    ''' any other id raises run-time error 200.
    ''' </summary>
    Overrides Function GetDataListFromID(ByVal id As Integer, ByVal subid As Integer) As DataList
        Select Case id
            Case PanelResponseParameterId.fdiag0 : Return ugdl(subid)
            Case PanelResponseParameterId.fdiag1 : Return fgdl(subid)
            Case Else : Error 200
        End Select
    End Function

    ''' <summary>
    ''' Creates the list for one slot; an id matching neither case allocates nothing.
    ''' </summary>
    Sub Alloc(ByVal id As Integer, Optional ByVal subid As Integer = -1)
        Select Case id
            Case PanelResponseParameterId.fdiag0 : ugdl(subid) = New NumericList("NLink", id, subid, nStep, False)
            Case PanelResponseParameterId.fdiag1 : fgdl(subid) = New NumericList("NLink", id, subid, nStep, False)
        End Select
    End Sub
    Public Sub AllocDisplacementParameters()
        Dim dirx As Integer
        For dirx = 0 To NParam - 1
            ' The literals 0 and 1 are matched against fdiag0 and fdiag1 in Alloc, so lists are
            ' created only while those ids equal 0 and 1.
            Alloc(0, dirx)
        Next
    End Sub
    ''' <summary>
    ''' Moves every list to position pos; the lists must have been allocated, or the call fails on a
    ''' Nothing slot.
    ''' </summary>
    Public Sub RewindDisplacementParameters(ByVal pos As Integer)
        Dim dirx As Integer
        For dirx = 0 To NParam - 1
            ugdl(dirx).SetPos(pos)
        Next
    End Sub
    Public Sub RewindForceParameters(ByVal pos As Integer)
        Dim dirx As Integer
        For dirx = 0 To NParam - 1
            fgdl(dirx).SetPos(pos)
        Next
    End Sub
    Sub AllocForceParameters()
        Dim dirx As Integer
        For dirx = 0 To NParam - 1
            Alloc(1, dirx)
        Next
    End Sub
    ''' <summary>
    ''' Appends one value per slot from gdl, which must hold at least NParam entries; it is called
    ''' once per step after allocation.
    ''' </summary>
    Sub AddDisplacementParameters(ByVal NlinkObject As NLink, ByVal gdl() As Single, ByVal gdlout() As Single)
        Dim dirx As Integer
        For dirx = 0 To NParam - 1
            ugdl(dirx).Add(gdl(dirx))
        Next
    End Sub
    Sub AddForceParameters(ByVal nlinkObject As NLink, ByVal gdl() As Single)
        Dim dirx As Integer
        Dim gdlx(3), gdly(3), gdlz(3) As Single

        For dirx = 0 To NParam - 1
            fgdl(dirx).Add(gdl(dirx))
        Next
    End Sub
    ''' <summary>
    ''' i = 0 selects slot 0 and any other i selects slot 6; the other getters use the same offset
    ''' of six, so GetRZ(1) returns ugdl(11).
    ''' </summary>
    Public Function GetUX(ByVal i As Integer)
        If i = 0 Then Return ugdl(0) Else Return ugdl(6)
    End Function
    Public Function GetUY(ByVal i As Integer)
        If i = 0 Then Return ugdl(1) Else Return ugdl(7)
    End Function
    Public Function GetUZ(ByVal i As Integer)
        If i = 0 Then Return ugdl(2) Else Return ugdl(8)
    End Function
    Public Function GetRX(ByVal i As Integer)
        If i = 0 Then Return ugdl(3) Else Return ugdl(9)
    End Function
    Public Function GetRY(ByVal i As Integer)
        If i = 0 Then Return ugdl(4) Else Return ugdl(10)
    End Function
    Public Function GetRZ(ByVal i As Integer)
        If i = 0 Then Return ugdl(5) Else Return ugdl(11)
    End Function
End Class
''' <summary>
''' Represents the format of response for an NLink.
''' </summary>
''' <remarks></remarks>
Public Class NLinkResponseScheme : Inherits ElementResponseScheme
    Sub New(ByVal m As Model)
        Me.model = m
        ' Two built-in parameters, ids 0 and 1, each split into the six components named below.
        Me.nBuiltInParameters = 2
        Me.nWizardGraphs = 0 'per ora
    End Sub
    Public Overrides Function GetParameterName(ByVal id As Integer, ByVal subid As Integer, ByVal Mode As Integer, ByVal Customize As Element) As String
        If Customize Is Nothing Then Return GetParameterNameForNLink(id, subid, Mode, Nothing) Else Return GetParameterNameForNLink(id, subid, Mode, Customize.GetAsNLink())
    End Function

    Public Overrides Function GetSubParametersNo(ByVal id As Integer, ByVal Customize As Element) As Integer
        Select Case id
            ' Both ids have six components; any other id raises run-time error 200.
            Case 0, 1 : Return 6
            Case Else
                Error 200
        End Select
    End Function
    Private Function GetParameterNameForNLink(ByVal id As Integer, ByVal subid As Integer, ByVal Mode As Integer, ByVal nlink As NLink) As String
        Dim typ, testo As String

        Select Case id
            Case 0 : typ = Language.GetFromDictionary("NLinkResponseScheme", "NLinkResponseScheme_Msg001")
            Case 1 : typ = Language.GetFromDictionary("NLinkResponseScheme", "NLinkResponseScheme_Msg002")
            Case Else : typ = "" : Error 200
        End Select
        ' Components 0 to 5 map to X, Y, Z, RX, RY, RZ; any other subid raises run-time error 200.
        Select Case subid
            Case 0 : testo = "X"
            Case 1 : testo = "Y"
            Case 2 : testo = "Z"
            Case 3 : testo = "RX"
            Case 4 : testo = "RY"
            Case 5 : testo = "RZ"
            Case Else : testo = "" : Error 200
        End Select
        ' Mode 0 gives the full name, 1 the parameter label, 2 the component, anything else an
        ' empty string; for example id 1, subid 4 and mode 0 give the id 1 label followed by ":
        ' RY".
        Select Case Mode
            Case 0 : Return typ + ": " + testo
            Case 1 : Return typ
            Case 2 : Return testo
            Case Else : Return ""
        End Select
    End Function
End Class
''' <summary>
''' Constructs a fingerprint of a wall or an element, in order to search or alter it efficiently.
''' </summary>
Public Class UniversalBinaryID
    ''' <summary>
    ''' HasWall is 1 when built with a wall index and 0 when built without one.
    ''' </summary>
    Public HasWall As Byte
    Public Type As Integer      'Element type
    Public IndexOfWall As Integer 'Number of wall
    Public IndexOfElement As Integer 'Number of element
    Public Sub New(ByVal type_ As Integer, ByVal indexofwall_ As Integer, ByVal indexofelement_ As Integer)
        HasWall = 1
        Type = type_
        IndexOfWall = indexofwall_
        IndexOfElement = indexofelement_
    End Sub
    ''' <summary>
    ''' Without a wall, IndexOfWall is set to 0.
    ''' </summary>
    Public Sub New(ByVal type_ As Integer, ByVal indexofelement_ As Integer)
        HasWall = 0
        Type = type_
        IndexOfWall = 0
        IndexOfElement = indexofelement_
    End Sub
    ''' <summary>
    ''' Here the caller sets the wall flag directly, whatever the indexes are.
    ''' </summary>
    Public Sub New(ByVal haswall_ As Byte, ByVal type_ As Integer, ByVal indexofwall_ As Integer, ByVal indexofelement_ As Integer)
        HasWall = haswall_
        Type = type_
        IndexOfWall = indexofwall_
        IndexOfElement = indexofelement_
    End Sub
    ''' <summary>
    ''' Writes HasWall, Type, IndexOfWall and IndexOfElement in this order and with these types, so
    ''' any reader must take them back the same way.
    ''' </summary>
    Public Sub SaveToBFile(ByVal nfile As FileStream)
        BinWrite.Put(nfile, HasWall)
        BinWrite.Put(nfile, Type)
        BinWrite.Put(nfile, IndexOfWall)
        BinWrite.Put(nfile, IndexOfElement)
    End Sub
End Class
