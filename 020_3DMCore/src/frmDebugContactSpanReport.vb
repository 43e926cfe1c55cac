''' <summary>
''' Debug report that TDBLevelInterface shows to internal users when a panel under a floor edge
''' cannot be aligned with it: one row per mesh line below, with its panel and end points.
''' </summary>
Public Class frmDebugContactSpanReport
    Inherits ThemeManagementUI.FormBase

    Private ReadOnly List As New ListBox

    Public Sub New()
        Me.Name = "frmDebugContactSpanReport"
        Me.Text = "Contact spans"
        Me.Size = New Size(480, 320)
        List.Dock = DockStyle.Fill
        Me.Controls.Add(List)
    End Sub

    Public Sub prepare(ByVal lines As TDBMeshLineCollection)
        List.Items.Clear()
        For Each ml As TDBMeshLine In lines
            Dim name As String = If(ml.Panel Is Nothing, "-", ml.Panel.ElementName)
            List.Items.Add(name & ": (" & ml.p0.x & ", " & ml.p0.y & ") - (" & ml.p1.x & ", " & ml.p1.y & ")")
        Next
    End Sub

End Class
