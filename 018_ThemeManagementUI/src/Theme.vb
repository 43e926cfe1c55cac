''' <summary>
''' Holds, for one instance, the colors, tool-strip renderer, icons and mouse cursors that the UI
''' reads to style itself. The core colors live in private fields reached through Set… and getter
''' method pairs, and the two Init overloads set background, foreground, button colors and renderer
''' in one call. Other colors, the data grid palette, every image and every cursor are public fields
''' that callers read and write directly. All defaults, including each initialized image from
''' My.Resources and each CustomCursors.CreateCursor call, are built by field initializers when the
''' instance is constructed, so creating a Theme loads all of them at once. Nothing here raises a
''' notification or recolors an image, so callers see a change only by reading the getters again
''' after calling Init or a setter.
''' </summary>
Public Class Theme

#Region "Variabili"
    ''' <summary>
    ''' Offset added to every channel of the gray defaults below. VB runs instance field
    ''' initializers in declaration order, so this field must stay above the ones that read it;
    ''' moved below them, it would still be 0 when they run and every gray would come out 10 darker.
    ''' With 10 the defaults are background and button background 74,74,74, alternate background
    ''' 94,94,94, box background 100,100,100 and button border 160,160,160. Nothing reads it after
    ''' construction, so changing it later would not recolor an existing Theme.
    ''' </summary>
    Dim delta As Integer = 10
    'background altre finestre da visualizzare(utilizzato per traveLinear, traveLinearNL, TraveTrilin, etc...) 
    Private _background As Color = Color.FromArgb(64 + delta, 64 + delta, 64 + delta)

    'background altre finestre da visualizzare(utilizzato per traveLinear, traveLinearNL, TraveTrilin, etc...)
    Private _altBackground As Color = Color.FromArgb(84 + delta, 84 + delta, 84 + delta)

    ' nuovo colore di background dei box per il menu layer
    Private _backgroundBox As Color = Color.FromArgb(90 + delta, 90 + delta, 90 + delta)
    ' nuovo colore di foreground dei box per il menu layer
    Private _foreground As Color = Color.FromArgb(255, 255, 255)
    ''' <summary>
    ''' Public field with no setter or getter pair and not touched by either Init overload; its
    ''' light gray 200,200,200 sits between the white default foreground and the darker backgrounds,
    ''' and it changes only when a caller assigns it directly.
    ''' </summary>
    Public ForegroundUnselected As Color = Color.FromArgb(200, 200, 200)
    'colore foreground label / groupbox etc
    Private _selectedforeground As Color = Color.Orange
    'colore alternativo da scegliere in caso di controlli con background disabilitato
    Private _altforeground As Color = Color.FromArgb(0, 0, 0)
    'colore scuro per i bottoni
    Private _buttonBackground As Color = Color.FromArgb(64 + delta, 64 + delta, 64 + delta)
    ''' <summary>
    ''' With delta 10 this is 160,160,160. Neither Init overload writes it, so it keeps this value
    ''' or whatever SetButtonBorderColor last stored, even after the button background is replaced.
    ''' </summary>
    Private _buttonBorderColor As Color = Color.FromArgb(150 + delta, 150 + delta, 150 + delta)
    ''' <summary>
    ''' Read back through ButtonSlyle and changed only by SetButtonSlyle; both Init overloads leave
    ''' it as it is.
    ''' </summary>
    Private _buttonStyle As FlatStyle = FlatStyle.Flat
    ''' <summary>
    ''' White by default; the five-argument Init sets it from its buttonfore argument, and the
    ''' three-argument Init overwrites it with the new foreground.
    ''' </summary>
    Private _buttonForeground As Color = Color.FromArgb(255, 255, 255)
    ''' <summary>
    ''' Built once at construction around a new GrayColorScheme. Both Init overloads and
    ''' SetToolStripColorScheme replace it with the renderer reference the caller passes, and
    ''' ToolStripColorScheme returns that same reference, so every caller that reads it shares one
    ''' renderer object.
    ''' </summary>
    Private _toolstripcolorscheme As CustomToolStripRenderer = New CustomToolStripRenderer(New GrayColorScheme())

    ''' <summary>
    ''' A SolidBrush despite the name; the four-argument FromArgb puts alpha 100 of 255 in front of
    ''' gray 64,64,64, so whatever it fills shows the content underneath through the tint. The brush
    ''' is one object owned by this instance and shared by every caller that reads the field.
    ''' </summary>
    Public FilterViewBackGroundPen As New SolidBrush(Color.FromArgb(100, 64, 64, 64))
    ''' <summary>
    ''' Public field outside Init and the setters; a caller changes it by assigning it directly.
    ''' </summary>
    Public ListBoxDisabledBackColor As Color = Color.DarkGray
    Public DisabledForecolor As Color = Color.Gray

    ''' <summary>
    ''' The data grid palette is all public fields, set only by direct assignment. &amp;HFF is 255
    ''' and &amp;H0 is 0, so these hex triples are plain white and plain black.
    ''' </summary>
    Public DataGridTextBoxBackColor As Color = Color.FromArgb(&HFF, &HFF, &HFF)
    ''' <summary>
    ''' Same white as the enabled back color above, so by default the background alone does not tell
    ''' a disabled text box cell from an enabled one.
    ''' </summary>
    Public DataGridTextBoxDisabledColor As Color = Color.White
    Public DataGridTextBoxForeColor As Color = Color.FromArgb(&H0, &H0, &H0)
    ''' <summary>
    ''' The units control has a non-edit pair here (LightGray on Gray) and a separate edit pair
    ''' below (white on black), so the two states differ by default.
    ''' </summary>
    Public DataGridUnitsControlBackColor As Color = Color.LightGray
    Public DataGridUnitsControlForeColor As Color = Color.Gray
    Public DataGridUnitsControlEditBackColor As Color = Color.FromArgb(&HFF, &HFF, &HFF)
    Public DataGridUnitsControlEditForeColor As Color = Color.FromArgb(&H0, &H0, &H0)
    ''' <summary>
    ''' Title cells default to black text on white, the same pairing as the text box, combo box and
    ''' button entries that follow.
    ''' </summary>
    Public DataGridTitleForeGround As Color = Color.FromArgb(&H0, &H0, &H0)
    Public DataGridTitleBackGround As Color = Color.FromArgb(&HFF, &HFF, &HFF)
    Public DataGridComboBoxBackColor As Color = Color.FromArgb(&HFF, &HFF, &HFF)
    Public DataGridComboBoxForeColor As Color = Color.FromArgb(&H0, &H0, &H0)
    Public DataGridButtonBackColor As Color = Color.FromArgb(&HFF, &HFF, &HFF)
    Public DataGridButtonForeColor As Color = Color.FromArgb(&H0, &H0, &H0)


#End Region

    ''' <summary>
    ''' Sets five fields in one call: background, foreground, button background, button foreground
    ''' and renderer. Every other color, the border, the button style and all images and cursors
    ''' keep their current values, either the construction defaults or what earlier setters stored.
    ''' Example: Init(Color.Black, Color.White, Color.Navy, Color.Yellow, r) makes Background()
    ''' Black and ButtonBackground() Navy, while AltBackground() stays 94,94,94.
    ''' </summary>
    Public Sub Init(back As Color, fore As Color, buttonback As Color, buttonfore As Color, toolstripcolorscheme As ToolStripProfessionalRenderer)
        _background = back
        _foreground = fore
        _buttonBackground = buttonback
        _buttonForeground = buttonfore
        _toolstripcolorscheme = toolstripcolorscheme
    End Sub

    ''' <summary>
    ''' Makes the buttons match the window: the button background and foreground are copied from the
    ''' new background and foreground. Color is a value type, so the copy is taken at this moment; a
    ''' later SetBackground changes only _background. Example: Init(Color.Black, Color.White, r)
    ''' followed by SetBackground(Color.Navy) leaves Background() Navy and ButtonBackground() Black.
    ''' </summary>
    Public Sub Init(back As Color, fore As Color, toolstripcolorscheme As ToolStripProfessionalRenderer)
        _background = back
        _foreground = fore
        ' Runs after _background has been assigned, so it copies the new value passed in back and
        ' not the previous background; swapping these two lines would keep the old button color.
        _buttonBackground = _background
        _buttonForeground = _foreground
        _toolstripcolorscheme = toolstripcolorscheme
    End Sub

    ''' <summary>
    ''' Each setter replaces exactly one field and checks nothing, so any Color, including a fully
    ''' transparent one, is stored as given. The change reaches only controls that call the matching
    ''' getter afterwards.
    ''' </summary>
    Public Sub SetBackground(col As Color)
        _background = col
    End Sub

    ''' <summary>
    ''' The alternate background is outside both Init overloads, so this setter is its only way to
    ''' change from the 94,94,94 default.
    ''' </summary>
    Public Sub SetAltBackground(col As Color)
        _altBackground = col
    End Sub

    ''' <summary>
    ''' The box background is outside both Init overloads; without this call it keeps 100,100,100.
    ''' </summary>
    Public Sub SetBackgroundBox(col As Color)
        _backgroundBox = col
    End Sub

    ''' <summary>
    ''' Changes only _foreground; a button foreground copied earlier by the three-argument Init does
    ''' not follow.
    ''' </summary>
    Public Sub SetForeground(col As Color)
        _foreground = col
    End Sub

    ''' <summary>
    ''' Default is black; like the alternate background, no Init overload touches it.
    ''' </summary>
    Public Sub SetAltForeground(col As Color)
        _altforeground = col
    End Sub

    ''' <summary>
    ''' Default is Color.Orange; only this setter changes it.
    ''' </summary>
    Public Sub SetSelectedForeground(col As Color)
        _selectedforeground = col
    End Sub

    ''' <summary>
    ''' Stores the reference the caller passes, so that caller and this Theme share the same
    ''' renderer afterwards.
    ''' </summary>
    Public Sub SetToolStripColorScheme(toolstripcolorscheme As ToolStripProfessionalRenderer)
        _toolstripcolorscheme = toolstripcolorscheme
    End Sub

    ''' <summary>
    ''' Overrides the button background on its own, for example after the three-argument Init has
    ''' copied the window background into it.
    ''' </summary>
    Public Sub SetButtonBackground(col As Color)
        _buttonBackground = col
    End Sub

    ''' <summary>
    ''' The only way to change the border color, which defaults to 160,160,160.
    ''' </summary>
    Public Sub SetButtonBorderColor(col As Color)
        _buttonBorderColor = col
    End Sub

    ''' <summary>
    ''' Overrides the button foreground independently of _foreground.
    ''' </summary>
    Public Sub SetButtonForeground(col As Color)
        _buttonForeground = col
    End Sub

    ''' <summary>
    ''' Paired with the ButtonSlyle getter below; the name is spelled the same way in both.
    ''' </summary>
    Public Sub SetButtonSlyle(st As FlatStyle)
        _buttonStyle = st
    End Sub

    ''' <summary>
    ''' Returns the style stored by SetButtonSlyle, or FlatStyle.Flat if it was never called.
    ''' </summary>
    Public Function ButtonSlyle() As FlatStyle
        Return _buttonStyle
    End Function

    ''' <summary>
    ''' The getters are methods, not properties, so every call reads the field as it is now; calling
    ''' them again after a setter is how a caller picks up a change.
    ''' </summary>
    Public Function BackgroundBox() As Color
        Return _backgroundBox
    End Function

    ''' <summary>
    ''' Returns 74,74,74 until Init or SetBackground stores another color.
    ''' </summary>
    Public Function Background() As Color
        Return _background
    End Function

    ''' <summary>
    ''' Returns 94,94,94 unless SetAltBackground has been called.
    ''' </summary>
    Public Function AltBackground() As Color
        Return _altBackground
    End Function

    ''' <summary>
    ''' Color is a value type, so the caller receives a copy and cannot alter the theme through the
    ''' returned value.
    ''' </summary>
    Public Function Foreground() As Color
        Return _foreground
    End Function

    Public Function AltForeground() As Color
        Return _altforeground
    End Function

    ''' <summary>
    ''' Returns Orange unless SetSelectedForeground has been called.
    ''' </summary>
    Public Function SelectedForeground() As Color
        Return _selectedforeground
    End Function

    Public Function ButtonForeground() As Color
        Return _buttonForeground
    End Function

    ''' <summary>
    ''' Returns 160,160,160 unless SetButtonBorderColor has been called.
    ''' </summary>
    Public Function ButtonBorderColor() As Color
        Return _buttonBorderColor
    End Function

    ''' <summary>
    ''' After the three-argument Init this equals the background passed to that call, until a later
    ''' SetButtonBackground or Init replaces it.
    ''' </summary>
    Public Function ButtonBackground() As Color
        Return _buttonBackground
    End Function

    ''' <summary>
    ''' Returns the stored renderer reference, so any control that receives it shares the single
    ''' instance held here.
    ''' </summary>
    Public Function ToolStripColorScheme() As ToolStripProfessionalRenderer
        Return _toolstripcolorscheme
    End Function

#Region "Images"

    ''' <summary>
    ''' Every image field below is filled from My.Resources by its initializer when the Theme is
    ''' constructed, after the color fields above because of declaration order. The fields are
    ''' public and writable, so a caller may swap a single icon on one instance without affecting
    ''' other instances; an exception thrown while reading any resource or building any cursor
    ''' leaves the constructor unfinished.
    ''' </summary>
    Public Minimize_Icon_16 As Image = My.Resources.Minimize_W_16
    Public Maximize_Icon_16 As Image = My.Resources.Maximize_W_16
    Public Close_Icon_16 As Image = My.Resources.close_W_16
    ''' <summary>
    ''' The size suffix in the field name and in the resource name do not always agree: this field
    ''' reads ok_20, Paste_Icon reads Paste_20 and the _22 analysis fields read _16 resources, so
    ''' check the resource itself rather than the field name when a size matters.
    ''' </summary>
    Public Accept_Icon_16 As Image = My.Resources.ok_20
    Public AcceptLocked_Icon_16 As Image = My.Resources.okLock_16

    Public Scale_Icon_16 As Image = My.Resources.Scala_W_16

    Public New_Icon_16 As Image = My.Resources.File_16
    Public Open_Icon_16 As Image = My.Resources.Open_Folder_16
    ''' <summary>
    ''' A larger counterpart read from a separate resource; the _16 field above is independent of
    ''' it.
    ''' </summary>
    Public Open_Icon_64 As Image = My.Resources.Open_Folder_64W
    Public Open3dg_Icon_16 As Image = My.Resources.Open_Folder_16_play
    Public OpenRecenti_Icon_16 As Image = My.Resources.Open_Recenti_16
    Public OpenImport_Icon_16 As Image = My.Resources.Open_Folder_16_import
    Public Export_Icon_16 As Image = My.Resources.Open_Folder_16_export
    Public Save_Icon_16 As Image = My.Resources.Save_16
    Public SaveAs_Icon_16 As Image = My.Resources.Save_16plus

    Public GeneralOption_Icon_16 As Image = My.Resources.Support_16
    Public GeometricOption_Icon_16 As Image = My.Resources.GeometricConfiguration_16
    Public MeshOption_Icon_16 As Image = My.Resources.Mesh_16
    Public AdvancedSettings_Icon_16 As Image = My.Resources.settings_16
    Public GeoSettings_Icon_16 As Image = My.Resources.Geo_16
    Public Material_Icon_16 As Image = My.Resources.Medium_16
    Public MaterialMuratura_Icon_16 As Image = My.Resources.cFormat_materials_16
    Public Altri_Icon_16 As Image = My.Resources.altrimat_16
    ''' <summary>
    ''' Sezioni_Icon_16 and SezioniCol_Icon_16 read different resources, while SezioniCol_Icon_16
    ''' and sm_section read the same one, cFormat_sections_16.
    ''' </summary>
    Public Sezioni_Icon_16 As Image = My.Resources.sezioni_16
    Public SezioniCol_Icon_16 As Image = My.Resources.cFormat_sections_16
    Public SezioniFloor_Icon_16 As Image = My.Resources.cFormat_solmaterial_16
    Public Soil_Icon As Image = My.Resources.cFormat_soil
    Public Leggi_Icon_16 As Image = My.Resources.law_16
    Public Rinforzi_Icon_16 As Image = My.Resources.reinforced_16
    Public Cam_Icon_16 As Image = My.Resources.cam_16
    Public Trame_Icon_16 As Image = My.Resources.trame_16
    ''' <summary>
    ''' Three sizes of the same icon family come from three separate resources, _16, _24 and _48;
    ''' the Armox fields below follow the same pattern.
    ''' </summary>
    Public MuroArmato_Icon_16 As Image = My.Resources.muro_armato16
    Public MuroArmato_Icon_24 As Image = My.Resources.muro_armato24
    Public MuroArmato_Icon_48 As Image = My.Resources.muro_armato48
    Public Armox_Icon_16 As Image = My.Resources.armox16
    Public Armox_Icon_24 As Image = My.Resources.armox24
    Public Armox_Icon_48 As Image = My.Resources.armox48
    Public Funzioni_Icon_16 As Image = My.Resources.func_16
    Public Cassettiera_Icon_16 As Image = My.Resources.Bureau_16
    Public MuraturaTipo_Icon_16 As Image = My.Resources.muratura_16
    ''' <summary>
    ''' This field, sm_frame and DrawTrave_Icon_16 all read trave_16. Each field has its own
    ''' initializer, so assigning a new image to one of them leaves the other two unchanged.
    ''' </summary>
    Public Asta_Icon_16 As Image = My.Resources.trave_16
    Public Setti_Icon_16 As Image = My.Resources.rcwall_16
    ''' <summary>
    ''' Solaio_Icon_16, sm_floor and DrawSolaio_Icon_16 all read solaio_161.
    ''' </summary>
    Public Solaio_Icon_16 As Image = My.Resources.solaio_161
    Public Fondazione_Icon_16 As Image = My.Resources.fondazione_161
    Public Suolo_Icon_16 As Image = My.Resources.soil_16
    Public Stratigrafia_Icon_16 As Image = My.Resources.stratigrafia_16

    Public Carichi_Icon_16 As Image = My.Resources.cFormat_load_16
    Public Carico_Menu_Icon_16 As Image = My.Resources.caricoMenu_16

    Public ModieFrequenze_Icon_16 As Image = My.Resources.modi_16
    ''' <summary>
    ''' DefinisciAnalisi_Icon_16 and ImpostaAnalisi_Icon_16 both read Additional_16_1.
    ''' </summary>
    Public DefinisciAnalisi_Icon_16 As Image = My.Resources.Additional_16_1

    Public HideShowLoad_Icon_16 As Image = My.Resources.hide_load_16

    Public PanelColorato_Icon_16 As Image = My.Resources.elementoColorato
    Public Solaio2_Icon_16 As Image = My.Resources.sol2
    Public SolaioGround_Icon_16 As Image = My.Resources.solGround
    Public SolaioNotSeismic_Icon_16 As Image = My.Resources.solnotseismic
    Public SolaioMove_Icon_16 As Image = My.Resources.solMove
    Public ImportaSezione As Image = My.Resources.importaSezione
    Public ImportaMuratura As Image = My.Resources.importaMuratura

    Public GoogleMaps_22 As Image = My.Resources.Google_Maps_22

    Public Email_Icon_16 As Image = My.Resources.New_Post_16
    Public Download_Icon_16 As Image = My.Resources.Download_16
    Public Info_Icon_16 As Image = My.Resources.Info_16
    Public DownloadAuto_Icon_16 As Image = My.Resources.Wi_Fi_16
    Public DownloadAutoColored_Icon_16 As Image = My.Resources.Wi_Fi_colored_16
    Public Response_Icon_22 As Image = My.Resources.response


    ''' <summary>
    ''' Each wizard image comes as an It/En pair of separate resources; nothing in Theme chooses
    ''' between them, so the caller picks the field for the current language.
    ''' </summary>
    Public WizGeneralSettingImageIt As Image = My.Resources.ImpGenerali_it
    Public WizGeneralSettingImageEn As Image = My.Resources.ImpGenerali_en
    Public WizGeometryImageIt As Image = My.Resources.GeometricSettings_it
    Public WizGeometryImageEn As Image = My.Resources.GeometricSettings_en
    Public WizMaterialImageIt As Image = My.Resources.Material_it
    Public WizMaterialImageEn As Image = My.Resources.Material_en

    Public Solver_Icon_16 As Image = My.Resources.solver_16
    Public NoSolver_Icon_16 As Image = My.Resources.NOsolver_16
    Public UnitadiMis_Icon_16 As Image = My.Resources.Underline_16
    Public UnitadiMisCost_Icon_16 As Image = My.Resources.UnderlineCost_16
    Public CasiCarico_Icon_16 As Image = My.Resources.casi_di_carico_16
    ''' <summary>
    ''' Reads the same resource as DefinisciAnalisi_Icon_16 above.
    ''' </summary>
    Public ImpostaAnalisi_Icon_16 As Image = My.Resources.Additional_16_1

    Public Lock_Icon_16 As Image = My.Resources.Lock_16
    Public UnLock_Icon_16 As Image = My.Resources.UnLock_16

    Public PlanBuilder_Icon_16 As Image = My.Resources.planCol_16
    Public WallBuilder_Icon_16 As Image = My.Resources.WallCol_16
    ''' <summary>
    ''' The selected and lock variants come from their own resources, so a caller switches the image
    ''' by reading a different field rather than altering this one.
    ''' </summary>
    Public WallBuilderSelected_Icon_16 As Image = My.Resources.WallColSelected_16
    Public PlanBuilder_Lock_Icon_16 As Image = My.Resources.planCol_Lock_16
    Public WallBuilder_Lock_Icon_16 As Image = My.Resources.WallCol_Lock_16


    Public ViewOption_Icon_16 As Image = My.Resources.ViewSettings_16
    Public Event_Icon_16 As Image = My.Resources.Event_16
    Public Run_Icon_16 As Image = My.Resources.play_16
    Public Computational_Icon_16 As Image = My.Resources.Computational_16
    Public Geometrical_Icon_16 As Image = My.Resources.Geometry_16
    Public Diagrammi_Icon_16 As Image = My.Resources.Diagram_16
    Public PushOverCurv_Icon_16 As Image = My.Resources.PushOver_16
    Public Report_Icon_16 As Image = My.Resources.Report_16
    Public ShearCheck_16 As Image = My.Resources.taglio_16
    Public ShearCheckOpt_16 As Image = My.Resources.taglio_opt_16
    Public Ribaltamento_16 As Image = My.Resources.ribaltamento_16

    ''' <summary>
    ''' img1 through img16 map one to one onto resources _1 to _16. Resource _17 and its variants
    ''' are reached only through the Viste fields, and numbering resumes with img18.
    ''' </summary>
    Public img1_Icon_16 As Image = My.Resources._1
    Public img2_Icon_16 As Image = My.Resources._2
    Public img3_Icon_16 As Image = My.Resources._3
    Public img4_Icon_16 As Image = My.Resources._4
    Public img5_Icon_16 As Image = My.Resources._5
    Public img6_Icon_16 As Image = My.Resources._6
    Public img7_Icon_16 As Image = My.Resources._7
    Public img8_Icon_16 As Image = My.Resources._8
    Public img9_Icon_16 As Image = My.Resources._9
    Public img10_Icon_16 As Image = My.Resources._10
    Public img11_Icon_16 As Image = My.Resources._11
    Public img12_Icon_16 As Image = My.Resources._12
    Public img13_Icon_16 As Image = My.Resources._13
    Public img14_Icon_16 As Image = My.Resources._14
    Public img15_Icon_16 As Image = My.Resources._15
    Public img16_Icon_16 As Image = My.Resources._16
    ''' <summary>
    ''' The Viste fields read _17 and its Del, list, Piana and Plus variants; VisteFilm_Icon_16
    ''' reads Film_16 instead.
    ''' </summary>
    Public Viste_Icon_16 As Image = My.Resources._17
    Public VisteDel_Icon_16 As Image = My.Resources._17Del
    Public VisteList_Icon_16 As Image = My.Resources._17list
    Public VistePiana_Icon_16 As Image = My.Resources._17Piana
    Public VistePlus_Icon_16 As Image = My.Resources._17Plus
    Public VisteFilm_Icon_16 As Image = My.Resources.Film_16
    Public img18_Icon_16 As Image = My.Resources._18
    Public img19_Icon_16 As Image = My.Resources._19
    Public img20_Icon_16 As Image = My.Resources._20
    Public img21_Icon_16 As Image = My.Resources._21
    Public img3D_Icon_16 As Image = My.Resources._3D__16
    Public Rotate_Icon_16 As Image = My.Resources.Updates_16


    ''' <summary>
    ''' Binocolo, BinocoloKey and BinocoloNoKey are three separate resources, so the key state is
    ''' shown by choosing a field, not by changing an image.
    ''' </summary>
    Public Search_Icon_16 As Image = My.Resources.Search_Filled_16
    Public Binocolo_Icon_16 As Image = My.Resources.Binoculars_16
    Public BinocoloKey_Icon_16 As Image = My.Resources.BinocularsKey_16
    Public BinocoloNoKey_Icon_16 As Image = My.Resources.BinocularsNoKey_16

    Public Help_Icon_16 As Image = My.Resources.Help_16
    ''' <summary>
    ''' Legend and PropBox each come as an unsuffixed image plus a _16 image from different
    ''' resources.
    ''' </summary>
    Public Legend_Icon As Image = My.Resources.legenda
    Public Legend_Icon_16 As Image = My.Resources.legenda_16
    Public PropBox_Icon As Image = My.Resources.propbox
    Public PropBox_Icon_16 As Image = My.Resources.propbox_16

    Public ModelTree_Icon_16 As Image = My.Resources.tree_16
    Public ModelTree_Icon As Image = My.Resources.tree
    Public Plus_Icon_16 As Image = My.Resources.plus_16
    Public Minus_Icon_16 As Image = My.Resources.minus_16

    Public MasterPoint_Icon_16 As Image = My.Resources.MasterPoint
    Public SnapPointIntermedio_Icon_16 As Image = My.Resources.snappointintermedio

    Public CordoliDelete_Icon_16 As Image = My.Resources.cordoliDelete_16
    Public DettaglioArmatura_Icon_16 As Image = My.Resources.armatura_16
    Public LineeDiRiferimento_Icon_16 As Image = My.Resources.lineReference_16
    Public RigidElement_Icon_16 As Image = My.Resources.rigidelement

    ''' <summary>
    ''' The fields tagged 'sm' reuse several resources that other fields also read, for example
    ''' trave_16, WallCol_16, cFormat_materials_16, cFormat_sections_16, cFormat_load_16, solaio_161
    ''' and foundmenu, so changing one of these resources changes several fields.
    ''' </summary>
    Public sm_panel As Image = My.Resources.elemento           'sm
    Public sm_rigid As Image = My.Resources.rigid              'sm
    Public sm_frame As Image = My.Resources.trave_16           'sm
    Public sm_restranit As Image = My.Resources.restraint      'sm
    Public sm_nlink As Image = My.Resources.Spring_16___Copia  'sm
    Public sm_node As Image = My.Resources.point               'sm
    Public sm_column As Image = My.Resources.pil_16            'sm
    Public sm_interface As Image = My.Resources.interface_16   'sm
    ''' <summary>
    ''' The closed and open folder images come from Folder_23 and Open_Folder_23, a size that
    ''' appears nowhere else in this group.
    ''' </summary>
    Public sm_folder As Image = My.Resources.Folder_23            'sm
    Public sm_folder_open As Image = My.Resources.Open_Folder_23            'sm
    Public sm_wall As Image = My.Resources.WallCol_16          'sm
    Public sm_material As Image = My.Resources.cFormat_materials_16   'sm
    Public sm_section As Image = My.Resources.cFormat_sections_16     'sm
    Public sm_load As Image = My.Resources.cFormat_load_16     'sm
    Public sm_group As Image = My.Resources.group_16           'sm
    Public sm_compoundbody As Image = My.Resources.compound_16           'sm
    Public sm_line_load As Image = My.Resources.cFormat_loaddirst_16 'sm
    Public sm_floor As Image = My.Resources.solaio_161         'sm
    Public sm_foundation As Image = My.Resources.foundmenu     'sm

    Public Code_Icon_16 As Image = My.Resources.code
    ''' <summary>
    ''' No initializer, so this stays Nothing until a caller assigns it; code that reads it must
    ''' handle Nothing.
    ''' </summary>
    Public sm_propbox As Image 'sm

    ''' <summary>
    ''' Also without an initializer and therefore Nothing until assigned.
    ''' </summary>
    Public an_push As Image 'sm

    Public SezioneRettangolare_Icon_22 As Image = My.Resources.rettSez_22
    Public SezioneRettangolareArm_Icon_22 As Image = My.Resources.rettArmSez_22

    Public First_16 As Image = My.Resources.First_16
    Public Previous_16 As Image = My.Resources.Back_16
    Public Next_16 As Image = My.Resources.Next_16

    Public Rod_16 As Image = My.Resources.Rod_16
    Public Rod_plus_16 As Image = My.Resources.Rod_plus_16
    ''' <summary>
    ''' Reads sol, the same resource as DrawSolaio_Icon further down.
    ''' </summary>
    Public Sol_Icon_16 As Image = My.Resources.sol         'sm
    Public SolCopy_Icon_22 As Image = My.Resources.copy
    Public SolCopy_Icon_16 As Image = My.Resources.copyPlan_16
    Public SolDown_Icon_22 As Image = My.Resources.down
    Public NextParete_Icon_16 As Image = My.Resources.nextparete
    Public Parete_Icon_16 As Image = My.Resources.parete
    Public PrevParete_Icon_16 As Image = My.Resources.prevparete
    Public SolDel_Icon_16 As Image = My.Resources.soldel
    Public SolAdd_Icon_22 As Image = My.Resources.solplus
    Public Undo_Icon_16 As Image = My.Resources.Undo_16
    Public Redo_Icon_16 As Image = My.Resources.Redo_16
    Public SolUp_Icon_16 As Image = My.Resources.up
    ''' <summary>
    ''' Modify_Icon_16 and Modify_Icon further down both read modify.
    ''' </summary>
    Public Modify_Icon_16 As Image = My.Resources.modify
    Public Ruler_Icon_16 As Image = My.Resources.Ruler_16
    Public Paste_Icon_16 As Image = My.Resources.Paste
    Public Grid_Icon_16 As Image = My.Resources.Grid_16
    ''' <summary>
    ''' Reads foundmenu, the same resource as sm_foundation.
    ''' </summary>
    Public ApplyFondaz_Icon_16 As Image = My.Resources.foundmenu
    Public Fondazione_Remove_Icon_16 As Image = My.Resources.foundationremov
    Public Corner_Icon_16 As Image = My.Resources.corner_16
    Public Cut_Icon_16 As Image = My.Resources.cut_16
    Public CopyPianoDown_Icon_22 As Image = My.Resources.copyPianoDown
    Public CopyPianoAll_Icon_22 As Image = My.Resources.copyPianoAll
    Public CopyAllObj_Icon_16 As Image = My.Resources.copyAllObj_16
    Public CopyNoneObj_Icon_16 As Image = My.Resources.copyNoneObj_16
    Public CopySelObj_Icon_16 As Image = My.Resources.copyOneObj_16
    Public SelectDelete_Icon_16 As Image = My.Resources.Selectdelete_16
    Public SelectExtend_Icon_16 As Image = My.Resources.SelectExtend_16
    Public SelectInverse_Icon_16 As Image = My.Resources.SelectInverse_16
    Public Erase_Icon_16 As Image = My.Resources.Erase_16

    ''' <summary>
    ''' The Draw fields come in two sets: this set of larger or unsuffixed images, and a _16 set
    ''' below that reads separate resources such as wall_161 and retWall_16.
    ''' </summary>
    Public DrawWall_Icon_22 As Image = My.Resources.wall_22
    Public DrawWallRect_Icon As Image = My.Resources.retWall
    Public DrawApertura_Icon As Image = My.Resources.opening
    Public DrawReinf_Icon As Image = My.Resources.reinforced
    Public DrawTrave_Icon As Image = My.Resources.trave
    Public DrawPilastro_Icon As Image = My.Resources.pil
    Public DrawTelaio_Icon As Image = My.Resources.tel
    Public DrawSolaio_Icon As Image = My.Resources.sol
    Public DrawSolPol_Icon As Image = My.Resources.solpol
    Public DrawCerotto_Icon As Image = My.Resources.cerotto
    Public DrawLineaDiTaglio_Icon As Image = My.Resources.cutline
    Public DrawCorner_Icon As Image = My.Resources.corner
    ''' <summary>
    ''' Reads lineeguida, the same resource as LineaGuidaVert.
    ''' </summary>
    Public DrawLineeGuida_Icon_16 As Image = My.Resources.lineeguida

    Public DrawWall_Icon_16 As Image = My.Resources.wall_161
    Public DrawWallRect_Icon_16 As Image = My.Resources.retWall_16
    Public DrawApertura_Icon_16 As Image = My.Resources.opening_16
    ''' <summary>
    ''' Reads reinforced_16, the same resource as Rinforzi_Icon_16.
    ''' </summary>
    Public DrawReinf_Icon_16 As Image = My.Resources.reinforced_16
    Public DrawTelaio_Icon_16 As Image = My.Resources.tel_16
    Public DrawTrave_Icon_16 As Image = My.Resources.trave_16
    Public DrawPilastro_Icon_16 As Image = My.Resources.pil_16
    Public DrawSolaio_Icon_16 As Image = My.Resources.solaio_161
    Public DrawSolPol_Icon_16 As Image = My.Resources.solpol_16
    Public DrawLineaDiTaglio_Icon_16 As Image = My.Resources.cutline_16
    Public DrawCerotto_Icon_16 As Image = My.Resources.cerotto_16
    Public DrawPil_ref_Icon_16 As Image = My.Resources.pil_ref_16
    Public DrawPil_Anchor_Icon_16 As Image = My.Resources.pil_ancor_16
    Public Allinea_Icon_16 As Image = My.Resources.allinea_16
    Public Orto_Icon_16 As Image = My.Resources.orto_16
    Public Quota_Icon_16 As Image = My.Resources.quota_16

    ''' <summary>
    ''' A fill and a no-fill pair; the caller shows one state or the other by choosing between the
    ''' two fields.
    ''' </summary>
    Public ViewFillColor_Icon_16 As Image = My.Resources.ViewFillColor_16
    Public ViewFillNOColor_Icon_16 As Image = My.Resources.ViewFillNOColor_16

    ''' <summary>
    ''' The snap images are separate resources, one field per snap option, so enabling or disabling
    ''' an option in the UI does not touch these fields.
    ''' </summary>
    Public AngleDist_Icon_16 As Image = My.Resources.angle
    Public RectAngleRif_Icon_16 As Image = My.Resources.rectangle
    Public Snap_Icon_16 As Image = My.Resources.snap_16
    Public SnapX_Icon_16 As Image = My.Resources.snap_X_16
    Public SnapEstremi_16 As Image = My.Resources.lineReferenceSnap_16
    Public SnapCentrale_16 As Image = My.Resources.centrale
    Public SnapVicino_16 As Image = My.Resources.vicino
    Public SnapIncrocio_16 As Image = My.Resources.Incrocio

    ''' <summary>
    ''' PanelMesh and Region_Edit_Mesh both read regionmesh, while BodyMesh reads regionmesh1.
    ''' </summary>
    Public PanelMesh As Image = My.Resources.regionmesh
    Public BodyMesh As Image = My.Resources.regionmesh1

    Public ShowMaschi_Icon_16 As Image = My.Resources.piers_16
    Public ShowFasce_Icon_16 As Image = My.Resources.bands_16

    ''' <summary>
    ''' The Lineadipianta group is one field per resource; OutOfPlanYES and OutOfPlanNO form an
    ''' on/off pair read from two resources.
    ''' </summary>
    Public OffsetLineadipianta_16 As Image = My.Resources.OffsetLineaDiPianta
    Public AttachLineadipianta_16 As Image = My.Resources.attachLineadipianta
    Public CordoloEliminaLineadipianta_16 As Image = My.Resources.CordoloEliminaLineadiPianta
    Public CordoloLineadipianta_16 As Image = My.Resources.CordoloLineadiPianta
    Public QuotedisommitàLineadipianta_16 As Image = My.Resources.quotesommitaLineaDipianta
    Public SpezzaLineadipianta_16 As Image = My.Resources.SpezzaLineaDiPianta_16
    Public UnisciFasceLineadipianta_16 As Image = My.Resources.UnisciFasceLineadipianta
    Public TrasformaLineadipianta_16 As Image = My.Resources.trasformaLineadiPianta
    Public MuroPienoLineadipianta_16 As Image = My.Resources.muropienoLineadipianta
    Public MuroVuotoLineadipianta_16 As Image = My.Resources.murovuotoLineadipianta
    Public TelaioLineadipianta_16 As Image = My.Resources.murotelaioLineadipianta
    Public AllineaSxLineadipianta_16 As Image = My.Resources.filofissosinistraLineadipianta
    Public AllineaDxLineadipianta_16 As Image = My.Resources.filofissodestraLineadipianta
    Public AllineaCentroLineadipianta_16 As Image = My.Resources.filofissocentroLineadipianta
    Public OutOfPlanYESLineadipianta_16 As Image = My.Resources.outofplanrestraintYES
    Public OutOfPlanNOLineadipianta_16 As Image = My.Resources.outofplanrestraintNO

    Public NoFiberRegion_16 As Image = My.Resources.NoTrame_16
    ''' <summary>
    ''' The four GuideLineRegion fields read four different center-variant resources, two for each
    ''' orientation.
    ''' </summary>
    Public GuideLineRegionVert1 As Image = My.Resources.lineaguidaregionCenter
    Public GuideLineRegionVert2 As Image = My.Resources.lineaguidaregionVertDueCenter
    Public GuideLineRegionOrizz1 As Image = My.Resources.lineaguidaregionOrizzUnoCenter
    Public GuideLineRegionOrizz2 As Image = My.Resources.lineaguidaregionOrizzDueCenter
    Public NoCamRegion As Image = My.Resources.Nocam_16
    ''' <summary>
    ''' The four Region_PB fields cover the resources regionSB, regionSA, regionDB and regionDA, one
    ''' field each.
    ''' </summary>
    Public Region_PB_SB As Image = My.Resources.regionSB
    Public Region_PB_SA As Image = My.Resources.regionSA
    Public Region_PB_DB As Image = My.Resources.regionDB
    Public Region_PB_DA As Image = My.Resources.regionDA
    Public Region_Edit_Mesh As Image = My.Resources.regionmesh
    Public Region_Setting_Mesh As Image = My.Resources.regionmeshoption
    Public Region_Confinanti As Image = My.Resources.regionconfinanti
    Public Region_Adatta As Image = My.Resources.regionadatta
    Public Region_Concentrate As Image = My.Resources.regionaconcentr

    Public NoMasonrySteelRegion_16 As Image = My.Resources.NoMasonrySteel_16
    Public NoArmoxRegion_16 As Image = My.Resources.NoArmox_16

    ''' <summary>
    ''' The Apertura fields and Aperture_Icon read region… resources, except Apertura_Modifica and
    ''' Opening_Plan_24, which read resources outside that naming.
    ''' </summary>
    Public Aperture_Icon As Image = My.Resources.regionApertura
    Public Apertura_Architrave As Image = My.Resources.regionArchitrave
    Public Apertura_Cerchiatura As Image = My.Resources.regionCerchiatura
    Public Apertura_Arco As Image = My.Resources.regionArco
    Public Apertura_Modifica As Image = My.Resources.Aperturamodify
    Public Opening_Plan_24 As Image = My.Resources.OpeningPlan

    Public OrdituraSolaio_16 As Image = My.Resources.OrdSolai
    Public Travi_Orienta As Image = My.Resources.Travi_Orientaequota
    Public Pilastri_Posiz_Auto As Image = My.Resources.pil_posiz_auto
    Public Fondaz_Cedimento As Image = My.Resources.foundcedimento
    Public Fondaz_AddStratigrafia As Image = My.Resources.GeoAdd_16
    Public Fondaz_RemoveStratigrafia As Image = My.Resources.GeoDel_16
    Public GroupAdd As Image = My.Resources.groupAdd_16
    Public GroupDel As Image = My.Resources.groupDel_16

    ''' <summary>
    ''' The guide line fields form two parallel sets, one per orientation, each with plain, Offset,
    ''' Add and Remove images, plus LineeGuidaOrizzVertAdd for both together.
    ''' </summary>
    Public LineaGuidaOrizz As Image = My.Resources.lineeguidaOrizz
    Public LineaGuidaOrizzOffset As Image = My.Resources.lineeguidaOrizzOffset
    Public LineaGuidaOrizzAdd As Image = My.Resources.lineeguidaOrizzAdd
    Public LineaGuidaOrizzRemove As Image = My.Resources.lineeguidaOrizzDel
    Public LineaGuidaVert As Image = My.Resources.lineeguida
    Public LineaGuidaVertOffset As Image = My.Resources.lineeguidaVertOffset
    Public LineaGuidaVertAdd As Image = My.Resources.lineeguidaVertAdd
    Public LineaGuidaVertRemove As Image = My.Resources.lineeguidaVertDel
    Public LineeGuidaOrizzVertAdd As Image = My.Resources.lineeguidaOrizzVertAdd
    Public LineReferenceMove As Image = My.Resources.lineReferenceMove_16
    Public PuntoBase As Image = My.Resources.puntobase

    ''' <summary>
    ''' Quadrante_Icon_16 is the only entry in this block whose suffix matches its resource; the _22
    ''' fields below read _16 resources apart from PushOther_Icon_22.
    ''' </summary>
    Public Quadrante_Icon_16 As Image = My.Resources.quadrante_16
    Public NoAnalisi_Icon_22 As Image = My.Resources.noan_16
    Public PushX_Icon_22 As Image = My.Resources.pushX_16
    Public PushOther_Icon_22 As Image = My.Resources.pushother_22
    Public PushY_Icon_22 As Image = My.Resources.pushY_16
    Public Static_Icon_22 As Image = My.Resources.static_16
    Public PrePush_Icon_22 As Image = My.Resources.staticPre_16

    Public EventBack3D_Icon_48 As Image = My.Resources.IndietroEvent3D_48

    Public Update_Icon_16 As Image = My.Resources.AvailableUpdates_16
    Public Flag_Green_Icon_16 As Image = My.Resources.Flag_Green
    Public Flag_Red_Icon_16 As Image = My.Resources.Flag_red
    Public Flag_Yellow_Icon_16 As Image = My.Resources.Flag_Yellow

    ''' <summary>
    ''' The Evt images are one field per resource; Evt_75Rupture reads _75rupture, a resource
    ''' distinct from rupture.
    ''' </summary>
    Public Evt_Yeldening As Image = My.Resources.evt_yielding
    Public Evt_75Rupture As Image = My.Resources._75rupture
    Public Evt_Rupture As Image = My.Resources.rupture
    Public Evt_Panel_Rottura_Taglio As Image = My.Resources.evtpanelshear
    Public Evt_Panel_Rotation As Image = My.Resources.elementorotaz
    Public Evt_Panel_Fess As Image = My.Resources.elementoFessurazioneATaglio
    Public Evt_Panel_Snerv_Fless As Image = My.Resources.elementosnervfless
    Public Evt_Steps As Image = My.Resources.clock
    Public Evt_Riduzione_Taglio As Image = My.Resources.ridTaglio
    Public Evt_Lability As Image = My.Resources.lability
    Public Evt_Frame_Free As Image = My.Resources.Evt_framefree
    Public Evt_Frame_Interact As Image = My.Resources.Evt_interact
    Public Evt_Frame_Shear_Rupture As Image = My.Resources.traveshear
    Public Evt_Frame_N_Limit As Image = My.Resources.evt_Nlimit

    Public Dettagli_Analisi_Icon_16 As Image = My.Resources.an_dettagli_16
    Public Stress_Check_Icon_16 As Image = My.Resources.stressCheck_16
    Public Stress_Check_Play_Icon_16 As Image = My.Resources.stressCheck_play_16
    Public Wall_Section_Icon_16 As Image = My.Resources.Wall_Section_16
    Public Cinematismi_Check_play_16 As Image = My.Resources.CinematismiCheck_play_16
    ''' <summary>
    ''' A toggle pair: DropMenuTobeOpen reads dropMenuUp_16 and DropMenuOpen reads dropMenuDown_16,
    ''' so the caller shows the state by choosing which field to display.
    ''' </summary>
    Public DropMenuTobeOpen_Icon_16 As Image = My.Resources.dropMenuUp_16
    Public DropMenuOpen_Icon_16 As Image = My.Resources.dropMenuDown_16
    Public ImportDXF_Icon_16 As Image = My.Resources.importdxf

    Public PlanSetting_Icon_16 As Image = My.Resources.settingPlan
    Public Clock_Icon_16 As Image = My.Resources.clock_16

    Public Plan_Icon_16 As Image = My.Resources.Plan_16
    Public Plan_Ref_Icon_16 As Image = My.Resources.Plan_ref_16
    Public Solaio_Contatto_Icon_16 As Image = My.Resources.sol_Contatto_16


#Region "Temi"

    ''' <summary>
    ''' This region sits inside the Images region; its fields are initialized the same way as the
    ''' rest and could be moved without changing behavior, as long as they stay field initializers.
    ''' </summary>
    Public Theme_NoFormat_Icon As Image = My.Resources.noformat
    Public Theme_NoFormat_Icon24 As Image = My.Resources.noformat24
    Public Theme_HLE_Material_Icon As Image = My.Resources.Linearseps
    Public Theme_Materials_Icon As Image = My.Resources.cFormat_materials
    Public Theme_Steel_rc_Icon As Image = My.Resources.cFormat_acciaio
    Public Theme_Steel_sw_Icon As Image = My.Resources.cFormat_acciaiosw
    Public Theme_Concrete_Icon As Image = My.Resources.cFormat_cementoarmato
    Public Theme_SectionsFloor_Icon As Image = My.Resources.cFormat_solmaterial
    Public Theme_Sections_Icon As Image = My.Resources.cFormat_sections
    Public Theme_FU_Linear_Icon As Image = My.Resources.LinearFU
    Public theme_FU_NNLineare_Icon As Image = My.Resources.LinearFUNL
    Public Theme_MR_Linear_Icon As Image = My.Resources.LinearMteta
    Public Theme_Frame_Icon As Image = My.Resources.cFormat_trave
    Public Theme_MR_ElastoPlastic_Icon As Image = My.Resources.LinearMtetaNL

    Public Theme_Region_Icon As Image = My.Resources.cFormat_region
    Public Theme_Loads_Icon As Image = My.Resources.cFormat_load
    Public Theme_DrawFloors_Icon As Image = My.Resources.cFormat_sol
    Public Theme_Cam_Icon As Image = My.Resources.cFormat_cam
    Public Theme_Trame_Icon As Image = My.Resources.cformat_trame

    Public Theme_LineLoads_Icon As Image = My.Resources.cFormat_loaddirst

    Public Theme_Restraint_Icon As Image = My.Resources.cFormat_restraint
    Public Theme_RCWall_Icon As Image = My.Resources.cFormat_rcwall
    Public Theme_NLink_Icon As Image = My.Resources.nonlinear
    Public Theme_SM_Format_dialog_Icon As Image = My.Resources.cursorPlus

    Public Theme_Fondazioni_Icon As Image = My.Resources.fondazione_sezione

    ''' <summary>
    ''' Theme_Loads_Icon_16 and Theme_LineLoads_Icon_16 read the same resources as Carichi_Icon_16
    ''' and sm_line_load respectively.
    ''' </summary>
    Public Theme_Loads_Icon_16 As Image = My.Resources.cFormat_load_16
    Public Theme_LineLoads_Icon_16 As Image = My.Resources.cFormat_loaddirst_16
    Public Theme_AreaLoad_Icon_16 As Image = My.Resources.areaload_16
    Public Theme_Wind_Icon_16 As Image = My.Resources.Wind_16
    Public Theme_Spinta_Icon_16 As Image = My.Resources.spinta_16
#End Region

    Public Coord_Redux_icon As Image = My.Resources.expand
    Public Coord_Expand_icon As Image = My.Resources.riduci
    Public Coord_Filo_DX_Icon As Image = My.Resources.filo_fisso_destra_16
    Public Coord_Filo_SX_Icon As Image = My.Resources.filo_fisso_sinistra_16
    Public Coord_Filo_CE_Icon As Image = My.Resources.filo_fisso_centro_16
    Public Coord_Filo_Icon As Image = My.Resources.filo_fisso_16
    ''' <summary>
    ''' The nine Coord_Sec fields cover each pairing of the name parts CE, SU, GIU with DX, SX, CE,
    ''' one resource per pairing.
    ''' </summary>
    Public Coord_Sec_CEDX_Icon As Image = My.Resources.sec_centerrigth16
    Public Coord_Sec_CESX_Icon As Image = My.Resources.sec_centerleft16
    Public Coord_Sec_CECE_Icon As Image = My.Resources.sec_center_16
    Public Coord_Sec_SUDX_Icon As Image = My.Resources.sec_rigthup_16
    Public Coord_Sec_SUSX_Icon As Image = My.Resources.sec_leftup_16
    Public Coord_Sec_SUCE_Icon As Image = My.Resources.sec_centerup16
    Public Coord_Sec_GIUDX_Icon As Image = My.Resources.sec_rigthdown_16
    Public Coord_Sec_GIUSX_Icon As Image = My.Resources.sec_leftdown_16
    Public Coord_Sec_GIUCE_Icon As Image = My.Resources.sec_centerdown_16
    Public Coord_DispPoint_Icon As Image = My.Resources.SpostConcentrato
    ''' <summary>
    ''' Three wall position images, IN, OUT and CE, each from its own resource.
    ''' </summary>
    Public Coord_Wall_IN_Icon As Image = My.Resources.wall_in
    Public Coord_Wall_OUT_Icon As Image = My.Resources.wall_out
    Public Coord_Wall_CE_Icon As Image = My.Resources.wall_Center
    Public Coord_Modify_Icon As Image = My.Resources.refill_20

    Public Bacchetta_icon As Image = My.Resources.bacchetta_16

    Public FillColor_Icon As Image = My.Resources.Fill_Color_16
    Public Copy_Icon As Image = My.Resources.copy_16
    ''' <summary>
    ''' Paste_Icon reads Paste_20, while Paste_Icon_16 earlier reads Paste; the two are separate
    ''' fields and resources.
    ''' </summary>
    Public Paste_Icon As Image = My.Resources.Paste_20
    Public ApplyFormat As Image = My.Resources.PasteFormat
    Public Delete_Icon As Image = My.Resources.Delete_16
    Public ImpostaDa_Icon As Image = My.Resources.impostada_16
    Public ArrowRight_Icon As Image = My.Resources.arrowRight
    Public ArrowLeft_Icon As Image = My.Resources.arrowLeft
    Public ID_Icon As Image = My.Resources.ID_16

    ''' <summary>
    ''' Filter, clear, all and default images are four separate resources.
    ''' </summary>
    Public Filter_Icon As Image = My.Resources.Filters_16
    Public FilterClear_Icon As Image = My.Resources.Clear_Filters_16
    Public Filter_all_Icon As Image = My.Resources.Filters_all_16
    Public Filter_default_Icon As Image = My.Resources.Filters_default_16

    Public ModifyLinear_Icon As Image = My.Resources.modifyline
    ''' <summary>
    ''' Reads the same modify resource as Modify_Icon_16.
    ''' </summary>
    Public Modify_Icon As Image = My.Resources.modify
    Public ModifyRect_Icon As Image = My.Resources.modifyrect

    Public Move_Icon As Image = My.Resources.move
    Public Rotate_Icon As Image = My.Resources.rotate
    Public LimiteOrizz_Icon As Image = My.Resources.LimiteOrizz
    Public UnaFalda_Icon As Image = My.Resources.unafalda
    Public DueFalde_Icon As Image = My.Resources.duefalde

    Public Copy_plus_Icon As Image = My.Resources.Copy_plus

    Public CSV_import_Icon As Image = My.Resources.CSV_import
    Public CSV_export_Icon As Image = My.Resources.CSV_export

    Public LineReferenceShow_Icon_16 As Image = My.Resources.lineReferenceShow_16
    Public LineReferenceLock_Icon_16 As Image = My.Resources.lineReferenceLock_16
    Public LineReferenceOnTop_Icon_16 As Image = My.Resources.LineReferenceUnder_16

    Public VerificheGeo_Icon_16 As Image = My.Resources.verificheGeo

    ''' <summary>
    ''' ON/OFF pairs: the caller displays a state by choosing a field. CalculatorOFF and
    ''' Calculator_Icon_16 both read Calculator_16.
    ''' </summary>
    Public LightON As Image = My.Resources.IdeaON_16
    Public LightOFF As Image = My.Resources.IdeaOFF_16

    Public CalculatorON As Image = My.Resources.Calculator_16_ON
    Public CalculatorOFF As Image = My.Resources.Calculator_16
    Public Calculator_Icon_16 As Image = My.Resources.Calculator_16

    ''' <summary>
    ''' Print, execute, preview and page setup are four distinct resources.
    ''' </summary>
    Public Print_Icon_16 As Image = My.Resources.Print_16
    Public PrintExecute_Icon_16 As Image = My.Resources.Print_Execute_16
    Public Preview_Icon_16 As Image = My.Resources.Preview_16
    Public ImpostaPagina_Icon_16 As Image = My.Resources.ImpostaPagina_16


    Public PesoSismico_Icon_16 As Image = My.Resources.weigth
    Public RiepilogoStime_Icon_16 As Image = My.Resources.verifiche
    Public Grafici_Icon_16 As Image = My.Resources.Linear_16

    Public Alert_Icon_16 As Image = My.Resources.alert_16
    Public SelectAll_Icon_16 As Image = My.Resources.selectAll
    Public SelectNone_Icon_16 As Image = My.Resources.selectNone

    ''' <summary>
    ''' Play comes in two sizes from two resources, and the three stop images differ by resource.
    ''' </summary>
    Public Play_Icon_100 As Image = My.Resources.Play_Filled_100
    Public Play_Icon_64 As Image = My.Resources.Play_Filled_64
    Public StopOrangeIcon_64 As Image = My.Resources.stopOrange
    Public StopGreenIcon_64 As Image = My.Resources.stopGreen
    Public StopBlueIcon_64 As Image = My.Resources.stopBlue


    ''' <summary>
    ''' Each cursor is built by its own CustomCursors.CreateCursor call at construction, from a
    ''' resource image with the hotspot at Center. All 21 cursor fields pass the identical list of
    ''' remaining arguments and differ only in the source image, so a change meant to affect every
    ''' cursor must be repeated on each line.
    ''' </summary>
    Public _cursorHand As Cursor = CustomCursors.CreateCursor(My.Resources.Hand_Cursor_96, CustomCursors.HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True, 1.0F)
    Public _cursorRotatePlan As Cursor = CustomCursors.CreateCursor(My.Resources.RuotaIP, CustomCursors.HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True, 1.0F)
    ''' <summary>
    ''' Same arguments and same RuotaIP resource as _cursorRotatePlan above; the H field comes from
    ''' a separate call, so each field holds its own cursor.
    ''' </summary>
    Public _cursorRotatePlanH As Cursor = CustomCursors.CreateCursor(My.Resources.RuotaIP, CustomCursors.HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True, 1.0F)
    Public _cursorRotateOutPlan As Cursor = CustomCursors.CreateCursor(My.Resources.RuotaOut, CustomCursors.HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True, 1.0F)
    ''' <summary>
    ''' Like _cursorRotatePlanH, this repeats the arguments and RuotaOut resource of the field above
    ''' it in a separate call.
    ''' </summary>
    Public _cursorRotateOutPlanH As Cursor = CustomCursors.CreateCursor(My.Resources.RuotaOut, CustomCursors.HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True, 1.0F)
    Public _cursorZoom As Cursor = CustomCursors.CreateCursor(My.Resources.lens, CustomCursors.HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True, 1.0F)
    Public _cursorDraw As Cursor = CustomCursors.CreateCursor(My.Resources.Puntatore, CustomCursors.HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True, 1.0F)
    Public _cursorDrawPlanLine As Cursor = CustomCursors.CreateCursor(My.Resources.line, CustomCursors.HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True, 1.0F)
    Public _cursorDrawFloorRectangle As Cursor = CustomCursors.CreateCursor(My.Resources.plan, CustomCursors.HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True, 1.0F)
    Public _cursorDrawPlanLineRectangle As Cursor = CustomCursors.CreateCursor(My.Resources.ret, CustomCursors.HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True, 1.0F)
    Public _cursorDrawFloorPolygon As Cursor = CustomCursors.CreateCursor(My.Resources.plan2, CustomCursors.HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True, 1.0F)
    Public _cursorDrawFloorPick As Cursor = CustomCursors.CreateCursor(My.Resources.plan3, CustomCursors.HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True, 1.0F)
    ''' <summary>
    ''' The paste-format pair differs only in the image: PaintBursh for the waiting state and
    ''' PaintBursh2 for the other.
    ''' </summary>
    Public _cursorPasteFormatWait As Cursor = CustomCursors.CreateCursor(My.Resources.PaintBursh, CustomCursors.HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True, 1.0F)
    Public _cursorPasteFormat As Cursor = CustomCursors.CreateCursor(My.Resources.PaintBursh2, CustomCursors.HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True, 1.0F)

    ''' <summary>
    ''' The "2" set repeats the arguments and resources of the drawing cursors above, line for line,
    ''' in separate calls, so either set can be replaced without disturbing the other;
    ''' _cursorDrawOpening, read from porta, has no counterpart in the first set.
    ''' </summary>
    Public _cursorDraw2 As Cursor = CustomCursors.CreateCursor(My.Resources.Puntatore, CustomCursors.HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True, 1.0F)
    Public _cursorDrawPlanLine2 As Cursor = CustomCursors.CreateCursor(My.Resources.line, CustomCursors.HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True, 1.0F)
    Public _cursorDrawFloorRectangle2 As Cursor = CustomCursors.CreateCursor(My.Resources.plan, CustomCursors.HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True, 1.0F)
    Public _cursorDrawPlanLineRectangle2 As Cursor = CustomCursors.CreateCursor(My.Resources.ret, CustomCursors.HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True, 1.0F)
    Public _cursorDrawFloorPolygon2 As Cursor = CustomCursors.CreateCursor(My.Resources.plan2, CustomCursors.HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True, 1.0F)
    Public _cursorDrawFloorPick2 As Cursor = CustomCursors.CreateCursor(My.Resources.plan3, CustomCursors.HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True, 1.0F)
    Public _cursorDrawOpening As Cursor = CustomCursors.CreateCursor(My.Resources.porta, CustomCursors.HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True, 1.0F)

    ''' <summary>
    ''' The Filter images read dontshow… resources; most use the variant ending in 2, while
    ''' Filter_Maschi and Filter_Fasce read resources without that ending.
    ''' </summary>
    Public Filter_Fondazioni As Image = My.Resources.dontshowfoundation2
    Public Filter_Solai As Image = My.Resources.dontshowsolaio2
    Public Filter_Travi As Image = My.Resources.dontshowtravi2
    Public Filter_Pilastri As Image = My.Resources.dontshowpilastri2
    Public Filter_Ammorsamenti As Image = My.Resources.dontshowcorner2
    Public Filter_LineeGuida As Image = My.Resources.dontshowlineeguida2
    Public Filter_LineeDiPianta As Image = My.Resources.dontshowlineadipianta2
    Public Filter_Opening As Image = My.Resources.dontshowopening2
    Public Filter_Catene As Image = My.Resources.dontshowrod2
    Public Filter_Maschi As Image = My.Resources.dontshowmaschi
    Public Filter_Fasce As Image = My.Resources.dontshowfasce

    Public arrow_down_icon16 As Image = My.Resources.arrow_down_icon16

    ''' <summary>
    ''' Independent image fields filled like the rest; no method in Theme reads or changes them.
    ''' </summary>
    Public SismaBonus_Icon_16 As Image = My.Resources.iconSismaBonus16x16
    Public SBonusFunc_PB As Image = My.Resources.SBonusFunc
    Public CheckNode As Image = My.Resources.nodo_16
    Public CheckInPlane As Image = My.Resources.verifiche_piano_16

    Public TrafficLight As Image = My.Resources.traffic_light_16
    Public OpenWorkPath As Image = My.Resources.Open_Workpath_16

    ''' <summary>
    ''' A show/hide pair from two resources; the caller chooses which field to display for the
    ''' current state.
    ''' </summary>
    Public Hide As Image = My.Resources.Hide_16
    Public Show As Image = My.Resources.Show_16

#End Region

End Class
