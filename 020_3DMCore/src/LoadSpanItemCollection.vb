Imports System.Windows.Forms

Public Class LoadSpanItemCollection
    Inherits System.Collections.CollectionBase
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub Add(ByVal LoadSpanItem As LoadSpanItem)
        List.Add(LoadSpanItem)
    End Sub

    Default Public Property LoadSpanItemCollection(ByVal index As Integer) As LoadSpanItem
        Get
            Return CType(List.Item(index), LoadSpanItem)
        End Get
        Set(ByVal Value As LoadSpanItem)
            List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' An index outside 0 to Count-1 does not throw. A message is shown and nothing is removed.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is an object at the supplied 
        ' index.
        If index > Count - 1 Or index < 0 Then
            ' If no object at index show a message.

            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("LoadSpanItemCollection", "LoadSpanItemCollection_Msg001") _
                                                     , "3DMacro", MessageBoxButtons.OK)
        Else
            ' If object present at index remove it.
            List.RemoveAt(index)
        End If
    End Sub
End Class
