''' <summary>
''' Shows a modal dialog with a message and two choices, and records the choice in Result.
''' ShowMessage sets the button labels according to the mode, puts the text in Label1, clears the
''' checkbox and then blocks in ShowDialog. A button click stores whether Button1 was chosen along
''' with the checkbox state, then hides the form, which ends ShowDialog.
''' </summary>
Public Class msgModelingCheck


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitDictionary()

    End Sub

    Public Sub ShowMessage(ByVal s As String, ByVal owner As System.Windows.Forms.Form, ByVal EditingMode As Boolean)
        If EditingMode Then
            Button1.Text = lang3dm.Language.GetFromDictionary("msgModelingCheck", "msgModelingCheck_Msg001")
            Button2.Text = lang3dm.Language.GetFromDictionary("msgModelingCheck", "msgModelingCheck_Msg002") ' "Elimina"
        Else
            Button1.Text = lang3dm.Language.GetFromDictionary("msgModelingCheck", "msgModelingCheck_Msg003") ' "Accetta comunque"
            Button2.Text = lang3dm.Language.GetFromDictionary("msgModelingCheck", "msgModelingCheck_Msg004")
        End If
        Me.Label1.Text = s
        ' Reset on every call because the form is only hidden, not closed, so a tick from an
        ' earlier call would otherwise carry over.
        CheckBox1.Checked = False
        ' A disposed owner is dropped so that the dialog opens without one.
        If owner IsNot Nothing AndAlso owner.IsDisposed Then owner = Nothing
        Me.ShowDialog(owner)
    End Sub
    Private Sub InitDictionary()
        ' Caricamento del dictionary
        Me.CheckBox1.Text = lang3dm.Language.GetFromDictionary("msgModelingCheck", "CheckBox1", "Text", "Controls")
        Me.Label2.Text = lang3dm.Language.GetFromDictionary("msgModelingCheck", "Label2", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("msgModelingCheck", "Text", "Text", "Controls")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Button1 always gives Accept True, and the checkbox state becomes StopThisCheck.
        Result = New msgModelingCheckerResult(True, Me.CheckBox1.Checked)
        Me.Hide()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Result = New msgModelingCheckerResult(False, Me.CheckBox1.Checked)
        Me.Hide()
    End Sub
End Class
Public Class msgModelingCheckerResult
    Public StopThisCheck As Boolean
    Public Accept As Boolean
    Public Sub New(ByVal accept_ As Boolean, ByVal stop_check As Boolean)
        Me.Accept = accept_
        Me.StopThisCheck = stop_check
    End Sub
End Class
