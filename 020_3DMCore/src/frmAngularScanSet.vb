Imports ThemeManagementUI

''' <summary>
''' Angular scan: adds to the given analyses one seismic pushover analysis for each direction
''' checked in the list (the directions at an angle to the X axis) with the chosen load shape.
''' Directions that already have an analysis with that shape are not added again.
''' </summary>
Public Class frmAngularScanSet
    Inherits ThemeManagementUI.FormBase

    Private model As Model
    Private Analyses As AUStaticCollection

    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button

    Public Sub New()
        CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        ComboBox1 = New System.Windows.Forms.ComboBox()
        Button1 = New System.Windows.Forms.Button()
        CheckedListBox1.Dock = DockStyle.Fill
        CheckedListBox1.CheckOnClick = True
        ComboBox1.Dock = DockStyle.Top
        ComboBox1.DropDownStyle = ComboBoxStyle.DropDownList
        Button1.Dock = DockStyle.Bottom
        Button1.Text = "OK"
        Controls.Add(CheckedListBox1)
        Controls.Add(ComboBox1)
        Controls.Add(Button1)
        ClientSize = New Size(300, 420)
        StartPosition = FormStartPosition.CenterParent
        Name = "frmAngularScanSet"
        Text = "frmAngularScanSet"
    End Sub

    Public Sub Prepare(ByVal m As Model, ByVal analyses_ As AUStaticCollection)
        model = m
        Analyses = analyses_
        ComboBox1.Items.Clear()
        For Each s As AUStatic.ShapeType In [Enum].GetValues(GetType(AUStatic.ShapeType))
            If s <= AUStatic.ShapeType.LAST_ITEM Then ComboBox1.Items.Add(s)
        Next
        ComboBox1.SelectedIndex = 0
        CheckedListBox1.Items.Clear()
        For Each d As AUStatic.DirectionType In [Enum].GetValues(GetType(AUStatic.DirectionType))
            If d.ToString.StartsWith("OnXPos") Then CheckedListBox1.Items.Add(d)
        Next
        ColorManagement.ApplyThemeToControl(Me)
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Dim shape As AUStatic.ShapeType = CType(ComboBox1.SelectedItem, AUStatic.ShapeType)
        For Each d As AUStatic.DirectionType In CheckedListBox1.CheckedItems
            Dim present As Boolean = False
            For Each a As AUStatic In Analyses
                If a.Direction = d AndAlso a.Shape = shape AndAlso a.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then present = True
            Next
            If Not present Then Analyses.Add(New AUStatic(model, "", d, shape, Nothing))
        Next
        Close()
    End Sub

End Class
