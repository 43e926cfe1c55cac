''' <summary>
''' Builds a vault piece whose edge count depends on its type: the constructor stores the parent and
''' type, asks SetNEdge for the count, then fills VaultEdges with that many segment edges.
''' </summary>
Public Class SubVault
    Public Vault As Vault   'parent
    Public id As Integer    'deprecated
    Public NEdge As Integer 'Number of keystones (default 4)

    Public Type As SubVaultType
    Public Enum SubVaultType
        BarrelVault = 0
        Unghia = 1
        HalfUnghia = 2
        Padiglione = 3
        HalfPadiglione = 4
        Arco = 5
        Dome = 6

        Custom = -1

    End Enum
    Public VaultEdges() As VaultEdge
    Public Sub New(ByVal Vault_ As Vault, ByVal Type_ As Integer)

        '--- a vault is constituted by subvaults that can be:
        '--- barrel vault, unghia, half unghia, padiglione, half padiglione, arco, dome... or custom

        Me.Vault = Vault_
        Me.Type = Type_
        ' Must run before the ReDim, because the array size comes from NEdge.
        Call SetNEdge()
        ' Arco gives NEdge 2, so indexes 0 to 1; Custom gives 0, so ReDim(-1) makes an empty array
        ' and the loop is skipped.
        ReDim VaultEdges(NEdge - 1)

        For i = 0 To NEdge - 1
            ' Segment edges do not store the zero centre values.
            VaultEdges(i) = New VaultEdge(Me, VaultEdge.VaultEdgeType.Segment, 0, 0, 0)
        Next

    End Sub
    Public Sub SetNEdge()
        ' A type outside these cases leaves NEdge unchanged.
        Select Case Type
            Case SubVaultType.BarrelVault
                NEdge = 4
            Case SubVaultType.Unghia
                NEdge = 4
            Case SubVaultType.HalfUnghia
                NEdge = 4
            Case SubVaultType.Padiglione
                NEdge = 4
            Case SubVaultType.HalfPadiglione
                NEdge = 4
            Case SubVaultType.Arco
                NEdge = 2
            Case SubVaultType.Dome
                NEdge = 1
            Case SubVaultType.Custom
                NEdge = 0
        End Select
    End Sub

End Class
