Imports lang3dm
Imports ThemeManagementUI
Imports Microsoft.DirectX.Direct3D

''' <summary>
''' Typed list of Direct3D PositionOnly vertices. The vertices are structures and are boxed when
''' stored, so a value read back is a copy. To change a stored vertex, assign it through the
''' indexer.
''' </summary>
Public Class CustomVertexPositionOnlyCollection
    Inherits System.Collections.CollectionBase

    ' Provide a method to add an item to the collection. This method  
    ' is type specific, rather than the generic Add method provided  
    ' by CollectionBase.  

    Public Sub Add(CustomVertexPositionOnly As CustomVertex.PositionOnly)
        List.Add(CustomVertexPositionOnly)
    End Sub

    Public Sub Add(x As Single, y As Single, z As Single)
        List.Add(New CustomVertex.PositionOnly(x, y, z))
    End Sub

    ' Provide a method to remove an item from the collection. Note the  
    ' type specific object index instead of the generic version.  
    Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item at the supplied index.  
        If index > Count - 1 Or index < 0 Then
            ' If the index is invalid, show a message.  
            ShowMessage.MessageBox(Language.GetFromDictionary("CustomVertexPositionOnlyCollection", "CustomVertexPositionOnlyCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            ' Only valid indexes get here. Any other index shows a message and leaves the list
            ' unchanged, without throwing.
            List.RemoveAt(index)
        End If
    End Sub


    ' Provide a type-safe Item property that enables accessing the list  
    ' via collection(i). The CollectionBase class provides access to the list via  
    ' MyBase.List(i).  
    Default Public Property _
       CustomVertexPositionOnlyCollection(ByVal index As Integer) _
         As CustomVertex.PositionOnly
        Get
            Dim o As Object = List.Item(index)
            ' A Nothing entry gives a default vertex with all fields zero instead of failing the
            ' cast.
            If o Is Nothing Then
                Dim c As CustomVertex.PositionOnly
                Return c
            End If
            Return CType(o, CustomVertex.PositionOnly)
        End Get
        Set(ByVal Value As CustomVertex.PositionOnly)
            List.Item(index) = Value
        End Set
    End Property
End Class
