Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  Classe di risorse fortemente tipizzata per la ricerca di stringhe localizzate e così via.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Restituisce l'istanza di ResourceManager nella cache utilizzata da questa classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ThemeManagementUI.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Esegue l'override della proprietà CurrentUICulture del thread corrente per tutte le
        '''  ricerche di risorse eseguite utilizzando questa classe di risorse fortemente tipizzata.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property _1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _10() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_10", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _11() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_11", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _12() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_12", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _13() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_13", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _14() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_14", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _15() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_15", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _17() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_17", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _17Del() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_17Del", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _17list() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_17list", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _17Piana() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_17Piana", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _17Plus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_17Plus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _18() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_18", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _19() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_19", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _20() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_20", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _21() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_21", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _3D__16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_3D__16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _3dm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("3dm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _75rupture() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_75rupture", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _9() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_9", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Additional_16_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Additional_16_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property alert_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("alert_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property allinea_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("allinea_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property altrimat_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("altrimat_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property an_dettagli_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("an_dettagli_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property angle() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("angle", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Aperturamodify() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Aperturamodify", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property areaload_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("areaload_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property armatura_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("armatura_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property armox16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("armox16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property armox24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("armox24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property armox48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("armox48", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property arrow_down_icon16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_down_icon16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property arrowLeft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrowLeft", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property arrowRight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrowRight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property asta_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("asta_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property attachLineadipianta() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("attachLineadipianta", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property AvailableUpdates_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AvailableUpdates_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bacchetta_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bacchetta_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Back_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Back_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bands_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bands_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Binoculars_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Binoculars_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property BinocularsKey_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BinocularsKey_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property BinocularsNoKey_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BinocularsNoKey_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property brick_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("brick_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Bureau_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Bureau_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Calculator_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Calculator_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Calculator_16_ON() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Calculator_16_ON", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Calculator_24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Calculator_24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property CalculatorH_24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CalculatorH_24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cam_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cam_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property carichi_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("carichi_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property caricoMenu_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("caricoMenu_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property casi_di_carico_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("casi_di_carico_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property centrale() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("centrale", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cerotto() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cerotto", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cerotto_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cerotto_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cFormat_acciaio() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cFormat_acciaio", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cFormat_acciaiosw() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cFormat_acciaiosw", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cFormat_cam() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cFormat_cam", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cFormat_cementoarmato() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cFormat_cementoarmato", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cFormat_load() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cFormat_load", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cFormat_load_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cFormat_load_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cFormat_loaddirst() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cFormat_loaddirst", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cFormat_loaddirst_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cFormat_loaddirst_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cFormat_materials() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cFormat_materials", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cFormat_materials_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cFormat_materials_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cFormat_rcwall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cFormat_rcwall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cFormat_region() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cFormat_region", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cFormat_restraint() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cFormat_restraint", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cFormat_sections() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cFormat_sections", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cFormat_sections_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cFormat_sections_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cFormat_soil() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cFormat_soil", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cFormat_sol() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cFormat_sol", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cFormat_solmaterial() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cFormat_solmaterial", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cFormat_solmaterial_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cFormat_solmaterial_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cformat_trame() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cformat_trame", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cFormat_trave() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cFormat_trave", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property CinematismiCheck_play_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CinematismiCheck_play_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Clear_Filters_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Clear_Filters_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property clock() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("clock", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property clock_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("clock_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property close_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("close_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property close_B_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("close_B_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property close_W_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("close_W_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property code() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("code", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property compound_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("compound_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Computational_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Computational_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Confirm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Confirm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ConfirmBlack() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ConfirmBlack", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property copy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("copy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property copy_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("copy_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Copy_plus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Copy_plus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property copyAllObj_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("copyAllObj_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property copyNoneObj_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("copyNoneObj_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property copyOneObj_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("copyOneObj_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property copyPianoAll() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("copyPianoAll", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property copyPianoDown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("copyPianoDown", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property copyPlan_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("copyPlan_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cordoli_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cordoli_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cordoliDelete_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cordoliDelete_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property CordoloEliminaLineadiPianta() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CordoloEliminaLineadiPianta", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property CordoloLineadiPianta() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CordoloLineadiPianta", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property corner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("corner", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property corner_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("corner_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property CSV_export() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CSV_export", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property CSV_export_dark() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CSV_export_dark", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property CSV_import() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CSV_import", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property CSV_import_dark() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CSV_import_dark", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cursorPlus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursorPlus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cut_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cut_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cutline() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cutline", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cutline_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cutline_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Delete_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Delete_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Diagram_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Diagram_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dontshowcorner2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dontshowcorner2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dontshowfasce() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dontshowfasce", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dontshowfoundation2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dontshowfoundation2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dontshowlineadipianta2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dontshowlineadipianta2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dontshowlineeguida2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dontshowlineeguida2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dontshowmaschi() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dontshowmaschi", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dontshowopening2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dontshowopening2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dontshowpilastri2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dontshowpilastri2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dontshowrod2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dontshowrod2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dontshowsolaio2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dontshowsolaio2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dontshowtravi2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dontshowtravi2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property down() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("down", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Download_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Download_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dropMenuDown_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dropMenuDown_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dropMenuUp_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dropMenuUp_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property duefalde() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("duefalde", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property elemento() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("elemento", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property elementoColorato() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("elementoColorato", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property elementoFessurazioneATaglio() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("elementoFessurazioneATaglio", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property elementorotaz() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("elementorotaz", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property elementosnervfless() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("elementosnervfless", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Erase_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Erase_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Event_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Event_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Evt_framefree() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Evt_framefree", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Evt_interact() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Evt_interact", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property evt_Nlimit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("evt_Nlimit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property evt_yielding() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("evt_yielding", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property evtpanelshear() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("evtpanelshear", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property expand() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("expand", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property File_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("File_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Fill_Color_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Fill_Color_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Film_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Film_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property filo_fisso_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("filo_fisso_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property filo_fisso_centro_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("filo_fisso_centro_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property filo_fisso_destra_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("filo_fisso_destra_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property filo_fisso_sinistra_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("filo_fisso_sinistra_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property filofissocentroLineadipianta() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("filofissocentroLineadipianta", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property filofissodestraLineadipianta() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("filofissodestraLineadipianta", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property filofissosinistraLineadipianta() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("filofissosinistraLineadipianta", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Filters_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Filters_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Filters_all_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Filters_all_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Filters_default_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Filters_default_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property First_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("First_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Flag_Green() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Flag_Green", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Flag_red() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Flag_red", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Flag_Yellow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Flag_Yellow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Folder_23() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Folder_23", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property fondazione_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fondazione_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property fondazione_161() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fondazione_161", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property fondazione_sezione() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fondazione_sezione", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property foundationremov() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("foundationremov", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property foundcedimento() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("foundcedimento", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property foundmenu() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("foundmenu", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property func_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("func_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Geo_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Geo_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property GeoAdd_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GeoAdd_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property GeoDel_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GeoDel_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property GeometricConfiguration_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GeometricConfiguration_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property GeometricSettings_en() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GeometricSettings_en", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property GeometricSettings_it() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GeometricSettings_it", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Geometry_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Geometry_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Google_Maps_22() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Google_Maps_22", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Grid_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Grid_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property group_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("group_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property groupAdd_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("groupAdd_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property groupDel_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("groupDel_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Hand_Cursor_96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Hand_Cursor_96", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Help_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Help_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Help_161() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Help_161", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Hide_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Hide_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property hide_load_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hide_load_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property iconSismaBonus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconSismaBonus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property iconSismaBonus1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconSismaBonus1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property iconSismaBonus16x16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconSismaBonus16x16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ID_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ID_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property IdeaOFF_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IdeaOFF_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property IdeaON_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IdeaON_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ImpGenerali_en() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ImpGenerali_en", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ImpGenerali_it() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ImpGenerali_it", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property importaMuratura() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("importaMuratura", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property importaSezione() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("importaSezione", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property importdxf() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("importdxf", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property impostada_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("impostada_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ImpostaPagina_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ImpostaPagina_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Incrocio() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Incrocio", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property IndietroEvent3D_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IndietroEvent3D_48", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Info() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Info", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Info_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Info_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property InfoBlack() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("InfoBlack", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property interface_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("interface_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property lability() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lability", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property law() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("law", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property law_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("law_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property legenda() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("legenda", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property legenda_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("legenda_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property lens() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lens", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property LimiteOrizz() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LimiteOrizz", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property line() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("line", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property line2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("line2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property lineaguidaregionCenter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lineaguidaregionCenter", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property lineaguidaregionOrizzDueCenter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lineaguidaregionOrizzDueCenter", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property lineaguidaregionOrizzUnoCenter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lineaguidaregionOrizzUnoCenter", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property lineaguidaregionVertDueCenter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lineaguidaregionVertDueCenter", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Linear() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Linear", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Linear_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Linear_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property LinearFU() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LinearFU", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property LinearFUNL() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LinearFUNL", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property LinearMteta() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LinearMteta", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property LinearMtetaNL() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LinearMtetaNL", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Linearseps() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Linearseps", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property lineeguida() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lineeguida", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property lineeguidaOrizz() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lineeguidaOrizz", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property lineeguidaOrizzAdd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lineeguidaOrizzAdd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property lineeguidaOrizzDel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lineeguidaOrizzDel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property lineeguidaOrizzOffset() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lineeguidaOrizzOffset", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property lineeguidaOrizzVertAdd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lineeguidaOrizzVertAdd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property lineeguidaVertAdd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lineeguidaVertAdd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property lineeguidaVertDel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lineeguidaVertDel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property lineeguidaVertOffset() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lineeguidaVertOffset", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property lineReference_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lineReference_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property lineReferenceLock_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lineReferenceLock_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property lineReferenceMove_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lineReferenceMove_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property lineReferenceShow_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lineReferenceShow_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property lineReferenceSnap_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lineReferenceSnap_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property LineReferenceUnder_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LineReferenceUnder_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Lock() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Lock", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Lock_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Lock_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property MasterPoint() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MasterPoint", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Material_en() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Material_en", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Material_it() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Material_it", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Maximize_W_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Maximize_W_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Medium_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Medium_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Mesh_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Mesh_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Minimize_W_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Minimize_W_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property minus_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("minus_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property modi_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("modi_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property modify() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("modify", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property modifyline() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("modifyline", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property modifyrect() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("modifyrect", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property modifyregion() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("modifyregion", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property monitor() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("monitor", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property move() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("move", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property muratura_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("muratura_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property muro_armato16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("muro_armato16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property muro_armato24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("muro_armato24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property muro_armato48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("muro_armato48", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property muropienoLineadipianta() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("muropienoLineadipianta", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property murotelaioLineadipianta() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("murotelaioLineadipianta", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property murovuotoLineadipianta() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("murovuotoLineadipianta", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property New_Post_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Post_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Next_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Next_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property nextparete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("nextparete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property noan_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("noan_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property NoArmox_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NoArmox_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Nocam_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Nocam_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property nodo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("nodo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property nodo_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("nodo_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property noformat() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("noformat", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property noformat_() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("noformat_", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property noformat24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("noformat24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property NoMasonrySteel_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NoMasonrySteel_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property nonlinear() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("nonlinear", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property NOsolver_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NOsolver_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property NotAllowed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NotAllowed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property NotAllowedBlack() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NotAllowedBlack", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property NoTrame_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NoTrame_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property OffsetLineaDiPianta() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OffsetLineaDiPianta", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ok_20() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ok_20", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property okLock_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("okLock_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Open_Folder_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Open_Folder_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Open_Folder_16_export() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Open_Folder_16_export", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Open_Folder_16_import() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Open_Folder_16_import", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Open_Folder_16_play() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Open_Folder_16_play", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Open_Folder_23() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Open_Folder_23", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Open_Folder_64W() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Open_Folder_64W", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Open_Recenti_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Open_Recenti_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Open_Workpath_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Open_Workpath_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property opening() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("opening", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property opening_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("opening_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property OpeningPlan() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OpeningPlan", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property OrdSolai() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OrdSolai", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property orto_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("orto_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property outofplanrestraintNO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("outofplanrestraintNO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property outofplanrestraintYES() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("outofplanrestraintYES", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PaintBursh() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PaintBursh", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PaintBursh2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PaintBursh2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property parete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("parete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Paste() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Paste", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Paste_20() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Paste_20", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PasteFormat() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PasteFormat", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property piers_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("piers_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property pil() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pil", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property pil_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pil_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property pil_ancor_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pil_ancor_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property pil_posiz_auto() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pil_posiz_auto", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property pil_ref_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pil_ref_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property plan() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("plan", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Plan_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Plan_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Plan_ref_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Plan_ref_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property plan2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("plan2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property plan3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("plan3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property planCol_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("planCol_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property planCol_Lock_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("planCol_Lock_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property play_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("play_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Play_Filled_100() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Play_Filled_100", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Play_Filled_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Play_Filled_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property plus_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("plus_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property point() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("point", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property porta() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("porta", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Preview_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Preview_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property prevparete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("prevparete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Print_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Print_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Print_Execute_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Print_Execute_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property propbox() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("propbox", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property propbox_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("propbox_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Puntatore() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Puntatore", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property puntobase() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("puntobase", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property pushother_22() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pushother_22", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PushOver_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PushOver_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property pushX_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pushX_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property pushY_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pushY_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property quadrante_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("quadrante_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property quota_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("quota_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property quotesommitaLineaDipianta() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("quotesommitaLineaDipianta", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property rcwall_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rcwall_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property rectangle() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rectangle", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Redo_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Redo_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property refill_20() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("refill_20", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property regionaconcentr() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("regionaconcentr", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property regionadatta() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("regionadatta", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property regionApertura() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("regionApertura", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property regionArchitrave() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("regionArchitrave", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property regionArco() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("regionArco", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property regionCerchiatura() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("regionCerchiatura", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property regionconfinanti() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("regionconfinanti", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property regionDA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("regionDA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property regionDB() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("regionDB", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property regionmesh() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("regionmesh", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property regionmesh1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("regionmesh1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property regionmeshoption() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("regionmeshoption", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property regionSA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("regionSA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property regionSB() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("regionSB", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property reinforced() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinforced", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property reinforced_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reinforced_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Report_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Report_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property response() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("response", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property restraint() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("restraint", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ret() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ret", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property rettArmSez_22() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rettArmSez_22", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property rettSez_22() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rettSez_22", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property retWall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("retWall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property retWall_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("retWall_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ribaltamento_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ribaltamento_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ridTaglio() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ridTaglio", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property riduci() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("riduci", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property rigid() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rigid", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property rigidelement() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rigidelement", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Rod_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Rod_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Rod_plus_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Rod_plus_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property rotate() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rotate", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Ruler_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ruler_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property RuotaIP() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RuotaIP", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property RuotaOut() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RuotaOut", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property rupture() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rupture", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Save_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Save_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Save_16plus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Save_16plus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SBonusFunc() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SBonusFunc", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Scala_W_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Scala_W_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Search_Filled_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Search_Filled_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property sec_center_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sec_center_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property sec_centerdown_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sec_centerdown_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property sec_centerleft16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sec_centerleft16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property sec_centerrigth16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sec_centerrigth16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property sec_centerup16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sec_centerup16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property sec_leftdown_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sec_leftdown_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property sec_leftup_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sec_leftup_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property sec_rigthdown_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sec_rigthdown_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property sec_rigthup_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sec_rigthup_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property selectAll() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("selectAll", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Selectdelete_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Selectdelete_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SelectExtend_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SelectExtend_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SelectInverse_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SelectInverse_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property selectNone() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("selectNone", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property setti_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("setti_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property settingPlan() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("settingPlan", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property settings_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("settings_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property sezioni_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sezioni_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Show_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Show_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property snap_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("snap_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property snap_X_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("snap_X_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property snappointintermedio() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("snappointintermedio", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property soil_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("soil_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property sol() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sol", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property sol_Contatto_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sol_Contatto_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property sol2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sol2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property solaio_161() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("solaio_161", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property soldel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("soldel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property solGround() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("solGround", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property solMove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("solMove", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property solnotseismic() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("solnotseismic", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property solplus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("solplus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property solpol() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("solpol", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property solpol_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("solpol_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property solver_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("solver_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SpezzaLineaDiPianta_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SpezzaLineaDiPianta_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property spinta_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("spinta_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SpostConcentrato() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SpostConcentrato", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Spring_16___Copia() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Spring_16___Copia", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Spring_20() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Spring_20", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property static_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("static_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property staticPre_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("staticPre_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property stopBlue() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("stopBlue", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property stopGreen() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("stopGreen", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property stopOrange() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("stopOrange", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property stratigrafia_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("stratigrafia_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property stressCheck_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("stressCheck_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property stressCheck_play_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("stressCheck_play_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Support_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Support_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property taglio_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("taglio_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property taglio_opt_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("taglio_opt_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property tel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property tel_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tel_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property traffic_light_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("traffic_light_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property traffic_light_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("traffic-light-48", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property trame_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("trame_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property trasformaLineadiPianta() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("trasformaLineadiPianta", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property trave() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("trave", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property trave_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("trave_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property traveshear() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("traveshear", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Travi_Orientaequota() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Travi_Orientaequota", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property tree() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tree", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property tree_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tree_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property unafalda() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("unafalda", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property UnderConstruction() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("UnderConstruction", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Underline_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Underline_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property UnderlineCost_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("UnderlineCost_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Undo_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Undo_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property UnisciFasceLineadipianta() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("UnisciFasceLineadipianta", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property UnLock_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("UnLock_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property up() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("up", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Updates_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Updates_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property verifiche() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("verifiche", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property verifiche_nodi_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("verifiche_nodi_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property verifiche_piano_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("verifiche_piano_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property verificheGeo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("verificheGeo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property vicino() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("vicino", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ViewCarichi_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ViewCarichi_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ViewFillColor_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ViewFillColor_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ViewFillNOColor_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ViewFillNOColor_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ViewSettings_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ViewSettings_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property wall_161() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("wall_161", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property wall_22() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("wall_22", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property wall_Center() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("wall_Center", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property wall_in() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("wall_in", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property wall_out() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("wall_out", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Wall_Section_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Wall_Section_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WallCol_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WallCol_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WallCol_Lock_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WallCol_Lock_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WallColSelected_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WallColSelected_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Warning() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Warning", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property WarningBlack() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WarningBlack", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property weigth() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("weigth", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Wi_Fi_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Wi_Fi_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Wi_Fi_colored_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Wi_Fi_colored_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Wind_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Wind_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cursors_build() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_build", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cursors_diagram() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_diagram", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cursors_elements() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_elements", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cursors_format() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_format", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cursors_format_wait() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_format_wait", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cursors_hand() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_hand", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cursors_rotate1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_rotate1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cursors_rotate2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_rotate2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cursors_rotate3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_rotate3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cursors_rotate4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_rotate4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cursors_springs() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_springs", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property cursors_zoom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cursors_zoom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property puntatore_black() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("puntatore_black", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property sm_floor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_floor", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property sm_floor_pick() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_floor_pick", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property sm_floor_poly() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_floor_poly", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property sm_plan_opening() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_plan_opening", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property sm_planline_rect() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_planline_rect", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property sm_planline_single() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sm_planline_single", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
