' Pairs a Direct3D Mesh with a material, a location, an optional label and a visibility flag, and
' keeps such entries in a typed, index-based collection.
Imports Microsoft.DirectX.Direct3D

Public Class DXMetaMesh
    Public DXMesh As Mesh
    Public Label As String

    Public Material As DXiView.MaterialEnum
    Public Location As BaseLyr.Vector3F
    Public Visible As Boolean


    ''' <summary>
    ''' A new entry always starts visible, and the label is an empty string when none is passed.
    ''' </summary>
    Sub New(ByVal m As Mesh, ByVal mat As DXiView.MaterialEnum, ByVal loc As BaseLyr.Vector3F, Optional ByVal label_ As String = "")
        Label = label_
        DXMesh = m
        Material = mat
        Location = loc
        Visible = True
    End Sub
End Class

Public Class DXMetaMeshCollection
    Inherits System.Collections.CollectionBase

    Default Public Property DXMetaMeshCollection(ByVal index As Integer) As DXMetaMesh
        Get
            ' An index outside 0 to Count-1 throws from the underlying list, unlike Remove, which
            ' shows a message instead.
            DXMetaMeshCollection = List.Item(index)
        End Get
        Set(ByVal Value As DXMetaMesh)
            List.Item(index) = Value

        End Set
    End Property

    Public Sub Add(ByVal DXMetaMesh As DXMetaMesh)
        List.Add(DXMetaMesh)
    End Sub


    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index, including any index on an empty collection, shows a localized
        ' message box and removes nothing. A valid index removes the entry and shifts later
        ' entries down by one.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("DXMetaMeshCollection", "DXMetaMeshCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
End Class
