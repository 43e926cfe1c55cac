Option Strict On
Option Explicit On


Namespace My.Resources

    '''<summary>
    '''  The strongly typed resources of the geotechnics model: the images of the soil and
    '''  stratigraphy formats and of their menu entries.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("_3DMGeoCore.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property Argilla01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Argilla01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Argilla02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Argilla02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Sabbia01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Sabbia01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sabbia02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sabbia02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sabbia03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sabbia03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sm_stratigrafia() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_stratigrafia", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Stratigrafia() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Stratigrafia", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Terreno() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Terreno", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
