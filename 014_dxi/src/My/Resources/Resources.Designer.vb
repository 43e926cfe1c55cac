'------------------------------------------------------------------------------
' dxi's My.Resources. The textures and the undo icon are the ones 007_Res3dm holds under the same
' names, so these properties hand them on; the three menu icons 007 lacks come from dxi's own
' Resources.resx.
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("dxi.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property dried_mud() As System.Drawing.Bitmap
            Get
                Return Global.Res3dm.My.Resources.Resources.dried_mud
            End Get
        End Property

        Friend ReadOnly Property grass() As System.Drawing.Bitmap
            Get
                Return Global.Res3dm.My.Resources.Resources.grass
            End Get
        End Property

        Friend ReadOnly Property ok_and_close() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ok_and_close", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ok_and_continue() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ok_and_continue", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property remove_white15() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("remove_white15", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tex_armox() As System.Drawing.Bitmap
            Get
                Return Global.Res3dm.My.Resources.Resources.tex_armox
            End Get
        End Property

        Friend ReadOnly Property tex_concrete() As System.Drawing.Bitmap
            Get
                Return Global.Res3dm.My.Resources.Resources.tex_concrete
            End Get
        End Property

        Friend ReadOnly Property tex_concrete_CALAS() As System.Drawing.Bitmap
            Get
                Return Global.Res3dm.My.Resources.Resources.tex_concrete_CALAS
            End Get
        End Property

        Friend ReadOnly Property tex_concrete_CAM() As System.Drawing.Bitmap
            Get
                Return Global.Res3dm.My.Resources.Resources.tex_concrete_CAM
            End Get
        End Property

        Friend ReadOnly Property tex_concrete_frp_L() As System.Drawing.Bitmap
            Get
                Return Global.Res3dm.My.Resources.Resources.tex_concrete_frp_L
            End Get
        End Property

        Friend ReadOnly Property tex_concrete_frp_T() As System.Drawing.Bitmap
            Get
                Return Global.Res3dm.My.Resources.Resources.tex_concrete_frp_T
            End Get
        End Property

        Friend ReadOnly Property tex_dalteren() As System.Drawing.Bitmap
            Get
                Return Global.Res3dm.My.Resources.Resources.tex_dalteren
            End Get
        End Property

        Friend ReadOnly Property tex_dalteren_mask() As System.Drawing.Bitmap
            Get
                Return Global.Res3dm.My.Resources.Resources.tex_dalteren_mask
            End Get
        End Property

        Friend ReadOnly Property tex_drape() As System.Drawing.Bitmap
            Get
                Return Global.Res3dm.My.Resources.Resources.tex_drape
            End Get
        End Property

        Friend ReadOnly Property tex_drape_mask() As System.Drawing.Bitmap
            Get
                Return Global.Res3dm.My.Resources.Resources.tex_drape_mask
            End Get
        End Property

        Friend ReadOnly Property tex_Legno3_r() As System.Drawing.Bitmap
            Get
                Return Global.Res3dm.My.Resources.Resources.tex_Legno3_r
            End Get
        End Property

        Friend ReadOnly Property tex_masonrysteel() As System.Drawing.Bitmap
            Get
                Return Global.Res3dm.My.Resources.Resources.tex_masonrysteel
            End Get
        End Property

        Friend ReadOnly Property tex_sidemasonry() As System.Drawing.Bitmap
            Get
                Return Global.Res3dm.My.Resources.Resources.tex_sidemasonry
            End Get
        End Property

        Friend ReadOnly Property tex_steel() As System.Drawing.Bitmap
            Get
                Return Global.Res3dm.My.Resources.Resources.tex_steel
            End Get
        End Property

        Friend ReadOnly Property tex_subfoundation() As System.Drawing.Bitmap
            Get
                Return Global.Res3dm.My.Resources.Resources.tex_subfoundation
            End Get
        End Property

        Friend ReadOnly Property tex_wood() As System.Drawing.Bitmap
            Get
                Return Global.Res3dm.My.Resources.Resources.tex_wood
            End Get
        End Property

        Friend ReadOnly Property undo() As System.Drawing.Bitmap
            Get
                Return Global.Res3dm.My.Resources.Resources.undo
            End Get
        End Property
    End Module
End Namespace
