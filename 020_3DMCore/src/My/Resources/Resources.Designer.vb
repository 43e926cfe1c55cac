Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Public Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("_3DMCore.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public ReadOnly Property _3dm() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("_3dm", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("a", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_details() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_details", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_dyn() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_dyn", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_filter_all() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_filter_all", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_filter_exec() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_filter_exec", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_filter_notexec() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_filter_notexec", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_filter_otherdirections() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_filter_otherdirections", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_filter_static() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_filter_static", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_filter_vert() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_filter_vert", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_filter_x() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_filter_x", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_filter_y() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_filter_y", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_gdl() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_gdl", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_initial() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_initial", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_list() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_list", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_pause() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_pause", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_push() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_push", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_pushd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_pushd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_pushdetails() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_pushdetails", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_pushf() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_pushf", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_run() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_run", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_run_kinematics() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_run_kinematics", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_runremote() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_runremote", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_solverdll() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_solverdll", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_solverdll_no() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_solverdll_no", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_static() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_static", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_stop() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_stop", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_unpause() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_unpause", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_vert() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_vert", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_warnings() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_warnings", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property an_workfolder() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_workfolder", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property avv_completo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("avv_completo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property avv_U() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("avv_U", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property bk_voidbutton() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_voidbutton", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property checker_for_cracked() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checker_for_cracked", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property checker_frame_no() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checker_frame_no", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property checker_frame_ok() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checker_frame_ok", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property checker_frame_void() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checker_frame_void", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property checker_no() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checker_no", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property checker_ok() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checker_ok", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property checker_run() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checker_run", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property checker_stress() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checker_stress", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property checker_stress_run() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checker_stress_run", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property checker_stress_save() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checker_stress_save", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property checker_void() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checker_void", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property column_plumbing_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("column_plumbing_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property column_plumbing_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("column_plumbing_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property column_plumbing_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("column_plumbing_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property column_plumbing_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("column_plumbing_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property column_plumbing_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("column_plumbing_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property column_plumbing_5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("column_plumbing_5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property column_plumbing_6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("column_plumbing_6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property column_plumbing_7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("column_plumbing_7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property column_plumbing_8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("column_plumbing_8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_architrave() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_architrave", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_basepoint() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_basepoint", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_clearmesh() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_clearmesh", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_close() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_close", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_createframe() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_createframe", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_cut_guideline() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_cut_guideline", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_cut_mesh_with_guideline() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_cut_mesh_with_guideline", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_cut_meshpanel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_cut_meshpanel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_cut_panel_with_cutters() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_cut_panel_with_cutters", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_cut_region_with_guideline() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_cut_region_with_guideline", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_cut_sel_panel_with_cutters1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_cut_sel_panel_with_cutters1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_dimension() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_dimension", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_dimension_set() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_dimension_set", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_distance_angle() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_distance_angle", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_distance_dxdy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_distance_dxdy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_edit_line() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_edit_line", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_edit_line1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_edit_line1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_edit_move() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_edit_move", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_edit_polyline() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_edit_polyline", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_edit_polyline1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_edit_polyline1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_edit_rectangle() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_edit_rectangle", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_edit_rectangle1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_edit_rectangle1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_edit_rotate() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_edit_rotate", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_extend() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_extend", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_fullwall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_fullwall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_grip1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_grip1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_grip2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_grip2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_grip3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_grip3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_grip4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_grip4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_grip5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_grip5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_grip6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_grip6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_guideline_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_guideline_add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_guideline_hor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_guideline_hor", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_guideline_vert() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_guideline_vert", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_input_dim() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_input_dim", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_make_copy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_make_copy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_managemesh() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_managemesh", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_meshbreak() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_meshbreak", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_mode1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_mode1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_move() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_move", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_offset() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_offset", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_offset_planline() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_offset_planline", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_ok() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_ok", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_ok1_button() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_ok1_button", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_origin() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_origin", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_region_union() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_region_union", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_remove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_remove", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_remove_test() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_remove_test", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_remove1_button() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_remove1_button", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_removeframe() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_removeframe", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_restraint_to_guideline() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_restraint_to_guideline", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_stretch() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_stretch", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_swappoints() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_swappoints", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_texture() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_texture", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_texture_custom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_texture_custom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_textureDir() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_textureDir", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_textureDoublex() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_textureDoublex", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_textureDoubley() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_textureDoubley", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_textureX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_textureX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_textureX2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_textureX2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_textureY() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_textureY", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_textureY2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_textureY2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_undo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_undo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_union_meshpanels() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_union_meshpanels", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property coo_voidwall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coo_voidwall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property copy_column_checked() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("copy_column_checked", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property copy_column_unchecked() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("copy_column_unchecked", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property copy_floor_checked() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("copy_floor_checked", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property copy_floor_unchecked() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("copy_floor_unchecked", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property copy_planline_checked() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("copy_planline_checked", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property copy_planline_unchecked() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("copy_planline_unchecked", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property diag_diagonal_displ() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diag_diagonal_displ", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property diag_diagonal_force() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diag_diagonal_force", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property diag_Displ() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diag_Displ", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property diag_Force() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diag_Force", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property diag_interface_displ() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diag_interface_displ", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property diag_interface_force() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diag_interface_force", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property diag_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diag_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property diag_M_ax2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diag_M_ax2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property diag_M_ax3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diag_M_ax3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property diag_N() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diag_N", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property diag_none() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diag_none", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property diag_Rot() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diag_Rot", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property diag_Rot_ax2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diag_Rot_ax2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property diag_Rot_ax3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diag_Rot_ax3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property diag_T() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diag_T", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property diag_T_ax2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diag_T_ax2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property diag_T_ax3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diag_T_ax3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property diag_u() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diag_u", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property diag_v() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diag_v", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property diag_v_ax2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diag_v_ax2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property diag_v_ax3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diag_v_ax3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property dontshowcorner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dontshowcorner", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property dontshowfoundation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dontshowfoundation", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property dontshowlineedipianta() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dontshowlineedipianta", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property dontshowlineeguida() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dontshowlineeguida", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property dontshowpilastri() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dontshowpilastri", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property dontshowsolai() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dontshowsolai", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property dontshowtravi() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dontshowtravi", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property EU_flag() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EU_flag", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property EU_flag1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EU_flag1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property EU_IFtab() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EU_IFtab", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property EU_map() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EU_map", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property Europe() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Europe", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property Europe2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Europe2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property Europe21() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Europe21", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property evt_75rupture() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("evt_75rupture", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property evt_lability() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("evt_lability", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property evt_mini() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("evt_mini", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property evt_panel_rotation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("evt_panel_rotation", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property evt_panel_shear() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("evt_panel_shear", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property evt_panel_shear_rupture() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("evt_panel_shear_rupture", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property evt_panel_yelding() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("evt_panel_yelding", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property evt_rupture() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("evt_rupture", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property evt_shear_rupture() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("evt_shear_rupture", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property evt_showinmainform() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("evt_showinmainform", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property evt_steps() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("evt_steps", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property evt_vbreduction() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("evt_vbreduction", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property evt_yielding() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("evt_yielding", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property FrameAxialCrack() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FrameAxialCrack", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property FrameAxialCrack22() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FrameAxialCrack22", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property google_maps_icon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("google_maps_icon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property google_maps_icon_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("google_maps_icon_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property google_maps_icon_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("google_maps_icon_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public ReadOnly Property Icon1() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Icon1", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property InfoBlack() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("InfoBlack", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property kin_friction() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("kin_friction", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property kin_friction1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("kin_friction1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property kin_hforce() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("kin_hforce", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property kin_hforce1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("kin_hforce1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property kin_left() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("kin_left", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property kin_restraint() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("kin_restraint", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property kin_restraint1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("kin_restraint1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property kin_right() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("kin_right", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property kin_section() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("kin_section", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property kin_vforce() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("kin_vforce", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property legend_hinge_rupture() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("legend_hinge_rupture", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property legend_hinge_rupture075() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("legend_hinge_rupture075", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property legend_hinge_yielding() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("legend_hinge_yielding", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property legend_interface_compression() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("legend_interface_compression", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property legend_interface_traction() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("legend_interface_traction", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property legend_panelshear() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("legend_panelshear", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property legend_panelshear_return() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("legend_panelshear_return", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property legend_panelshear_rupture() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("legend_panelshear_rupture", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property Legend_shear_rupture() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Legend_shear_rupture", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property LevelDown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LevelDown", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property LevelDown2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LevelDown2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property LevelUp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LevelUp", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property LevelUp2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LevelUp2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property logo_armox() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("logo_armox", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property logo_dalteren() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("logo-dalteren", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property logo_dalteren_old() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("logo-dalteren_old", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property logo_googlemaps() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("logo_googlemaps", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property panel_error() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("panel_error", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property planline_openings() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("planline_openings", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property punto_interr() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("punto_interr", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property push_edit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("push_edit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property push_evaluate() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("push_evaluate", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property push_export() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("push_export", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property push_import() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("push_import", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property push_import_multiple() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("push_import_multiple", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property push_import_multiple_header() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("push_import_multiple_header", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property push_import_single() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("push_import_single", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property push_import_single1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("push_import_single1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property push_new() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("push_new", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property push_remove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("push_remove", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property push_weight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("push_weight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property Pushover() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Pushover", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property RCWall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RCWall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property Region() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Region", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property Restraint() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Restraint", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property Run() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Run", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public ReadOnly Property Run1() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Run1", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property save() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("save", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property save_as() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("save_as", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property save_export() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("save_export", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property scan_ang() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("scan_ang", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sec_axis2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sec_axis2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sec_axis3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sec_axis3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sec_comp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sec_comp", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sec_Cy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sec_Cy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sec_homo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sec_homo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sec_My() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sec_My", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sec_N() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sec_N", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property Sections() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Sections", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property Select42() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Select42", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property Select421() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Select421", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property shape_c() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("shape_c", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property shape_circh() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("shape_circh", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property shape_circs() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("shape_circs", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property shape_dtee() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("shape_dtee", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property shape_retth() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("shape_retth", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property shape_retts() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("shape_retts", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property shape_rettsfiber() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("shape_rettsfiber", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property shape_revtee() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("shape_revtee", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property shape_tee() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("shape_tee", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sliding_closed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sliding_closed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sliding_open() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sliding_open", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_3dmfile() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_3dmfile", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_allfloors() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_allfloors", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_allwalls() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_allwalls", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_arch() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_arch", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_architrave() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_architrave", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_armox() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_armox", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_arrangewindows() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_arrangewindows", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_arrow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_arrow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_assom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_assom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_bar_area() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_bar_area", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_calc() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_calc", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_calc_datagrid() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_calc_datagrid", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_calc_high() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_calc_high", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_cam() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_cam", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_cam_no() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_cam_no", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_cam1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_cam1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_check_settings() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_check_settings", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_close() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_close", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_close_gray() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_close_gray", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_close_gray1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_close_gray1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_close_gray2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_close_gray2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_close_simple() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_close_simple", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_close_white() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_close_white", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_column() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_column", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_column_insertion() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_column_insertion", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_columns_axes() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_columns_axes", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_compoundbody() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_compoundbody", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_compress_all() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_compress_all", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_computational_model() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_computational_model", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_control_node() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_control_node", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_coordinate_import() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_coordinate_import", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_copy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_copy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_copy_atlevel_all_up() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_copy_atlevel_all_up", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_copy_atlevel_down() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_copy_atlevel_down", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_copy_atlevel_up() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_copy_atlevel_up", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_copy_atlevels() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_copy_atlevels", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_copy_atlevels_all() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_copy_atlevels_all", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_copy_basepoint() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_copy_basepoint", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_copy_format() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_copy_format", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_copy_white15() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_copy_white15", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_copy2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_copy2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_corner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_corner", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_details_open() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_details_open", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_details_tobeopen() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_details_tobeopen", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_diag() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_diag", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_diag_arrow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_diag_arrow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_directionline_ortho() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_directionline_ortho", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_directionline_parallel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_directionline_parallel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_disax() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_disax", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_dominium_3d() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_dominium_3d", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_dominium_M3M2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_dominium_M3M2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_dominium_M3M2_3dview() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_dominium_M3M2_3dview", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_dominium_NM2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_dominium_NM2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_dominium_NM2_3dview() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_dominium_NM2_3dview", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_dominium_NM3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_dominium_NM3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_dominium_NM3_3dview() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_dominium_NM3_3dview", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_dominium_showall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_dominium_showall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_dominium_timehistory() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_dominium_timehistory", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_down() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_down", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_download() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_download", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_edit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_edit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_elem_response() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_elem_response", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_enlarge() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_enlarge", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_event() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_event", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_expand_all() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_expand_all", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_expand_to_trace() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_expand_to_trace", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_fibers() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_fibers", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_fibers_no() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_fibers_no", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_fibers1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_fibers1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_dalteren() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_dalteren", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_filter_disables() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_filter_disables", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_filter_hides() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_filter_hides", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_filtered_elements() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_filtered_elements", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_find() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_find", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_find_key() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_find_key", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_find_nokey() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_find_nokey", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_floor_wall_contact() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_floor_wall_contact", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_folder() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_folder", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_folder_back() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_folder_back", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_folder_open() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_folder_open", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_folder_open_back() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_folder_open_back", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_force_inward() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_force_inward", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_force_outward() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_force_outward", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_force_wind() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_force_wind", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_format() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_format", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_format_apply() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_format_apply", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_format_dialog() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_format_dialog", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_format_select() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_format_select", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_foundation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_foundation", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_frame() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_frame", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_frame_3d() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_frame_3d", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_frame_attach() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_frame_attach", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_frame_free() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_frame_free", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_frame_interact() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_frame_interact", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_frame_orientation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_frame_orientation", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_frame_orth() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_frame_orth", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_frame_remove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_frame_remove", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_frame_segments() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_frame_segments", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_frame_segments_apply() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_frame_segments_apply", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_frame_segments_save() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_frame_segments_save", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_frameplane() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_frameplane", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_gauge() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_gauge", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_geometric_model() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_geometric_model", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_group() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_group", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_guideline() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_guideline", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_guideline_both() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_guideline_both", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_guideline_h() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_guideline_h", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_guideline_hor_remove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_guideline_hor_remove", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_guideline_v_remove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_guideline_v_remove", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_help() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_help", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_hide_overlines() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_hide_overlines", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_hide_panel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_hide_panel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_hideall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_hideall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_hidefloor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_hidefloor", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_hideleft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_hideleft", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_hidewall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_hidewall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_iconview() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_iconview", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_id() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_id", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_import_library() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_import_library", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_import_library_masonry() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_import_library_masonry", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_info() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_info", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_info1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_info1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_infowindow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_infowindow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_interface() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_interface", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_internet() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_internet", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_internet_off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_internet_off", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_internet2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_internet2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_invertx() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_invertx", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_join_divide_strips() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_join_divide_strips", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_lang_english() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_lang_english", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_lang_italian() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_lang_italian", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_legend_dock() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_legend_dock", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_legend_float() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_legend_float", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_legend_hide() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_legend_hide", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_level() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_level", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_level_add_main() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_level_add_main", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_level_base() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_level_base", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_level_dn() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_level_dn", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_level_dn_slave() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_level_dn_slave", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_level_edit_main() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_level_edit_main", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_level_edit_slave() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_level_edit_slave", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_level_insert_main() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_level_insert_main", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_level_not_seismic() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_level_not_seismic", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_level_remove_main() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_level_remove_main", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_level_up() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_level_up", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_level_up_slave() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_level_up_slave", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_limitstate() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_limitstate", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_limitstate_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_limitstate_add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_limitstate_custom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_limitstate_custom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_limitstate_custom2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_limitstate_custom2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_limitstate_default() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_limitstate_default", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_limitstate_no() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_limitstate_no", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_limitstate_ultimate() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_limitstate_ultimate", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_line_load() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_line_load", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_line_load_remove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_line_load_remove", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_listview() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_listview", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_load() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_load", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_load_white() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_load_white", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_lock() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_lock", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_lock_diagram() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_lock_diagram", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_ls_capacity() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_ls_capacity", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_ls_demand() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_ls_demand", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_material() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_material", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_material1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_material1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_mesh_geometric() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_mesh_geometric", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_meshassistant() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_meshassistant", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_meshconditioner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_meshconditioner", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_meshlink() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_meshlink", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_meshoptions() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_meshoptions", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_message() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_message", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_mirror() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_mirror", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_mirror1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_mirror1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_MN() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_MN", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_model() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_model", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_model_update() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_model_update", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_modeltree() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_modeltree", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_move() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_move", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_muratura_armata() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_muratura_armata", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_next() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_next", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_nlink() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_nlink", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_nlink_arrow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_nlink_arrow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_nlink_remove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_nlink_remove", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_NMgraph() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_NMgraph", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_nocolor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_nocolor", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_node() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_node", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_node_id() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_node_id", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_nowalls() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_nowalls", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_ok_and_close() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_ok_and_close", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_ok_and_close_withlock() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_ok_and_close_withlock", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_onefloor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_onefloor", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_open_gray() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_open_gray", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_open_gray1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_open_gray1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_open_gray2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_open_gray2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_open_white() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_open_white", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_openandarrangewindows() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_openandarrangewindows", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_opening() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_opening", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_opening_ang_meshconditioner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_opening_ang_meshconditioner", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_opening_guidelines() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_opening_guidelines", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_opening_remove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_opening_remove", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_openings_sheet() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_openings_sheet", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_openright() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_openright", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_openup() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_openup", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_orbit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_orbit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_outofplane() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_outofplane", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_outofplane_checks() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_outofplane_checks", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_outofplane_checks_run() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_outofplane_checks_run", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_overriding_edit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_overriding_edit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_overriding_prev() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_overriding_prev", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_panel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_panel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_panel_or_rigid() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_panel_or_rigid", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_panel_remove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_panel_remove", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_paste() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_paste", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_paste_here() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_paste_here", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_paste_white15() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_paste_white15", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_pasteformat() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_pasteformat", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_pause() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_pause", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_phi() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_phi", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_phi_white15() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_phi_white15", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_plan_dxfimport() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_plan_dxfimport", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_plane() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_plane", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_planerotate() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_planerotate", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_planerotate2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_planerotate2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_planlevels() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_planlevels", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_planline() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_planline", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_planline_and_floors() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_planline_and_floors", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_planline_outofplanerestraint_no() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_planline_outofplanerestraint_no", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_planline_outofplanerestraint_yes() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_planline_outofplanerestraint_yes", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_planline_thick() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_planline_thick", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_planlinetransform() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_planlinetransform", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_planref() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_planref", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_play() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_play", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_plumbing() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_plumbing", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_plumbing_center() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_plumbing_center", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_plumbing_in() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_plumbing_in", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_plumbing_left() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_plumbing_left", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_plumbing_middle() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_plumbing_middle", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_plumbing_out() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_plumbing_out", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_plumbing_right() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_plumbing_right", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_plumbing_various() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_plumbing_various", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_point_blue() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_point_blue", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_point_green() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_point_green", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_point_red() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_point_red", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_prev() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_prev", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_prev_first() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_prev_first", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_propbox() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_propbox", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_rect_bar() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_rect_bar", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_redo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_redo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_reduce() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_reduce", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_refline_lock() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_refline_lock", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_refline_move() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_refline_move", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_refline_single1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_refline_single1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_refresh() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_refresh", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_region() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_region", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_region_guideline_2h() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_region_guideline_2h", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_region_guideline_2v() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_region_guideline_2v", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_region_guideline_h() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_region_guideline_h", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_region_guideline_v() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_region_guideline_v", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_region_overriding() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_region_overriding", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_region_remove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_region_remove", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_region_shape() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_region_shape", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_regulation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_regulation", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_reinf_add_err() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_reinf_add_err", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_reinf_err() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_reinf_err", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_reinf_rem_err() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_reinf_rem_err", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_remove_foundation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_remove_foundation", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_remove_view() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_remove_view", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_remove_white15() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_remove_white15", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_reset() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_reset", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_restranit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_restranit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_restranit_remove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_restranit_remove", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_rigid() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_rigid", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_rigid_g() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_rigid_g", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_save_view() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_save_view", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_saved_view_choose() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_saved_view_choose", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_saved_viewes_dialog() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_saved_viewes_dialog", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_section() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_section", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_sectionbuilder() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_sectionbuilder", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_sel_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_sel_add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_sel_arrow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_sel_arrow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_sel_clear() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_sel_clear", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_sel_filter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_sel_filter", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_sel_filter_closed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_sel_filter_closed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_sel_filter_default() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_sel_filter_default", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_sel_filter_no() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_sel_filter_no", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_sel_filter_open() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_sel_filter_open", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_sel_filter1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_sel_filter1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_sel_one() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_sel_one", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_sel_reverse() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_sel_reverse", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_sel_sub() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_sel_sub", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_select_all() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_select_all", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_select_none() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_select_none", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_selection() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_selection", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_selection_extend() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_selection_extend", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_selectwallplane() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_selectwallplane", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_show_all() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_show_all", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_show_filter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_show_filter", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_show_overlines() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_show_overlines", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_show_planes() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_show_planes", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_show_selection() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_show_selection", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_show_values() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_show_values", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_shutdown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_shutdown", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_singlewall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_singlewall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_singlewallplane() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_singlewallplane", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_singlewallplane_next() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_singlewallplane_next", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_singlewallplane_prev() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_singlewallplane_prev", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_sl0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_sl0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_sl01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_sl01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_sl02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_sl02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_sl03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_sl03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_snap_auto() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_snap_auto", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_snap_fixed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_snap_fixed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_snap_off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_snap_off", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_spectrum() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_spectrum", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_suggestion() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_suggestion", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_suggestion_inact() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_suggestion_inact", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_surraundframe() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_surraundframe", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_switch_off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_switch_off", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_switch_on() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_switch_on", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_thickness() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_thickness", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_thickness1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_thickness1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_tie() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_tie", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_tie_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_tie_add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_timerd_guideline() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_timerd_guideline", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_to_panel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_to_panel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_to_rigid() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_to_rigid", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_tolerance() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_tolerance", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_tymp_one_point() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_tymp_one_point", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_tymp_three_point() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_tymp_three_point", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_tympanum_doublepitch() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_tympanum_doublepitch", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_tympanum_hor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_tympanum_hor", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_tympanum_singlepitch() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_tympanum_singlepitch", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_tympanumlines() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_tympanumlines", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_undo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_undo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_unlock() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_unlock", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_updateall_and_shutdown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_updateall_and_shutdown", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_updown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_updown", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_value_green() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_value_green", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_value_green_and_red() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_value_green_and_red", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_value_red() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_value_red", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_value_yellow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_value_yellow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_view_anim() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_view_anim", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_wait() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_wait", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_wall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_wall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_wall_mesh_in_pb_down() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_wall_mesh_in_pb_down", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_wall_mesh_in_pb_up() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_wall_mesh_in_pb_up", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_wall_next() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_wall_next", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_wall_prev() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_wall_prev", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_wall_remove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_wall_remove", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_wall_select() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_wall_select", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_wall_shadow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_wall_shadow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_wallnavi() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_wallnavi", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_xy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_xy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_xz() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_xz", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_yz() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_yz", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_zoomall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_zoomall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_zoompan() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_zoompan", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_zopposite() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_zopposite", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm15_archive() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm15_archive", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm15_archiveh() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm15_archiveh", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm15_close() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm15_close", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm15_closeh() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm15_closeh", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm15_unarchive() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm15_unarchive", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm15_unarchiveh() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm15_unarchiveh", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property smorzamento() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("smorzamento", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property splash_screenV2020() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("splash_screenV2020", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property splash_screenV2021() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("splash_screenV2021", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property splash_screenV2022() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("splash_screenV2022", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property splash_screenV2023() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("splash_screenV2023", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property splash_screen_StartUpV2023() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("splash_screen_StartUpV2023", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property splash_screenV4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("splash_screenV4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property stampa() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("stampa", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property Steel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Steel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property templ_colors() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("templ_colors", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property templ_colors_auto() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("templ_colors_auto", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property templ_objects() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("templ_objects", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property templ_removedefault() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("templ_removedefault", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property templ_selected_object() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("templ_selected_object", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property templ_setdefault() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("templ_setdefault", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property xy_highl() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("xy_highl", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property xz_highl() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("xz_highl", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property yz_highl() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yz_highl", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Public ReadOnly Property armox_fig2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("armox_fig2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property armox_icon48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("armox_icon48", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property bk_50x30_full() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_50x30_full", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property bk_50x30_full1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_50x30_full1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property bk_50x30_full2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_50x30_full2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property bk_50x30_full3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_50x30_full3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property bk_50x30_full4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_50x30_full4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property bk_50x30_link() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_50x30_link", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property bk_ccctitle_55x55_label() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_ccctitle_55x55_label", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property bk_ccctitle_55x55_link() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_ccctitle_55x55_link", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property bk_ccctitle_55x55_link1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_ccctitle_55x55_link1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property cam() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cam", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property Concrete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Concrete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property cursors_diagram() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_diagram", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property cursors_elements() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_elements", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property cursors_format() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_format", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property cursors_springs() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_springs", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property dalteren_intonaco_armato_gfrp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dalteren_intonaco_armato_gfrp", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property dalteren_reticola() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dalteren_reticola", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property Distance() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Distance", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property DrawFloor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DrawFloor", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property Frame() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Frame", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property FU_ElastoPlastic() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FU_ElastoPlastic", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property FU_Linear() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FU_Linear", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property HLE_Material() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("HLE_Material", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property LineLoad() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LineLoad", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property Loads() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Loads", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property Materials() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Materials", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property MR_ElastoPlastic() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MR_ElastoPlastic", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property MR_Linear() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MR_Linear", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property muratura_armata() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("muratura_armata", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property muro_armato48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("muro_armato48", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property NLink() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NLink", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property NoFormat() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NoFormat", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property NoFormat_white() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NoFormat_white", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property OOPTypology0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OOPTypology0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property OOPTypology1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OOPTypology1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property OOPTypology2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OOPTypology2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property OOPTypology3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OOPTypology3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property OOPTypology4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OOPTypology4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property OOPTypology5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OOPTypology5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property Play() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Play", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_connessioni_trasversali() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_connessioni_trasversali", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_connessioni_trasversali_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_connessioni_trasversali_add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_connessioni_trasversali_err() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_connessioni_trasversali_err", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_connessioni_trasversali_rem() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_connessioni_trasversali_rem", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_giunti_sottili() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_giunti_sottili", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_giunti_sottili_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_giunti_sottili_add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_giunti_sottili_err() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_giunti_sottili_err", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_giunti_sottili_rem() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_giunti_sottili_rem", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_iniezioni() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_iniezioni", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_iniezioni_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_iniezioni_add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_iniezioni_err() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_iniezioni_err", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_iniezioni_rem() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_iniezioni_rem", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_intonaco() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_intonaco", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_intonaco_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_intonaco_add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_intonaco_err() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_intonaco_err", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_intonaco_rem() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_intonaco_rem", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_malta_buona() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_malta_buona", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_malta_buona_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_malta_buona_add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_malta_buona_err() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_malta_buona_err", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_malta_buona_rem() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_malta_buona_rem", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_nucleo_scadente() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_nucleo_scadente", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_nucleo_scadente_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_nucleo_scadente_add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_nucleo_scadente_err() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_nucleo_scadente_err", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_nucleo_scadente_rem() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_nucleo_scadente_rem", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_ricorsi_listature() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_ricorsi_listature", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_ricorsi_listature_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_ricorsi_listature_add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_ricorsi_listature_err() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_ricorsi_listature_err", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_ricorsi_listature_rem() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_ricorsi_listature_rem", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_ristilatura_armata() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_ristilatura_armata", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_ristilatura_armata_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_ristilatura_armata_add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_ristilatura_armata_err() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_ristilatura_armata_err", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_ristilatura_armata_rem() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_ristilatura_armata_rem", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property reinf_Thickness() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_Thickness", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property SectionsFloor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SectionsFloor", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property shut_down() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("shut_down", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_plan_opening() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_plan_opening", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_units() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_units", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sm_unitssynonym() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_unitssynonym", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property Steel_rc() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Steel_rc", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property Steel_sw() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Steel_sw", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property tex_cam_plate() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_cam_plate", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property tex_wood() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_wood", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property tex_Legno_r() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_Legno_r", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property tex_Legno2_r() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_Legno2_r", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property tex_Legno3_r() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_Legno3_r", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property tex_cam() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_cam", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property tex_concrete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_concrete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property tex_steel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_steel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property trame() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("trame", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
