Option Strict Off
Option Explicit On

Imports lang3dm
Imports lang3dm.Language
Imports ThemeManagementUI.ShowMessage
Imports BaseLyr.FileUtilities
Imports System.IO.FileStream
Imports BaseLyr.BinRead

''' <summary>
''' Typed list of Polygon objects, stored as given.
''' </summary>
Public Class PolygonCollection
    Inherits CollectionBase

    Public Sub Add(ByVal Polygon As Polygon)
        List.Add(Polygon)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item at the supplied index.
        If index > Count - 1 Or index < 0 Then
            ' An out-of-range index only shows a message. Nothing is removed and no exception is
            ' raised.
            MessageBox(Language.GetFromDictionary("PolygonCollection", "PolygonCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            ' Otherwise, remove the item.
            List.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' The getter throws for an index outside 0 to Count - 1.
    ''' </summary>
    Default Public Property PolygonCollection(ByVal index As Integer) As Polygon
        Get
            ' The appropriate item is retrieved from the List object and
            ' explicitly cast to the Polygon type, then returned to the 
            ' caller.
            Return CType(List.Item(index), Polygon)
        End Get
        Set(ByVal Value As Polygon)
            List.Item(index) = Value
        End Set
    End Property

End Class
