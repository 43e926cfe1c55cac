' Lets the user choose, for each pushover or displacement analysis, whether the weight comes from
' its initial analysis or is typed in. Prepare fills the grid and sets each row's lock state from
' GetInitialAnalysisWeight and WeightMode. Afterwards the grid events write changes into the
' AUStatic held in the row's Tag: toggling the flag calls SetWeight, and editing the weight cell
' assigns Weight. Committing on dirty state makes a checkbox toggle take effect at once. The
' toolbar button disposes the form.
Imports _3DMCore
Imports BaseLyr
Imports lang3dm

''' <summary>
''' Grid with one row per pushover or displacement analysis. Column 0 is the name, 1 the initial
''' analysis (greyed), 2 the masses flag and 3 the weight. Each row's Tag holds its AUStatic.
''' </summary>
Public Class frmWeight

	''' <summary>
	''' Stored by Prepare; the event handlers work through the rows' Tag, not through this field.
	''' </summary>
	Private model As Model

	''' <summary>
	''' Clears and rebuilds the grid, so a repeated call starts again from the analyses' current
	''' values.
	''' </summary>
	Public Sub Prepare(ByVal m As Model)
		model = m
		' n counts grid rows separately, because only pushover and displacement analyses get a row.
		Dim n As Integer = 0
		Me.DataGridView1.Rows.Clear()
		For Each el As AUStatic In model.Elements.AUStatics
			If el.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic OrElse el.AUAnalysisType = Analysis.AUAnalysisTypeEnum.Displacement Then
				' Refreshes the weight before it is read into the weight cell further down.
				el.UpdateWeight()
				Me.DataGridView1.Rows.Add()
				Me.DataGridView1.Item(0, n).Value = el.Name
				Me.DataGridView1.Rows(n).Tag = el
				If Not el.Initial Is Nothing Then
					Me.DataGridView1.Item(1, n).Value = el.Initial.Name
				Else
					Me.DataGridView1.Item(1, n).Value = Language.GetFromDictionary("frmWeight", "frmWeight_Msg001")
				End If
				Me.DataGridView1.Item(1, n).Style.BackColor = Color.LightGray
				Me.DataGridView1.Item(1, n).Style.ForeColor = Color.Gray
				If el.GetInitialAnalysisWeight = 0 Then
					'si può usare solo il peso, e non la massa
					Me.DataGridView1.Item(2, n).ReadOnly = True
					Me.DataGridView1.Item(2, n).Value = False
					Me.DataGridView1.Item(3, n).ReadOnly = False
					Me.DataGridView1.Item(3, n).Style.BackColor = Color.White
					Me.DataGridView1.Item(3, n).Style.ForeColor = Color.Black
				Else
					Me.DataGridView1.Item(2, n).ReadOnly = False
					' The flag is checked when the weight comes from the initial analysis. In that
					' case the weight cell is read-only and greyed; otherwise it is editable.
					Me.DataGridView1.Item(2, n).Value = (el.WeightMode = AUStatic.WeightModeType.AnalysisInitial)
					If CType(Me.DataGridView1.Item(2, n).Value, Boolean) Then
						Me.DataGridView1.Item(2, n).ReadOnly = False
						Me.DataGridView1.Item(3, n).ReadOnly = True
						Me.DataGridView1.Item(3, n).Style.BackColor = Color.LightGray
						Me.DataGridView1.Item(3, n).Style.ForeColor = Color.Gray
					Else
						Me.DataGridView1.Item(3, n).ReadOnly = False
						Me.DataGridView1.Item(3, n).Style.BackColor = Color.White
						Me.DataGridView1.Item(3, n).Style.ForeColor = Color.Black
					End If
				End If

				' Both modes show the current Weight, whether it was derived or typed.
				Me.DataGridView1.Item(3, n).Value = UtilBase.FormatStd(el.Weight)

				n = n + 1
			End If
		Next
		If ThemeManagementUI.ColorManagement.ApplyCustomTheme Then
			Dim myUI As Control = Me
			ThemeManagementUI.ColorManagement.ApplyThemeToControl(myUI, False, False)
			Dim myTheme As ThemeManagementUI.Theme = ThemeManagementUI.ColorManagement.Theme
			Me.ToolStripButton2.ImageTransparentColor = Color.Empty
			Me.ToolStripButton2.Image = myTheme.Accept_Icon_16
		End If
	End Sub

	Private Sub DataGridView1_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
		' Only the flag column reacts, and header clicks are ignored because their RowIndex is -1.
		If e.ColumnIndex = 2 AndAlso e.RowIndex >= 0 Then
			Dim m As AUStatic = DataGridView1.Rows(e.RowIndex).Tag
			If Not m Is Nothing Then
				Dim r As Integer = e.RowIndex
				If CType(DataGridView1.Item(2, r).Value, Boolean) Then
					' Passes 0, then shows whatever Weight SetWeight produced for initial-analysis
					' mode.
					m.SetWeight(AUStatic.WeightModeType.AnalysisInitial, 0)
					DataGridView1.Item(3, r).Value = UtilBase.FormatStd(m.Weight)
					DataGridView1.Item(2, r).ReadOnly = False
					DataGridView1.Item(3, r).ReadOnly = True
					DataGridView1.Item(3, r).Style.BackColor = Color.LightGray
					DataGridView1.Item(3, r).Style.ForeColor = Color.Gray
				Else
					' Takes the number currently shown in the cell. Val reads only the leading
					' numeric part, so "12.5 kN" gives 12.5 and text with no number gives 0.
					m.SetWeight(AUStatic.WeightModeType.Assigned, Val(DataGridView1.Item(3, r).Value))
					DataGridView1.Item(3, r).ReadOnly = False
					DataGridView1.Item(3, r).Style.BackColor = Color.White
					DataGridView1.Item(3, r).Style.ForeColor = Color.Black
				End If

			End If
		End If
	End Sub

	Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
		' The Me.Visible test keeps the cell writes made by Prepare before the form is shown from
		' being pushed into the analyses.
		If Me.Visible AndAlso e.RowIndex >= 0 AndAlso e.ColumnIndex = 3 AndAlso Not DataGridView1.Rows(e.RowIndex).Tag Is Nothing Then
			Dim m As AUStatic = DataGridView1.Rows(e.RowIndex).Tag
			Dim r As Integer = e.RowIndex
			' The column shows weights with "." (FormatStd); a typed decimal comma is read as one.
			m.Weight = Val(Replace(Convert.ToString(DataGridView1.Item(3, r).Value), ",", "."))
		End If
	End Sub

	Private Sub DataGridView1_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DataGridView1.CurrentCellDirtyStateChanged
		If Me.DataGridView1.IsCurrentCellDirty Then
			' Each edit is committed as soon as the cell turns dirty, so a checkbox toggle reaches
			' the cell value without waiting for the cell to lose focus.
			Me.DataGridView1.CommitEdit(DataGridViewDataErrorContexts.Commit)
		End If
	End Sub

	Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
		' Nothing is saved here, because the grid handlers already wrote each change into its
		' AUStatic.
		Me.Dispose()
	End Sub

	Public Sub New()
		' Chiamata richiesta da Progettazione Windows Form.
		InitializeComponent()
		' Headers and captions are localized after InitializeComponent has created the columns and
		' controls.
		InitDictionary()
		' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent()


	End Sub
	Private Sub InitDictionary()
		an.HeaderText = Language.GetFromDictionary("frmWeight", "an.HeaderText", "Text", "Controls")
		Column1.HeaderText = Language.GetFromDictionary("frmWeight", "Column1.HeaderText", "Text", "Controls")
		Column2.HeaderText = Language.GetFromDictionary("frmWeight", "Column2.HeaderText", "Text", "Controls")
		Column3.HeaderText = Language.GetFromDictionary("frmWeight", "Column3.HeaderText", "Text", "Controls")
		Me.Text = Language.GetFromDictionary("frmWeight", "this", "Text", "Controls")
		ToolStripButton2.Text = Language.GetFromDictionary("frmWeight", "ToolStripButton2", "Text", "Controls")
	End Sub
End Class
