Imports _3DMCore

''' <summary>
''' The finishment given to the selected openings: a lintel (type 0), a surrounding frame (1) or an
''' arch (2), with the lintel's bearing on each side (cm). On OK each opening takes it, marked to be
''' applied, and the plan is redrawn.
''' </summary>
Public Class frmOpeningFinishment2
    Inherits ThemeManagementUI.FormBase

    Private ReadOnly NumericUpDown1 As New NumericUpDown With {.Dock = DockStyle.Top, .Maximum = 1000, .DecimalPlaces = 1}
    Private WithEvents Button1 As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
    Private frm As frmPlanBuilder2
    Private Openings As TDBWallRegionCollection
    Private Type As Integer

    Public Sub New()
        Controls.AddRange(New Control() {NumericUpDown1, Button1})
        ClientSize = New Size(240, 60)
        StartPosition = FormStartPosition.CenterParent
        AcceptButton = Button1
    End Sub

    Public Sub Prepare(ByVal frm_ As frmPlanBuilder2, ByVal openings_ As TDBWallRegionCollection, ByVal width As Single, ByVal type_ As Integer)
        frm = frm_ : Openings = openings_ : Type = type_
        NumericUpDown1.Value = 30
        Text = width.ToString()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        For Each r As TDBGeometryRegion In Openings
            Dim f As New OpeningFinishment(frm.model)
            f.Finishment = If(Type = 0, OpeningFinishment.FinishmentEnum.Architrave, If(Type = 1, OpeningFinishment.FinishmentEnum.Surrounding, OpeningFinishment.FinishmentEnum.ArchOnTop))
            f.ArchitraveAmmorsLeft = CSng(NumericUpDown1.Value)
            f.ArchitraveAmmorsRight = CSng(NumericUpDown1.Value)
            f.ToApply = True
            r.Finishment = f
        Next
        frm.Refresh()
    End Sub
End Class
