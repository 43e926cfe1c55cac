' Shows a wait form on its own thread while a long task runs, and disables the calling form until
' the task ends. ShowFrmWait and HideFrmWait are called in pairs and may nest: frmWaitSettings
' holds one entry per open level, so its count is the nesting depth, and MyParentForm,
' PrevParentForm and the private stack track which form each level disabled. The first level
' starts form_wait on a new thread, which sets up and shows the form and pumps messages until
' StopFrmWait is set. Deeper levels only reconfigure the same form. Closing the last level sets
' StopFrmWait, re-enables the parent forms and closes the form.
Imports System.Threading
Imports System.Collections.Generic

Public Module FormWait
	Public frmWait As frmWait
	Public Property IgnoreFrmWait As Boolean
	Public FormWaitThread As Thread
	Public MyParentForm As Form
	Public PrevParentForm As Form
	Private ParentFormStack As New Stack(Of Form)
	Public StopFrmWait As Boolean
	Public App As Boolean
	Public suspendHide As Boolean = False
	Public frmWaitSettings As New frmWaitSettingsCollection
	Public Sub ShowFrmWait(ByVal ParentForm_ As Form, ByVal Application_ As Boolean, ByVal Title As String, Optional ByVal ProgressMax As Integer = 100, Optional ByVal CenterInForm As Form = Nothing, Optional Animated As Boolean = False)
		' When waiting is switched off or BaseMain.Mac is set, nothing is shown, disabled or
		' tracked.
		If Not (IgnoreFrmWait OrElse BaseLyr.BaseMain.Mac) Then
			App = Application_
			' Nested call: the visible form is reused with the new title, and earlier parent
			' forms are kept on a stack.
			If frmWaitSettings.Count > 0 Then
				' parent form stack
				ParentFormStack.Push(PrevParentForm)
				PrevParentForm = MyParentForm
				MyParentForm = ParentForm_
				MyParentForm.Enabled = False
				frmWait.SetForm(MyParentForm, frmWaitSettings.Count, Title, ProgressMax, Nothing, Animated)
				frmWaitSettings.Add(New frmWaitSettings(frmWait))
			Else
				' no waiting form
				MyParentForm = ParentForm_
				MyParentForm.Enabled = False
				frmWait = New frmWait
				FormWaitThread = New Thread(AddressOf form_wait)
				StopFrmWait = False
				FormWaitThread.Start(New Object() {frmWaitSettings.Count, Title, ProgressMax, Animated})
				' Blocks the caller, while keeping its messages flowing, until form_wait has added
				' the first settings entry or the thread has ended.
				While frmWaitSettings.Count = 0 AndAlso FormWaitThread.IsAlive
					Application.DoEvents()
				End While
			End If
			While frmWait Is Nothing
				Application.DoEvents()
			End While
		End If
	End Sub
	Public Sub HideFrmWait()
		If suspendHide OrElse IgnoreFrmWait Then Exit Sub
		Dim failsafe As Integer = 0
		' Waits up to 500 message-pump passes for a still-starting form_wait thread to register
		' its level, then goes on even if none appeared.
		While frmWaitSettings.Count = 0 And failsafe < 500
			Application.DoEvents()
			failsafe += 1
		End While
		If frmWaitSettings.Count > 0 Then
			frmWaitSettings.RemoveAt(frmWaitSettings.Count - 1)
		End If
		If frmWaitSettings.Count > 0 Then
			' The previous level's settings are reapplied to the shared form. Parent tracking then
			' shifts one level back: the current parent is re-enabled and replaced by the previous
			' one, which is itself replaced from the stack.
			frmWaitSettings(frmWaitSettings.Count - 1).SetTo(frmWaitSettings.Count, frmWait)
			If MyParentForm IsNot Nothing Then
				MyParentForm.Enabled = True
				MyParentForm = PrevParentForm
				PrevParentForm = If(ParentFormStack.Count > 0, ParentFormStack.Pop(), Nothing)
			End If
		Else
			' Ends the loop in form_wait; both tracked parents are re-enabled before the form is
			' closed.
			StopFrmWait = True
			If PrevParentForm IsNot Nothing Then
				PrevParentForm.Enabled = True
			End If
			If MyParentForm IsNot Nothing Then
				MyParentForm.Enabled = True
			End If
			Application.DoEvents()

			If frmWait IsNot Nothing Then
				frmWait.CloseForm()

			End If
		End If
	End Sub
	Private Sub form_wait(ByVal d As Object)
		Dim n As Integer = CInt(d(0))
		Dim Title As String = CStr(d(1))
		Dim ProgressMax As Integer = CInt(d(2))
		Dim animated As Boolean = CBool(d(3))
		If frmWait Is Nothing Then
			frmWait = New frmWait
		End If
		frmWait.SetForm(MyParentForm, frmWaitSettings.Count, Title, ProgressMax, Nothing, animated)
		frmWaitSettings.Add(New frmWaitSettings(frmWait))
		Try
			ivk_show_form_wait()
			' Keeps this thread's message loop running for the form; when App is set and the
			' parent form becomes hidden, the loop stops by itself.
			While Not StopFrmWait
				Try
					Application.DoEvents()
					If MyParentForm IsNot Nothing Then
						If App And Not MyParentForm.Visible Then
							StopFrmWait = True
						End If
					End If
				Catch ex As Exception
					BaseLyr.Logger.Log(ex)
					StopFrmWait = True
					GC.Collect()
					GC.WaitForPendingFinalizers()
				End Try
			End While

		Catch tae As ThreadAbortException
			BaseLyr.Logger.Log(tae)
			frmWait.CloseForm()
		Catch ex2 As ObjectDisposedException
			BaseLyr.Logger.Log(ex2)
			If MyParentForm IsNot Nothing Then
				Try
					MyParentForm.Enabled = True
				Catch ex3 As Exception
					BaseLyr.Logger.Log(ex3, "", , True)
				End Try
			End If
		End Try

	End Sub
	Private Sub ivk_show_form_wait()
		If Not frmWait.Visible Then
			frmWait.TopMost = True
			frmWait.Show()
			Try
				' Places the form at the bottom-left corner of the screen's working area.
				frmWait.Location = New Point(0, My.Computer.Screen.WorkingArea.Bottom - frmWait.Height)
			Catch ex As Exception
				BaseLyr.Logger.Log(ex)
			End Try
			Application.DoEvents()
		End If
	End Sub

End Module
