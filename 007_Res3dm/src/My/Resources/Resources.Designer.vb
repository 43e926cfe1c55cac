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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Res3dm.Resources", GetType(Resources).Assembly)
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
        '''  Searches for a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Public ReadOnly Property _3dm() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("_3dm", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property AreaLoads() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AreaLoads", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property armox_fig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("armox_fig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property armox_fig2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("armox_fig2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property armox_icon48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("armox_icon48", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bk_50x30_full() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_50x30_full", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bk_50x30_full1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_50x30_full1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bk_50x30_full2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_50x30_full2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bk_50x30_full3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_50x30_full3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bk_50x30_full4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_50x30_full4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bk_50x30_link() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_50x30_link", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bk_50x30_void() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_50x30_void", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bk_blue() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_blue", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bk_ccctitle_55x55() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_ccctitle_55x55", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bk_ccctitle_55x55_label() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_ccctitle_55x55_label", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bk_ccctitle_55x55_link() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_ccctitle_55x55_link", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bk_ccctitle_55x55_link1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_ccctitle_55x55_link1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bk_tdb_55x55() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_tdb_55x55", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bk_tdb_55x55_arrow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_tdb_55x55_arrow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bk_tdb_55x55_back() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_tdb_55x55_back", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bk_tdb_55x55_check() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_tdb_55x55_check", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bk_tdb_55x55_link() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_tdb_55x55_link", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bk_tdb_55x55_pressed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_tdb_55x55_pressed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bk_tdb_55x55_side1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_tdb_55x55_side1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bk_tdb_55x55_side1_pressed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_tdb_55x55_side1_pressed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bk_tdb_55x55_side2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_tdb_55x55_side2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bk_tdb_55x55_side2_arrow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_tdb_55x55_side2_arrow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bk_tdb_55x55_side2_arrow_pressed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_tdb_55x55_side2_arrow_pressed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bk_tdb_55x55_side2_pressed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bk_tdb_55x55_side2_pressed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property cam() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cam", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property CheckOutOfPlane() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CheckOutOfPlane", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Column() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Column", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property ComputationalModel3D() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ComputationalModel3D", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Concrete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Concrete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property cursor_draw() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursor_draw", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property cursor_draw1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursor_draw1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property cursors_build() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_build", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property cursors_diagram() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_diagram", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property cursors_elements() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_elements", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property cursors_format() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_format", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property cursors_format_wait() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_format_wait", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property cursors_hand() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_hand", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property cursors_hand2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_hand2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property cursors_rotate1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_rotate1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property cursors_rotate2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_rotate2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property cursors_rotate3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_rotate3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property cursors_rotate4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_rotate4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property cursors_springs() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_springs", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property cursors_zoom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_zoom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property CustomizedReinforcement() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CustomizedReinforcement", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Diagrams() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Diagrams", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Distance() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Distance", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property DrawFloor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DrawFloor", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property DrawFloor2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DrawFloor2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property DrawFloorPick() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DrawFloorPick", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property DrawFramePlane() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DrawFramePlane", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property DrawingAccuracy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DrawingAccuracy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property DrawPlanLine() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DrawPlanLine", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property DrawPlanLine2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DrawPlanLine2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property DrawPlanOpening() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DrawPlanOpening", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property DrawRefLine() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DrawRefLine", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property DrawRefLineWB() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DrawRefLineWB", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property dried_mud() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dried_mud", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Edit2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Edit2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property ElementResponse() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ElementResponse", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property ElementsColor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ElementsColor", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property ElementsThickness() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ElementsThickness", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property ElementsTransparency() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ElementsTransparency", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property ElementTemplate() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ElementTemplate", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Events() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Events", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property FAUCI() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FAUCI", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property dalteren_intonaco_armato_gfrp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dalteren_intonaco_armato_gfrp", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property dalteren_reticola() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dalteren_reticola", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property floor_Latero_cemento() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("floor_Latero_cemento", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property floor_Soletta_piena() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("floor_Soletta_piena", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property floor_Tavelloni() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("floor_Tavelloni", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property floor_Tavolato() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("floor_Tavolato", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property floor_Tavolato_e_soletta() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("floor_Tavolato_e_soletta", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property floor_Voltine() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("floor_Voltine", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Foundation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Foundation", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Frame() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Frame", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property FU_ElastoPlastic() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FU_ElastoPlastic", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property FU_Linear() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FU_Linear", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property functions() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("functions", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property GeneralSettings() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GeneralSettings", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property GeometricSettings() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GeometricSettings", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Graph() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Graph", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property grass() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("grass", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property GuideLine() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GuideLine", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property HLE_Material() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("HLE_Material", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property hourglass() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hourglass", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property InterfaceThickness() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("InterfaceThickness", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Bradetix_P_800S_45x25x25() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Bradetix_P_800S_45x25x25", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Bradetix_P800S_30x25x25() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Bradetix_P800S_30x25x25", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Bradetix_P800S_35x25x25() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Bradetix_P800S_35x25x25", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Bradetix_P800S_38x15x25() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Bradetix_P800S_38x15x25", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Bradetix_P800S_38x25x25() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Bradetix_P800S_38x25x25", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Bradetix_P800S_40x15x25() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Bradetix_P800S_40x15x25", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Bradetix_P800S_40x25x25() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Bradetix_P800S_40x25x25", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Bradetix_P800S_45x15x25() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Bradetix_P800S_45x15x25", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Italy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Italy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Legend() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Legend", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property LimitState() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LimitState", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property LineLoad() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LineLoad", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property LineLoads() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LineLoads", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property load() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("load", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property load_3dg() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("load_3dg", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property load_import() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("load_import", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property load_point() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("load_point", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property load_recent() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("load_recent", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property LoadConditions() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LoadConditions", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Loads() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Loads", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property logotestonero() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("logotestonero", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property mapeantique() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mapeantique", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property mapeantique_big() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mapeantique_big", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property mapegrid120() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mapegrid120", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property mapegrid120_big() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mapegrid120_big", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property mapegrid220() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mapegrid220", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property mapegrid220_big() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mapegrid220_big", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property quabebex() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("quabebex", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property quabebex_logo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("quabebex_logo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property quabebex_logo1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("quabebex_logo1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property quabebex_mask() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("quabebex_mask", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Materials() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Materials", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Materials2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Materials2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property MaterialsFrame() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MaterialsFrame", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property mech_diag() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mech_diag", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property mech_flex() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mech_flex", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property mech_slid() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mech_slid", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Mesh2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Mesh2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property MeshConditioner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MeshConditioner", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property MeshLineDivider() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MeshLineDivider", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property MeshLink() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MeshLink", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property MeshOptions() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MeshOptions", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property model_lock() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("model_lock", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Model3D() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Model3D", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property ModelTree() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ModelTree", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property MR_ElastoPlastic() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MR_ElastoPlastic", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property MR_Linear() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MR_Linear", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property muratura_armata() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("muratura_armata", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property muro_armato48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("muro_armato48", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property new_() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("new_", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property NewLevel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NewLevel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property NLink() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NLink", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property NodeChecks() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NodeChecks", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property NoFormat() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NoFormat", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property NoFormat_white() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NoFormat_white", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property OOPTypology0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OOPTypology0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property OOPTypology1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OOPTypology1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property OOPTypology2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OOPTypology2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property OOPTypology3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OOPTypology3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property OOPTypology4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OOPTypology4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property OOPTypology5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OOPTypology5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property OOPTypology6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OOPTypology6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Opening() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Opening", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property PasteFormat2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PasteFormat2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property pb_editcorrespondingline() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pb_editcorrespondingline", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property pb_editmesh() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pb_editmesh", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property pb_floor_not_on_planline() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pb_floor_not_on_planline", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property pb_planline_proximity() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pb_planline_proximity", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property PlanEditor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PlanEditor", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property PlanEditor_locked() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PlanEditor_locked", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Play() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Play", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property plumbing_center() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("plumbing_center", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property plumbing_ext() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("plumbing_ext", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property plumbing_int() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("plumbing_int", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property plumbing_left() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("plumbing_left", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property plumbing_right() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("plumbing_right", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Points() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Points", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property PropertyBox() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PropertyBox", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property puntatore_black() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("puntatore_black", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property redo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("redo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_connessioni_trasversali() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_connessioni_trasversali", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_connessioni_trasversali_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_connessioni_trasversali_add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_connessioni_trasversali_err() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_connessioni_trasversali_err", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_connessioni_trasversali_rem() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_connessioni_trasversali_rem", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_giunti_sottili() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_giunti_sottili", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_giunti_sottili_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_giunti_sottili_add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_giunti_sottili_err() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_giunti_sottili_err", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_giunti_sottili_rem() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_giunti_sottili_rem", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_iniezioni() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_iniezioni", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_iniezioni_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_iniezioni_add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_iniezioni_err() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_iniezioni_err", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_iniezioni_rem() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_iniezioni_rem", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_intonaco() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_intonaco", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_intonaco_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_intonaco_add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_intonaco_err() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_intonaco_err", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_intonaco_rem() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_intonaco_rem", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_malta_buona() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_malta_buona", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_malta_buona_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_malta_buona_add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_malta_buona_err() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_malta_buona_err", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_malta_buona_rem() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_malta_buona_rem", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_nucleo_scadente() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_nucleo_scadente", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_nucleo_scadente_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_nucleo_scadente_add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_nucleo_scadente_err() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_nucleo_scadente_err", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_nucleo_scadente_rem() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_nucleo_scadente_rem", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_ricorsi_listature() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_ricorsi_listature", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_ricorsi_listature_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_ricorsi_listature_add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_ricorsi_listature_err() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_ricorsi_listature_err", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_ricorsi_listature_rem() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_ricorsi_listature_rem", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_ristilatura_armata() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_ristilatura_armata", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_ristilatura_armata_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_ristilatura_armata_add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_ristilatura_armata_err() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_ristilatura_armata_err", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_ristilatura_armata_rem() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_ristilatura_armata_rem", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property reinf_Thickness() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinf_Thickness", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property RiskIndex() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RiskIndex", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property salva_anteprima() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("salva_anteprima", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property salva_segnati() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("salva_segnati", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Sections_steel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Sections_steel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property SectionsFloor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SectionsFloor", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Selection() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Selection", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property SetAnalyses() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SetAnalyses", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property ShearCheck() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ShearCheck", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property ShearCheckOpt() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ShearCheckOpt", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property ShowLoads() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ShowLoads", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property shut_down() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("shut_down", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sm_floor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_floor", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sm_floor_pick() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_floor_pick", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sm_floor_poly() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_floor_poly", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sm_plan_opening() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_plan_opening", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sm_planline_rect() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_planline_rect", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sm_planline_single() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_planline_single", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sm_refline_ontop() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_refline_ontop", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sm_report_and_tabs() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_report_and_tabs", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sm_report_morefiles() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_report_morefiles", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sm_report_onefile() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_report_onefile", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sm_shutdown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_shutdown", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sm_tabs_morefiles() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_tabs_morefiles", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sm_tabs_onefile() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_tabs_onefile", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sm_units() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_units", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sm_unitssynonym() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_unitssynonym", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property splash_screen() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("splash_screen", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property splash_screen_demo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("splash_screen_demo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property splash_screen_edu() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("splash_screen_edu", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property splash_screen_smca() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("splash_screen_smca", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property splash_screen_startup() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("splash_screen_startup", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Steel_rc() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Steel_rc", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Steel_sw() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Steel_sw", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Steel1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Steel1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Tabs() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Tabs", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property TerrainThrusts() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TerrainThrusts", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tex_armox() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_armox", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tex_cam() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_cam", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tex_cam_mask() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_cam_mask", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tex_cam_plate() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_cam_plate", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tex_concrete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_concrete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tex_concrete_CALAS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_concrete_CALAS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tex_concrete_CAM() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_concrete_CAM", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tex_concrete_CAM_() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_concrete_CAM_", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tex_concrete_frp_L() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_concrete_frp_L", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tex_concrete_frp_T() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_concrete_frp_T", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tex_drape() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_drape", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tex_drape_mask() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_drape_mask", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tex_dalteren() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_dalteren", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tex_dalteren_mask() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_dalteren_mask", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tex_Legno_r() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_Legno_r", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tex_Legno2_r() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_Legno2_r", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tex_Legno3_r() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_Legno3_r", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tex_quabebex3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_quabebex3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tex_quabebex3_mask() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_quabebex3_mask", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tex_masonrysteel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_masonrysteel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tex_sidemasonry() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_sidemasonry", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tex_steel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_steel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tex_subfoundation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_subfoundation", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tex_wood() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tex_wood", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property trame() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("trame", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property UnCustomizedReinforcement() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("UnCustomizedReinforcement", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property undo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("undo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Units() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Units", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property view_options_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("view_options_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Vuln1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Vuln1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property WallEditor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WallEditor", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property WallEditor_locked() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WallEditor_locked", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property web_home() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("web_home", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property web_next() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("web_next", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property web_prev() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("web_prev", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property weight2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("weight2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property WindLoads() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WindLoads", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property wiz_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("wiz_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property wiz_1_en() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("wiz_1_en", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property wiz_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("wiz_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property wiz_2_en() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("wiz_2_en", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property wiz_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("wiz_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property wiz_3_en() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("wiz_3_en", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property wiz_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("wiz_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property wizard() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("wizard", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Searches for a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property ZoomAll() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ZoomAll", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
