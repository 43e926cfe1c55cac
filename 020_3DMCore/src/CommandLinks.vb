''' <summary>
''' Shows a comma-separated row of clickable links in one LinkLabel, each carrying an integer.
''' Prepare clears the row, AddLink appends to it, and a click raises AfterLinkClicked with that
''' link's integer.
''' </summary>
Public Class CommandLinks
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Event AfterLinkClicked(ByVal data As Integer)

    Public Sub Prepare()

        LinkLabel1.Text = ""
        LinkLabel1.Links.Clear()

    End Sub
    Public Sub AddLink(ByVal txt As String, ByVal data As Integer)

        If LinkLabel1.Links.Count = 0 Then
            LinkLabel1.Text = txt
            LinkLabel1.Links.Add(0, Len(txt))
            LinkLabel1.Links(0).LinkData = data
        Else
            ' The +2 skips the ", " separator: after "Wall" (4 characters), the next link starts
            ' at 6.
            Dim shift As Integer = Len(LinkLabel1.Text) + 2
            LinkLabel1.Text = LinkLabel1.Text + ", " + txt
            LinkLabel1.Links.Add(shift, Len(txt))
            LinkLabel1.Links(LinkLabel1.Links.Count - 1).LinkData = data
        End If
        Me.Refresh()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        RaiseEvent AfterLinkClicked(e.Link.LinkData)
    End Sub
End Class
