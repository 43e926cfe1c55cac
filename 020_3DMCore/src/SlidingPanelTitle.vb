' A single SlidingPanel title bar: a button showing a page name that reports clicks to its owning
' panel. Prepare has to run first, since it sets the owner, fonts and icons that Format needs;
' Format then styles the button as open or closed by asking the owner through IsOpen.
Imports _3DMCore
Namespace Global._3DMCore
Public Class SlidingPanelTitle
    Public Name As String
    Public Index As Integer
    ''' <summary>
    ''' The owning SlidingPanel, set in Prepare and used by Button1_Click and Format.
    ''' </summary>
    Public Parent As SlidingPanel
    Public StandardFont As Font
    Public BoldFont As Font

    Public Sub Prepare(ByVal name_ As String, ByVal index_ As Integer, ByVal parent_ As SlidingPanel)
        StandardFont = New Font(Button1.Font, FontStyle.Regular)
        BoldFont = New Font(Button1.Font, FontStyle.Bold)
        ' The list is cleared before adding, so a repeated Prepare still leaves two images: index
        ' 0 for the closed style and index 1 for the open one.
        ImageList1.Images.Clear()
        ImageList1.TransparentColor = Color.Magenta
        ImageList1.Images.Add(My.Resources.sm_open_white)
        ImageList1.Images.Add(My.Resources.sm_close_white)
        Parent = parent_
        Name = name_
        Me.Button1.Text = Name
        Index = index_
        Format()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Parent.TitleClick(Me)
    End Sub

    ''' <summary>
    ''' Copies only the label and index; the owner's next Format pass sets the styling.
    ''' </summary>
    Public Sub CopyFrom(ByVal other As SlidingPanelTitle)
        Name = other.Name
        Index = other.Index
        Me.Button1.Text = Name
    End Sub

    Public Sub Format()
        If Parent.IsOpen(Me) Then
            format_open()
        Else
            format_closed()
        End If
    End Sub

    Private Sub format_open()
        Me.Button1.BackColor = Color.FromKnownColor(KnownColor.ActiveCaption)
        Me.Button1.ForeColor = Color.FromKnownColor(KnownColor.ActiveCaptionText)
        Me.Button1.Font = BoldFont
        Me.Button1.ImageIndex = 1
    End Sub

    Private Sub format_closed()
        Me.Button1.BackColor = Color.FromKnownColor(KnownColor.InactiveCaption)
        Me.Button1.ForeColor = Color.FromKnownColor(KnownColor.InactiveCaptionText)
        Me.Button1.Font = StandardFont
        Me.Button1.ImageIndex = 0
    End Sub
End Class
End Namespace
