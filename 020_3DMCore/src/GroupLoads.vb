' Holds how the frame loads of one element group are to be changed, and shows that setting as a
' row in a ListView. Add creates the row and stores this object in its Tag. Update rewrites that
' row from ModifyFrame and FrameLoad, so the row shows only the state as of its last call. The two
' mapping functions convert between the enum and an index from 0 to 3.
Option Strict Off
Option Explicit On
Imports BaseLyr

Public Class GroupLoads
  Public Group As ElementGroup
  Public ModifyFrame As LoadModificationType
  ''' <summary>
  ''' The constructor starts this at zero, and it is displayed only for Replace and Add.
  ''' </summary>
  Public FrameLoad As Vector3F

  ''' <summary>
  ''' The declaration order matches the indexes 0 to 3 used by the two mapping functions below.
  ''' </summary>
  Public Enum LoadModificationType
    DoNotModify
    Clear
    Replace
    Add
  End Enum

  Public Sub New(ByVal gr As ElementGroup)
    Group = gr
    ModifyFrame = LoadModificationType.DoNotModify
    FrameLoad = New Vector3F(0, 0, 0)
  End Sub

  Public Sub Add(ByVal lw As ListView)
    Dim a As ListViewItem = lw.Items.Add(Group.Name)
    ' The Tag lets code holding only the ListViewItem get this GroupLoads back.
    a.Tag = Me
    Update(a, lw)
  End Sub

  Public Sub Update(ByVal it As ListViewItem, ByVal lw As ListView)
    ' Clearing first keeps repeated calls from appending extra columns, so the row always ends
    ' with exactly one detail column.
    it.SubItems.Clear()
    it.Text = Group.Name
    Select Case ModifyFrame
      Case LoadModificationType.DoNotModify : it.SubItems.Add(lang3dm.Language.GetFromDictionary("GroupLoads", "GroupLoads_Msg001"))
      Case LoadModificationType.Clear : it.SubItems.Add(lang3dm.Language.GetFromDictionary("GroupLoads", "GroupLoads_Msg002"))
      ' Replace and Add append the load vector to the localized label, while Clear and DoNotModify
      ' show the label alone.
      Case LoadModificationType.Replace : it.SubItems.Add(lang3dm.Language.GetFromDictionary("GroupLoads", "GroupLoads_Msg003") & FrameLoad.GetString(False, False))
      Case LoadModificationType.Add : it.SubItems.Add(lang3dm.Language.GetFromDictionary("GroupLoads", "GroupLoads_Msg004") & FrameLoad.GetString(False, False))
    End Select

    ' Width -1 sizes each column to its longest item.
    lw.Columns.Item(0).Width = -1
    lw.Columns.Item(1).Width = -1
  End Sub


  ''' <summary>
  ''' An unlisted value gives -1.
  ''' </summary>
  Public Function GetModificationTypeAsIndex(ByVal t As LoadModificationType) As Integer
    Select Case t
      Case LoadModificationType.DoNotModify : Return 0
      Case LoadModificationType.Clear : Return 1
      Case LoadModificationType.Replace : Return 2
      Case LoadModificationType.Add : Return 3
      Case Else : Return -1
    End Select
  End Function
  ''' <summary>
  ''' An index outside 0 to 3 falls back to DoNotModify.
  ''' </summary>
  Public Function GetModificationTypeFromIndex(ByVal i As Integer) As LoadModificationType
    Select Case i
      Case 0 : Return LoadModificationType.DoNotModify
      Case 1 : Return LoadModificationType.Clear
      Case 2 : Return LoadModificationType.Replace
      Case 3 : Return LoadModificationType.Add
      Case Else : Return LoadModificationType.DoNotModify
    End Select
  End Function
End Class
