' Dialog that shows which limit state and which AUStatic element are being handled, with localized
' captions, a theme and three buttons. The constructor fills every caption from the language
' dictionary, and Prepare must run afterwards to store the AUStatic, its model and the UI and to
' put the real names on the toolbar.
Imports ThemeManagementUI
Imports lang3dm

Public Class frmCustomizedLimitStateCapacity
    Public model As Model
    Public ui As LocalUI
    Public AuStatic As AUStatic
    ''' <summary>
    ''' The model is read from aus, so a null aus throws at that dereference before any label is
    ''' changed.
    ''' </summary>
    Public Sub Prepare(ls As LimitState, ui_ As LocalUI, aus As AUStatic)
        Me.AuStatic = aus
        Me.model = aus.model
        Me.ui = ui_
        ' This overwrites the dictionary texts that InitDictionary set on labels 2 and 4, while
        ' labels 1 and 3 keep theirs.
        ToolStripLabel2.Text = ls.Name
        ToolStripLabel4.Text = aus.Name
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Disposing releases the form and its controls, so this instance cannot be shown again.
        Me.Dispose()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ShowMessage.CustomBoxMsgs("frmCustomizedLimitStateCapacity_sl", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "3DMacro")
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ShowMessage.ShowMsg(Language.GetFromDictionary("frmCustomizedLimitStateCapacity", "frmCustomizedLimitStateCapacity_Msg001"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
    End Sub

    Public Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        Me.InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        InitDictionary()

    End Sub

    Private Sub InitDictionary()
        Button1.Text = Language.GetFromDictionary("frmCustomizedLimitStateCapacity", "Button1", "Text", "Controls")
        Button2.Text = Language.GetFromDictionary("frmCustomizedLimitStateCapacity", "Button2", "Text", "Controls")
        Button3.Text = Language.GetFromDictionary("frmCustomizedLimitStateCapacity", "Button3", "Text", "Controls")
        Label1.Text = Language.GetFromDictionary("frmCustomizedLimitStateCapacity", "Label1", "Text", "Controls")
        ' Every lookup uses the form name as its section, and the window caption uses the key Text
        ' instead of a control name.
        Me.Text = Language.GetFromDictionary("frmCustomizedLimitStateCapacity", "Text", "Text", "Controls")
        ToolStripLabel1.Text = Language.GetFromDictionary("frmCustomizedLimitStateCapacity", "ToolStripLabel1", "Text", "Controls")
        ToolStripLabel2.Text = Language.GetFromDictionary("frmCustomizedLimitStateCapacity", "ToolStripLabel2", "Text", "Controls")
        ToolStripLabel3.Text = Language.GetFromDictionary("frmCustomizedLimitStateCapacity", "ToolStripLabel3", "Text", "Controls")
        ToolStripLabel4.Text = Language.GetFromDictionary("frmCustomizedLimitStateCapacity", "ToolStripLabel4", "Text", "Controls")
    End Sub

End Class
