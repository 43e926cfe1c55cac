' Represents a vault surface. The constructor adds six localized child nodes under the given tree
' node, attaches drawings and initialises polygons, and Type reports the vault element kind.
' AssignLoads walks the quads and, for each one, derives heights and filler weights from the vault
' properties and load data. Both must be assigned before the call, since they start as Nothing.
Imports System.Math
Imports System.Windows.Forms

Imports BaseLyr
Imports BaseLyr.BaseMain
Imports BaseLyr.UtilBase
Imports dxi.MathUtilities

Imports lang3dm.Language

Public Class Vault

    Inherits Surface

    Public Properties As VaultProperties = Nothing
    Public VaultLoad As VaultLoad = Nothing
    Public SubVaults As New SubVaultCollection

    ''' <summary>
    ''' tn must not be Nothing, because child nodes are added here without the check Wall makes.
    ''' </summary>
    Public Sub New(ByVal id1 As Integer, ByVal mo As Model, ByVal idx As Integer, ByVal tn As TreeNode, ByVal mi As MenuItem)

        MyBase.New(id1, mo, idx, tn, mi)

        Me.TreeNodeQuads = tn.Nodes.Add(GetFromDictionary("Vault", "Vault_Msg001"))
        Me.TreeNodeQuads.Tag = New TreeNodeTag("Vault", "Vault_Msg001", "", Nothing, "")
        Me.TreeNodeQuads.ImageIndex = 7
        Me.TreeNodeQuads.SelectedImageIndex = 8

        Me.TreeNodeVertexes = tn.Nodes.Add(GetFromDictionary("Vault", "Vault_Msg002"))
        Me.TreeNodeVertexes.Tag = New TreeNodeTag("Vault", "Vault_Msg002", "", Nothing, "")
        Me.TreeNodeVertexes.ImageIndex = 7
        Me.TreeNodeVertexes.SelectedImageIndex = 8

        Me.TreeNodeFrames = tn.Nodes.Add(GetFromDictionary("Vault", "Vault_Msg003"))
        Me.TreeNodeFrames.Tag = New TreeNodeTag("Vault", "Vault_Msg003", "", Nothing, "")
        Me.TreeNodeFrames.ImageIndex = 7
        Me.TreeNodeFrames.SelectedImageIndex = 8

        Me.TreeNodeFoundations = tn.Nodes.Add(GetFromDictionary("Vault", "Vault_Msg004"))
        Me.TreeNodeFoundations.Tag = New TreeNodeTag("Vault", "Vault_Msg004", "", Nothing, "")
        Me.TreeNodeFoundations.ImageIndex = 7
        Me.TreeNodeFoundations.SelectedImageIndex = 8

        Me.TreeNodeRestraints = tn.Nodes.Add(GetFromDictionary("Vault", "Vault_Msg005"))
        Me.TreeNodeRestraints.Tag = New TreeNodeTag("Vault", "Vault_Msg005", "", Nothing, "")
        Me.TreeNodeRestraints.ImageIndex = 7
        Me.TreeNodeRestraints.SelectedImageIndex = 8

        Me.TreeNodeInterfaces = tn.Nodes.Add(GetFromDictionary("Vault", "Vault_Msg006"))
        Me.TreeNodeInterfaces.Tag = New TreeNodeTag("Vault", "Vault_Msg006", "", Nothing, "")
        Me.TreeNodeInterfaces.ImageIndex = 7
        Me.TreeNodeInterfaces.SelectedImageIndex = 8

        Me.AttachedDrawings = New ElementAttachedDrawings(Me.model, Me)

        InitPolygons(Nothing, False)

    End Sub

    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return Model.elemVault
        End Get
    End Property

    Public Sub AssignLoads()
        Dim HrInterno As Single
        Dim HrFiller1 As Single
        Dim HrFiller2 As Single

        Dim Baseq1 As Single
        Dim Baseq2 As Single
        Dim v0 As New Vector3F
        Dim ar1 As Single
        Dim ar2 As Single

        For Each quadf As Quad In Me.Elements.Quads
            Baseq1 = 0
            v0 = quadf.G
            ' Height from the quad centroid up to the crown level z + Radius. E.g. z = 300, Radius
            ' = 200 and a centroid at 450 give 50. FillerRatio = 1 then splits this into 25 and
            ' 25, so Baseq1 = 25 · wFiller1.
            HrInterno = (Me.Properties.z + Me.Properties.Radius - v0.z)
            ar1 = quadf.PlanArea()
            HrFiller1 = (HrInterno) / (1 + Me.VaultLoad.FillerRatio)
            Baseq1 = Baseq1 + (HrInterno - HrFiller1) * VaultLoad.wFiller1
            Baseq2 = Me.VaultLoad.wFiller2
        Next
    End Sub

End Class
