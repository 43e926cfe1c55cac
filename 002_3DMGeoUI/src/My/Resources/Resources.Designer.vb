'------------------------------------------------------------------------------
' _3DMGeoUI's My.Resources. The toolbar icons are the ones 020_3DMCore holds under the same names, so
' these properties hand them on; the soil and stratigraphy pictures come from this part's own
' Resources.resx (blank placeholders).
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("_3DMGeoUI.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property an_run() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.an_run
            End Get
        End Property

        Friend ReadOnly Property Argilla01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Argilla01", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Argilla02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Argilla02", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Sabbia01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Sabbia01", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sabbia02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sabbia02", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sabbia03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sabbia03", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sm_filtered_elements() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_filtered_elements
            End Get
        End Property

        Friend ReadOnly Property sm_group() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_group
            End Get
        End Property

        Friend ReadOnly Property sm_info1() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_info1
            End Get
        End Property

        Friend ReadOnly Property sm_ok_and_close_withlock() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_ok_and_close_withlock
            End Get
        End Property

        Friend ReadOnly Property sm_openup() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_openup
            End Get
        End Property

        Friend ReadOnly Property sm_reduce() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_reduce
            End Get
        End Property

        Friend ReadOnly Property sm_reset() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_reset
            End Get
        End Property

        Friend ReadOnly Property sm_sel_filter() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_sel_filter
            End Get
        End Property

        Friend ReadOnly Property sm_show_filter() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_show_filter
            End Get
        End Property

        Friend ReadOnly Property sm_shutdown() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_shutdown
            End Get
        End Property

        Friend ReadOnly Property sm_value_green() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_value_green
            End Get
        End Property

        Friend ReadOnly Property sm_value_red() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_value_red
            End Get
        End Property

        Friend ReadOnly Property sm_value_yellow() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_value_yellow
            End Get
        End Property

        Friend ReadOnly Property Stratigrafia() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Stratigrafia", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Terreno() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Terreno", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
