Imports _3DMCore

''' <summary>
''' The page of the coordinate panel that shows the slab being edited (CoordinateContainerControl2's
''' EditSimpleBody): its name, format and texture, one line each.
''' </summary>
Public Class SimpleBodyPropertyUserControl
    Inherits UserControl

    Private ReadOnly Label1 As New Label With {.Dock = DockStyle.Fill, .AutoSize = False}
    Private SimpleBody As SimpleBody
    Private frm As frmPlanBuilder2

    Public Sub New()
        Controls.Add(Label1)
    End Sub

    Public Sub Init(ByVal sb As SimpleBody, ByVal frm_ As frmPlanBuilder2)
        SimpleBody = sb
        frm = frm_
        Label1.Text = sb.ElementName(False) & vbCrLf &
                      If(sb.Format Is Nothing, "", sb.Format.Name) & vbCrLf &
                      If(sb.Texture Is Nothing, "", sb.Texture.Type.ToString())
    End Sub
End Class
