' TextureCustomQuota keeps a share value and fills a fixed integer array in call order through
' Add; TextureCustomQuotaCollection lists these records with typed indexed access and a removal
' that reports a bad index by message.
Imports System.Windows.Forms

Public Class TextureCustomQuota
  ''' <summary>
  ''' % sul totale
  ''' </summary>
  Public Quota As Single
  ''' <summary>
  ''' Numero vertici (da togliere ad 1 per avere il numero di angoli)
  ''' </summary>
  Public N As Integer
  ''' <summary>
  ''' Indice del corner edge sul totale
  ''' </summary>
  Public CornerEdge() As Integer
  Public IndexToBeAssigned As Integer

  Public Sub New(q As Single, nce As Integer)

    Quota = q
    N = nce
    ' ReDim with upper bound nce gives nce + 1 slots, so with nce = 3 four Add calls fit and a
    ' fifth throws IndexOutOfRangeException.
    ReDim CornerEdge(nce)
    IndexToBeAssigned = 0
  End Sub

  ''' <summary>
  ''' Writes at the cursor, then advances it, so values land in call order.
  ''' </summary>
  Public Sub Add(ce As Integer)
    CornerEdge(IndexToBeAssigned) = ce
    IndexToBeAssigned += 1
  End Sub
End Class

Public Class TextureCustomQuotaCollection
  Inherits ElementCollectionBase

  Public Overloads Sub Add(ByVal TextureCustomQuota As TextureCustomQuota)
    List.Add(TextureCustomQuota)
  End Sub

  Public Overloads Sub Remove(ByVal index As Int32)
    ' For an index such as 5 when Count is 3, only a message is shown and nothing is removed.
    If index > (Count() - 1) Or index < 0 Then
      ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("TextureCustomQuotaCollection", "TextureCustomQuotaCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
    Else
      List.RemoveAt(index)
    End If
  End Sub

  Public Overloads Default Property TextureCustomQuotaCollection(ByVal index As Int32) As TextureCustomQuota
    Get
      Return CType(List.Item(index), TextureCustomQuota)
    End Get
    Set(ByVal Value As TextureCustomQuota)
      List.Item(index) = Value
    End Set
  End Property

End Class
