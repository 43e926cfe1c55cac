'------------------------------------------------------------------------------
' PushsetUI's My.Resources. Every icon the pushover and event forms show is one that 020_3DMCore
' holds under the same name, so these properties hand them on.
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PushsetUI.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property evt_75rupture() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.evt_75rupture
            End Get
        End Property

        Friend ReadOnly Property evt_lability() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.evt_lability
            End Get
        End Property

        Friend ReadOnly Property evt_panel_rotation() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.evt_panel_rotation
            End Get
        End Property

        Friend ReadOnly Property evt_panel_shear() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.evt_panel_shear
            End Get
        End Property

        Friend ReadOnly Property evt_panel_shear_rupture() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.evt_panel_shear_rupture
            End Get
        End Property

        Friend ReadOnly Property evt_panel_yelding() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.evt_panel_yelding
            End Get
        End Property

        Friend ReadOnly Property evt_rupture() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.evt_rupture
            End Get
        End Property

        Friend ReadOnly Property evt_shear_rupture() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.evt_shear_rupture
            End Get
        End Property

        Friend ReadOnly Property evt_steps() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.evt_steps
            End Get
        End Property

        Friend ReadOnly Property evt_vbreduction() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.evt_vbreduction
            End Get
        End Property

        Friend ReadOnly Property evt_yielding() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.evt_yielding
            End Get
        End Property

        Friend ReadOnly Property FrameAxialCrack() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.FrameAxialCrack
            End Get
        End Property

        Friend ReadOnly Property sm_event() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_event
            End Get
        End Property

        Friend ReadOnly Property sm_limitstate() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_limitstate
            End Get
        End Property

        Friend ReadOnly Property sm_limitstate_no() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_limitstate_no
            End Get
        End Property

        Friend ReadOnly Property sm_limitstate_ultimate() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_limitstate_ultimate
            End Get
        End Property

        Friend ReadOnly Property sm_ok_and_close() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_ok_and_close
            End Get
        End Property

        Friend ReadOnly Property sm_sel_filter_closed() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_sel_filter_closed
            End Get
        End Property

        Friend ReadOnly Property sm_sel_filter_open() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_sel_filter_open
            End Get
        End Property

        Friend ReadOnly Property sm_sl0() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_sl0
            End Get
        End Property

        Friend ReadOnly Property sm_sl01() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_sl01
            End Get
        End Property

        Friend ReadOnly Property sm_sl02() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_sl02
            End Get
        End Property

        Friend ReadOnly Property sm_sl03() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_sl03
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

        Friend ReadOnly Property sm_wall() As System.Drawing.Bitmap
            Get
                Return Global._3DMCore.My.Resources.Resources.sm_wall
            End Get
        End Property

    End Module

End Namespace
