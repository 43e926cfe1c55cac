Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' The small progress window FormWait shows on its own thread while long jobs run: a title, a
''' message and a progress bar. Calls from other threads are posted to the window's thread.
''' SetString("*", v, -1) keeps the message and the maximum and only moves the bar.
''' </summary>
Public Class frmWait
    Inherits Form

    Public MyParentForm As Form
    Public Level As Integer
    Public Title As String = ""
    Public Message As String = ""
    Public ProgressValue As Integer
    Public ProgressMax As Integer = 100
    Public Animated As Boolean

    Private ReadOnly TitleLabel As New Label
    Private ReadOnly MessageLabel As New Label
    Private ReadOnly Bar As New ProgressBar

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.ShowInTaskbar = False
        Me.ControlBox = False
        Me.StartPosition = FormStartPosition.Manual
        Me.ClientSize = New Size(360, 80)
        TitleLabel.Dock = DockStyle.Top
        TitleLabel.Height = 22
        TitleLabel.Font = New Font(Me.Font, FontStyle.Bold)
        MessageLabel.Dock = DockStyle.Top
        MessageLabel.Height = 22
        MessageLabel.AutoEllipsis = True
        Bar.Dock = DockStyle.Bottom
        Bar.Height = 22
        Me.Controls.Add(MessageLabel)
        Me.Controls.Add(TitleLabel)
        Me.Controls.Add(Bar)
    End Sub

    ''' <summary>
    ''' Before the window's thread has created the handle only the fields are set (OnLoad shows
    ''' them), so no other thread lays the controls out while that thread does.
    ''' </summary>
    Private Sub RunOnFormThread(ByVal action As Action)
        If Me.IsDisposed OrElse Not Me.IsHandleCreated Then Return
        If Me.InvokeRequired Then
            ' Posted, not waited for, so a caller never blocks on a window whose thread is gone.
            Me.BeginInvoke(action)
        Else
            action()
        End If
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ShowFields()
    End Sub

    ''' <summary> The title, message and bar from the fields. </summary>
    Private Sub ShowFields()
        Me.Text = Title
        TitleLabel.Text = Title
        MessageLabel.Text = Message
        Bar.Style = If(Animated, ProgressBarStyle.Marquee, ProgressBarStyle.Continuous)
        Bar.Maximum = ProgressMax
        Bar.Value = Math.Max(Bar.Minimum, Math.Min(ProgressValue, Bar.Maximum))
    End Sub

    Public Sub SetForm(ByVal ParentForm As Form, ByVal Level As Integer, ByVal Title As String, ByVal ProgressMax As Integer, ByVal CenterInForm As Form, ByVal Animated As Boolean)
        Me.MyParentForm = ParentForm
        Me.Level = Level
        Me.Title = If(Title, "")
        Me.Message = ""
        Me.ProgressValue = 0
        Me.ProgressMax = If(ProgressMax > 0, ProgressMax, 100)
        Me.Animated = Animated
        RunOnFormThread(Sub()
                            ShowFields()
                            If CenterInForm IsNot Nothing Then
                                Me.Location = New Point(CenterInForm.Left + (CenterInForm.Width - Me.Width) \ 2, CenterInForm.Top + (CenterInForm.Height - Me.Height) \ 2)
                            End If
                        End Sub)
    End Sub

    ''' <summary>
    ''' Text "*" keeps the message; Value below 0 keeps the bar; msgmax 0 or below keeps the
    ''' maximum.
    ''' </summary>
    Public Sub SetString(ByVal Text As String, Optional ByVal Value As Integer = -1, Optional ByVal msgmax As Integer = -1)
        If Text <> "*" Then Message = If(Text, "")
        If msgmax > 0 Then ProgressMax = msgmax
        If Value >= 0 Then ProgressValue = Math.Min(Value, ProgressMax)
        RunOnFormThread(Sub()
                            MessageLabel.Text = Message
                            Bar.Maximum = ProgressMax
                            Bar.Value = Math.Max(Bar.Minimum, Math.Min(ProgressValue, Bar.Maximum))
                        End Sub)
    End Sub

    ''' <summary>
    ''' From another thread the close is posted, not waited for: the window's thread may already
    ''' be leaving its message loop.
    ''' </summary>
    Public Sub CloseForm()
        If Me.IsDisposed Then Return
        If Me.IsHandleCreated AndAlso Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Sub() Me.Close()))
        Else
            Me.Close()
        End If
    End Sub

End Class
