' Fills a list view with one row per analysis joint of a given AUStatic: ID, coordinates and mass
' in the model's current units, a description, and a user-defined marker. Prepare must be called
' to fill the form, and with Nothing it only empties the list. Before each row is built, the
' joint's user-defined flag is refreshed from its element.
Imports lang3dm.Language
Imports BaseLyr

Public Class frmAUSModelJoints
    Inherits ThemeManagementUI.FormBase
    Private AUStatic As AUStatic
    Public Sub Prepare(ByVal aus As AUStatic)
        Call ListView1.Items.Clear()
        Dim lvw As ListViewItem
        If (Not IsNothing(aus)) Then
            Call InitDictionary()
            ' InitDictionary also sets the title, so it must run first; this line then replaces
            ' that title with the caption and the unit's name.
            Me.Text = GetFromDictionary(Me.Name, "frmAUSModelJoints_Msg001") & aus.Name
            If Not aus.ModelPoints Is Nothing Then
                For Each p As AnalysisModelJoint In aus.ModelPoints
                    'Quì aggiornare lo stato del punto prendendo il valore dall'elemento ...
                    If (Not p.Element Is Nothing) Then
                        If Not p.Element.UserControlNode Is Nothing Then
                            ' This changes the joint itself: its flag takes the element's value
                            ' for this node index, so column five matches the element.
                            p.IsUserDefined = p.Element.UserControlNode(p.NodeIndex)
                        End If
                    End If
                    lvw = New ListViewItem(Trim(Str(p.ID)))
                    lvw.SubItems.Add(UtilBase.FormatPointUnits(p.GetX, p.GetY, p.GetZ, DimensionalFiguresLibrary.dfLen, aus.model.CurrentUnits))
                    lvw.SubItems.Add(UtilBase.FormatUnits(p.Mass, DimensionalFiguresLibrary.dfMass, aus.model.CurrentUnits))
                    lvw.SubItems.Add(p.GetDescription(False))
                    ' IIf evaluates both branches, so the dictionary lookup runs for every row,
                    ' even where "-" is shown.
                    lvw.SubItems.Add(IIf(Not p.IsUserDefined, "-", GetFromDictionary(Me.Name, "frmAUSModelJoints_Msg002")))
                    Me.ListView1.Items.Add(lvw)
                Next
            End If
            ' In WinForms a width of -2 sizes each column to fit both its header and its contents,
            ' so this runs after all rows are added.
            ListView1.Columns.Item(0).Width = -2
            ListView1.Columns.Item(1).Width = -2
            ListView1.Columns.Item(2).Width = -2
            ListView1.Columns.Item(3).Width = -2
            ListView1.Columns.Item(4).Width = -2
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
        End If
    End Sub
    Private Sub InitDictionary()
        Me.ColumnHeader1.Text = lang3dm.Language.GetFromDictionary("frmAUSModelJoints", "ColumnHeader1", "Text", "Controls")
        Me.ColumnHeader2.Text = lang3dm.Language.GetFromDictionary("frmAUSModelJoints", "ColumnHeader2", "Text", "Controls")
        Me.ColumnHeader3.Text = lang3dm.Language.GetFromDictionary("frmAUSModelJoints", "ColumnHeader3", "Text", "Controls")
        Me.ColumnHeader4.Text = lang3dm.Language.GetFromDictionary("frmAUSModelJoints", "ColumnHeader4", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmAUSModelJoints", "Text", "Text", "Controls")
        Me.ToolStrip1.Text = lang3dm.Language.GetFromDictionary("frmAUSModelJoints", "ToolStrip1", "Text", "Controls")
        Me.ToolStripButton1.Text = lang3dm.Language.GetFromDictionary("frmAUSModelJoints", "ToolStripButton1", "Text", "Controls")
    End Sub
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        ' Dispose closes and releases the form.
        Call Me.Dispose()
    End Sub
End Class
