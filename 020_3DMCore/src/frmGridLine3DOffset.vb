' Creates one or more offset copies of a 3D grid line in the modeller's grid line collection.
' Prepare must be called first: it stores the source line, the model and the modeller, sets the
' labels for the line's direction, sets both distances to zero and applies the theme. Button1 and
' Button2 validate the inputs and pass negated or positive distances to Offset. Offset adds the
' copies and may remove the source. It then closes the form, reselects the source, or makes the
' last copy the new source, and in every case asks the model to redraw.
Imports System.Windows.Forms
Imports dxi
Imports lang3dm
Public Class frmGridLine3DOffset
    Inherits ThemeManagementUI.FormBase
    ''' <summary>
    ''' The line being offset. Offset can replace it with the last copy it made, so later clicks
    ''' continue from the newest line rather than the first one.
    ''' </summary>
    Private GridLine3D As GridLine3D
    Private model As Model
    Private modeller As Modeller

    Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        InitDictionary()
    End Sub

    ''' <summary>
    ''' Captions come from the "frmGuideLineOffset" dictionary section. Prepare later overrides the
    ''' form title, and PrepareGuideline overrides the GroupBox3 and Button2 text.
    ''' </summary>
    Private Sub InitDictionary()
        Button2.Text = Language.GetFromDictionary("frmGuideLineOffset", "Button2", "Text", "Controls")
        Button3.Text = Language.GetFromDictionary("frmGuideLineOffset", "Button3", "Text", "Controls")
        CheckBox1.Text = Language.GetFromDictionary("frmGuideLineOffset", "CheckBox1", "Text", "Controls")
        GroupBox1.Text = Language.GetFromDictionary("frmGuideLineOffset", "GroupBox1", "Text", "Controls")
        GroupBox2.Text = Language.GetFromDictionary("frmGuideLineOffset", "GroupBox2", "Text", "Controls")
        GroupBox3.Text = Language.GetFromDictionary("frmGuideLineOffset", "GroupBox3", "Text", "Controls")
        Label2.Text = Language.GetFromDictionary("frmGuideLineOffset", "Label2", "Text", "Controls")
        Label3.Text = Language.GetFromDictionary("frmGuideLineOffset", "Label3", "Text", "Controls")
        Label4.Text = Language.GetFromDictionary("frmGuideLineOffset", "Label4", "Text", "Controls")
        RadioButton1.Text = Language.GetFromDictionary("frmGuideLineOffset", "RadioButton1", "Text", "Controls")
        RadioButton2.Text = Language.GetFromDictionary("frmGuideLineOffset", "RadioButton2", "Text", "Controls")
        RadioButton3.Text = Language.GetFromDictionary("frmGuideLineOffset", "RadioButton3", "Text", "Controls")
        Me.Text = Language.GetFromDictionary("frmGuideLineOffset", "Text", "Text", "Controls")
        TextBox1.Text = Language.GetFromDictionary("frmGuideLineOffset", "TextBox1", "Text", "Controls")
    End Sub

    ''' <summary>
    ''' Must run before any button click, because Offset uses model and modeller without checking
    ''' them. CheckBox1 checked means the original is kept, since the buttons pass Not
    ''' CheckBox1.Checked as RemoveOriginal.
    ''' </summary>
    Public Sub Prepare(ByVal gl As GridLine3D, ByVal model_ As Model, ByVal modeller_ As Modeller)
        model = model_
        modeller = modeller_
        GridLine3D = gl
        PrepareGuideline(gl)
        Me.Text = Language.GetFromDictionary("frmGuideLineOffset", "frmGuideLineOffset_Msg001")
        CheckBox1.Checked = True
        ' Both distances start at zero, so the user has to enter a positive value in at least one
        ' of them before the buttons accept the input.
        UnitsControl1.PrepareLen(model, UnitsControl.ValidationType.None, 0, 1, "")
        UnitsControl2.PrepareLen(model, UnitsControl.ValidationType.None, 0, 1, "")
        UnitsControl1.Assign(0, True, 6)
        UnitsControl2.Assign(0, True, 6)
        Dim thisControl As System.Windows.Forms.Control = Me
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(thisControl)
        ' The form itself was themed just above; this loop also themes each UnitsControl that
        ' UtilBase.GetAll finds on the form.
        Dim allUnitControl As IEnumerable(Of Control) = BaseLyr.UtilBase.GetAll(Me, GetType(UnitsControl))
        For Each thisItem As UnitsControl In allUnitControl
            thisControl = thisItem
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(thisControl)
            Dim thisUnitControl As UnitsControl = thisControl
        Next
    End Sub

    ''' <summary>
    ''' A null line closes the form. Horizontal lines show Z and the angle, with distances labelled
    ''' Dz and Dxy. Vertical lines show X and Y, with Dx and Dy. Oblique lines get no label changes.
    ''' </summary>
    Private Sub PrepareGuideline(ByVal gl As GridLine3D)
        If gl Is Nothing Then
            Me.Close()
            Exit Sub
        End If
        Select Case gl.Direction
            Case GridLine3D.DirectionEnum.Horizontal
                GroupBox3.Text = Language.GetFromDictionary("frmGuideLineOffset", "GroupBox3", "Text", "Controls") & " Orizzontale"
                Label2.Text = "Z = " & gl.p0.Z.ToString & " cm"
                Label1.Text = "ang = " & gl.ang.ToString & "°"
                Label3.Text = "Dz"
                Label5.Text = "Dxy"
            Case GridLine3D.DirectionEnum.Vertical
                GroupBox3.Text = Language.GetFromDictionary("frmGuideLineOffset", "GroupBox3", "Text", "Controls") & " Verticale"
                Label2.Text = "X = " & gl.p0.X.ToString & " cm"
                Label1.Text = "Y = " & gl.p0.Y.ToString & " cm"
                Label3.Text = "Dx"
                Label5.Text = "Dy"
            Case GridLine3D.DirectionEnum.Obligue
        End Select
        ' These captions are set after the Select, so they apply to every direction and replace
        ' the dictionary text for Button2.
        Button1.Text = "Verso Negativo"
        Button2.Text = "Verso Positivo"
    End Sub

    ''' <summary>
    ''' Cancel disposes the form without touching the grid lines.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Positive direction. The input is rejected only when both distances are zero or negative, so
    ''' a mix of one negative and one positive distance passes unchanged. The number of copies must
    ''' be from 1 to 100 as read by Val; "3.7" passes and CInt rounds it to 4, while non-numeric
    ''' text gives 0 and is rejected.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        If UnitsControl1.GetValue(0) <= 0 AndAlso UnitsControl2.GetValue(0) <= 0 Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmGuideLineOffset_invaliddist", vbExclamation, "3DMacro")
            Exit Sub
        End If
        If (Val(TextBox1.Text) <= 0 Or Val(TextBox1.Text) > 100) Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmGuideLineOffset_invalinumcopy", vbExclamation, "3DMacro")
            Exit Sub
        End If
        Offset(UnitsControl1.GetValue(0), UnitsControl2.GetValue(0), CInt(Val(TextBox1.Text)), Not CheckBox1.Checked)
    End Sub

    ''' <summary>
    ''' Runs the same checks as Button2 but negates both distances, so the copies move the opposite
    ''' way.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        If UnitsControl1.GetValue(0) <= 0 AndAlso UnitsControl2.GetValue(0) <= 0 Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmGuideLineOffset_invaliddist", vbExclamation, "3DMacro")
            Exit Sub
        End If
        If (Val(TextBox1.Text) <= 0 Or Val(TextBox1.Text) > 100) Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmGuideLineOffset_invalinumcopy", vbExclamation, "3DMacro")
            Exit Sub
        End If
        Offset(-UnitsControl1.GetValue(0), -UnitsControl2.GetValue(0), CInt(Val(TextBox1.Text)), Not CheckBox1.Checked)
    End Sub

    ''' <summary>
    ''' Copy i is built from the current source with i times the step, so the copies are evenly
    ''' spaced from the source rather than chained. Each copy is added to modeller.GridLines and its
    ''' snap data is updated.
    ''' </summary>
    Private Sub Offset(ByVal dist1 As Single, ByVal dist2 As Single, ByVal times As Integer, ByVal RemoveOriginal As Boolean)
        Dim NewGridLine3D As GridLine3D = Nothing
        Dim px, py, pz As Single
        If times < 1 Then Exit Sub
        If dist1 = 0 AndAlso dist2 = 0 Then Exit Sub
        If Not GridLine3D Is Nothing Then
            For i As Integer = 1 To times
                Dim ang As Single
                Select Case GridLine3D.Direction
                    Case GridLine3D.DirectionEnum.Horizontal
                        ' For a horizontal line, dist1 moves along Z and dist2 moves in the XY
                        ' plane along (sin ang, -cos ang). Example: ang = 90°, dist2 = 10, i = 2
                        ' gives px = 20 and py close to 0.
                        ang = GridLine3D.ang * System.Math.PI / 180
                        px = dist2 * Math.Sin(ang) * i
                        py = -dist2 * Math.Cos(ang) * i
                        pz = dist1 * i
                    ' For a vertical line, dist1 and dist2 move along X and Y with no change in Z.
                    Case GridLine3D.DirectionEnum.Vertical
                        px = dist1 * i
                        py = dist2 * i
                        pz = 0
                    Case GridLine3D.DirectionEnum.Obligue
                End Select
                NewGridLine3D = New GridLine3D(modeller, GridLine3D, px, py, pz)
                modeller.GridLines.Add(NewGridLine3D)
                modeller.UpDateSnapFromGridLine(NewGridLine3D)
            Next
        Else
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmGuideLineOffset_err", MsgBoxStyle.OkOnly, "3DMacro")
        End If
        ' The source is removed only after the loop, because every copy is constructed from it.
        If RemoveOriginal Then
            If Not GridLine3D Is Nothing Then
                modeller.GridLines.RemoveObj(GridLine3D)
            Else
                ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmGuideLineOffset_err", MsgBoxStyle.OkOnly, "3DMacro")
            End If
        End If
        ' RadioButton1 closes the form. RadioButton2 reselects the source, but only when it was
        ' kept. Otherwise the last copy becomes the new source: other selections are cleared and
        ' the form is relabelled for further offsets.
        If RadioButton1.Checked Then
            Me.Dispose()
        ElseIf RadioButton2.Checked And Not RemoveOriginal Then
            If Not GridLine3D Is Nothing Then
                GridLine3D.Selected = True
            Else
                ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmGuideLineOffset_err", MsgBoxStyle.OkOnly, "3DMacro")
            End If
        Else
            If Not NewGridLine3D Is Nothing Then
                modeller.GridLines.UnseletAll()
                GridLine3D = NewGridLine3D
                NewGridLine3D.Selected = True
                PrepareGuideline(NewGridLine3D)
            Else
                ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmGuideLineOffset_err", MsgBoxStyle.OkOnly, "3DMacro")
            End If
        End If
        ' The redraw runs in each branch, including after Dispose, so the new lines appear.
        model.RidisegnaTutto()
    End Sub

End Class
