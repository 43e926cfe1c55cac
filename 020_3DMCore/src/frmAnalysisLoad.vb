''' <summary>
''' Shows the force loads of one static analysis unit in a list view, one row per load, with a
''' toolbar button that closes the form. The constructor sets the captions from the language
''' dictionary and applies the custom theme when that option is on. Prepare then fills the rows from
''' the AUStatic it is given.
''' </summary>
Public Class frmAnalysisLoad
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitDictionary()
        If (ThemeManagementUI.ColorManagement.ApplyCustomTheme) Then
            Dim T As ThemeManagementUI.Theme = ThemeManagementUI.ColorManagement.Theme
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, True, True)
            ' The transparent colour is cleared before the themed close icon is assigned, so no
            ' colour in that icon is drawn as transparent.
            Me.ToolStripButton1.ImageTransparentColor = Color.Empty
            Me.ToolStripButton1.Image = T.Close_Icon_16
        End If

    End Sub
    Private Sub InitDictionary()
        Me.ColumnHeader1.Text = lang3dm.Language.GetFromDictionary("frmAnalysisLoad", "ColumnHeader1", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmAnalysisLoad", "Text", "Text", "Controls")
        Me.ToolStripButton1.Text = lang3dm.Language.GetFromDictionary("frmAnalysisLoad", "ToolStripButton1", "Text", "Controls")
        Me.ListView1.Columns(0).Text = lang3dm.Language.GetFromDictionary("frmAnalysisLoad", "ListView1_item1", "Text", "Controls")
        Me.ListView1.Columns(1).Text = lang3dm.Language.GetFromDictionary("frmAnalysisLoad", "ListView1_item2", "Text", "Controls")
    End Sub
    Public Sub Prepare(aus As AUStatic)
        ' The window title is a dictionary message followed by the unit's name.
        Me.Text = lang3dm.Language.GetFromDictionary("frmAnalysisLoad", "frmAnalysisLoad_Msg001") & aus.Name
        ' Clearing first means a second Prepare call replaces the rows rather than adding to them.
        Me.ListView1.Items.Clear()
        Dim idx As Integer = 1
        For Each LE As LoadElement In aus.ForceLoad.Loads
            Dim LVI As ListViewItem
            ' idx starts at 1 and is padded by AddLeadingZeros to width 3, then followed by ") "
            ' and the element name.
            LVI = New ListViewItem(BaseLyr.UtilBase.AddLeadingZeros(idx, 3) & ") " & LE.Element.ElementName(False))
            ' A load with no node shows "--" in the node column.
            If LE.Node Is Nothing Then
                LVI.SubItems.Add("--")
            Else
                LVI.SubItems.Add(CStr(LE.Node.Id))
            End If
            LVI.SubItems.Add(CStr(LE.X))
            LVI.SubItems.Add(CStr(LE.Y))
            LVI.SubItems.Add(CStr(LE.Z))
            ' A negative ConditionInfo means the load has no load condition, so the row is grey
            ' with "--". Otherwise ConditionInfo indexes LoadConditionCollection: Variable and
            ' UserVariable conditions are shown in magenta and all other types in black.
            If LE.ConditionInfo < 0 Then
                LVI.SubItems.Add("--")
                LVI.ForeColor = Color.Gray
            Else
                LVI.SubItems.Add(LE.model.Elements.LoadConditions.LoadConditionCollection(LE.ConditionInfo).Name)
                Select Case LE.model.Elements.LoadConditions.LoadConditionCollection(LE.ConditionInfo).ConditionType
                    Case LoadCondition.TypeCodeEnum.Variable, LoadCondition.TypeCodeEnum.UserVariable
                        LVI.ForeColor = Color.Magenta
                    Case Else
                        LVI.ForeColor = Color.Black
                End Select
            End If
            Me.ListView1.Items.Add(LVI)
            idx += 1
        Next
        For idx = 0 To Me.ListView1.Columns.Count - 1
            ' A width of -2 tells the ListView to size the column automatically using its header.
            Me.ListView1.Columns(idx).Width = -2
        Next
    End Sub
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Me.Close()
    End Sub

End Class
