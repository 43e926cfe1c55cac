''' <summary>
''' Dialog that adds an evenly spaced grid of guide lines to a TDB. Prepare stores the target and
''' fills in defaults, and it must run before Button1 is clicked. Button1 reads two lengths and two
''' counts, then creates the lines and registers them on the object. When the check box is ticked,
''' it also adds them to the model's global lists. Finally it zooms, marks the object modified and
''' closes.
''' </summary>
Public Class frmSimpleGrid
    Private Obj As TDB

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub Prepare(ByVal obj_ As TDB)
        Obj = obj_
        ' Both length inputs accept only positive values and start at 500, and both counts start
        ' at 1, so the default grid is a single 500 by 500 cell.
        UnitsControl1.PrepareLen(Obj.model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
        UnitsControl2.PrepareLen(Obj.model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
        UnitsControl1.Assign(500, True, 6)
        UnitsControl2.Assign(500, True, 6)
        NumericUpDown1.Value = 1
        NumericUpDown2.Value = 1
        Me.CheckBox1.Checked = True
        InitDictionary()
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub
    Private Sub InitDictionary()
        Button1.Text = lang3dm.Language.GetFromDictionary("frmSimpleGrid", "Button1", "Text", "Controls")
        Button2.Text = lang3dm.Language.GetFromDictionary("frmSimpleGrid", "Button2", "Text", "Controls")
        CheckBox1.Text = lang3dm.Language.GetFromDictionary("frmSimpleGrid", "CheckBox1", "Text", "Controls")
        Label1.Text = lang3dm.Language.GetFromDictionary("frmSimpleGrid", "Label1", "Text", "Controls")
        Label2.Text = lang3dm.Language.GetFromDictionary("frmSimpleGrid", "Label2", "Text", "Controls")
        Label3.Text = lang3dm.Language.GetFromDictionary("frmSimpleGrid", "Label3", "Text", "Controls")
        Label4.Text = lang3dm.Language.GetFromDictionary("frmSimpleGrid", "Label4", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmSimpleGrid", "this", "Text", "Controls")
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dispose()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim Xe As Single = UnitsControl1.GetValue(0)
        Dim Ye As Single = UnitsControl2.GetValue(0)
        Dim Nx As Integer = NumericUpDown1.Value
        ' Ny is forced to at least 1, while Nx is taken as entered.
        Dim Ny As Integer = Math.Max(1, CInt(NumericUpDown2.Value))

        Dim Dx As Single = Xe / Nx
        Dim Dy As Single = Ye / Ny
        Dim GuideLine As TDBGuideLine
        Dim Pos As Single = 0
        ' Running 0 To Ny creates Ny+1 lines so both edges are included: Ye 500 and Ny 2 give Dy
        ' 250 and positions 0, 250 and 500.
        For x As Integer = 0 To Ny
            GuideLine = New TDBGuideLine(Obj, True, Pos, "", False, False)
            GuideLine.GlobalLine = CheckBox1.Checked
            Obj.GuideLines.Add(GuideLine, False)
            If GuideLine.GlobalLine Then Obj.model.XGuideLines.Add(GuideLine, False)
            Pos += Dy
        Next
        Pos = 0
        ' Uses the same spacing along the other axis, with the second constructor argument False,
        ' and global lines here go to YGuideLines.
        For x As Integer = 0 To Nx
            GuideLine = New TDBGuideLine(Obj, False, Pos, "", False, False)
            GuideLine.GlobalLine = CheckBox1.Checked
            Obj.GuideLines.Add(GuideLine, False)
            If GuideLine.GlobalLine Then Obj.model.YGuideLines.Add(GuideLine, False)
            Pos += Dx
        Next
        Obj.ZoomAll()
        Obj.SetModified(True, False, False)
        Dispose()
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click, Label4.Click

    End Sub
End Class
