' Three material classes each pass the material type object the model holds for their kind to the
' SimpleMaterial constructor, together with the model, an index, a name and a tree node. A
' separate index-based collection stores SimpleMaterialType objects.
Imports ThemeManagementUI

Public Class SimpleMaterialCoulomb
    Inherits SimpleMaterial

    Public Sub New(ByVal m As Model, ByVal midx As Integer, ByVal n As String, ByVal t_node As TreeNode)
        MyBase.New(m, midx, n, m.MatTypeCoulomb, t_node)
    End Sub

    Function GetGammaR(ByVal i As Integer) As Single
        ' Returns the value of the "gr" property at position i, read through GetProp.
        Return GetProp("gr", i)
    End Function
End Class

Public Class SimpleMaterialElastoPlastic
    Inherits SimpleMaterial

    Public Sub New(ByVal m As Model, ByVal midx As Integer, ByVal n As String, ByVal t_node As TreeNode)
        MyBase.New(m, midx, n, m.MatTypeElastoPlastic, t_node)
    End Sub


End Class
Public Class SimpleMaterialLinearElastic
    Inherits SimpleMaterial

    Sub New(ByVal m As Model, ByVal midx As Integer, ByVal n As String, ByVal t_node As TreeNode)
        MyBase.New(m, midx, n, m.MatTypeLinearElastic, t_node)
    End Sub


End Class


Public Class SimpleMaterialTypeCollection
    Inherits ElementCollectionBase

    Sub Add(ByVal mat As SimpleMaterialType)
        List.Add(mat)
    End Sub

    Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a localized message and leaves the list unchanged.
        If index > Count() - 1 Or index < 0 Then
            ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("SimpleMaterialTypeCollection", "SimpleMaterialTypeCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub

    'Proprietà
    Default Property MaterialTypeCollection(ByVal index As Integer) As SimpleMaterialType
        Get
            MaterialTypeCollection = CType(List.Item(index), SimpleMaterialType)
        End Get
        Set(ByVal Value As SimpleMaterialType)
            List.Item(index) = Value
        End Set
    End Property


End Class
