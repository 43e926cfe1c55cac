' Defines the drawing tools behind toolbar buttons and menu items. Each TDBDrawingTool ties a
' button or menu entry to a TDB host, the number of input points it expects and the elastic-line
' mode to use while drawing. When a tool is activated, InUse checks its button, makes its menu
' item the default of the owning split button, shows or hides the terminate item and configures
' the host's elastic and mouse lines; Completed runs when drawing ends. The overridable functions
' act as per-tool settings whose base versions return neutral defaults. The collection finds the
' tool that owns a clicked button or menu item, and the rectangle subclasses fix the point count
' and region mode.
Imports lang3dm.Language
Imports BaseLyr
Imports ThemeManagementUI

''' <summary>
''' One drawing command: holds its UI entry points and input settings, and exposes overridable hooks
''' that subclasses replace to change format, plumbing and snapping behaviour.
''' </summary>
Public Class TDBDrawingTool
   Public Obj As TDB
   Public Button As ToolStripButton
   Public MenuItem As ToolStripMenuItem
   ''' <summary>
   ''' Number of clicks the tool expects; zero means open-ended input, which InUse signals by
   ''' showing TerminateMenuItem.
   ''' </summary>
   Public RequiredInputPoints As Integer
   Public TerminateMenuItem As ToolStripMenuItem
   Public CloseMenuItem As ToolStripMenuItem
   ''' <summary>
   ''' Mode and Rectangle are only forwarded to the host's elastic line in InUse, each time the tool
   ''' becomes active.
   ''' </summary>
   Public Mode As TDBElasticLine.ElasticLineMode
   Public Rectangle As Boolean
   ''' <summary>
   ''' Format, Format2, DefaultFormat and OverridingFeatures are not set by the constructor; they
   ''' stay Nothing or False until a caller assigns them.
   ''' </summary>
   Public Format As PastableFormat
   Public Format2 As PastableFormat
   Public DefaultFormat As Boolean
   Public OverridingFeatures As PanelOverridingFeatures
   Public ObjectName As String

   ''' <summary>
   ''' Stores the arguments as given. button_ or menuitem_ may be Nothing, since InUse tests each,
   ''' but term_ is dereferenced in InUse and must be set. ObjectName starts as an empty string
   ''' rather than Nothing.
   ''' </summary>
   Public Sub New(ByVal obj_ As TDB,
               ByVal button_ As ToolStripButton,
               ByVal menuitem_ As ToolStripMenuItem,
               ByVal npoints As Integer,
               ByVal mode_ As TDBElasticLine.ElasticLineMode,
               ByVal rect As Boolean,
               ByVal term_ As ToolStripMenuItem,
               ByVal close_ As ToolStripMenuItem)
      Me.Obj = obj_
      Me.Button = button_
      Me.MenuItem = menuitem_

      Me.RequiredInputPoints = npoints
      Me.Mode = mode_
      Me.Rectangle = rect
      Me.TerminateMenuItem = term_
      Me.CloseMenuItem = close_
      Me.ObjectName = ""
   End Sub

   ''' <summary>
   ''' Activates the tool. Overrides that add behaviour should call the base so the elastic line
   ''' mode and the mouse line flags are still set.
   ''' </summary>
   Public Overridable Sub InUse()
      If Not Button Is Nothing Then Button.Checked = True
      If Not Me.MenuItem Is Nothing Then
         Dim Bt As ToolStripSplitButton
         ' The menu item may sit directly under a split button or one level deeper in a submenu;
         ' when the direct owner cannot be cast, the exception is logged at Info level and the
         ' grandparent is used instead.
         Try
            Bt = CType(Me.MenuItem.OwnerItem, ToolStripSplitButton)
         Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.Info, False)
            Bt = CType(Me.MenuItem.OwnerItem.OwnerItem, ToolStripSplitButton)
         End Try
         ' Making the item the default and copying its image and text lets the split button repeat
         ' this tool on a plain click.
         Bt.DefaultItem = DirectCast(Me.MenuItem, ToolStripItem)
         Bt.Image = Me.MenuItem.Image()
         Bt.ImageScaling = ToolStripItemImageScaling.None
         Bt.Text = Me.MenuItem.Text()
      End If

      ' Example: a rectangle tool passes 5, so the terminate item is hidden; a tool built with 0
      ' points shows it so the user can end input.
      If Me.RequiredInputPoints = 0 Then
         Me.TerminateMenuItem.Visible = True
      Else
         Me.TerminateMenuItem.Visible = False
      End If

      ' Both mouse line flags are forced off on every activation, whatever state the previous tool
      ' left them in.
      Me.Obj.ElasticLine.SetMode(Me.Mode, Me.Rectangle)
      Me.Obj.MouseLine.UseOffset = False
      Me.Obj.MouseLine.Selection = False
   End Sub

   ''' <summary>
   ''' Default end-of-drawing step; overrides decide whether to call it, so temporary guide lines
   ''' stay in tools that skip it.
   ''' </summary>
   Public Overridable Sub Completed()
      Me.Obj.RemoveTempGuideLines()
   End Sub

   ''' <summary>
   ''' Plumbing positions read and written through safeGetPlumbing and safeSetPlumbing; NotSet (-2)
   ''' is what tools without plumbing report, and the gap after 2 separates the first three values
   ''' from the group starting at 10.
   ''' </summary>
   Public Enum PlumbingType
      NotSet = -2
      Various = -1

      LeftOrInternal = 0
      Middle = 1
      RightOrExternal = 2
      '---------------------------left right
      ColCentre = 10
      UpLeft = 11
      UpRight = 12
      DownLeft = 13
      DownRight = 14
      DownMid = 15
      UpMid = 16

      MidLeft = 17
      MidRight = 18
   End Enum

   Public Overridable Function GetString() As String
      Return GetFromDictionary("TDBDrawingTool", "TDBDrawingTool_Msg001")
   End Function

   ''' <summary>
   ''' Minimum point count, kept separate from RequiredInputPoints; the base demands 2.
   ''' </summary>
   Public Overridable Function MinPointsInput() As Integer
      Return 2
   End Function
   '---------------------------------------------------------------------------

   Public Overridable Function GetFormatFilter() As formatType
      ' The base tool filters nothing; WBPanel and WBRegion override this to MasonryPanel.
      Return formatType.Nothing_
   End Function

   Public Overridable Function GetFormatFilter2() As formatType
      Return formatType.Nothing_
   End Function

   ''' <summary>
   ''' These overridable functions are per-tool settings; the base returns Nothing_, False, 0 or an
   ''' empty text, so a plain tool has no format filter, offset or plumbing until a subclass
   ''' overrides them.
   ''' </summary>
   Public Overridable Function AllowFormatNothing() As Boolean
      Return False
   End Function

   Public Overridable Function AllowFormatNothing2() As Boolean
      Return False
   End Function

   Public Overridable Function GetOffset1() As Single
      Return 0
   End Function

   Public Overridable Function GetOffset2() As Single
      Return 0
   End Function

   Public Overridable Function UsePlumbing() As Boolean
      Return False
   End Function

   Public Overridable Function UseColumnPlumbing() As Boolean
      Return False
   End Function

   Public Overridable Function UseDoublePlumbing() As Boolean
      Return False
   End Function

   Public Overridable Function UseInheritedFormatters() As Boolean
      Return False
   End Function

   '----------------------------------------------------
   Public Overridable Sub FormatChanged()
   End Sub

   ''' <summary>
   ''' Reads plumbing through a TypeOf chain over four subclasses; for TDBDrawingToolPBFramePlane it
   ''' returns ColumnPlumbing, and any other tool gets NotSet. Checks run in order, so a type
   ''' deriving from an earlier one takes the earlier branch.
   ''' </summary>
   Public Function safeGetPlumbing() As PlumbingType
      If TypeOf Me Is TDBDrawingToolLineWithPlumbing Then
         Return DirectCast(Me, TDBDrawingToolLineWithPlumbing).Plumbing
      ElseIf TypeOf Me Is TDBDrawingToolRectangleWithPlumbing Then
         Return DirectCast(Me, TDBDrawingToolRectangleWithPlumbing).Plumbing
      ElseIf TypeOf Me Is TDBDrawingToolPBColumn Then
         Return DirectCast(Me, TDBDrawingToolPBColumn).Plumbing
      ElseIf TypeOf Me Is TDBDrawingToolPBFramePlane Then
         Return DirectCast(Me, TDBDrawingToolPBFramePlane).ColumnPlumbing
      Else
         Return PlumbingType.NotSet
      End If
   End Function

   ''' <summary>
   ''' Only the line and rectangle plumbing tools have DisAx; for any other tool the function ends
   ''' without Return and yields 0, the default Single value.
   ''' </summary>
   Public Function safeGetDisAx() As Single
      If TypeOf Me Is TDBDrawingToolLineWithPlumbing Then
         Return DirectCast(Me, TDBDrawingToolLineWithPlumbing).DisAx
      ElseIf TypeOf Me Is TDBDrawingToolRectangleWithPlumbing Then
         Return DirectCast(Me, TDBDrawingToolRectangleWithPlumbing).DisAx
      End If
   End Function

   ''' <summary>
   ''' Each branch assigns first and then calls PlumbingChanged so the subclass reacts to the new
   ''' value. The frame-plane tool is not handled here; its ColumnPlumbing is set through
   ''' safeSetDoublePlumbing.
   ''' </summary>
   Public Sub safeSetPlumbing(plumbing_ As PlumbingType)
      If TypeOf Me Is TDBDrawingToolLineWithPlumbing Then
         DirectCast(Me, TDBDrawingToolLineWithPlumbing).Plumbing = plumbing_
         DirectCast(Me, TDBDrawingToolLineWithPlumbing).PlumbingChanged()
      ElseIf TypeOf Me Is TDBDrawingToolRectangleWithPlumbing Then
         DirectCast(Me, TDBDrawingToolRectangleWithPlumbing).Plumbing = plumbing_
         DirectCast(Me, TDBDrawingToolRectangleWithPlumbing).PlumbingChanged()
      ElseIf TypeOf Me Is TDBDrawingToolPBColumn Then
         DirectCast(Me, TDBDrawingToolPBColumn).Plumbing = plumbing_
         DirectCast(Me, TDBDrawingToolPBColumn).PlumbingChanged()
      End If
   End Sub

   Public Sub safeSetDoublePlumbing(plumbing_ As PlumbingType)
      If TypeOf Me Is TDBDrawingToolPBFramePlane Then
         DirectCast(Me, TDBDrawingToolPBFramePlane).ColumnPlumbing = plumbing_
         DirectCast(Me, TDBDrawingToolPBFramePlane).ColumnPlumbingChanged()
      End If
   End Sub

   ''' <summary>
   ''' Setting DisAx also calls PlumbingChanged, treating the distance as part of the plumbing
   ''' settings; other tool types ignore the call.
   ''' </summary>
   Public Sub safeSetDisax(disax_ As Single)
      If TypeOf Me Is TDBDrawingToolLineWithPlumbing Then
         DirectCast(Me, TDBDrawingToolLineWithPlumbing).DisAx = disax_
         DirectCast(Me, TDBDrawingToolLineWithPlumbing).PlumbingChanged()
      End If
      If TypeOf Me Is TDBDrawingToolRectangleWithPlumbing Then
         DirectCast(Me, TDBDrawingToolRectangleWithPlumbing).DisAx = disax_
         DirectCast(Me, TDBDrawingToolRectangleWithPlumbing).PlumbingChanged()
      End If
   End Sub

   Public Overridable Function HasDefaultFormat() As Boolean
      Return False
   End Function

   Public Overridable Function Image() As Drawing.Image
      Return Nothing
   End Function

   Public Overridable Function ShowModityingFeatures() As Boolean
      Return False
   End Function

   Public Overridable Function AllowBothPages() As Boolean
      Return False
   End Function

   Public Overridable Function NoMandatorySnap() As Boolean
      Return False
   End Function

   Public Overridable Function DisableSnaps() As Boolean
      Return False
   End Function

   ''' <summary>
   ''' Default cursor while the tool is active; subclasses may return another.
   ''' </summary>
   Public Overridable Function Cursor() As Cursor
      Return CustomCursors.CursorDraw
   End Function

   Public Overridable Sub DrawSprite(gr As Drawing.Graphics, p As BaseLyr.Vector2F)
   End Sub

   ''' <summary>
   ''' DrawSprite and AddSprite are empty hooks in the base; tools that draw an extra shape at the
   ''' pointer override them.
   ''' </summary>
   Public Overridable Sub AddSprite(ByVal eline As TDBElasticLine, ByVal origin As BaseLyr.Vector2F)
   End Sub

   ''' <summary>
   ''' Texts come from the language dictionary by section and key, so wording changes belong there
   ''' rather than here.
   ''' </summary>
   Public Overridable Function GetFormatTextForCreate() As String
      Return GetFromDictionary("TDBDrawingTool", "TDBDrawingTool_Msg002")
   End Function

   Public Overridable Function GetFormatTextForCreate2() As String
      Return ""
   End Function

   Public Overridable Function GetPlumbingText() As String
      Return GetFromDictionary("TDBDrawingTool", "TDBDrawingTool_Msg003")
   End Function

   Public Overridable Function VerticalRestraint() As Boolean
      Return False
   End Function
End Class

''' <summary>
''' Untyped list of tools; Add accepts duplicates, and the Find functions return the first match.
''' </summary>
Public Class TDBDrawingToolCollection : Inherits CollectionBase
   Public Sub New()
      MyBase.New()
   End Sub

   Public Sub Add(ByVal TDBDrawingTool As TDBDrawingTool)
      List.Add(TDBDrawingTool)
   End Sub

   ''' <summary>
   ''' An index outside 0..Count-1 shows a localized message box instead of throwing, so callers get
   ''' no error signal.
   ''' </summary>
   Public Sub Remove(ByVal index As Integer)
      If index > Count - 1 Or index < 0 Then
         ThemeManagementUI.ShowMessage.MessageBox(GetFromDictionary("TDBDrawingToolCollection", "TDBDrawingToolCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
      Else
         List.RemoveAt(index)
      End If
   End Sub

   ''' <summary>
   ''' Casts the stored entry back to TDBDrawingTool; out-of-range indexes throw from the underlying
   ''' list, unlike Remove.
   ''' </summary>
   Default Public ReadOnly Property Item(ByVal index As Integer) As TDBDrawingTool
      Get
         Return CType(List(index), TDBDrawingTool)
      End Get
   End Property

   ''' <summary>
   ''' Indexed alias of Item that also allows replacing an entry in place.
   ''' </summary>
   Public Property TDBDrawingToolCollection(ByVal index As Integer) As TDBDrawingTool
      Get
         Return Me.Item(index)
      End Get
      Set(ByVal Value As TDBDrawingTool)
         List(index) = Value
      End Set
   End Property

   ''' <summary>
   ''' Matches by reference identity, so the exact button instance stored in the tool must be
   ''' passed; returns Nothing when no tool owns it. FindMenuItem does the same for menu items.
   ''' </summary>
   Public Function FindButton(ByVal b As ToolStripButton) As TDBDrawingTool
      For Each tool As TDBDrawingTool In List
         If tool.Button Is b Then Return tool
      Next
      Return Nothing
   End Function

   Public Function FindMenuItem(ByVal b As ToolStripMenuItem) As TDBDrawingTool
      For Each tool As TDBDrawingTool In List
         If tool.MenuItem Is b Then Return tool
      Next
      Return Nothing
   End Function
End Class

''' <summary>
''' Fixes the rectangle input: 5 required points, NewRegion elastic mode and Rectangle True; with a
''' nonzero count the terminate item stays hidden in InUse.
''' </summary>
Public Class TDBDrawingToolRectangle : Inherits TDBDrawingTool
   Public Sub New(ByVal obj_ As TDB,
               ByVal button_ As ToolStripButton,
               ByVal menuitem_ As ToolStripMenuItem,
               ByVal term_ As ToolStripMenuItem, ByVal close_ As ToolStripMenuItem)
      MyBase.New(obj_, button_, menuitem_, 5, TDBElasticLine.ElasticLineMode.NewRegion, True, term_, close_)
   End Sub

End Class

Public Class TDBDrawingToolWBOpening : Inherits TDBDrawingToolRectangle
   Public Sub New(ByVal obj_ As TDB,
                  ByVal button_ As ToolStripButton,
                  ByVal menuitem_ As ToolStripMenuItem,
                  ByVal term_ As ToolStripMenuItem, ByVal close_ As ToolStripMenuItem)
      MyBase.New(obj_, button_, menuitem_, term_, close_)
   End Sub

   ''' <summary>
   ''' Replaces the base step without calling it: the elastic line runs its rectangle checks and the
   ''' host is marked modified with all three flags False; temporary guide lines are not removed
   ''' here.
   ''' </summary>
   Public Overrides Sub Completed()
      Me.Obj.ElasticLine.RectangleChecks()
      Me.Obj.SetModified(False, False, False)
   End Sub

   Public Overrides Function GetString() As String
      Return GetFromDictionary("TDBDrawingToolWBOpening", "TDBDrawingToolWBOpening_Msg001")
   End Function

End Class

Public Class TDBDrawingToolWBPanel : Inherits TDBDrawingToolRectangle
   Public Sub New(ByVal obj_ As TDB,
                  ByVal button_ As ToolStripButton,
                  ByVal menuitem_ As ToolStripMenuItem,
                  ByVal term_ As ToolStripMenuItem, ByVal close_ As ToolStripMenuItem)
      MyBase.New(obj_, button_, menuitem_, term_, close_)
   End Sub

   ''' <summary>
   ''' Keeps the base behaviour, so guide lines are removed.
   ''' </summary>
   Public Overrides Sub Completed()
      MyBase.Completed()
   End Sub

   Public Overrides Function GetString() As String
      Return GetFromDictionary("TDBDrawingToolWBPanel", "TDBDrawingToolWBPanel_Msg001")
   End Function

   Public Overrides Function GetFormatFilter() As formatType
      Return formatType.MasonryPanel
   End Function
End Class


Public Class TDBDrawingToolWBRegion : Inherits TDBDrawingToolRectangle
   Public Sub New(ByVal obj_ As TDB,
                  ByVal button_ As ToolStripButton,
                  ByVal menuitem_ As ToolStripMenuItem,
                  ByVal term_ As ToolStripMenuItem, ByVal close_ As ToolStripMenuItem)
      MyBase.New(obj_, button_, menuitem_, term_, close_)
   End Sub

   ''' <summary>
   ''' Empty override: a region finishes without removing guide lines or marking the host modified.
   ''' </summary>
   Public Overrides Sub Completed()
   End Sub

   Public Overrides Function GetString() As String
      Return GetFromDictionary("TDBDrawingToolWBRegion", "TDBDrawingToolWBRegion_Msg001")
   End Function

   Public Overrides Function GetFormatFilter() As formatType
      Return formatType.MasonryPanel
   End Function

   ''' <summary>
   ''' Unlike the other tools in this file, regions report a default format and accept both pages.
   ''' </summary>
   Public Overrides Function HasDefaultFormat() As Boolean
      Return True
   End Function

   Public Overrides Function AllowBothPages() As Boolean
      Return True
   End Function
End Class
