' Dialog for setting the section orientation of columns in the plan builder: the user picks an
' axis or a biased angle, then applies it to every column. Prepare loads the columns and fills the
' combo boxes. The radio buttons, TextBox1 and the step buttons edit the choice. Apply writes
' orientation and bias to each column and flags it, or its walls, for rebuilding. ComboBox1
' switches between a global entry and the wall's own system, and ConvertToGlobal and
' ConvertToLocal translate between them through WallAngle. Prepare must run before Button1,
' because Apply and the refresh read the Columns and _frm it sets.
Imports _3DMCore
Imports BaseLyr
Imports ModelManagement
Imports lang3dm
Imports ThemeManagementUI

Public Class frmFrameDirection2

    ''' <summary>
    ''' Reset to an empty collection on every Prepare call; the checks below read it together with
    ''' Columns.
    ''' </summary>
    Public Frames As TDBGeometryFrameCollection
    ''' <summary>
    ''' Filled by Prepare from the caller's collection; Apply changes every entry in it.
    ''' </summary>
    Public Columns As TDBGeometryFrameCollection

    ''' <summary>
    ''' True when ComboBox1 offers the global entry, which means the stored orientation is global
    ''' and must be converted when the wall system is chosen.
    ''' </summary>
    Dim GlobalSystem As Boolean
    ''' <summary>
    ''' Angle of the wall's local X axis from the global X axis, in degrees. It is set only when a
    ''' wall reference is read, so otherwise it stays 0 and both conversions return at once.
    ''' </summary>
    Private WallAngle As Single
    ''' <summary>
    ''' Candidate head heights, appended in the same order as the ComboBox3 items, so
    ''' ComboBox3.SelectedIndex indexes this list directly.
    ''' </summary>
    Private LevelsHead As New List(Of Single)

    ''' <summary>
    ''' Plan builder form that is refreshed after Button1 applies the change.
    ''' </summary>
    Private _frm As frmPlanBuilder2

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        InitDictionary()
        ' Theming runs after the localized texts are set.
        ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub
    Private Sub InitDictionary()

        Button1.Text = Language.GetFromDictionary("frmFrameDirection", "Button1", "Text", "Controls")
        Button2.Text = Language.GetFromDictionary("frmFrameDirection", "Button2", "Text", "Controls")
        Button3.Text = Language.GetFromDictionary("frmFrameDirection", "Button3", "Text", "Controls")
        Button4.Text = Language.GetFromDictionary("frmFrameDirection", "Button4", "Text", "Controls")
        ' Button5 and Button6 step ComboBox3 the way Button4 and Button3 step ComboBox2, so they
        ' reuse those captions.
        Button5.Text = Language.GetFromDictionary("frmFrameDirection", "Button4", "Text", "Controls")
        Button6.Text = Language.GetFromDictionary("frmFrameDirection", "Button3", "Text", "Controls")
        RadioButton4.Text = Language.GetFromDictionary("frmFrameDirection", "GroupBox1", "Text", "Controls")
        GroupBox2.Text = Language.GetFromDictionary("frmFrameDirection", "GroupBox2", "Text", "Controls")
        GroupBox3.Text = Language.GetFromDictionary("frmFrameDirection", "GroupBox3", "Text", "Messages")
        Label1.Text = Language.GetFromDictionary("frmFrameDirection", "Label1", "Text", "Controls")
        Label2.Text = Language.GetFromDictionary("frmFrameDirection", "Label2", "Text", "Controls")
        Label3.Text = Language.GetFromDictionary("frmFrameDirection", "Label3", "Text", "Controls")
        Label4.Text = Language.GetFromDictionary("frmFrameDirection", "Label4", "Text", "Controls")
        RadioButton1.Text = Language.GetFromDictionary("frmFrameDirection", "RadioButton1", "Text", "Controls")
        RadioButton2.Text = Language.GetFromDictionary("frmFrameDirection", "RadioButton2", "Text", "Controls")
        RadioButton3.Text = Language.GetFromDictionary("frmFrameDirection", "RadioButton3", "Text", "Controls")

        Text = Language.GetFromDictionary("frmFrameDirection", "Text", "Text", "Controls")
    End Sub


    ''' <summary>
    ''' Returns False when cc is Nothing or empty, so the caller can skip showing the dialog.
    ''' Otherwise it fills the combos and writes a summary into Label3.
    ''' </summary>
    Public Function Prepare(cc As TDBGeometryFrameCollection, frm As frmPlanBuilder2, IsColumn As Boolean) As Boolean

        Frames = New TDBGeometryFrameCollection
        Columns = New TDBGeometryFrameCollection

        If cc IsNot Nothing Then
            For Each fr As TDBGeometryFrame In cc
                Columns.Add(fr)
            Next
        End If


        If Frames.Count = 0 And Columns.Count = 0 Then
            Return False
        End If

        _frm = frm

        If Columns.Count > 0 Then
            ComboBox1.Items.Clear()
            ComboBox1.Items.Add(Language.GetFromDictionary("frmFrameDirection", "frmFrameDirection_Msg001"))
            GlobalSystem = True
            ' Changing the index raises ComboBox1_SelectedIndexChanged, which reads Columns(0).
            ' Columns must therefore be filled before this line.
            ComboBox1.SelectedIndex = 0

            ' Preset angles and head levels are offered only for a single column. With several
            ' columns, those controls are disabled.
            If Columns.Count = 1 Then


                RadioButton4.Enabled = True
                Dim wl As SingleCollection = frmPlanBuilder2Utility.ColumnAngleList(Columns(0))
                Dim SelectedIndex As Integer = -1
                For Each sp As SinglePlus In wl
                    ComboBox2.Items.Add(wl.GetMin)
                    ' Picks the entry equal to the column's current bias. SelectedIndex stays -1
                    ' when no entry matches.
                    If ComboBox2.Items(ComboBox2.Items.Count - 1) = Columns(0).Bias Then
                        SelectedIndex = ComboBox2.Items.Count - 1
                    End If
                Next

                If ComboBox2.Items.Count = 0 Then
                    RadioButton4.Enabled = False
                    ComboBox2.SelectedIndex = -1
                Else
                    ComboBox2.SelectedIndex = SelectedIndex
                End If

                If IsColumn Then

                    GroupBox3.Enabled = True
                    ComboBox3.Items.Clear()
                    ComboBox3.Items.Add(Columns(0).V1.z.ToString & " cm")
                    ' Index 0 of ComboBox3 and LevelsHead is the column's own top height, V1.z.
                    LevelsHead.Add(Columns(0).V1.z)

                    Dim Traces As List(Of Trace) = New List(Of Trace)
                    Traces = GFrameOperations.FindAfferenceTraces(Columns(0))

                    If Traces IsNot Nothing Then
                        For Each tr As Trace In Traces
                            ' A trace whose cs1 point lies on the column base (tolerance 0.0001)
                            ' takes its head height from the start of the tympanum line (p0.y);
                            ' any other trace takes it from the end (p2.y).
                            If tr.cs1.Point.IsCoincidentWith(Columns(0).V0.GetAsVector2F, 0.0001F) Then
                                ComboBox3.Items.Add(tr.TympanumLine.p0.y.ToString & " cm - " & tr.wall.ToString)
                                LevelsHead.Add(tr.TympanumLine.p0.y)
                            Else
                                ComboBox3.Items.Add(tr.TympanumLine.p2.y.ToString & " cm - " & tr.wall.ToString)
                                LevelsHead.Add(tr.TympanumLine.p2.y)
                            End If

                        Next

                        If ComboBox3.Items.Count = 0 Then
                            ComboBox3.SelectedIndex = -1
                        Else
                            ComboBox3.SelectedIndex = 0
                        End If


                    Else
                        GroupBox3.Enabled = False
                    End If


                Else
                    GroupBox3.Visible = False

                End If

            Else
                RadioButton4.Enabled = False
                ComboBox2.SelectedIndex = -1
                GroupBox3.Enabled = False

            End If

        Else
            RadioButton4.Enabled = False
            ComboBox2.SelectedItem = -1

            ComboBox1.Items.Clear()

            Dim wall As Surface = Frames(0).Wall

            If wall Is Nothing Then
                ShowMsg(Language.GetFromDictionary("frmFrameDirection", "frmFrameDirection_Msg002"), vbOKOnly + vbExclamation, "3DMacro", False, False, -1)
                Return False
            End If

            If Frames(0).Column Then
                ComboBox1.Items.Add(Language.GetFromDictionary("frmFrameDirection", "frmFrameDirection_Msg001"))
                GlobalSystem = True
                Dim ax As New Vector2F(wall.GetReferenceSystem.DirX)
                WallAngle = ax.GetAngleX
            End If

            ComboBox1.Items.Add(wall.ElementName(False))
            ComboBox1.SelectedIndex = ComboBox1.Items.Count - 1
            GroupBox3.Enabled = False

        End If

        SetControls()

        ' With one element, Label3 gets a fixed message. With more, it gets the count followed by
        ' a message, plus Msg008 when the orientations differ.
        If Frames.Count + Columns.Count = 1 Then
            If Frames.Count = 0 Then
                Label3.Text = Language.GetFromDictionary("frmFrameDirection", "frmFrameDirection_Msg004")
            Else
                Label3.Text = Language.GetFromDictionary("frmFrameDirection", "frmFrameDirection_Msg005")
            End If

        Else
            If Frames.Count = 0 Then
                Label3.Text = Trim(Str(Columns.Count)) & Language.GetFromDictionary("frmFrameDirection", "frmFrameDirection_Msg006")
            Else
                Label3.Text = Trim(Str(Frames.Count + Columns.Count)) & Language.GetFromDictionary("frmFrameDirection", "frmFrameDirection_Msg007")
            End If

            Dim orient As Frame.SectionOrientationEnum
            Dim bias As Single


            ' The first element is the reference. Bias matters only when its orientation is
            ' Biased.
            If Frames.Count > 0 Then
                orient = Frames(0).Orientation
                If orient = Frame.SectionOrientationEnum.Biased Then
                    bias = Frames(0).Bias
                End If
            Else
                orient = Columns(0).Orientation
                If orient = Frame.SectionOrientationEnum.Biased Then
                    bias = Columns(0).Bias
                End If
            End If


            ' Any element whose orientation differs, or whose bias differs while biased, jumps to
            ' b. For example, two Axis2 columns and one biased column append Msg008.
            For Each fr As TDBGeometryFrame In Frames
                If fr.Orientation <> orient Then
                    GoTo b
                Else
                    If fr.Orientation = Frame.SectionOrientationEnum.Biased And fr.Bias <> bias Then GoTo b

                End If

            Next


            For Each fr As TDBGeometryFrame In Columns
                If fr.Orientation <> orient Then GoTo b
                If fr.Orientation = Frame.SectionOrientationEnum.Biased And fr.Bias <> bias Then GoTo b
            Next

            ' Every element matched, so the mixed-orientation note is skipped.
            GoTo c
b:
            Label3.Text &= Language.GetFromDictionary("frmFrameDirection", "frmFrameDirection_Msg008")

        End If
c:
        Return True

    End Function

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Closes the dialog without applying anything.
        Dispose()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Apply()
        ' Apply only flags columns and walls, so the plan builder is refreshed to show the result.
        _frm.Refresh()

    End Sub

    ''' <summary>
    ''' Reads the orientation from the radio buttons: RadioButton1 gives Axis2, RadioButton2 gives
    ''' Axis3, and RadioButton3 or RadioButton4 give Biased. It then writes that orientation and the
    ''' TextBox1 bias to every column.
    ''' </summary>
    Private Sub Apply()
        Dim orient As Frame.SectionOrientationEnum
        If RadioButton1.Checked = True Then
            orient = Frame.SectionOrientationEnum.Axis2

        ElseIf RadioButton2.Checked = True Then
            orient = Frame.SectionOrientationEnum.Axis3

        Else
            orient = Frame.SectionOrientationEnum.Biased

        End If


        ' Val reads the leading number and yields 0 for text that is not numeric. The resulting
        ' bias is assigned even when the orientation is not Biased.
        Dim Bias As Single = Val(TextBox1.Text)

        Dim IsGlobal As Boolean

        If ComboBox1.SelectedItem = Language.GetFromDictionary("frmFrameDirection", "frmFrameDirection_Msg001") Then
            IsGlobal = True
        Else
            IsGlobal = False

        End If


        ' When the stored system is global but the wall system is selected, the values are
        ' converted before they are written.
        If GlobalSystem Then
            If IsGlobal = False Then
                ConvertToGlobal(orient, Bias)
            End If

        Else
            If IsGlobal Then

                ' Raises run-time error 200 when the global entry is selected but no global system
                ' was set up.
                Error 200

            End If

        End If

        Try

            For Each fr As TDBGeometryFrame In Columns
                fr.Orientation = orient
                fr.Bias = Bias

                Dim p1 As New Vector3F
                Dim p2 As New Vector3F

                fr.GetGlobalPoint(p1, p2)

                ' The head height is taken from the level selected in ComboBox3, through the index
                ' shared with LevelsHead.
                If LevelsHead.Count > 0 AndAlso ComboBox3.SelectedIndex >= 0 Then
                    p2.z = LevelsHead(ComboBox3.SelectedIndex)
                End If


                ' A column with afference walls flags those walls and rebuilds its mesh at once. A
                ' column without them is only flagged for update and redraw.
                If fr.AfferenceWalls IsNot Nothing AndAlso fr.AfferenceWalls.Count > 0 Then
                    For Each wll As Wall In fr.AfferenceWalls
                        wll.IsToUpdate = True

                    Next
                    GFrameOperations.UpdateMeshGframe(fr, False, True, Nothing, Nothing)
                Else
                    fr.IsToUpdate = True
                    fr.IsToDraw = True
                End If

            Next

        Catch ex As Exception

            ' Errors are logged and not rethrown, so columns handled before the failure keep their
            ' new orientation.
            Logger.Log(ex, "", DebugLevel.Error, False)
        End Try

    End Sub
    ''' <summary>
    ''' Shared handler for all four radio buttons. ComboBox2 is enabled only for RadioButton4 and
    ''' TextBox1 only for RadioButton3, and the two axis choices preset the angle to 0 or 90.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged, RadioButton3.CheckedChanged, RadioButton2.CheckedChanged, RadioButton4.CheckedChanged

        ComboBox2.Enabled = RadioButton4.Checked
        TextBox1.Enabled = RadioButton3.Checked
        If RadioButton1.Checked Then
            TextBox1.Text = "0"
        ElseIf RadioButton2.Checked Then
            TextBox1.Text = "90"
        End If

    End Sub

    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs)
        If RadioButton2.Checked Then
            TextBox1.Text = "90"
            TextBox1.Enabled = False
            ComboBox2.Enabled = False
        End If
    End Sub

    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs)
        If RadioButton3.Checked Then
            TextBox1.Enabled = True
            ComboBox2.Enabled = False
        End If
    End Sub

    Private Sub RadioButton4_CheckedChanged(sender As Object, e As EventArgs)
        TextBox1.Enabled = RadioButton4.Checked
        ComboBox2.Enabled = RadioButton4.Checked
    End Sub

    Private Sub SetControls()
        ' Relabels the three orientation choices to match the reference system selected in
        ' ComboBox1.
        If ComboBox1.SelectedItem = Language.GetFromDictionary("frmFrameDirection", "frmFrameDirection_Msg010") Then
            RadioButton1.Text = Language.GetFromDictionary("frmFrameDirection", "frmFrameDirection_Msg011")
            RadioButton2.Text = Language.GetFromDictionary("frmFrameDirection", "frmFrameDirection_Msg012")
            RadioButton3.Text = Language.GetFromDictionary("frmFrameDirection", "frmFrameDirection_Msg013")
        Else
            RadioButton1.Text = Language.GetFromDictionary("frmFrameDirection", "frmFrameDirection_Msg014")
            RadioButton2.Text = Language.GetFromDictionary("frmFrameDirection", "frmFrameDirection_Msg015")
            RadioButton3.Text = Language.GetFromDictionary("frmFrameDirection", "frmFrameDirection_Msg016")
        End If
    End Sub

    ''' <summary>
    ''' Reloads the orientation and bias of the first element into the controls, expressed in the
    ''' system just selected.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged

        SetControls()


        Dim orient As Frame.SectionOrientationEnum
        Dim Bias As Single

        If Columns.Count > 0 Then
            orient = Columns(0).Orientation
            Bias = Columns(0).Bias
        ElseIf Frames.Count > 0 Then
            orient = Frames(0).Orientation
            Bias = Frames(0).Bias
        Else
            Exit Sub
        End If


        If ComboBox1.SelectedItem = Language.GetFromDictionary("frmFrameDirection", "frmFrameDirection_Msg017") Then
            If GlobalSystem = False Then
                Error 200
            End If
        Else
            If GlobalSystem = True Then

                ' Stored values are global and the wall system is selected, so they are converted
                ' into wall terms.
                ConvertToLocal(orient, Bias)
            End If

        End If

        ' Checking a radio button runs the shared handler, which presets TextBox1 to 0 or 90. The
        ' bias is therefore written afterwards, so it wins.
        Select Case orient
            Case Frame.SectionOrientationEnum.Axis2
                RadioButton1.Checked = True
            Case Frame.SectionOrientationEnum.Axis3
                RadioButton2.Checked = True
            Case Frame.SectionOrientationEnum.Biased
                RadioButton3.Checked = True

        End Select

        TextBox1.Text = UtilBase.FormatStd(Bias)


    End Sub
    ''' <summary>
    ''' Converts wall-relative values to global ones with a tolerance of 0.1 degrees. Example with
    ''' WallAngle 30: bias 120 gives a difference of 90, so Axis3; bias 30 gives Axis2; bias 45
    ''' stays Biased and becomes 75.
    ''' </summary>
    Private Sub ConvertToGlobal(ByRef orient As Frame.SectionOrientationEnum, ByRef bias As Single)
        Dim tol As Single = 0.1

        ' A wall angle near 0 or 180 degrees leaves the values unchanged.
        If Math.Abs(WallAngle - 0) <= tol Or Math.Abs(WallAngle - 180) <= tol Then
            Exit Sub
        End If

        ' An Axis2 or Axis3 choice only shows a message and is returned unchanged. Only a biased
        ' angle is converted.
        Select Case orient
            Case Frame.SectionOrientationEnum.Axis3
                ShowMsg(Language.GetFromDictionary("frmFrameDirection", "frmFrameDirection_Msg018"), vbOKOnly, "3DMacro", False, False, -1)
                Exit Sub
            Case Frame.SectionOrientationEnum.Axis2
                ShowMsg(Language.GetFromDictionary("frmFrameDirection", "frmFrameDirection_Msg019"), vbOKOnly, "3DMacro", False, False, -1)
                Exit Sub
            Case Frame.SectionOrientationEnum.Biased

            Case Else
                Exit Sub
        End Select

        If Math.Abs((Math.Abs(bias - WallAngle) - 90)) < tol Then
            orient = Frame.SectionOrientationEnum.Axis3 : Exit Sub
        End If

        If Math.Abs((Math.Abs(bias - WallAngle) - 0)) < tol Then
            orient = Frame.SectionOrientationEnum.Axis2 : Exit Sub
        End If

        orient = Frame.SectionOrientationEnum.Biased
        bias = bias + WallAngle


    End Sub
    ''' <summary>
    ''' Converts global values to wall-relative ones. Example with WallAngle 30: Axis2 becomes
    ''' Biased 30, and Axis3 becomes Biased -60. Biased 120 minus 30 gives 90, so it returns as
    ''' Axis3.
    ''' </summary>
    Private Sub ConvertToLocal(ByRef orient As Frame.SectionOrientationEnum, ByRef bias As Single)


        Dim tol As Single = 0.1

        If Math.Abs(WallAngle - 0) <= tol Or Math.Abs(WallAngle - 180) <= tol Then
            Exit Sub
        End If


        Select Case orient

            Case Frame.SectionOrientationEnum.Axis3
                orient = Frame.SectionOrientationEnum.Biased
                bias = WallAngle - 90
                Exit Sub

            Case Frame.SectionOrientationEnum.Axis2
                orient = Frame.SectionOrientationEnum.Biased
                bias = WallAngle
                Exit Sub

            Case Frame.SectionOrientationEnum.Biased

            Case Else
                Exit Sub
        End Select

        orient = Frame.SectionOrientationEnum.Biased

        ' The wall angle is subtracted first, and the result is then snapped to an axis when
        ' within 0.1 degrees of 90 or 0.
        bias = bias - WallAngle

        If Math.Abs(bias - 90) < tol Then
            orient = Frame.SectionOrientationEnum.Axis3 : Exit Sub
        End If

        If Math.Abs(bias - 0) < tol Then
            orient = Frame.SectionOrientationEnum.Axis2 : Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Steps to the next preset angle, wrapping to the first. The index change fills TextBox1
    ''' before Apply reads it. An empty list leaves the selection unchanged.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If ComboBox2.SelectedIndex < ComboBox2.Items.Count - 1 Then
            ComboBox2.SelectedIndex += 1
        ElseIf ComboBox2.Items.Count > 0 Then
            ComboBox2.SelectedIndex = 0
        End If
        Apply()
    End Sub

    ''' <summary>
    ''' Steps to the previous preset angle, wrapping to the last. On an empty list the index becomes
    ''' -1.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If ComboBox2.SelectedIndex > 0 Then
            ComboBox2.SelectedIndex -= 1
        Else
            ComboBox2.SelectedIndex = ComboBox2.Items.Count - 1
        End If
        Apply()
    End Sub

    ''' <summary>
    ''' Steps to the next head level, wrapping to the first, then applies it.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        If ComboBox3.SelectedIndex < ComboBox3.Items.Count - 1 Then
            ComboBox3.SelectedIndex += 1
        Else
            ComboBox3.SelectedIndex = 0
        End If
        Apply()
    End Sub

    ''' <summary>
    ''' Steps to the previous head level, wrapping to the last, then applies it.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        If ComboBox3.SelectedIndex > 0 Then
            ComboBox3.SelectedIndex -= 1
        Else
            ComboBox3.SelectedIndex = ComboBox3.Items.Count - 1
        End If
        Apply()
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        ' Str puts a leading space before positive numbers and always uses a dot, and Trim removes
        ' the space. The text therefore parses back through Val in Apply.
        TextBox1.Text = Trim(Str(ComboBox2.SelectedItem))

    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox3.SelectedIndexChanged

    End Sub
End Class
