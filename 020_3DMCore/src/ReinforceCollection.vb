Imports System
Imports System.Collections.Generic
Imports ThemeManagementUI

''' <summary>
''' Catalogue of the available reinforces. Callers index it by position.
''' </summary>
Public Class ReinforceCollection
   Inherits System.Collections.CollectionBase

   Public Sub New()
   End Sub

   Public Sub Add(ByVal Reinforce As Reinforce)
      List.Add(Reinforce)
   End Sub

   ''' <summary>
   ''' An out-of-range index shows a message and leaves the list unchanged instead of throwing.
   ''' </summary>
   Public Sub Remove(ByVal index As Integer)
      ' Check to see if there is an item at the supplied index.
      If index > Count - 1 Or index < 0 Then
         ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("ReinforceCollection", "ReinforceCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
      Else
         List.RemoveAt(index)
      End If
   End Sub

   ''' <summary>
   ''' A bad index here is not checked. The underlying List throws ArgumentOutOfRangeException.
   ''' </summary>
   Public Property ReinforceCollection(ByVal index As Integer) As Reinforce
      Get
         Return CType(List.Item(index), Reinforce)
      End Get
      'This code will allow us to change the value
      Set(ByVal Value As Reinforce)
         Me.List.Item(index) = Value
      End Set
   End Property

   'Item is the default property.
   Default ReadOnly Property Item(ByVal index As Integer) As Reinforce
      Get
         Return CType(List.Item(index), Reinforce)
      End Get
   End Property

End Class
