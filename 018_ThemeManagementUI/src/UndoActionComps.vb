' A menu item and a split button work together to mark a run of drop-down entries as selected
' while the mouse moves over them. Each UndoMenuItem raises SelectionChanged when the mouse enters
' it. UndoSplitButton subscribes to that event in addMenuItem. On each event, it flags the hovered
' item and every item above it as selected and the rest as not, then invalidates them all so they
' repaint.
Imports System.ComponentModel

Public Class UndoMenuItem
    Inherits ToolStripMenuItem

    Private components As System.ComponentModel.IContainer

    Public Event SelectionChanged As EventHandler

    Property ItemIsselected As Boolean

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' Registering with the container lets the container dispose this item along with its other
        ' components.
        MyClass.New()

        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    ''' <summary>
    ''' This constructor skips InitializeComponent, so components stays Nothing, and Dispose allows
    ''' for that.
    ''' </summary>
    Public Sub New(ByVal text1 As String)
        MyBase.New(text1)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Base disposal sits in Finally so it runs even if disposing the component container
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        MyBase.OnMouseEnter(e)
        ' Entering the item with the mouse reports it to the owning split button, which then
        ' recomputes the selected range.
        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
    End Sub
End Class

Public Class UndoSplitButton
    Inherits ToolStripSplitButton

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    Public Sub addMenuItem(ByRef item As UndoMenuItem)
        ' Links the item's hover to this button's range update.
        AddHandler item.SelectionChanged, AddressOf ItemSelectionChanged

        If item IsNot Nothing Then
            DropDownItems.Add(item)
        End If
    End Sub

    Private Sub ItemSelectionChanged(sender As UndoMenuItem, e As EventArgs)
        ' Index stays -1 if the sender is not among the drop-down items, and then every flag below
        ' is cleared.
        Dim Index As Integer = -1
        Dim ExternEnd As Integer = (DropDownItems.Count - 1)

        For i As Integer = 0 To ExternEnd
            If DropDownItems(i).Equals(sender) Then
                Index = i
            End If
        Next

        Dim ExternEnd1 As Integer = (DropDownItems.Count - 1)

        For r As Integer = 0 To ExternEnd1
            ' Items from the top down to the hovered one are selected. For example, with five
            ' items and the third one hovered (Index 2), items 0 to 2 are set and items 3 and 4
            ' are cleared. Every drop-down item must be an UndoMenuItem, since each one is cast
            ' directly.
            If r <= Index Then
                DirectCast(DropDownItems(r), UndoMenuItem).ItemIsselected = True
            Else
                DirectCast(DropDownItems(r), UndoMenuItem).ItemIsselected = False
            End If

            ' Invalidating each item makes it repaint with its new flag.
            DirectCast(DropDownItems(r), UndoMenuItem).Invalidate()
        Next
    End Sub
End Class
