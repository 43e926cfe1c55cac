Imports _3DMCore

''' <summary>
''' One format of the plan editor's format list (FormatContainerControl2): the descriptor of 020
''' bound to its format, list and repositories. The link shows the format's name and the line
''' below its summary; the pointer over it makes it the list's MouseOn (only that one shows its
''' button), and its button puts the plan editor in paste-format mode with this format.
''' </summary>
Public Class formatDescriptor2
    Inherits formatDescriptor

    Public Sub New(ByVal f As PastableFormat, ByVal container As FormatContainerControl2, ByVal reps As FormatRepositories)
        MyBase.New()
        Format = f
        fContainer = container
        FormatRepositories = reps
        LinkLabel1.Text = f.Name
        Label2.Text = f.GetSummary()
        Label1.Text = ""
        HideButtons()
    End Sub

    Private Sub formatDescriptor2_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter, LinkLabel1.MouseEnter, Label1.MouseEnter, Label2.MouseEnter, PictureBox1.MouseEnter
        Dim c As FormatContainerControl2 = CType(fContainer, FormatContainerControl2)
        If c.MouseOn IsNot Me Then
            c.MouseOn = Me
            c.UpdateButtons()
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim c As FormatContainerControl2 = CType(fContainer, FormatContainerControl2)
        c.UnselectAll()
        DoSelect()
        c.SetPasteFormatMode(Me)
    End Sub
End Class
