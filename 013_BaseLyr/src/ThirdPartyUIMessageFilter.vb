''' <summary>
''' Message filter that a third-party part (002 _3DMGeoUI) hands to BaseMain.SetPreFilteringContext.
''' The program's message filter calls TryMouseWheelZoom(form, wParam) on it for the form that has
''' the pre-filtering context.
''' </summary>
Public Class ThirdPartyUIMessageFilter
    Public Overridable Function TryMouseWheelZoom(ByVal frm As System.Windows.Forms.Form, ByVal delta As Integer) As Boolean
        ' Nothing converts to False, so the base filter never handles the wheel; a subclass
        ' overrides this to take it.
        Return Nothing
    End Function
End Class
