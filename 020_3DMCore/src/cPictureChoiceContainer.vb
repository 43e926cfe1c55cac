Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' A scrolling set of cPictureChoice items with OK and Close buttons. Add appends a choice (its
''' description becomes the tooltip); SelectChild and a click select a choice and raise
''' SelectedItemChanged with its index; OK or a double click raise UserOk; Close raises UserClose.
''' </summary>
Public Class cPictureChoiceContainer
    Inherits UserControl

    Private ReadOnly Choices As New FlowLayoutPanel
    Private ReadOnly ButtonPanel As New FlowLayoutPanel
    Private ReadOnly OkButton As New Button
    Private ReadOnly CloseButton As New Button
    Private ToolTip As ToolTip
    Private _SelectedIndex As Integer = -1

    Public Event SelectedItemChanged(ByVal index As Integer)
    Public Event UserOk()
    Public Event UserClose()

    Public Sub New()
        Choices.Dock = DockStyle.Fill
        Choices.AutoScroll = True
        ButtonPanel.Dock = DockStyle.Bottom
        ButtonPanel.FlowDirection = FlowDirection.RightToLeft
        ButtonPanel.Height = 34
        CloseButton.Text = "Close"
        OkButton.Text = "OK"
        ButtonPanel.Controls.Add(CloseButton)
        ButtonPanel.Controls.Add(OkButton)
        Me.Controls.Add(Choices)
        Me.Controls.Add(ButtonPanel)
        AddHandler OkButton.Click, Sub() RaiseEvent UserOk()
        AddHandler CloseButton.Click, Sub() RaiseEvent UserClose()
    End Sub

    ''' <summary>
    ''' Empties the container and keeps the tooltip used for the descriptions.
    ''' </summary>
    Public Sub Prepare(ByVal ToolTip As ToolTip)
        Me.ToolTip = ToolTip
        Choices.Controls.Clear()
        _SelectedIndex = -1
    End Sub

    Public Sub Add(ByVal Brief As String, ByVal Description As String, ByVal Image As Image, ByVal Width As Single, ByVal Height As Single)
        Dim c As New cPictureChoice
        c.Size = New Size(170, 170)
        c.BorderStyle = BorderStyle.FixedSingle
        c.Prepare(Brief, Image, Width, Height)
        If ToolTip IsNot Nothing Then ToolTip.SetToolTip(c, Description)
        AddHandler c.ChoiceClick, Sub(s As cPictureChoice) SelectChild(Choices.Controls.IndexOf(s))
        AddHandler c.ChoiceDoubleClick, Sub(s As cPictureChoice)
                                            SelectChild(Choices.Controls.IndexOf(s))
                                            RaiseEvent UserOk()
                                        End Sub
        Choices.Controls.Add(c)
    End Sub

    ''' <summary>
    ''' Selects the child at index and raises SelectedItemChanged. An index out of range is ignored.
    ''' </summary>
    Public Sub SelectChild(ByVal index As Integer)
        If index < 0 OrElse index >= Choices.Controls.Count Then Return
        For i As Integer = 0 To Choices.Controls.Count - 1
            CType(Choices.Controls(i), cPictureChoice).Selected = (i = index)
        Next
        _SelectedIndex = index
        Choices.ScrollControlIntoView(Choices.Controls(index))
        RaiseEvent SelectedItemChanged(index)
    End Sub

End Class
