Option Strict On
Option Explicit On


Namespace My.Resources

    '''<summary>
    '''  The strongly typed resources of the modelling tools: the markers drawn on reinforced
    '''  and loaded regions in the builders.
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ModelManagement.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property sm_armox() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_armox", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sm_cam1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_cam1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sm_dalteren() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_dalteren", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sm_fibers1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_fibers1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sm_force_inward() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_force_inward", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sm_force_outward() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_force_outward", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sm_material1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_material1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sm_muratura_armata() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_muratura_armata", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sm_thickness1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_thickness1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
