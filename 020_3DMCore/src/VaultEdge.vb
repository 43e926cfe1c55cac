''' <summary>
''' One edge of a sub-vault; the centre is used only by curved edge types.
''' </summary>
Public Class VaultEdge
    Public SubVault As SubVault 'Parent
    Public id As Integer        'deprecated
    Public NNodes As Integer    'Number of nodes. SUGGESTED 3 or 5
    ' connected to walls or other keystones
    Public Type As VaultEdgeType
    Public Enum VaultEdgeType
        Circular = 0        'affects also Domes
        Elliptic = 1
        Segment = 2

        Custom = -1
    End Enum
    Public Cx As Single         'circle and elipse centres, Orient is in the SubVault
    Public Cy As Single
    Public Cz As Single
    Public NodeCollection As NodeCollection
    Public Sub New(ByVal SubVault_ As SubVault, ByVal Type_ As VaultEdgeType, Optional ByVal Cx_ As Single = 0, Optional ByVal Cy_ As Single = 0, Optional ByVal Cz_ As Single = 0)
        Me.SubVault = SubVault_
        Me.Type = Type_
        ' Every edge starts with its own empty node collection.
        Me.NodeCollection = New NodeCollection

        ' Only Circular and Elliptic keep the given centre; other types keep 0, 0, 0.
        If Type = VaultEdgeType.Circular Or Type = VaultEdgeType.Elliptic Then
            Me.Cx = Cx_
            Me.Cy = Cy_
            Me.Cz = Cz_
        End If

    End Sub
End Class
