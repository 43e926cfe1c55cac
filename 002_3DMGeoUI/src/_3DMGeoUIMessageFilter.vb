' Forwards mouse-wheel zoom only to frmGEO forms and returns False for every other form.
Option Explicit On
Imports BaseLyr

Public Class _3DMGeoUIMessageFilter
    Inherits ThirdPartyUIMessageFilter
    Public Overrides Function TryMouseWheelZoom(ByVal frm As System.Windows.Forms.Form, ByVal delta As Integer) As Boolean
        If TypeOf frm Is frmGEO Then
            ' The result is whatever that form's own TryMouseWheelZoom returns.
            Return CType(frm, frmGEO).TryMouseWheelZoom(delta)
        Else
            Return False
        End If
    End Function
End Class
