''' <summary>
''' One row of an editable property list, tied to an EditableListView, a cEditableGroup and a grid
''' Cell. One of the Set* initialisers picks the row kind (plain display, text, combo choice,
''' element link or format link), and each fills in permission through SetPermission. Combo rows are
''' filled by the list helpers, which all go through AddToComboList. That method needs Cell to be a
''' DataGridViewComboBoxCell, with Index already set by SetCombo, so the initial choice can be
''' selected. For link rows, GetLinkText builds the displayed text. ElementModified refreshes the
''' row from a changed element and notifies the owning view.
''' </summary>
Public Class PropBoxItem
    Public EditableListView As EditableListView
    Public Group As cEditableGroup
    Enum ItemTypeEnum
        Show
        Text
        List
        Element
        [Format]
    End Enum
    Public Id As Integer                        'unique id for the input item
    Public Caption As String
    Public Txt As String
    Public Unit As String
    Public Icon As Integer
    Public Permission As EditableItemPermission
    Public ItemType As ItemTypeEnum
    Public Index As Integer 'index #
    Public LinkToElement As Element 'element pointed by this item
    ''' <summary>
    ''' Icon shown by SetDataFrom in place of the element's own icon when the link is Nothing.
    ''' </summary>
    Private NoLinkIcon As Integer 'icon to be visualized when reference to link is invalid
    Public LinkToFormat As PastableFormat
    Protected SubIndex As Integer
    Private Selected As Boolean
    Public Cell As DataGridViewCell

    ''' <summary>
    ''' Display-only row: Id is forced to 0, and permission always becomes the default New
    ''' EditableItemPermission(True).
    ''' </summary>
    Public Sub SetShow(ByVal edlw As EditableListView, gr As cEditableGroup, capt As String, t As String, icn As Integer, Optional unt As String = "")
        Me.EditableListView = edlw
        Group = gr
        Id = 0
        ItemType = ItemTypeEnum.Show
        Caption = capt
        Icon = icn
        Txt = t
        Unit = unt
        SetPermission(Nothing)
    End Sub

    Public Sub SetText(ByVal edlw As EditableListView, gr As cEditableGroup, idd As Integer, capt As String, t As String, icn As Integer, Optional perm As EditableItemPermission = Nothing)
        Me.EditableListView = edlw
        Group = gr
        Id = idd
        ItemType = ItemTypeEnum.Text
        Caption = capt
        Icon = icn
        Txt = t
        SetPermission(perm)
    End Sub

    ''' <summary>
    ''' Txt is cleared because the row's text comes from the combo items; idx is the position to
    ''' preselect, and AddToComboList applies it once enough items exist.
    ''' </summary>
    Public Sub SetCombo(ByVal edlw As EditableListView, gr As cEditableGroup, idd As Integer, capt As String, idx As Integer, icn As Integer, Optional perm As EditableItemPermission = Nothing)
        Me.EditableListView = edlw
        Group = gr
        Id = idd
        ItemType = ItemTypeEnum.List
        Caption = capt
        Icon = icn
        Txt = ""
        Index = idx
        SetPermission(perm)
    End Sub

    ''' <summary>
    ''' Icon and Txt are not set here; SetDataFrom derives them from the link, or from NoLinkIcon
    ''' when there is none.
    ''' </summary>
    Public Sub SetElement(ByVal edlw As EditableListView, gr As cEditableGroup, idd As Integer, capt As String, Link As Element, Optional nolink As Integer = 0, Optional perm As EditableItemPermission = Nothing)
        Me.EditableListView = edlw
        Group = gr
        Id = idd
        ItemType = ItemTypeEnum.Element
        Caption = capt
        NoLinkIcon = nolink
        SetPermission(perm)
        LinkToElement = Link
    End Sub

    Public Sub SetFormat(ByVal edlw As EditableListView, gr As cEditableGroup, idd As Integer, capt As String, Link As PastableFormat, Optional nolink As Integer = 0, Optional perm As EditableItemPermission = Nothing)
        Me.EditableListView = edlw
        Group = gr
        Id = idd
        ItemType = ItemTypeEnum.Format
        Caption = capt
        NoLinkIcon = nolink
        SetPermission(perm)
        LinkToFormat = Link
    End Sub

    ''' <summary>
    ''' A Nothing permission is replaced by New EditableItemPermission(True); any other instance is
    ''' stored as given.
    ''' </summary>
    Public Sub SetPermission(perm As EditableItemPermission)
        If perm Is Nothing Then
            Me.Permission = New EditableItemPermission(True)
        Else
            Me.Permission = perm
        End If
    End Sub

    Public Function GetChoiceIndex() As Integer
        Return Index
    End Function

    ''' <summary>
    ''' With ShowNew the extra leading entry moves every wall down one position, so Index must count
    ''' it. The wall with Id 0 gets a fixed dictionary caption instead of its element name.
    ''' </summary>
    Public Sub SetWallList(ByVal model As Model, Optional ShowNew As Boolean = False)
        Dim wall As Surface
        If ShowNew Then
            AddToComboList(lang3dm.Language.GetFromDictionary("PropBoxItem", "PropBoxItem_Msg001"))
        End If
        For Each wall In model.Elements.Walls
            If wall.Id = 0 Then
                AddToComboList(lang3dm.Language.GetFromDictionary("PropBoxItem", "PropBoxItem_Msg002"))
            Else
                AddToComboList(wall.ElementName(False))
            End If
        Next wall
    End Sub
    Public Sub SetSectionList(ByVal model As Model)
        Dim sec As Section
        For Each sec In model.Elements.FrameSections
            AddToComboList(sec.Name)
        Next sec
    End Sub
    ''' <summary>
    ''' Entries are added in the order shown, so combo position 0 is the first dictionary message.
    ''' </summary>
    Public Sub SetYesNoList()
        AddToComboList(lang3dm.Language.GetFromDictionary("PropBoxItem", "PropBoxItem_Msg003"))
        AddToComboList(lang3dm.Language.GetFromDictionary("PropBoxItem", "PropBoxItem_Msg004"))
    End Sub
    Public Sub SetNoYesList()
        AddToComboList(lang3dm.Language.GetFromDictionary("PropBoxItem", "PropBoxItem_Msg005"))
        AddToComboList(lang3dm.Language.GetFromDictionary("PropBoxItem", "PropBoxItem_Msg006"))
    End Sub
    Public Sub SetDimensionList()
        AddToComboList(lang3dm.Language.GetFromDictionary("PropBoxItem", "PropBoxItem_Msg007"))
        AddToComboList(lang3dm.Language.GetFromDictionary("PropBoxItem", "PropBoxItem_Msg008"))
        AddToComboList(lang3dm.Language.GetFromDictionary("PropBoxItem", "PropBoxItem_Msg009"))
    End Sub
    Public Sub SetBodySubType(ByVal b As Body)
        ' Adds one caption for each of the sub-type values 0 to 3, in that order, so the combo
        ' position equals the sub-type value.
        For i As Integer = 0 To 3
            AddToComboList(b.SubTypeString(CType(i, Body.SubTypeConstant)))
        Next
    End Sub
    Public Sub SetBodySubType(ByVal b As CompoundBody)
        For i As Integer = 0 To 3
        Next
    End Sub
    Public Sub SetBodySubType(ByVal b As SimpleBody)
        For i As Integer = 0 To 3
            AddToComboList(b.SubTypeString(CType(i, SimpleBody.SubTypeConstant)))
        Next
    End Sub
    ''' <summary>
    ''' A fixed caption comes first, then 1-based numbers; for nElementary = 3 the items are
    ''' caption, "1", "2", "3", so position k refers to elementary k-1. Trim removes the leading
    ''' space that Str gives positive numbers.
    ''' </summary>
    Public Sub SetBodyElementary(ByVal b As Body)
        AddToComboList(lang3dm.Language.GetFromDictionary("PropBoxItem", "PropBoxItem_Msg010"))
        For i As Integer = 0 To b.nElementary - 1
            AddToComboList(Trim(Str(i + 1)))
        Next
    End Sub
    Public Sub SetList(ByVal list As BaseLyr.StringCollection)
        Dim s As String
        For Each s In list
            AddToComboList(s)
        Next s
    End Sub
    ''' <summary>
    ''' After each add, once Items.Count exceeds Index the value is set to the item at Index. For
    ''' example, with Index = 2 it is first set on the third add and set again to that same item on
    ''' later adds. If Index is never reached, the value stays unset.
    ''' </summary>
    Public Sub AddToComboList(ByVal s As String)
        CType(Cell, DataGridViewComboBoxCell).Items.Add(s)
        If CType(Cell, DataGridViewComboBoxCell).Items.Count > Index Then
            CType(Cell, DataGridViewComboBoxCell).Value = CType(Cell, DataGridViewComboBoxCell).Items(Index)
        End If
    End Sub

    ''' <summary>
    ''' SetDataFrom must run first so that the link, icon and text are current before the view is
    ''' refreshed and the link-modify event receives this row.
    ''' </summary>
    Public Sub ElementModified(element As Element)
        SetDataFrom(element)
        EditableListView.Refresh()
        EditableListView.RaiseElementLinkModify(Me)
    End Sub

    ''' <summary>
    ''' Valid only for Element and Format rows; other row types raise error 200. A node shows its Id
    ''' followed by its coordinates, other elements show their element name, and a missing link
    ''' shows a dictionary placeholder.
    ''' </summary>
    Public Function GetLinkText() As String
        Dim s As String
        If ItemType = ItemTypeEnum.Element Then

            If LinkToElement Is Nothing Then
                s = lang3dm.Language.GetFromDictionary("PropBoxItem", "PropBoxItem_Msg011")
            ElseIf LinkToElement.Type = ElementType.Node Then
                s = Trim(Str(CType(LinkToElement, Node).Id)) & " " & CType(LinkToElement, Node).GetAsVector3F.GetString(False, False)
            Else
                s = LinkToElement.ElementName(False)
            End If
        ElseIf ItemType = ItemTypeEnum.Format Then

            If LinkToFormat Is Nothing Then
                s = lang3dm.Language.GetFromDictionary("PropBoxItem", "PropBoxItem_Msg012")
            Else
                s = LinkToFormat.Name
            End If
        Else
            Error 200
        End If
        Return s
    End Function

    ''' <summary>
    ''' Replaces the link, then rebuilds Icon and Txt from it, falling back to NoLinkIcon when elem
    ''' is Nothing.
    ''' </summary>
    Public Sub SetDataFrom(elem As Element)
        LinkToElement = elem
        If LinkToElement Is Nothing Then
            Icon = NoLinkIcon
        Else
            Icon = LinkToElement.IconIndex
        End If
        Txt = GetLinkText()
        UpdateView()
    End Sub
    Public Sub UpdateView()
    End Sub

End Class
