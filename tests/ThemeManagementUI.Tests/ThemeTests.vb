Imports Xunit
Imports ThemeManagementUI

' The theme switch is shared, and the dialogs need one UI thread: no two tests at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ThemeTests
    <Fact>
    Public Sub LabelsTakeTheirColourFromWhereTheyStand()
        Dim t As Theme = ColorManagement.Theme
        Dim root As New Panel, table As New TableLayoutPanel
        Dim plain As New Label, bold As New Label With {.Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold)}, regular As New Label, link As New LinkLabel
        root.Controls.AddRange({plain, table, link})
        table.Controls.AddRange({bold, regular})
        ColorManagement.ApplyThemeToControl(root)
        Assert.Equal(t.Foreground, plain.ForeColor)
        Assert.Equal(Color.Transparent, plain.BackColor)
        Assert.Equal(t.Foreground, bold.ForeColor)
        Assert.Equal(t.AltForeground, regular.ForeColor)
        ' A LinkLabel is not an exact Label: it gets the theme's link colour instead.
        Assert.Equal(Color.Aquamarine, link.LinkColor)
    End Sub

    <Fact>
    Public Sub NothingChangesWithTheCustomThemeOff()
        Dim lbl As New Label With {.ForeColor = Color.Red}
        Dim root As New Panel
        root.Controls.Add(lbl)
        ColorManagement.ApplyCustomTheme = False
        Try
            ColorManagement.ApplyThemeToControl(root)
        Finally
            ColorManagement.ApplyCustomTheme = True
        End Try
        Assert.Equal(Color.Red, lbl.ForeColor)
    End Sub
End Class
