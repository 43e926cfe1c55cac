''' <summary>
''' Table of the modal analysis results read from its output file: for each mode the period and
''' the participating masses (and their percentages) in X, Y and Z. Prepare selects one mode;
''' PrepareMult shows the modes a multimodal static analysis combines and their total share in
''' its direction.
''' </summary>
Public Class frmModalParameters
    Inherits ThemeManagementUI.FormBase

    Friend WithEvents ListView1 As ListView
    Private ReadOnly InfoLabel As New Label

    Public Sub New()
        ListView1 = New ListView
        ListView1.Dock = DockStyle.Fill
        ListView1.View = View.Details
        ListView1.FullRowSelect = True
        ListView1.HideSelection = False
        For Each h As String In {"Mode", "T [s]", "Mx", "My", "Mz", "Mx %", "My %", "Mz %"}
            ListView1.Columns.Add(h, 75)
        Next
        InfoLabel.Dock = DockStyle.Bottom
        InfoLabel.Height = 24
        Me.Controls.Add(ListView1)
        Me.Controls.Add(InfoLabel)
        Me.ClientSize = New Size(640, 360)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "3DMacro"
    End Sub

    Private Sub FillModes(ByVal aum As AUModal, ByVal nModes As Integer)
        If aum.T Is Nothing Then _3DOutFile.GetModP(aum)
        ListView1.Items.Clear()
        If aum.T Is Nothing Then Return
        nModes = Math.Min(nModes, aum.T.Length)
        For i As Integer = 0 To nModes - 1
            With ListView1.Items.Add((i + 1).ToString)
                .SubItems.Add(BaseLyr.UtilBase.FormatStd(aum.T(i), 4))
                .SubItems.Add(Value(aum.ParticipatingMassX, i))
                .SubItems.Add(Value(aum.ParticipatingMassY, i))
                .SubItems.Add(Value(aum.ParticipatingMassZ, i))
                .SubItems.Add(Value(aum.ParticipatingMassPercentX, i))
                .SubItems.Add(Value(aum.ParticipatingMassPercentY, i))
                .SubItems.Add(Value(aum.ParticipatingMassPercentZ, i))
            End With
        Next
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
    End Sub

    Private Shared Function Value(ByVal data() As Single, ByVal i As Integer) As String
        If data Is Nothing OrElse i >= data.Length Then Return ""
        Return BaseLyr.UtilBase.FormatStd(data(i), 4)
    End Function

    ''' <summary>
    ''' All the modes of the modal analysis, with mode (zero-based) selected.
    ''' </summary>
    Public Sub Prepare(ByVal aum As AUModal, ByVal mode As Integer)
        Me.Text = "3DMacro | " & aum.Name
        FillModes(aum, aum.NumModes)
        If mode >= 0 AndAlso mode < ListView1.Items.Count Then
            ListView1.Items(mode).Selected = True
            ListView1.Items(mode).EnsureVisible()
        End If
        InfoLabel.Text = ""
    End Sub

    ''' <summary>
    ''' The modes combined by the multimodal static analysis aus.
    ''' </summary>
    Public Sub PrepareMult(ByVal aus As AUStatic, ByVal aum As AUModal)
        Me.Text = "3DMacro | " & aus.Name
        InfoLabel.Text = aus.GetMultimodalInfo()
        FillModes(aum, aus.nCombModes)
    End Sub

End Class
