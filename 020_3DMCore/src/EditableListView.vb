' A WinForms user control that shows the properties of one element, or of the model, as stacked
' groups of items inside a scrolling panel, with a strip of command links below. A host calls Init
' once to bind the model and three tool strip labels, picks the header with SetElementNone,
' SetModel or SetElement, then fills the view with AddGroup followed by Add...Item calls, each
' appending to the group added most recently. Wrapping many additions in BeginUpdate and EndUpdate
' defers the layout pass to the end. Items report edits back through Modified and
' RaiseElementLinkModify, which record the item and raise events for the host.
Imports ThemeManagementUI
Imports System.Windows.Forms
Imports _3DMCore.EditableListView
Imports lang3dm
Imports BaseLyr

''' <summary>
''' This control is a special propertybox control.
''' An advanced propertybox is a list view that contains objects of different subclasses derived from the
''' main class.
''' </summary>
''' <remarks></remarks>
Public Class EditableListView
Inherits UserControl


    Public SourceElement As Element
    Public ElementType As Integer ' Type of the element shown: 0 for none, -1 for the model
    Public Editable As Boolean
    ''' <summary>
    ''' Target group for every Add...Item call. Clear resets it to Nothing, so the next item added
    ''' after a Clear first creates a default group.
    ''' </summary>
    Public LastGroup As cEditableGroup
    ''' <summary>
    ''' Set just before AfterItemModified or AfterElementLinkModify is raised, so handlers can read
    ''' which item changed.
    ''' </summary>
    Public LastModifiedItem As PropBoxItem
    Const Margin As Single = 5
    ''' <summary>
    ''' Running vertical offset while stacking controls; RearrangeControls recomputes it from the
    ''' current scroll position on each pass.
    ''' </summary>
    Dim CurrentPosition As Single
    ''' <summary>
    ''' While True, RearrangeControls does nothing; BeginUpdate sets it and EndUpdate clears it.
    ''' </summary>
    Dim UnderEditing As Boolean
    Public model As Model
    ''' <summary>
    ''' Header labels: PBElement names the object shown, PBParent1 and PBParent2 show its owners,
    ''' and their Tag holds the owning element or Nothing when the owner is the model.
    ''' </summary>
    Private PBElement As ToolStripLabel
    Private PBParent1 As ToolStripLabel
    Private PBParent2 As ToolStripLabel

    Public Enum tagType
        tagGroup = 1
    End Enum


#Region "Class Properties"

#End Region

#Region "Constructor-Destructor"
    Sub New()
        Me.InitializeComponent()
        CurrentPosition = 0
    End Sub
#End Region

    ' EVENTI

    Public Event AfterItemModified(Element As Element)
    Public Event AfterElementLinkClick(ByVal Element As Element)
    Public Event AfterElementLinkModify(ByVal id As Integer, ByVal SourceElement As Element, ByVal ModifiedElement As Element)
    Public Event AfterCommandClick(ByVal id As Integer)

#Region "State Sub"
    ''' <summary>
    ''' Initialize the properybox
    ''' </summary>
    Public Sub Init(ByVal Model_ As Model, ByVal PBElement_ As ToolStripLabel, ByVal PBParent1_ As ToolStripLabel, _
        ByVal PBParent2_ As ToolStripLabel, ByVal Col1 As String, ByVal Col2 As String, _
    Optional ImgList As ImageList = Nothing)
        ' The labels must be supplied here before any SetElement, SetModel or SetElementNone call,
        ' since those write to them without checking for Nothing.
        model = Model_
        PBElement = PBElement_
        PBParent1 = PBParent1_
        PBParent2 = PBParent2_

        ' Disposes any groups left from earlier use and resets the command links.
        Clear()
        Prepare()

        Editable = True
        CommandLinks1.Prepare()
        UnderEditing = False
    End Sub

    Public Sub SetElementNone()
        SourceElement = Nothing
        ElementType = 0
        PBElement.Text = Language.GetFromDictionary("EditableListView", "EditableListView_Msg001")
        PBParent1.Visible = False
        PBParent2.Visible = False
    End Sub

    Public Sub SetModel()
        ' With no model bound this does nothing, so the header keeps whatever it showed before.
        If Not Me.model Is Nothing Then
            SourceElement = Nothing
            ElementType = -1
            If model IsNot Nothing Then
                PBElement.Text = model.Name
            Else
                PBElement.Text = Language.GetFromDictionary("EditableListView", "EditableListView_Msg002")
            End If
            PBParent1.Visible = False
            PBParent2.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Builds the header trail from the element's ownership. A SimpleBody in a wall with ModelIndex
    ''' 0 shows its CBody then the model; any other element in such a wall shows only the model; an
    ''' element in a wall with another ModelIndex shows that wall then the model; an element not in
    ''' a wall shows only the model.
    ''' </summary>
    Public Sub SetElement(ByVal el As Element)
        SourceElement = el
        ElementType = el.Type
        PBElement.Text = el.ElementName(False)
        PBElement.Image = Nothing
        If el.BelongsTo = Element.BelongsToType.TheWall Then
            If CType(el, WallElement).Wall Is Nothing Then
                ' The source element and its name are already set at this point, so after this
                ' early exit the parent labels keep their previous text and visibility.
                ShowMessage.ShowMsg("Wall Nothing", MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                Exit Sub
            End If
            If CType(el, WallElement).Wall.ModelIndex = 0 Then
                If el.Type = _3DMCore.ElementType.SimpleBody Then
                    PBParent1.Text = CType(el, SimpleBody).CBody.ElementName(False)
                    PBParent1.Tag = CType(el, SimpleBody).CBody
                    PBParent1.Visible = True
                    PBParent2.Text = model.Name
                    PBParent2.Tag = Nothing
                    PBParent2.Visible = True
                Else
                    PBParent1.Text = model.Name
                    PBParent1.Tag = Nothing
                    PBParent1.Visible = True
                    PBParent2.Visible = False
                End If
            Else
                PBParent1.Text = CType(el, WallElement).Wall.ElementName(False)
                PBParent1.Tag = CType(el, WallElement).Wall
                PBParent1.Visible = True
                PBParent2.Text = model.Name
                PBParent2.Tag = Nothing
                PBParent2.Visible = True
            End If
        Else
            PBParent1.Text = model.Name
            PBParent1.Tag = Nothing
            PBParent1.Visible = True
            PBParent2.Visible = False
        End If
    End Sub

    Public Sub Clear()
        ' Disposing a child control removes it from Panel1.Controls, so index 0 always refers to
        ' the next remaining control and the loop ends when the panel is empty.
        While Panel1.Controls.Count > 0
            Panel1.Controls(0).Dispose()
        End While
        Panel1.Controls.Clear()
        LastGroup = Nothing
        CommandLinks1.Prepare()
    End Sub

    Public Sub Enable()
        Editable = True
    End Sub

    Public Sub Disable()
        Editable = False
    End Sub

    Private Sub Prepare()
    End Sub

    ''' <summary>
    ''' Hides the control and suspends layout so many items can be added without a restack each
    ''' time; EndUpdate must follow, or the control stays hidden and RearrangeControls stays inert.
    ''' </summary>
    Public Sub BeginUpdate()
        UnderEditing = True
        SuspendLayout()
        Visible = False
    End Sub

    Public Sub EndUpdate()
        ' The flag is cleared before RearrangeControls so that this final layout pass actually
        ' runs.
        UnderEditing = False
        RearrangeControls()
        ResumeLayout()
        Visible = True
    End Sub
    ''' <summary>
    ''' Adds a proprty group in the bottom of the listview.
    ''' </summary>
    ''' <returns>A cgroup object added to the listview</returns>
    ''' <remarks></remarks>
    Public Function AddGroup(ByVal Caption As String, Optional ByVal id As Integer = 0, Optional pref As PropBoxPreferences = Nothing) As cEditableGroup
        Dim g As New cEditableGroup
        If pref Is Nothing Then
            g.Sett(Me, id, Caption, Nothing)
        Else
            ' The group gets the stored preference entry for its id; with no preferences object it
            ' gets Nothing.
            g.Sett(Me, id, Caption, pref.Read(id))
        End If
        g.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        CurrentPosition += Margin
        ' The group goes to the end of the panel's controls, and RearrangeControls restacks it at
        ' the bottom, except during BeginUpdate.
        Panel1.Controls.Add(g)
        RearrangeControls()
        LastGroup = g
        Return g
    End Function

    ''' <summary>
    '''Add a Show name to the listview in the last group
    ''' </summary>
    ''' <remarks></remarks>
    Public Function AddShowItem(ByVal Caption As String, ByVal Text As String, ByVal Icon As Image) As PropBoxItem
        ' Items never need an explicit group: the first item after Init or Clear creates a default
        ' captioned group.
        If LastGroup Is Nothing Then
            AddGroup(Language.GetFromDictionary("EditableListView", "EditableListView_Msg003"), 0)
        End If
        Dim pb As New PropBoxItem
        pb.SetShow(Me, LastGroup, Caption, Text, 0, "")
        LastGroup.AddItem(pb)
        Return pb
    End Function

    ''' <summary>
    '''Add a Show name to the listview in the last group
    ''' </summary>
    Public Function AddShowItem(ByVal Caption As String, ByVal Text As String, ByVal Icon As Integer) As PropBoxItem
        If LastGroup Is Nothing Then
            AddGroup(Language.GetFromDictionary("EditableListView", "EditableListView_Msg004"))
        End If
        Dim pb As New PropBoxItem
        pb.SetShow(Me, LastGroup, Caption, Text, Icon, "")
        LastGroup.AddItem(pb)
        Return pb
    End Function

    ''' <summary>
    '''Add a Show name to the listview in the last group
    ''' </summary>
    Public Function AddShowItem(ByVal Caption As String, ByVal Value As Single, ByVal Unit As DimensionalFigure, ByVal Icon As Integer) As PropBoxItem
        If LastGroup Is Nothing Then
            AddGroup(Language.GetFromDictionary("EditableListView", "EditableListView_Msg005"))
        End If
        Dim pb As New PropBoxItem
        Dim Value1 As String = Nothing
        Dim Unit1 As String = Nothing
        ' Splits the value into a number string and a unit string for the model's current units;
        ' this needs Init to have bound a model first.
        UnitsCore.DimensionalValueSplitted(Value, Unit, Value1, Unit1, model.CurrentUnits)
        pb.SetShow(Me, LastGroup, Caption, Value1, Icon, Unit1)
        LastGroup.AddItem(pb)
        Return pb
    End Function

    Public Function AddTextItem(ByVal Id As Integer, ByVal Caption As String, ByVal Text As String, ByVal Icon As Integer) As PropBoxItem
        If LastGroup Is Nothing Then
            AddGroup(Language.GetFromDictionary("EditableListView", "EditableListView_Msg006"))
        End If
        Dim pb As New PropBoxItem
        pb.SetText(Me, LastGroup, Id, Caption, Text, Icon, Nothing)
        LastGroup.AddItem(pb)
        Return pb
    End Function

    Public Function AddTextItem(ByVal Id As Integer, ByVal Caption As String, ByVal Text As String, ByVal Icon As Image) As PropBoxItem
        If LastGroup Is Nothing Then
            AddGroup(Language.GetFromDictionary("EditableListView", "EditableListView_Msg007"))
        End If
        Dim pb As New PropBoxItem
        pb.SetText(Me, LastGroup, Id, Caption, Text, 0, Nothing)
        LastGroup.AddItem(pb)
        Return pb
    End Function

    ''' <summary>
    '''Add a caommand link
    ''' </summary>
    Public Sub AddCommandItem(ByVal Id As Integer, ByVal Text As String)
        ' The id comes back to the host through AfterCommandClick when the link is clicked.
        CommandLinks1.AddLink(Text, Id)
    End Sub

    Public Function AddElementLinkItem(ByVal Caption As String, ByVal Link As Element, _
    Optional ByVal nolink As Integer = 0, Optional ByVal Id As Integer = -1, _
    Optional ByVal ModifyFilter As ElementTypeFilter = Nothing) As PropBoxItem
        If LastGroup Is Nothing Then
            AddGroup(Language.GetFromDictionary("EditableListView", "EditableListView_Msg008"))
        End If


        ' Without a filter the link is shown read-only; with a filter the user may pick an element
        ' passing it or clear the link to Nothing.
        Dim ep As New EditableItemPermission(True)
        If ModifyFilter Is Nothing Then
            ep.Editable = False
        Else
            ep.ElementFilter = ModifyFilter
            ep.NothingAllowed = True
        End If
        Dim pb As New PropBoxItem
        pb.SetElement(Me, LastGroup, Id, Caption, Link, nolink, ep)
        LastGroup.AddItem(pb)
        Return pb
    End Function

    Public Function AddFormatLinkItem(ByVal Caption As String, ByVal Link As PastableFormat, _
    Optional ByVal nolink As Integer = 0, Optional ByVal Id As Integer = -1, _
    Optional ByVal ModifyFilter As ElementTypeFilter = Nothing) As PropBoxItem
        If LastGroup Is Nothing Then
            AddGroup(Language.GetFromDictionary("EditableListView", "EditableListView_Msg009"))
        End If


        ' Same permission rule as AddElementLinkItem, applied to a format link.
        Dim ep As New EditableItemPermission(True)
        If ModifyFilter Is Nothing Then
            ep.Editable = False
        Else
            ep.ElementFilter = ModifyFilter
            ep.NothingAllowed = True
        End If
        Dim pb As New PropBoxItem
        pb.SetFormat(Me, LastGroup, Id, Caption, Link, nolink, ep)
        LastGroup.AddItem(pb)
        Return pb
    End Function

    ''' <summary>
    '''Add in element format
    ''' </summary>
    Public Function AddComboItem(ByVal Id As Integer, ByVal Caption As String, ByVal Index As Integer, ByVal Icon As Image) As PropBoxItem
        If LastGroup Is Nothing Then
            AddGroup(Language.GetFromDictionary("EditableListView", "EditableListView_Msg010"))
        End If
        Dim pb As New PropBoxItem
        pb.SetCombo(Me, LastGroup, Id, Caption, Index, 0, Nothing)
        LastGroup.AddItem(pb)
        Return pb
    End Function
    Public Function AddComboItem(ByVal Id As Integer, ByVal Caption As String, ByVal Index As Integer, ByVal Icon As Integer) As PropBoxItem
        If LastGroup Is Nothing Then
            AddGroup(Language.GetFromDictionary("EditableListView", "EditableListView_Msg011"))
        End If
        Dim pb As New PropBoxItem
        pb.SetCombo(Me, LastGroup, Id, Caption, Index, Icon, Nothing)
        LastGroup.AddItem(pb)
        Return pb
    End Function
    Public Function AddMenuItem(ByVal Id As Integer, ByVal Caption As String, ByVal Index As Integer, ByVal SubIndex As Integer, ByVal Menu As ContextMenu, Optional Icon As Integer = 0) As PropBoxItem


    End Function

    ''' <summary>
    ''' Called by an item after its value changes; the event carries the element being shown, which
    ''' is Nothing for the model or no selection.
    ''' </summary>
    Public Sub Modified(item As PropBoxItem)
        LastModifiedItem = item
        RaiseEvent AfterItemModified(SourceElement)
    End Sub


    ''' <summary>
    ''' Forwards clicks from the command link strip to the host via AfterCommandClick.
    ''' </summary>
    Private Sub CommandLinks1_AfterLinkClicked(ByVal data As Integer) Handles CommandLinks1.AfterLinkClicked
        RaiseCommandClick(data)
    End Sub

    Public Sub RaiseCommandClick(ByVal data As Integer)
        RaiseEvent AfterCommandClick(data)
    End Sub


    Public Sub RaiseElementLinkModify(item As PropBoxItem)
        LastModifiedItem = item
        ' Passes the item id, the element being shown and the element the item now links to, so
        ' the host can apply the new link.
        RaiseEvent AfterElementLinkModify(item.Id, SourceElement, item.LinkToElement)
    End Sub

    ''' <summary>
    ''' Stacks every panel control top to bottom at the panel's full client width, starting from the
    ''' scroll offset so controls stay placed relative to what is scrolled into view.
    ''' </summary>
    Public Sub RearrangeControls()
        If UnderEditing = False Then
            SuspendLayout()
            Panel1.Left = 0
            Dim H As Integer = 0
            Dim W As Integer = Panel1.ClientSize.Width
            ' Resizing the controls can make the vertical scroll bar appear or vanish, which
            ' changes the client width, so passes repeat until the width stops changing. For
            ' example, width 300 before the first pass, content overflows and the bar appears,
            ' width becomes 283, a second pass resizes to 283, width stays 283 and the loop ends.
            While H <> W
                H = W
                ' AutoScrollPosition.Y is zero or negative when scrolled down, so the first
                ' control may start above the visible area.
                CurrentPosition = Panel1.AutoScrollPosition.Y
                For Each ctl As Control In Panel1.Controls
                    ctl.Top = CInt(CurrentPosition)
                    ctl.Left = Panel1.AutoScrollPosition.X
                    ctl.Width = Panel1.ClientSize.Width
                    CurrentPosition += ctl.Height
                Next
                W = Panel1.ClientSize.Width
            End While
            ResumeLayout()
            Refresh()
        End If
    End Sub


    Public Sub ExpandAll()
        ' Casts every panel control to cEditableGroup; only AddGroup puts controls into Panel1
        ' here, so each one is a group.
        For Each ctl As cEditableGroup In Panel1.Controls
            ctl.Expand()
        Next
    End Sub

    Public Sub CompressAll()

        For Each ctl As cEditableGroup In Panel1.Controls
            ctl.Compress()
        Next
    End Sub


#End Region

End Class
