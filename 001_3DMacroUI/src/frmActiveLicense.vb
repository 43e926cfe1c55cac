' Shows a license-activation form that takes a key, activates it through the shared license helper
' and then shows the license details. Prepare must run first: it loads settings, takes the helper
' into newlic and moves the data group box's controls into a backup list. The activate button
' calls Activate and, only when the status becomes Activated, restores those controls, fills them
' through ReadToken and saves settings. Both close buttons go through CloseForm, which saves the
' flag as False for any other status.
Imports System.Runtime.InteropServices
Public Class frmActiveLicense
    Inherits ThemeManagementUI.FormBase

    Private IsActiveted As Boolean

#Region "System menu"

    Private Declare Sub ReleaseCapture Lib "user32.dll" Alias "ReleaseCapture" ()
    Private Declare Sub SendMessage Lib "user32.dll" Alias "SendMessage" (ByVal hWnd As IntPtr, ByVal msg As Int32, ByVal wParam As Int32, ByVal lParam As Int32)

    ''' <summary>
    ''' Holds the group box's child controls while they are hidden. Prepare fills it and a
    ''' successful activation adds the same instances back with AddRange.
    ''' </summary>
    Private GBControls_bk As New List(Of Control)

    ''' <summary>
    ''' Assigned only in Prepare, and the click handlers and CloseForm all dereference it, so
    ''' Prepare has to run before the form is used.
    ''' </summary>
    Public newlic As Lorvemex.Classes.CryptlexHelper
    ''' <summary>
    ''' Only the plain Close button sets this to True; "Close and Run" leaves it False, so callers
    ''' can read it after the form closes.
    ''' </summary>
    Public dontRun As Boolean = False
    Dim forecolorBlack As Color = Color.Black


    ''' <summary>
    ''' Sending WM_NCLBUTTONDOWN with HT_CAPTION makes Windows treat the press as a title-bar press,
    ''' so the user can drag the window.
    ''' </summary>
    Const WM_NCLBUTTONDOWN = 161
    Const HT_CAPTION = 2

#End Region

    Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Inizializza il dizionario
        InitDictionary()

        ' colors management
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)

    End Sub

    ''' <summary>
    ''' Every caption comes from the language dictionary, keyed by form, entry, property and
    ''' section. The info label starts with the deactivated text.
    ''' </summary>
    Private Sub InitDictionary()

        Label1.Text = lang3dm.Language.GetFromDictionary("frmActiveLicense", "Label1", "Text", "Controls")
        Label3.Text = lang3dm.Language.GetFromDictionary("frmActiveLicense", "Label3", "Text", "Controls")
        Label4.Text = lang3dm.Language.GetFromDictionary("frmActiveLicense", "Label4", "Text", "Controls")
        Label5.Text = lang3dm.Language.GetFromDictionary("frmActiveLicense", "Label5", "Text", "Controls")
        Label8.Text = lang3dm.Language.GetFromDictionary("frmActiveLicense", "Label8", "Text", "Controls")
        active_Btn.Text = lang3dm.Language.GetFromDictionary("frmActiveLicense", "active_Btn_on", "Text", "Controls")

        info_Lb.Text = lang3dm.Language.GetFromDictionary("frmActiveLicense", "info_Lb_Deactive", "Text", "Controls")
        closeAndRun_Btn.Text = lang3dm.Language.GetFromDictionary("frmActiveLicense", "close_Btn1", "Text", "Controls") '"Close and Run"
        close_Btn.Text = lang3dm.Language.GetFromDictionary("frmActiveLicense", "close_Btn2", "Text", "Controls") ' "Close"

    End Sub

    Public Sub Prepare()

        BaseLyr.BaseMain.ReadSettings()
        newlic = BaseLyr.BaseMain.newlic

        ' back up all controls and remove them
        For Each c As Control In dataLicense_GBox.Controls
            GBControls_bk.Add(c)
        Next
        dataLicense_GBox.Controls.Clear()
        dataLicense_GBox.Text = ""

        token_Txb.Text = BaseLyr.BaseMain.newLicenseKey
        mod_info_Lb.Text = ""

        Label_release.Text = "2026.1.1"
        Label_release.ForeColor = forecolorBlack
        Panel1.BorderStyle = BorderStyle.None

    End Sub

    Private Sub active_Btn_Click(sender As Object, e As EventArgs) Handles active_Btn.Click

        ' The key is stored in the shared settings before activating, so WriteSettings saves the
        ' key that was actually tried.
        BaseLyr.BaseMain.newLicenseKey = token_Txb.Text
        ' The form is disabled around the call, so its controls take no input while Activate runs.
        Me.Enabled = False
        newlic.Activate(BaseLyr.BaseMain.newLicenseKey, True)
        Me.Enabled = True

        ' Only Activated restores the details. Any other status is shown as text in a critical
        ' message, and Exit Sub skips ClearSelection.
        Select Case newlic.licenseStatus
            Case Lorvemex.Classes.CryptlexHelper.LicenseStatusEnum.Activated
                BaseLyr.BaseMain.IsActiveted = True
                ' restore all controls
                dataLicense_GBox.Controls.AddRange(GBControls_bk.ToArray)
                dataLicense_GBox.Text = lang3dm.Language.GetFromDictionary("frmActiveLicense", "dataLicense_GBox", "Text", "Controls")
                info_Lb.Text = lang3dm.Language.GetFromDictionary("frmActiveLicense", "info_Lb_Active", "Text", "Controls")
                ReadToken()
                BaseLyr.BaseMain.WriteSettings()
            Case Else
                ' Turning off TopMost lets the message box appear above this form.
                Me.TopMost = False
                ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmActiveLicense", "frmActiveLicense_Msg001") & " " & TeltaZo.ReflectUti.ToText(newlic.licenseStatus) & ".",
                       MsgBoxStyle.Critical,
                       "3DMacro", False, False, -1)
                Exit Sub
        End Select

        ' Clears the cell selection the grid gives the newly added module row.
        modules_Dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Copies the helper's fields into the text boxes and adds one grid row of module flags. The
    ''' hasModule values fill the columns by position, so their order must match the column order.
    ''' </summary>
    Private Sub ReadToken()

        'Name User
        username_TxB.Text = newlic.name

        'Product
        software_TxB.Text = newlic.type

        'Subscription Id
        licenseID_TxB.Text = newlic.subscriptionId

        'Date update and release End Date
        upDateAllow_TxB.Text = If(newlic.updateExpires.Year > 3000, newlic.expires.ToShortDateString, newlic.updateExpires.ToShortDateString)
        ' A year above 3000 is treated as no limit. For example, if expires is in year 9999, the
        ' lease box shows "-Unlimited-", and the update box falls back to the expires date
        ' whenever updateExpires is past 3000.
        leaseDate_TxB.Text = If(newlic.expires.Year > 3000, "-Unlimited-", newlic.expires.ToShortDateString)

        ' read Modules
        modules_Dgv.Rows.Add(
            newlic.hasModule("3DM-SMCA"),
            newlic.hasModule("3DM-RST"),
            newlic.hasModule("3DM-FP"),
            newlic.hasModule("3DM-GEO-CFD"),
            newlic.hasModule("3DM-CFD"),
            newlic.hasModule("3DM-EU"),
            newlic.hasModule("3DM-AX"),
            newlic.hasModule("3DM-3D"),
            newlic.hasModule("3DM-R"))

    End Sub

    ''' <summary>
    ''' Despite its name, this handles "Close and Run" and leaves dontRun False.
    ''' </summary>
    Private Sub close_Btn_Click(sender As Object, e As EventArgs) Handles closeAndRun_Btn.Click

        CloseForm()

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles close_Btn.Click

        dontRun = True
        CloseForm()

    End Sub

    Private Sub CloseForm()

        ' On a failed or skipped activation the flag is set to False and saved, so the settings
        ' are never left marked as activated.
        If newlic.licenseStatus <> Lorvemex.Classes.CryptlexHelper.LicenseStatusEnum.Activated Then
            BaseLyr.BaseMain.IsActiveted = False
            BaseLyr.BaseMain.WriteSettings()
        End If
        Me.Close()

    End Sub

    Private Sub modules_Dgv_MouseLeave(sender As Object, e As EventArgs) Handles modules_Dgv.MouseLeave
        modules_Dgv.ClearSelection()
        mod_info_Lb.Text = ""
    End Sub

    Private Sub modules_Dgv_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles modules_Dgv.CellClick
        ' Selects the clicked column in the first row and shows that module's description, using
        ' keys mod_info_Lb_1 to _9 in the same order as the columns.
        modules_Dgv.Rows(0).Cells(e.ColumnIndex).Selected = True
        Select Case e.ColumnIndex
            Case SMCA_column.Index : mod_info_Lb.Text = lang3dm.Language.GetFromDictionary("frmActiveLicense", "mod_info_Lb_1", "Text", "Controls")
            Case RST_column.Index : mod_info_Lb.Text = lang3dm.Language.GetFromDictionary("frmActiveLicense", "mod_info_Lb_2", "Text", "Controls")
            Case FP_column.Index : mod_info_Lb.Text = lang3dm.Language.GetFromDictionary("frmActiveLicense", "mod_info_Lb_3", "Text", "Controls")
            Case GEO_column.Index : mod_info_Lb.Text = lang3dm.Language.GetFromDictionary("frmActiveLicense", "mod_info_Lb_4", "Text", "Controls")
            Case CFD_column.Index : mod_info_Lb.Text = lang3dm.Language.GetFromDictionary("frmActiveLicense", "mod_info_Lb_5", "Text", "Controls")
            Case EU_column.Index : mod_info_Lb.Text = lang3dm.Language.GetFromDictionary("frmActiveLicense", "mod_info_Lb_6", "Text", "Controls")
            Case AX_column.Index : mod_info_Lb.Text = lang3dm.Language.GetFromDictionary("frmActiveLicense", "mod_info_Lb_7", "Text", "Controls")
            Case _3D_column.Index : mod_info_Lb.Text = lang3dm.Language.GetFromDictionary("frmActiveLicense", "mod_info_Lb_8", "Text", "Controls")
            Case R_Column.Index : mod_info_Lb.Text = lang3dm.Language.GetFromDictionary("frmActiveLicense", "mod_info_Lb_9", "Text", "Controls")
        End Select
    End Sub

    ''' <summary>
    ''' Fills the token box with the clipboard text.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click

        ' get token from clipboard
        token_Txb.Text = Clipboard.GetText
    End Sub

    Private Sub TableLayoutPanel1_MouseDown(sender As Object, e As MouseEventArgs) Handles TableLayoutPanel1.MouseDown, PictureBox1.MouseDown, Label_release.MouseDown
        If e.Button = MouseButtons.Left Then
            ' Mouse capture is released first so the caption message can start the window move.
            ReleaseCapture()
            SendMessage(Me.Handle, WM_NCLBUTTONDOWN, HT_CAPTION, 0)
        End If
    End Sub
End Class
