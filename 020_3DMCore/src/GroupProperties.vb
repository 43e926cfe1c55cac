' Per-group override settings for thickness, materials and frame properties, where each value
' counts only when its Modify flag is set. Add puts a row for the group into a ListView, tags it
' with this object and fills it through Update, which can be called again on the same item to
' refresh it. The Modify flags for the frame settings are typed Object but hold Booleans.
Option Strict Off
Option Explicit On
Imports BaseLyr

Public Class GroupProperties
  Public Group As ElementGroup
  Public Belongs As Boolean
  Public ModifyThickness As Boolean
  Public Thickness As Single
  Public ModifyMatShear As Boolean
  Public MatShear As SimpleMaterial
  Public ModifyMatBending As Boolean
  Public MatBending As SimpleMaterial
  Public ModifyMatSliding As Boolean
  Public MatSliding As SimpleMaterial
  Public ModifyFrameSection As Object
  Public FrameSection As Section
  Public ModifyFrameInteract As Object
  Public FrameInteract As Boolean
  Public ModifyFrameBehaviour As Object
  Public FrameBehaviour As Integer

  Public Sub New(ByVal gr As ElementGroup, ByVal bel As Boolean)
    Group = gr
    Belongs = bel
    ModifyThickness = False : Thickness = 10
    ModifyMatShear = False
    ModifyMatBending = False
    ModifyMatSliding = False
    ModifyFrameSection = False
    ModifyFrameInteract = False
    ModifyFrameBehaviour = False
    MatShear = Nothing : MatBending = Nothing : MatSliding = Nothing
    ' The default section is the model's first frame section, or Nothing when the model has none.
    If group.model.Elements.FrameSections.Count > 0 Then
      FrameSection = Group.model.Elements.FrameSections(0)
    Else
      FrameSection = Nothing
    End If

    FrameInteract = False
    ' The default behaviour is the plane beam (2D).
    FrameBehaviour = FrameTemplate.BehaviourType.BH
  End Sub


  Public Sub Add(ByVal lw As ListView)
    Dim a As ListViewItem
    If Belongs Then
      ' The doubled quotes put the group name in quotation marks after a localized prefix chosen
      ' by Belongs.
      a = lw.Items.Add(lang3dm.Language.GetFromDictionary("GroupProperties", "GroupProperties_Msg001") & """" & Group.Name & """")
    Else
      a = lw.Items.Add(lang3dm.Language.GetFromDictionary("GroupProperties", "GroupProperties_Msg002") & """" & Group.Name & """")
    End If

    a.Tag = Me
    Update(a, lw)
  End Sub

  Public Sub Update(ByVal it As ListViewItem, ByVal lw As ListView)
    ' Clearing sub-items also removes the item text, which is sub-item 0, so it is saved and put
    ' back before the seven value columns are added.
    Dim s As String = it.Text
    it.SubItems.Clear()
    it.Text = s
    If ModifyThickness Then
      it.SubItems.Add(FormatStd(Thickness))
    Else
      it.SubItems.Add(lang3dm.Language.GetFromDictionary("GroupProperties", "GroupProperties_Msg003"))
    End If
    ' When a Modify flag is set, the matching material or section must not be Nothing, because its
    ' Name is read.
    If ModifyMatShear Then
      it.SubItems.Add(MatShear.Name)
    Else
      it.SubItems.Add(lang3dm.Language.GetFromDictionary("GroupProperties", "GroupProperties_Msg004"))
    End If
    If ModifyMatBending Then
      it.SubItems.Add(MatBending.Name)
    Else
      it.SubItems.Add(lang3dm.Language.GetFromDictionary("GroupProperties", "GroupProperties_Msg005"))
    End If
    If ModifyMatSliding Then
      it.SubItems.Add(MatSliding.Name)
    Else
      it.SubItems.Add(lang3dm.Language.GetFromDictionary("GroupProperties", "GroupProperties_Msg006"))
    End If

    If ModifyFrameSection Then
      it.SubItems.Add(FrameSection.Name)
    Else
      it.SubItems.Add(lang3dm.Language.GetFromDictionary("GroupProperties", "GroupProperties_Msg007"))
    End If
    If ModifyFrameInteract Then
      If FrameInteract Then
        it.SubItems.Add(lang3dm.Language.GetFromDictionary("GroupProperties", "GroupProperties_Msg008"))
      Else
        it.SubItems.Add(lang3dm.Language.GetFromDictionary("GroupProperties", "GroupProperties_Msg009"))
      End If
    Else
      it.SubItems.Add(lang3dm.Language.GetFromDictionary("GroupProperties", "GroupProperties_Msg010"))
    End If
    If ModifyFrameBehaviour Then
      ' Values other than 1, 2 or 3 add no sub-item, leaving the last column blank.
      Select Case FrameBehaviour
        Case 1 : it.SubItems.Add("1D")
        Case 2 : it.SubItems.Add("2D")
        Case 3 : it.SubItems.Add("3D")
      End Select
    Else
      it.SubItems.Add(lang3dm.Language.GetFromDictionary("GroupProperties", "GroupProperties_Msg011"))
    End If

    ' Width -1 sizes each column to its longest item; the ListView must have at least eight
    ' columns.
    lw.Columns.Item(0).Width = -1
    lw.Columns.Item(1).Width = -1
    lw.Columns.Item(2).Width = -1
    lw.Columns.Item(3).Width = -1
    lw.Columns.Item(4).Width = -1
    lw.Columns.Item(5).Width = -1
    lw.Columns.Item(6).Width = -1
    lw.Columns.Item(7).Width = -1
  End Sub
End Class
