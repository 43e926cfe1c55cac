Imports System.Windows.Forms
Imports lang3dm
Imports ThemeManagementUI

''' <summary>
''' A run of neighbouring springs that share one state at one step. Index1 is the first spring and
''' Index2 the last, both inclusive, so a single spring has Index1 = Index2.
''' </summary>
Public Class SpringArea

    Public Index1 As Integer
    Public Index2 As Integer
    Public Status As SpringState

    Public Sub New(ByVal i1 As Integer, ByVal i2 As Integer, ByVal st As SpringState)
        MyBase.New()
        Index1 = i1
        Index2 = i2
        Status = st
    End Sub


End Class
Public Class SpringAreaCollection
    Inherits ElementCollectionBase

    Public Sub New()
        MyBase.New()

    End Sub

    Public Sub Add(ByVal area As SpringArea)
        List.Add(area)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is a SpringArea at the supplied index.
        If index > Count - 1 Or index < 0 Then
            ' If no SpringArea exists, a messagebox is shown and the operation is cancelled.
            Call ShowMessage.MessageBox(Language.GetFromDictionary("SpringAreaCollection", "SpringAreaCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Overloads Property SpringAreaCollection(ByVal index As Integer) As SpringArea
        Get
            ' The appropriate item is retrieved from the List object and
            ' explicitly cast to the SpringArea type, then returned to the 
            ' caller.
            Return CType(List.Item(index), SpringArea)
        End Get
        Set(ByVal Value As SpringArea)
            List.Item(index) = Value
        End Set
    End Property

End Class

''' <summary>
''' Holds one SpringAreaCollection per analysis step, stored in step order.
''' </summary>
Public Class SpringAreaList
    Public NumOfData As Integer
    Public NextEntry As Integer
    Public StatesOfAreas(1) As SpringAreaCollection

    Public Sub New(ByVal n As Integer)
        MyBase.new()

        NumOfData = n
        ' ReDim with n gives n + 1 slots, indices 0 to n.
        ReDim StatesOfAreas(n)
        NextEntry = 0

    End Sub

    ''' <summary>
    ''' Appends at NextEntry. An addition past slot n raises an index error.
    ''' </summary>
    Public Sub Add(ByVal data As SpringAreaCollection)
        Dim position As Integer

        position = NextEntry
        StatesOfAreas(position) = data
        NextEntry = NextEntry + 1

    End Sub


End Class
