' Lists a TDBMsgCollection as stacked TDBMessage controls and, on closing, may empty that
' collection.
Imports lang3dm

Public Class frmTDBMessageList

	Public Position As Integer = 0
	Public MessageCollection As TDBMsgCollection

	Public Sub New()
		MyBase.New()
		InitializeComponent()
		InitDictionary()
		ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
	End Sub

	Private Sub InitDictionary()
		Button1.Text = Language.GetFromDictionary("frmTDBMessageList", "Button1", "Text", "Controls")
		CheckBox1.Text = Language.GetFromDictionary("frmTDBMessageList", "CheckBox1", "Text", "Controls")
		Me.Text = Language.GetFromDictionary("frmTDBMessageList", "Text", "Text", "Controls")
	End Sub

	Public Sub Prepare(ByVal msgs As TDBMsgCollection)
		MessageCollection = msgs
		Panel1.Controls.Clear()
		CheckBox1.Checked = True
		Position = 0
		' Walking from the last index down puts the newest message at the top of the panel.
		For i As Integer = msgs.Count - 1 To 0 Step -1
			Me.AddMessage(msgs.TDBMsgCollection(i))
		Next
	End Sub

    Public Sub AddMessage(ByVal msg As TDBMsg)
        Dim m As New TDBMessage
        m.Prepare(msg)
        m.Location = New Point(0, Position)
		Panel1.Controls.Add(m)
		' Position is the y offset for the next control, so each message sits directly under the
		' previous one.
		Position += m.Height
	End Sub

	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		' The box is checked by default in Prepare; clearing the shared collection also hides its
		' status label.
		If CheckBox1.Checked = True Then
			MessageCollection.Clear()
		End If
		Me.Dispose()
	End Sub
End Class
