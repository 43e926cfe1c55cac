' Holds OverridingReinforce entries in an untyped list and decides, for each corrective
' coefficient ID, whether a reinforcement applies. An explicit Applied or NotApplied state decides
' the answer, and an Inherited state defers to the masonry material. Lookups scan in insertion
' order and stop at the first entry whose Reinforce ID matches, so a duplicate ID added later is
' never consulted. Errors can be written to a ListView, grouped by wall when a panel is given.
Imports ThemeManagementUI

Public Class OverridingReinforceCollection
   Inherits System.Collections.CollectionBase

   Public Sub New()
   End Sub

   Public Sub Add(ByVal OverridingReinforce As OverridingReinforce)
      List.Add(OverridingReinforce)
   End Sub

   Public Sub Remove(ByVal index As Integer)
      ' Check to see if there is an item at the supplied index.
      If index > Count - 1 Or index < 0 Then
         ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("OverridingReinforceCollection", "OverridingReinforceCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
      Else
         List.RemoveAt(index)
      End If
   End Sub

   Public Property OverridingReinforceCollection(ByVal index As Integer) As OverridingReinforce
      Get
         Return CType(List.Item(index), OverridingReinforce)
      End Get
      'This code will allow us to change the value
      Set(ByVal Value As OverridingReinforce)
         Me.List.Item(index) = Value
      End Set
   End Property

   'Item is the default property.
   Default ReadOnly Property Item(ByVal index As Integer) As OverridingReinforce
      Get
         Return CType(List.Item(index), OverridingReinforce)
      End Get
   End Property


   Public Function GetCC(ByVal id As Regulation.CCIDEnum, ByVal mat As MasonryMaterial) As Boolean
      ' When no entry matches the ID, the loop ends without a Return and the function yields the
      ' Boolean default, False.
      For Each o As OverridingReinforce In List
         If o.Reinforce.ID = id Then
            If o.ReinforceState = OverridingReinforce.ReinforceStateEnum.Applied Then
               Return True
            ElseIf o.ReinforceState = OverridingReinforce.ReinforceStateEnum.NotApplied Then
               Return False
            Else
               Return mat.GetCC(id)
            End If
         End If
      Next
   End Function

   ''' <summary>
   ''' Returns Nothing when no entry has the ID, so callers must check the result before using it.
   ''' </summary>
   Public Function FindCC(ByVal id As Regulation.CCIDEnum) As OverridingReinforce
      For Each o As OverridingReinforce In List
         If o.Reinforce.ID = id Then
            Return o
         End If
      Next
   End Function

   Public Function CheckValidity(ByVal mat As MasonryMaterial, ByVal lv As System.Windows.Forms.ListView, Optional ByVal Panel As Panel = Nothing) As Boolean


   End Function

   Private Sub add_error_to_listview(ByVal lv As System.Windows.Forms.ListView, ByVal msg As String, ByVal panel As Panel)
      ' With no ListView, the message is silently dropped.
      If Not lv Is Nothing Then
         If panel Is Nothing Then
            lv.Items.Add(msg, 0)
         Else
            ' Groups are keyed by the wall Id as text. Str puts a leading space before
            ' non-negative numbers and Trim removes it, so wall 12 gives the key "12" and later
            ' errors for that wall join the same group.
            Dim lvg As ListViewGroup = lv.Groups.Item(Trim(Str(panel.Wall.Id)))
            If lvg Is Nothing Then
               lvg = New ListViewGroup(Trim(Str(panel.Wall.Id)), lang3dm.Language.GetFromDictionary("OverridingReinforceCollection", "OverridingReinforceCollection_Msg005") & Trim(Str(panel.Wall.Id)))
               lv.Groups.Add(lvg)
            End If
            Dim item As New System.Windows.Forms.ListViewItem(panel.ElementName(False), 0)
            item.SubItems.Add(msg)
            item.Group = lvg
            lv.Items.Add(item)
         End If
      End If
   End Sub

End Class
