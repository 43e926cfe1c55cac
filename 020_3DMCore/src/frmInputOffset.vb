' A modal dialog that asks for an X offset and a Y offset as lengths in model units. The caller
' runs Prepare before showing it, which sets both fields to 0 and clears Ok. After the form
' closes, the caller reads Ok, and reads XOffset and YOffset only when Ok is True.
Imports lang3dm
Public Class frmInputOffset

    Public Ok As Boolean
    Public XOffset As Single
    Public YOffset As Single

    Public Sub New()
        InitializeComponent()
        InitDictionary()
        Dim F As Control = Me
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(F, False)
        ' The theme is applied again to every UnitsControl nested in the form.
        Dim munits As IEnumerable(Of Control) = BaseLyr.UtilBase.GetAll(Me, GetType(UnitsControl))
        For Each uControl As UnitsControl In munits
            F = uControl
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(F, False)
            Dim uc As UnitsControl = F
        Next
    End Sub

    Private Sub InitDictionary()
        Button1.Text = Language.GetFromDictionary("frmInputOffset", "Button1", "Text", "Controls")
        Button2.Text = Language.GetFromDictionary("frmInputOffset", "Button2", "Text", "Controls")
        Label1.Text = Language.GetFromDictionary("frmInputOffset", "Label1", "Text", "Controls")
        Label2.Text = Language.GetFromDictionary("frmInputOffset", "Label2", "Text", "Controls")
        Me.Text = Language.GetFromDictionary("frmInputOffset", "Text", "Text", "Controls")
    End Sub
    Public Sub Prepare(ByVal model As Model)
        Me.UnitsControl1.PrepareLen(model)
        Me.UnitsControl2.PrepareLen(model)
        Me.UnitsControl1.Assign(0, True)
        Me.UnitsControl2.Assign(0, True)
        Ok = False
    End Sub

    ''' <summary>
    ''' Only this button sets Ok and captures the values; Button2 or closing the window keeps Ok
    ''' False and leaves the offsets unchanged.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Ok = True
        XOffset = UnitsControl1.GetValue
        YOffset = UnitsControl2.GetValue
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
