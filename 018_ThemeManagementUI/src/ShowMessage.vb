' Shows modal message dialogs built on a themed custom form, with Windows message boxes as a
' fallback. ShowMsg is the core routine: it maps a MsgBoxStyle value to icon, button text, dialog
' results and Enter/Esc buttons, optionally auto-closes after a delay, and returns the clicked
' button as a MsgBoxResult. MessageBox, CustomBoxMsgs, CustomTemporaryBoxMsgs and BoxMsg look up
' or forward text and pick ShowMsg or another path depending on ApplyCustomTheme. mymsgbox drives
' a separate form with caller-supplied button captions, centres the buttons itself and returns a
' myMsgBoxResult. It also passes the "don't show again" choice back through a ByRef flag.
Imports lang3dm
Public Module ShowMessage


    Dim DefaultTitle As String = "ShowMsg Demo"


    ''' <summary>
    ''' FirstButton and SecondButton have the numeric values 1 and 2, the same as MsgBoxResult.Ok
    ''' and MsgBoxResult.Cancel, so those two results keep their meaning when a MsgBoxResult is
    ''' converted to this type, as CustomShowMsg does.
    ''' </summary>
    Public Enum myMsgBoxResult
        FirstButton = 1
        SecondButton = 2
        ThirdButton = 4
        ' CustomShowMsg's OK and Cancel buttons under the names callers use.
        Ok = FirstButton
        Yes = FirstButton
        Cancel = SecondButton
    End Enum


    ''' <summary>
    ''' Returns the clicked button's DialogResult cast to MsgBoxResult; the cast works because both
    ''' enums use the same numbers (OK=1, Cancel=2, Yes=6, No=7). DontShowAgain is written back only
    ''' on the custom-form path. A timer above zero is a delay in milliseconds after which the
    ''' dialog closes itself.
    ''' </summary>
    Public Function ShowMsg(Prompt As Object, Optional Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional Title As Object = "3DMacro", Optional ByRef DontShowAgain As Boolean = Nothing, Optional CBDontShowAgainVisible As Boolean = False, Optional timer As Integer = -1) As MsgBoxResult
        Try
            Dim form = New CustomForm3
            ' The black icons are the defaults; the themed branch below swaps in the other set, so
            ' the icon choice depends only on ApplyCustomTheme.
            Dim ImageWarning As Image = My.Resources.WarningBlack
            Dim ImageInfo As Image = My.Resources.InfoBlack
            Dim ImageConfirm As Image = My.Resources.ConfirmBlack
            Dim ImageNotAllowed As Image = My.Resources.NotAllowedBlack
            If ColorManagement.ApplyCustomTheme Then
                Dim currentTheme = ColorManagement.Theme
                form.CloseButton.Image = currentTheme.Close_Icon_16
                ApplyThemeToControl(form, False, False)
                ImageWarning = My.Resources.Warning
                ImageInfo = My.Resources.Info
                ImageConfirm = My.Resources.Confirm
                ImageNotAllowed = My.Resources.NotAllowed
            End If
            ' A Nothing Prompt or Title makes ToString throw here, and the call then ends in the
            ' Catch fallback instead.
            form.TitleBox.Text = Title.ToString
            form.TextLabel.Text = Prompt.ToString
            form.QuestionTextLabel.Text = ""
            ' Each case matches the whole Buttons value, icon bits included, so any extra flag
            ' such as DefaultButton2 or MsgBoxSetForeground changes the number and sends the call
            ' to Case Else. In every case Button1 holds the negative answer (OK, Cancel or No) and
            ' the later buttons hold the positive ones.
            Select Case Buttons
                Case MsgBoxStyle.Exclamation
                    form.MessagePictureBox.Image = ImageWarning
                    form.Button1.Visible = True
                    form.Button1.Text = "OK"
                    form.Button1.DialogResult = DialogResult.OK
                    form.Button2.Visible = False
                    form.Button3.Visible = False
                    form.AcceptButton = form.Button1
                    form.CancelButton = form.Button1
                Case MsgBoxStyle.Exclamation Or MsgBoxStyle.OkCancel
                    form.MessagePictureBox.Image = ImageWarning
                    form.Button1.Visible = True
                    form.Button1.Text = Language.GetString("cancel")
                    form.Button1.DialogResult = DialogResult.Cancel
                    form.Button2.Visible = True
                    form.Button2.Text = "OK"
                    form.Button2.DialogResult = DialogResult.OK
                    form.Button3.Visible = False
                    form.AcceptButton = form.Button2
                    form.CancelButton = form.Button1
                ' In the Yes/No layouts, Button3 gets text but stays hidden with DialogResult
                ' None, and neither AcceptButton nor CancelButton is assigned here.
                Case MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo
                    form.MessagePictureBox.Image = ImageWarning
                    form.Button1.Visible = True
                    form.Button1.Text = "No"
                    form.Button1.DialogResult = DialogResult.No
                    form.Button2.Visible = True
                    form.Button2.Text = Language.GetString("yes")
                    form.Button2.DialogResult = DialogResult.Yes
                    form.Button3.Visible = False
                    form.Button3.Text = Language.GetString("yes")
                    form.Button3.DialogResult = DialogResult.None
                ' Exclamation Or AbortRetryIgnore Or OkCancel is 48 Or 2 Or 1 = 51, the same
                ' number as Exclamation Or YesNoCancel, so this three-button Cancel/No/Yes layout
                ' is what a YesNoCancel warning gets.
                Case MsgBoxStyle.Exclamation Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel
                    'se inseriamo solo un pulsante mettiamolo a destra altrimenti non ha senso.
                    form.MessagePictureBox.Image = ImageWarning
                    form.Button1.Visible = True
                    form.Button1.Text = Language.GetString("cancel")
                    form.Button1.DialogResult = DialogResult.Cancel
                    form.Button2.Visible = True
                    form.Button2.Text = "No"
                    form.Button2.DialogResult = DialogResult.No
                    form.Button3.Visible = True
                    form.Button3.Text = Language.GetString("yes")
                    form.Button3.DialogResult = DialogResult.Yes
                    form.CancelButton = form.Button1
                ' Exclamation Or YesNo Or OkCancel is 48 Or 4 Or 1 = 53, equal to Exclamation Or
                ' RetryCancel, which is why this case shows Retry and Cancel.
                Case MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo Or MsgBoxStyle.OkCancel
                    form.MessagePictureBox.Image = ImageWarning
                    form.Button1.Visible = True
                    form.Button1.Text = Language.GetString("retry")
                    form.Button1.DialogResult = DialogResult.Retry
                    form.Button2.Visible = True
                    form.Button2.Text = Language.GetString("cancel")
                    form.Button2.DialogResult = DialogResult.Cancel
                    form.Button3.Visible = False
                    form.Button3.Text = ""
                    form.Button3.DialogResult = DialogResult.None
                    form.CancelButton = form.Button2
                Case MsgBoxStyle.Information
                    form.MessagePictureBox.Image = ImageInfo
                    form.Button1.Visible = True
                    form.Button1.Text = "OK"
                    form.Button1.DialogResult = DialogResult.OK
                    form.Button2.Visible = False
                    form.Button3.Visible = False
                    form.AcceptButton = form.Button1
                    form.CancelButton = form.Button1
                Case MsgBoxStyle.Information Or MsgBoxStyle.OkCancel
                    form.MessagePictureBox.Image = ImageInfo
                    form.Button1.Visible = True
                    form.Button1.Text = Language.GetString("cancel")
                    form.Button1.DialogResult = DialogResult.Cancel
                    form.Button2.Visible = True
                    form.Button2.Text = "OK"
                    form.Button2.DialogResult = DialogResult.OK
                    form.Button3.Visible = False
                    form.AcceptButton = form.Button2
                    form.CancelButton = form.Button1
                Case MsgBoxStyle.Information Or MsgBoxStyle.YesNo
                    form.MessagePictureBox.Image = ImageInfo
                    form.Button1.Visible = True
                    form.Button1.Text = "No"
                    form.Button1.DialogResult = DialogResult.No
                    form.Button2.Visible = True
                    form.Button2.Text = Language.GetString("yes")
                    form.Button2.DialogResult = DialogResult.Yes
                    form.Button3.Visible = False
                    form.Button3.Text = Language.GetString("yes")
                    form.Button3.DialogResult = DialogResult.None
                ' 64 Or 2 Or 1 = 67, the value of Information Or YesNoCancel; the Question (35)
                ' and Critical (19) variants below work the same way.
                Case MsgBoxStyle.Information Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel
                    'se inseriamo solo un pulsante mettiamolo a destra altrimenti non ha senso.
                    form.MessagePictureBox.Image = ImageInfo
                    form.Button1.Visible = True
                    form.Button1.Text = Language.GetString("cancel")
                    form.Button1.DialogResult = DialogResult.Cancel
                    form.Button2.Visible = True
                    form.Button2.Text = "No"
                    form.Button2.DialogResult = DialogResult.No
                    form.Button3.Visible = True
                    form.Button3.Text = Language.GetString("yes")
                    form.Button3.DialogResult = DialogResult.Yes
                    form.CancelButton = form.Button1
                Case MsgBoxStyle.Question
                    form.MessagePictureBox.Image = ImageConfirm
                    form.Button1.Visible = True
                    form.Button1.Text = "OK"
                    form.Button1.DialogResult = DialogResult.OK
                    form.Button2.Visible = False
                    form.Button3.Visible = False
                    form.AcceptButton = form.Button1
                    form.CancelButton = form.Button1
                Case MsgBoxStyle.Question Or MsgBoxStyle.OkCancel
                    form.MessagePictureBox.Image = ImageConfirm
                    form.Button1.Visible = True
                    form.Button1.Text = Language.GetString("cancel")
                    form.Button1.DialogResult = DialogResult.Cancel
                    form.Button2.Visible = True
                    form.Button2.Text = "OK"
                    form.Button2.DialogResult = DialogResult.OK
                    form.Button3.Visible = False
                    form.AcceptButton = form.Button2
                    form.CancelButton = form.Button1
                Case MsgBoxStyle.Question Or MsgBoxStyle.YesNo
                    form.MessagePictureBox.Image = ImageConfirm
                    form.Button1.Visible = True
                    form.Button1.Text = "No"
                    form.Button1.DialogResult = DialogResult.No
                    form.Button2.Visible = True
                    form.Button2.Text = Language.GetString("yes")
                    form.Button2.DialogResult = DialogResult.Yes
                    form.Button3.Visible = False
                    form.Button3.Text = Language.GetString("yes")
                    form.Button3.DialogResult = DialogResult.None
                Case MsgBoxStyle.Question Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel
                    'se inseriamo solo un pulsante mettiamolo a destra altrimenti non ha senso.
                    form.MessagePictureBox.Image = ImageConfirm
                    form.Button1.Visible = True
                    form.Button1.Text = Language.GetString("cancel")
                    form.Button1.DialogResult = DialogResult.Cancel
                    form.Button2.Visible = True
                    form.Button2.Text = "No"
                    form.Button2.DialogResult = DialogResult.No
                    form.Button3.Visible = True
                    form.Button3.Text = Language.GetString("yes")
                    form.Button3.DialogResult = DialogResult.Yes
                    form.CancelButton = form.Button1
                Case MsgBoxStyle.Critical
                    form.MessagePictureBox.Image = ImageNotAllowed
                    form.Button1.Visible = True
                    form.Button1.Text = "OK"
                    form.Button1.DialogResult = DialogResult.OK
                    form.Button2.Visible = False
                    form.Button3.Visible = False
                    form.AcceptButton = form.Button1
                    form.CancelButton = form.Button1
                Case MsgBoxStyle.Critical Or MsgBoxStyle.OkCancel
                    form.MessagePictureBox.Image = ImageNotAllowed
                    form.Button1.Visible = True
                    form.Button1.Text = Language.GetString("cancel")
                    form.Button1.DialogResult = DialogResult.Cancel
                    form.Button2.Visible = True
                    form.Button2.Text = "OK"
                    form.Button2.DialogResult = DialogResult.OK
                    form.Button3.Visible = False
                    form.AcceptButton = form.Button2
                    form.CancelButton = form.Button1
                Case MsgBoxStyle.Critical Or MsgBoxStyle.YesNo
                    form.MessagePictureBox.Image = ImageNotAllowed
                    form.Button1.Visible = True
                    form.Button1.Text = "No"
                    form.Button1.DialogResult = DialogResult.No
                    form.Button2.Visible = True
                    form.Button2.Text = Language.GetString("yes")
                    form.Button2.DialogResult = DialogResult.Yes
                    form.Button3.Visible = False
                    form.Button3.Text = Language.GetString("yes")
                    form.Button3.DialogResult = DialogResult.None
                Case MsgBoxStyle.Critical Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel
                    'se inseriamo solo un pulsante mettiamolo a destra altrimenti non ha senso.
                    form.MessagePictureBox.Image = ImageNotAllowed
                    form.Button1.Visible = True
                    form.Button1.Text = Language.GetString("cancel")
                    form.Button1.DialogResult = DialogResult.Cancel
                    form.Button2.Visible = True
                    form.Button2.Text = "No"
                    form.Button2.DialogResult = DialogResult.No
                    form.Button3.Visible = True
                    form.Button3.Text = Language.GetString("yes")
                    form.Button3.DialogResult = DialogResult.Yes
                    form.CancelButton = form.Button1
                ' The plain button styles set no MessagePictureBox image.
                Case MsgBoxStyle.OkOnly
                    form.Button1.Visible = True
                    form.Button1.Text = "OK"
                    form.Button1.DialogResult = DialogResult.OK
                    form.Button2.Visible = False
                    form.Button3.Visible = False
                    form.AcceptButton = form.Button1
                    form.CancelButton = form.Button1
                Case MsgBoxStyle.OkCancel
                    form.Button1.Visible = True
                    form.Button1.Text = Language.GetString("cancel")
                    form.Button1.DialogResult = DialogResult.Cancel
                    form.Button2.Visible = True
                    form.Button2.Text = "OK"
                    form.Button2.DialogResult = DialogResult.OK
                    form.Button3.Visible = False
                    form.AcceptButton = form.Button2
                    form.CancelButton = form.Button1
                Case MsgBoxStyle.YesNo
                    form.Button1.Visible = True
                    form.Button1.Text = "No"
                    form.Button1.DialogResult = DialogResult.No
                    form.Button2.Visible = True
                    form.Button2.Text = Language.GetString("yes")
                    form.Button2.DialogResult = DialogResult.Yes
                    form.Button3.Visible = False
                    form.Button3.Text = Language.GetString("yes")
                    form.Button3.DialogResult = DialogResult.None
                Case MsgBoxStyle.YesNoCancel
                    'se inseriamo solo un pulsante mettiamolo a destra altrimenti non ha senso.
                    form.Button1.Visible = True
                    form.Button1.Text = Language.GetString("cancel")
                    form.Button1.DialogResult = DialogResult.Cancel
                    form.Button2.Visible = True
                    form.Button2.Text = "No"
                    form.Button2.DialogResult = DialogResult.No
                    form.Button3.Visible = True
                    form.Button3.Text = Language.GetString("yes")
                    form.Button3.DialogResult = DialogResult.Yes
                    form.CancelButton = form.Button1
                ' Values without their own case end here, for example AbortRetryIgnore (2) or
                ' RetryCancel (5) alone, or Information Or RetryCancel (69). They get a single OK
                ' button and no icon.
                Case Else
                    form.Button1.Visible = True
                    form.Button1.Text = "OK"
                    form.Button1.DialogResult = DialogResult.OK
                    form.Button2.Visible = False
                    form.Button3.Visible = False
                    form.AcceptButton = form.Button1
                    form.CancelButton = form.Button1
            End Select
            ' When the checkbox is shown, it starts from the caller's DontShowAgain value so a
            ' previous choice is preserved.
            If Not CBDontShowAgainVisible Then
                form.CheckBox1.Visible = False
            Else
                form.CheckBox1.Visible = True
                form.CheckBox1.Checked = DontShowAgain
            End If
            form.SizeForm()
            form.StartPosition = FormStartPosition.CenterScreen
            Dim MsgTimer As New Timer
            ' The Tick handler stops the timer before closing, so the form is closed once. With
            ' the default -1, or any value up to 0, no handler is attached and the dialog waits
            ' for a click.
            If timer > 0 Then
                AddHandler MsgTimer.Tick, Sub()
                                              MsgTimer.Stop()
                                              form.Close()
                                          End Sub
                MsgTimer.Interval = timer
                MsgTimer.Start()
            End If
            ' ShowDialog blocks until a button with a DialogResult is clicked, the form is closed,
            ' or the timer fires.
            Dim result As DialogResult = form.ShowDialog
            DontShowAgain = form.DontShowAgain
            Return CType(result, MsgBoxResult)
        Catch ex As Exception
            Dim Buttons2 = MessageBoxButtons.OK
            ' This maps the whole Buttons value, so a style with icon bits, e.g. Question Or YesNo
            ' (36), matches no case and keeps a single OK button.
            Select Case Buttons
                Case MsgBoxStyle.YesNo
                    Buttons2 = MessageBoxButtons.YesNo
                Case MsgBoxStyle.YesNoCancel
                    Buttons2 = MessageBoxButtons.YesNoCancel
                Case MsgBoxStyle.OkCancel
                    Buttons2 = MessageBoxButtons.OKCancel
                Case MsgBoxStyle.AbortRetryIgnore
                    Buttons2 = MessageBoxButtons.AbortRetryIgnore
            End Select
            ' MessageBox.Show returns a DialogResult, which is cast back through the shared
            ' numeric values.
            Return CType(System.Windows.Forms.MessageBox.Show(CStr(Prompt), CStr(Title), Buttons2), MsgBoxResult)
        End Try
    End Function

    ''' <summary>
    ''' Gives a MessageBox.Show-like call that goes through ShowMsg when the custom theme is on and
    ''' through MsgBox otherwise. Either way the caller gets a DialogResult.
    ''' </summary>
    Public Function MessageBox(ByVal s$, Optional title$ = "3DMacro", Optional Buttons As MessageBoxButtons = MessageBoxButtons.OK) As DialogResult
        If ApplyCustomTheme Then
            Dim newButtons As MsgBoxStyle
            ' Each MessageBoxButtons value is translated to the MsgBoxStyle of the same name; if
            ' nothing matches, newButtons keeps its default 0, which is OkOnly.
            Select Case Buttons
                Case MessageBoxButtons.AbortRetryIgnore
                    newButtons = MsgBoxStyle.AbortRetryIgnore
                Case MessageBoxButtons.OK
                    newButtons = MsgBoxStyle.OkOnly
                Case MessageBoxButtons.OKCancel
                    newButtons = MsgBoxStyle.OkCancel
                Case MessageBoxButtons.RetryCancel
                    newButtons = MsgBoxStyle.RetryCancel
                Case MessageBoxButtons.YesNo
                    newButtons = MsgBoxStyle.YesNo
                Case MessageBoxButtons.YesNoCancel
                    newButtons = MsgBoxStyle.YesNoCancel
            End Select
            Dim result = ShowMsg(s, newButtons, title)
            ' The result is mapped name by name; any value not listed, such as MsgBoxResult 0,
            ' becomes DialogResult.None.
            Select Case result
                Case MsgBoxResult.Abort
                    Return DialogResult.Abort
                Case MsgBoxResult.Cancel
                    Return DialogResult.Cancel
                Case MsgBoxResult.Ignore
                    Return DialogResult.Ignore
                Case MsgBoxResult.No
                    Return DialogResult.No
                Case MsgBoxResult.Ok
                    Return DialogResult.OK
                Case MsgBoxResult.Retry
                    Return DialogResult.Retry
                Case MsgBoxResult.Yes
                    Return DialogResult.Yes
            End Select
            Return DialogResult.None
        End If
        ' Without the theme, Buttons is passed to MsgBox as a MsgBoxStyle and the result is cast
        ' straight back. This relies on MessageBoxButtons/MsgBoxStyle and
        ' MsgBoxResult/DialogResult sharing numeric values, e.g. YesNo is 4 in both.
        Return CType(MsgBox(s, Buttons, title), DialogResult)
    End Function

    ''' <summary>
    ''' Message is a text code, resolved with Language.GetString before display on both paths. With
    ''' the theme on, the ShowMsg result is converted to myMsgBoxResult. Otherwise the looked-up
    ''' text, captions and image go through myMsgBoxCode to the mymsgbox form.
    ''' </summary>
    Function CustomShowMsg(ByVal message As Object, ByRef DontShowAgain As Boolean, ByVal parent As System.Windows.Forms.Form, Optional ByVal OKButtonText$ = "OK", Optional ByVal CancelButtonText$ = "Annulla", Optional ByVal Image As Image = Nothing, Optional ByVal ThirdButtonText$ = "", Optional ByVal NoDontShowAgain As Boolean = False) As myMsgBoxResult
        If ApplyCustomTheme Then
            Return ShowMsg(Language.GetString(message), DontShowAgain, title:="3DMacro", DontShowAgain:=DontShowAgain, CBDontShowAgainVisible:=NoDontShowAgain)
        End If
        Return myMsgBoxCode(Language.GetString(message), DontShowAgain, parent, OKButtonText, CancelButtonText, Image, ThirdButtonText, NoDontShowAgain)
    End Function
    ''' <summary>
    ''' Looks up the text for stringcode once and shows it. The theme path calls ShowMsg directly;
    ''' the other path goes through the three-argument BoxMsg, which also hands the text to ShowMsg
    ''' unchanged.
    ''' </summary>
    Function CustomBoxMsgs(stringcode As String, buttons As MsgBoxStyle, title As String) As MsgBoxResult
        If ApplyCustomTheme Then
            Return ShowMsg(Language.GetString(stringcode), buttons, title)
        End If
        Return BoxMsg(Language.GetString(stringcode), buttons, title)
    End Function
    ''' <summary>
    ''' Same as the overload above, but params are handed to Language.GetString together with the
    ''' code, so the looked-up text can include the caller's values.
    ''' </summary>
    Function CustomBoxMsgs(stringcode As String, buttons As MsgBoxStyle, title As String, ParamArray params() As Object) As MsgBoxResult
        If ApplyCustomTheme Then
            Return ShowMsg(Language.GetString(stringcode, params), buttons, title)
        End If
        Return BoxMsg(Language.GetString(stringcode, params), buttons, title)
    End Function

    ''' <summary>
    ''' Only the themed path passes _timer to ShowMsg. The BoxMsg path has no timer argument, so
    ''' that message stays until the user answers it.
    ''' </summary>
    Function CustomTemporaryBoxMsgs(stringcode As String, buttons As MsgBoxStyle, title As String, _timer As Integer) As MsgBoxResult
        If ApplyCustomTheme Then
            Return ShowMsg(Language.GetString(stringcode), buttons, title, timer:=_timer)
        End If
        Return BoxMsg(Language.GetString(stringcode), buttons, title)
    End Function

    ''' <summary>
    ''' Shows frmMsgBox with up to three caller-named buttons and returns frmAlert.result after the
    ''' dialog closes. An empty ThirdButtonText hides the third button, and NoDontShowAgain True
    ''' hides the checkbox. parent is dereferenced and used as the owner, so it must not be Nothing.
    ''' </summary>
    Public Function mymsgbox(ByVal message$, _
       ByRef DontShowAgain As Boolean, _
       ByVal parent As System.Windows.Forms.Form, _
       Optional ByVal OKButtonText$ = "OK", _
       Optional ByVal CancelButtonText$ = "Annulla", _
       Optional ByVal Image As Image = Nothing, _
       Optional ByVal ThirdButtonText$ = "", _
       Optional ByVal NoDontShowAgain As Boolean = False) As myMsgBoxResult

        ' Only the exact default caption "Annulla" is replaced by the dictionary entry; any other
        ' caption the caller passes is shown as given.
        If CancelButtonText = "Annulla" Then CancelButtonText = Language.GetFromDictionary("UtilModel", "UtilModel_Msg055")

        Dim frmAlert As New frmMsgBox
        ' GrowOnly with AutoSize lets each button widen to fit a long caption but never shrink
        ' below its designed size. The widths read below for centring are therefore at least the
        ' designer widths.
        frmAlert.Button1.AutoSizeMode = AutoSizeMode.GrowOnly
        frmAlert.Button2.AutoSizeMode = AutoSizeMode.GrowOnly
        frmAlert.Button3.AutoSizeMode = AutoSizeMode.GrowOnly

        frmAlert.Button1.AutoSize = True
        frmAlert.Button2.AutoSize = True
        frmAlert.Button3.AutoSize = True

        If NoDontShowAgain Then
            frmAlert.CheckBox1.Visible = False
        Else
            frmAlert.CheckBox1.Visible = True
        End If
        frmAlert.Button1.Text = OKButtonText
        frmAlert.Button2.Text = CancelButtonText
        ' Two visible buttons are centred in Panel1 with 10 pixels between them. For a panel 300
        ' wide and buttons 75 wide, the total is 75+10+75=160 and Button1 starts at
        ' (300-160)/2=70, so Button2 starts at 70+75+10=155. The "/" yields a Double that is
        ' rounded when stored in the Integer.
        If ThirdButtonText = "" Then
            frmAlert.Button3.Visible = False
            Dim buttonSpacing% = 10
            Dim totalButtonWidth% = frmAlert.Button1.Width + buttonSpacing + frmAlert.Button2.Width
            Dim xPos As Integer = (frmAlert.Panel1.ClientSize.Width - totalButtonWidth) / 2
            frmAlert.Button1.Left = xPos
            xPos += frmAlert.Button1.Width + buttonSpacing
            frmAlert.Button2.Left = xPos
        Else
            frmAlert.Button3.Text = ThirdButtonText
            frmAlert.Button3.Visible = True
            Dim buttonSpacing% = 10
            Dim totalButtonWidth% = frmAlert.Button1.Width + buttonSpacing + frmAlert.Button2.Width + buttonSpacing + frmAlert.Button3.Width
            Dim xPos As Integer = (frmAlert.Panel1.ClientSize.Width - totalButtonWidth) / 2
            frmAlert.Button1.Left = xPos
            xPos += frmAlert.Button1.Width + buttonSpacing
            frmAlert.Button3.Left = xPos
            xPos += frmAlert.Button3.Width + buttonSpacing
            frmAlert.Button2.Left = xPos
        End If
        ' The owner is enabled and given focus before ShowDialog(parent) makes it the dialog's
        ' owner. Focus is set again after the dialog closes.
        parent.Enabled = True
        parent.Focus()

        frmAlert.Prepare(message, parent, Image)
        frmAlert.ShowDialog(parent)

        ' The result and the checkbox choice are copied out before Dispose, which is the last use
        ' of frmAlert.
        Dim returnVal As myMsgBoxResult = frmAlert.result
        DontShowAgain = frmAlert.DontShowAgain
        parent.Focus()
        frmAlert.Dispose()

        Return returnVal
    End Function

    ''' <summary>
    ''' Passes messageCode to mymsgbox as-is, without a Language.GetString lookup. Because the
    ''' default "Annulla" caption is replaced here with a different dictionary entry, mymsgbox's own
    ''' "Annulla" check fires again only if that lookup itself returns "Annulla".
    ''' </summary>
    Public Function myMsgBoxCode(ByVal messageCode$, _
                                 ByRef DontShowAgain As Boolean, _
                                 ByVal parent As System.Windows.Forms.Form, _
                                 Optional ByVal OKButtonText$ = "OK", _
                                 Optional ByVal CancelButtonText$ = "Annulla", _
                                 Optional ByVal Image As Image = Nothing, _
                                 Optional ByVal ThirdButtonText$ = "", _
                                 Optional ByVal NoDontShowAgain As Boolean = False) As myMsgBoxResult
        If CancelButtonText = "Annulla" Then CancelButtonText = Language.GetFromDictionary("UtilModel", "UtilModel_Msg056")
        Return ShowMessage.mymsgbox(messageCode, DontShowAgain, parent, OKButtonText, CancelButtonText, Image, ThirdButtonText, NoDontShowAgain)
    End Function

    ''' <summary>
    ''' This overload resolves messageCode with params through Language.GetString first. All options
    ''' are required and passed straight to mymsgbox, where a "Annulla" cancel caption is replaced
    ''' by mymsgbox's own dictionary entry.
    ''' </summary>
    Public Function myMsgBoxCode(ByVal messageCode$, _
                                 ByRef DontShowAgain As Boolean, _
                                 ByVal parent As System.Windows.Forms.Form, _
                                 ByVal OKButtonText As String, _
                                 ByVal CancelButtonText As String, _
                                 ByVal Image As Image, _
                                 ByVal ThirdButtonText As String, _
                                 ByVal NoDontShowAgain As Boolean, _
                                 ByVal ParamArray params() As Object) As myMsgBoxResult
        Return ShowMessage.mymsgbox(Language.GetString(messageCode, params), DontShowAgain, parent, OKButtonText, CancelButtonText, Image, ThirdButtonText, NoDontShowAgain)
    End Function

    ''' <summary>
    ''' stringcode is shown as literal text here with no lookup. CustomBoxMsgs relies on this, since
    ''' it passes text it has already looked up.
    ''' </summary>
    Public Function BoxMsg(stringcode As String, buttons As MsgBoxStyle, title As String) As MsgBoxResult
        Return ShowMsg(stringcode, buttons, title)
    End Function
    ''' <summary>
    ''' Unlike the overload above, this one treats stringcode as a code and formats it with params
    ''' via Language.GetString before calling ShowMsg.
    ''' </summary>
    Public Function BoxMsg(stringcode As String, buttons As MsgBoxStyle, title As String, ParamArray params() As Object) As MsgBoxResult
        Return ShowMsg(Language.GetString(stringcode, params), buttons, title)
    End Function

End Module
