' A drop-down picker that lets the user choose one format object of the model, such as a material,
' section, law, template or load, or one item of a supplied collection. It can also offer none,
' default and various choices. A prepare call (PrepareFIL, PrepareCT or PrepareCollection) clears
' the menu down to its three header entries, records how it was built and fills it through the
' AddFormats overloads. RefreshFormats replays that same call whenever the menu opens, the name
' filter changes or an entry is clicked, then re-appends the special entries. The menu holds at
' most four formats and counts the rest into an overflow entry that opens frmFormatInput, which
' ShowDialogForm fills by replaying the recorded kinds without that cap; the choice lives in
' Current, is drawn by UpdateDisplay and announced through ValueChanged.
Imports ThemeManagementUI
Imports lang3dm


Partial Public Class cFormatInput
    Inherits System.Windows.Forms.UserControl

#Region "Riferimento all'autocad"
    ''' <summary>
    ''' Assigned by every prepare call and read by each AddFormats pass and by the add-on check in
    ''' OnMenuClick; RefreshFormats hands it back to the prepare call it replays.
    ''' </summary>
    Private model As Model   ' per accedere ai formati
#End Region

#Region "Tipi dichiarazione"
    ''' <summary>
    ''' Records which prepare built the menu so RefreshFormats can replay it: Filter goes back to
    ''' PrepareFIL, CatFilter to PrepareCT with index -1, Collection to PrepareCollection.
    ''' </summary>
    Public Enum PrepareType
        Filter = 0
        CatFilter = 1
        Collection = 2
    End Enum
    ''' <summary>
    ''' Narrows the steel loop of AddFormats by SteelMaterial.Purpose: All lets every steel through,
    ''' the other two keep only reinforced-concrete or only steel-works steels.
    ''' </summary>
    Public Enum SteelPurposeEnum
        All = 0
        OnlyReinforcesConcrete = 1
        OnlySteelWorks = 2
    End Enum
#End Region

#Region "Dichiarazione variabili"
    ''' <summary>
    ''' Starts as Filter, the enum's zero value, so a RefreshFormats before any prepare call takes
    ''' the PrepareFIL branch.
    ''' </summary>
    Private prepare_type As PrepareType
    ''' <summary>
    ''' Stored by PrepareCollection for replay. prepare_image holds the image actually used, so on
    ''' replay it is already set and the first-format image and its transparent colour are not
    ''' derived again.
    ''' </summary>
    Private prepare_collection As PastableFormatCollection
    Private prepare_image As Image
#End Region
    ''' <summary>
    ''' The chosen format, or Nothing while the none, default or various state is shown;
    ''' CurrentDefault and CurrentVarious tell those apart. AddFormats bolds the menu entry that is
    ''' this very object, compared by reference.
    ''' </summary>
    Public Current As PastableFormat
    Public CurrentDefault As Boolean
    ''' <summary>
    ''' SetVarious sets it; SetFormat and each menu click clear it first. UpdateDisplay tests
    ''' CurrentDefault before it, so default wins if both are True.
    ''' </summary>
    Public CurrentVarious As Boolean
    ''' <summary>
    ''' Caption of the none state on the button and of the none entry; each prepare call fills it
    ''' from the dictionary when the caller passes an empty string.
    ''' </summary>
    Private NoFormatString As String
    Private AllowDefault As Boolean
    ''' <summary>
    ''' Entry appended by SetAllowDefault and compared by reference in OnMenuClick; it is replaced
    ''' by a new entry each time RefreshFormats re-appends it after a rebuild.
    ''' </summary>
    Private DefaultItem As ToolStripDropDownItem
    Private AllowVarious As Boolean
    Private VariousItem As ToolStripDropDownItem
#Region "Gestione filtro nomi"
    ''' <summary>
    ''' Copied from the filter text box by its TextChanged handler and by the combo box handler,
    ''' Nothing until then, and passed with the combo box index to every SatisfyNameFilter call.
    ''' </summary>
    Private CurrentNameFilter As String
#End Region

#Region "Memorizzazione dei tipi immessi in Prepare"
    ''' <summary>
    ''' Number of kinds recorded in SavedTypes by menu-building AddFormats calls since the last
    ''' prepare; ShowDialogForm replays exactly these. PrepareCollection records none, as its list
    ''' comes from my_collection instead.
    ''' </summary>
    Private nSavedTypes As Integer
    ''' <summary>
    ''' 21 slots, index 0 to 20; a category group records one slot per kind it lists, so Materials
    ''' takes four.
    ''' </summary>
    Private SavedTypes(20) As formatType
    Private SavedSteelPurpose As SteelPurposeEnum
#End Region

#Region "Gestione categorie"
    ''' <summary>
    ''' Kind groups for PrepareCT. The values skip 1, and AddFormats(catFilterType) has no case for
    ''' SingleFilter, so that value lists no formats.
    ''' </summary>
    Public Enum catFilterType
        SingleFilter = 0
        Materials = 2
        Sections = 3
        MaterialsForHomogeneous = 4
        MaterialsForComposite = 5
        MaterialsForReinforcement = 6
        FULaws = 7
        MRLaws = 8
        CAM = 9
        SectionsForFrames = 10
        SectionsForFloors = 11
        HLEMaterials = 12
        Fiber = 13
    End Enum
    ''' <summary>
    ''' Group chosen by PrepareCT and replayed from here by RefreshFormats; prepare_first resets it
    ''' to SingleFilter.
    ''' </summary>
    Private catFilter As catFilterType
#End Region

#Region "gestione filtro formati "
    ''' <summary>
    ''' Kind passed to PrepareFIL and replayed by the Filter branch of RefreshFormats.
    ''' PrepareCollection and PrepareCT overwrite it, but their own branches of RefreshFormats do
    ''' not read it.
    ''' </summary>
    Private filter As formatType
#End Region


    ''' <summary>
    ''' Set only by PrepareCollection. ShowDialogForm adds it to the dialog as well when the last
    ''' prepare call was PrepareCollection.
    ''' </summary>
    Public my_collection As PastableFormatCollection
    ''' <summary>
    ''' Image paired with my_collection: the caller's image, else the first format's image, else
    ''' Restraint_Icon. ShowDialogForm uses both to list the collection in the dialog.
    ''' </summary>
    Public my_collection_image As System.Drawing.Image

#Region "Gestione formato nessuno"
    ''' <summary>
    ''' Set by SetAllowNothing and reset to False by each prepare; RefreshFormats reads it before
    ''' the prepare runs and re-applies it after. While set, the dialog also receives a none choice.
    ''' </summary>
    Private AllowNothing As Boolean
    ''' <summary>
    ''' Newest none entry appended; its Text is reused as the dialog's none caption, so it has to
    ''' exist whenever AllowNothing is True.
    ''' </summary>
    Private NothingItem As ToolStripDropDownItem
#End Region

#Region "Gestione Blocco dei formati utilizzabili per strutture 3D Frame, ma tollera Beam2d a stanga "
    ''' <summary>
    ''' Read only by the frame loop of AddFormats, which then skips Beam2D and Tie templates before
    ''' testing the requested kind.
    ''' </summary>
    Public Only3DFrameFormat As Boolean = False
#End Region

    ''' <summary>
    ''' Starts True, so the combo box handler ignores index changes until the first prepare_first;
    ''' prepare_first also raises it around its own index reset and then clears it.
    ''' </summary>
    Private SuspendCformatinputChanged As Boolean = True


    ''' <summary>
    ''' Raised after every menu click, and by SetFormat only when DoTheEvent is True, so prepare
    ''' calls and SetFirstValid change the choice silently.
    ''' </summary>
    Public Event ValueChanged()


#Region "Prepare"
    ''' <summary>
    ''' Builds the menu for one format kind. The order matters: prepare_first clears entries and
    ''' resets state, the kind is stored for replay, AddFormats appends the entries and records the
    ''' kind for the dialog, and prepare_second draws the button and adds the empty-list
    ''' placeholder.
    ''' </summary>
    Public Sub PrepareFIL(ByVal m As Model, ByVal filter_ As formatType, ByVal current_ As PastableFormat, Optional ByVal NoFormatString_ As String = "")
        If NoFormatString_ = "" Then NoFormatString_ = Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg001")
        prepare_first(m, current_, NoFormatString_)
        prepare_type = PrepareType.Filter
        filter = filter_
        AddFormats(filter)
        prepare_second()
    End Sub

    ''' <summary>
    ''' Builds the menu from a caller-supplied collection rather than from the model. The collection
    ''' and the resolved image are stored before filling, both for RefreshFormats and for
    ''' ShowDialogForm.
    ''' </summary>
    Public Sub PrepareCollection(ByVal m As Model, ByVal collection As PastableFormatCollection, ByVal image As System.Drawing.Image, ByVal current_ As PastableFormat, Optional ByVal NoFormatString_ As String = "")
        If NoFormatString_ = "" Then NoFormatString_ = Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg002")
        ' Stays Nothing unless the image is taken from the first format, in which case that
        ' format's transparent colour goes with it; otherwise the collection AddFormats falls back
        ' to colorTrasparent.
        Dim image_ct As ColorRef = Nothing
        If image Is Nothing AndAlso collection.Count > 0 Then
            image = collection.PastableFormatCollection(0).GetImage()
            image_ct = New ColorRef(collection.PastableFormatCollection(0).GetImageTransparentColor())
        End If
        ' Reached with Nothing only when no image was passed and the collection is empty.
        If image Is Nothing Then image = Me.Restraint_Icon
        my_collection = collection
        my_collection_image = image
        prepare_first(m, current_, NoFormatString_)
        ' The collection path records no kind in SavedTypes; the dialog lists my_collection
        ' instead.
        filter = formatType.ThirdParty
        prepare_collection = collection
        prepare_image = image
        prepare_type = PrepareType.Collection
        ' Skipped optionals keep their defaults: all steels, menu rather than dialog, overflow
        ' entry shown and a fresh overflow count.
        AddFormats(collection, image, , , , , image_ct)
        prepare_second()
    End Sub
    ''' <summary>
    ''' Renderer used when no custom theme is active; starts as a plain professional renderer.
    ''' </summary>
    Private _renderStyle As ToolStripProfessionalRenderer = New ToolStripProfessionalRenderer()
    ''' <summary>
    ''' Only stores the renderer; applyTheme, run from the constructor, is where the stored one is
    ''' handed to ToolStrip1.
    ''' </summary>
    Public Sub setRenderStyle(ByRef style As ToolStripProfessionalRenderer)
        _renderStyle = style
    End Sub
    ''' <summary>
    ''' Resets the menu and the state every prepare path shares. It also clears AllowDefault,
    ''' AllowNothing, AllowVarious and catFilter, so the caller or RefreshFormats has to re-enable
    ''' special entries afterwards.
    ''' </summary>
    Public Sub prepare_first(ByVal m As Model, ByVal current_ As PastableFormat, Optional ByVal NoFormatString_ As String = "")
        If NoFormatString_ = "" Then NoFormatString_ = Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg003")
        nSavedTypes = 0
        Dim i As Int32
        ' Removes from the last entry down to index 3, so each removal leaves the indexes still to
        ' be removed unchanged; the three header entries, with the combo box at index 0, stay.
        For i = ToolStripDropDownButton1.DropDownItems.Count - 1 To 3 Step -1
            ToolStripDropDownButton1.DropDownItems.RemoveAt(i)
        Next
        ToolStripDropDownButton1.DropDownItems(0).Visible = True
        ToolStripDropDownButton1.DropDownItems(1).Visible = True
        ToolStripDropDownButton1.DropDownItems(2).Visible = True

        ' The flag is raised so that moving the combo box from no selection to index 0 does not
        ' set off a RefreshFormats from inside the prepare; once cleared, every combo change
        ' rebuilds the menu.
        SuspendCformatinputChanged = True
        If DirectCast(ToolStripDropDownButton1.DropDownItems(0), System.Windows.Forms.ToolStripComboBox).SelectedIndex < 0 Then
            DirectCast(ToolStripDropDownButton1.DropDownItems(0), System.Windows.Forms.ToolStripComboBox).SelectedIndex = 0

        End If
        SuspendCformatinputChanged = False

        model = m
        AllowDefault = False
        AllowNothing = False
        AllowVarious = False
        catFilter = catFilterType.SingleFilter
        ' Nothing leaves the previous Current in place; RefreshFormats relies on this when it
        ' replays with Nothing.
        If current_ IsNot Nothing Then Current = current_
        CurrentDefault = False
        NoFormatString = NoFormatString_
    End Sub
    ''' <summary>
    ''' With a custom theme, the transparent colour becomes Magenta and the icon fields are replaced
    ''' from the theme before any entry is built; without one, only the renderer is set. Spinta_Icon
    ''' is not touched here.
    ''' </summary>
    Private Sub applyTheme()
        If ColorManagement.ApplyCustomTheme Then
            colorTrasparent = Color.Magenta

            Dim current_theme As Theme = ColorManagement.Theme
            ColorManagement.ApplyThemeToControl(CType(Me, Control), False, False)
            NoFormat_Icon = current_theme.Theme_NoFormat_Icon24
            HLE_Material_Icon = current_theme.Theme_HLE_Material_Icon
            Materials_Icon = current_theme.Theme_Materials_Icon
            Steel_rc_Icon = current_theme.Theme_Steel_rc_Icon
            Steel_sw_Icon = current_theme.Theme_Steel_sw_Icon
            Concrete_Icon = current_theme.Theme_Concrete_Icon
            SectionsFloor_Icon = current_theme.Theme_SectionsFloor_Icon
            Sections_Icon = current_theme.Theme_Sections_Icon
            FU_Linear_Icon = current_theme.Theme_FU_Linear_Icon
            MR_Linear_Icon = current_theme.Theme_MR_Linear_Icon
            Frame_Icon = current_theme.Theme_Frame_Icon
            MR_ElastoPlastic_Icon = current_theme.Theme_MR_ElastoPlastic_Icon
            Region_Icon = current_theme.Theme_Region_Icon
            Loads_Icon = current_theme.Theme_Loads_Icon
            DrawFloors_Icon = current_theme.Theme_DrawFloors_Icon
            Cam_Icon = current_theme.Theme_Cam_Icon
            Trame_Icon = current_theme.Theme_Trame_Icon
            LineLoads_Icon = current_theme.Theme_LineLoads_Icon
            Restraint_Icon = current_theme.Theme_Restraint_Icon
            RCWall_Icon = current_theme.Theme_RCWall_Icon
            NLink_Icon = current_theme.Theme_NLink_Icon
            SM_Format_dialog_Icon = current_theme.Theme_SM_Format_dialog_Icon
            ToolStripButton1.ImageTransparentColor = Color.Magenta
            ToolStripButton1.Image = SM_Format_dialog_Icon
            MasonrySteel_Icon = current_theme.MuroArmato_Icon_24
            Armox_Icon = current_theme.Armox_Icon_24
        Else
            ' Runs from the constructor, so the renderer applied is the one _renderStyle holds at
            ' that moment, its default instance.
            Me.ToolStrip1.Renderer = _renderStyle
        End If


    End Sub
    ''' <summary>
    ''' Finishes PrepareFIL and PrepareCollection: draws the button, then flags an empty result.
    ''' </summary>
    Private Sub prepare_second()
        UpdateDisplay()
        ' Fewer than four entries means nothing was added after the three header entries. A grey
        ' entry with no click handler is added and the filter text turns red, as when the name
        ' filter matches nothing.
        If ToolStripDropDownButton1.DropDownItems.Count < 4 Then
            ToolStripDropDownButton1.DropDownItems.Add(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg004")).ForeColor = Drawing.Color.Gray
            ToolStripTextBox1.ForeColor = Color.Red
        Else
            ToolStripTextBox1.ForeColor = Color.Black
        End If
    End Sub
    ''' <summary>
    ''' Builds the menu for a group of kinds with a given current format. Unlike prepare_first it
    ''' assigns Current even when it is Nothing, leaves AllowDefault as it was, and adds no
    ''' placeholder for an empty list.
    ''' </summary>
    Public Sub PrepareCT(ByVal m As Model, ByVal catfilter_ As catFilterType, ByVal current_ As PastableFormat, Optional ByVal NoFormatString_ As String = "")
        If NoFormatString_ = "" Then NoFormatString_ = Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg005")
        nSavedTypes = 0
        For i As Int32 = ToolStripDropDownButton1.DropDownItems.Count - 1 To 3 Step -1
            ToolStripDropDownButton1.DropDownItems.RemoveAt(i)
        Next
        If ToolStripDropDownButton1.DropDownItems.Count > 2 Then
            ToolStripDropDownButton1.DropDownItems(0).Visible = True
            ToolStripDropDownButton1.DropDownItems(1).Visible = True
            ToolStripDropDownButton1.DropDownItems(2).Visible = True
            ' This index reset is not wrapped in SuspendCformatinputChanged, so once that flag is
            ' False a change here runs the combo box handler and its RefreshFormats.
            If DirectCast(ToolStripDropDownButton1.DropDownItems(0), System.Windows.Forms.ToolStripComboBox).SelectedIndex < 0 Then
                DirectCast(ToolStripDropDownButton1.DropDownItems(0), System.Windows.Forms.ToolStripComboBox).SelectedIndex = 0
            End If
        End If

        prepare_type = PrepareType.CatFilter
        model = m
        catFilter = catfilter_
        AllowNothing = False
        AllowVarious = False
        ' Nothing_ marks that no single kind is in force; RefreshFormats replays through catFilter
        ' instead.
        filter = formatType.Nothing_
        Current = current_
        CurrentDefault = False
        NoFormatString = NoFormatString_
        ' Each kind of the group is appended and recorded in SavedTypes, with one overflow count
        ' shared across them.
        AddFormats(catFilter)
        UpdateDisplay()
    End Sub
    ''' <summary>
    ''' Same as the other PrepareCT, but the current format is picked by menu index after filling,
    ''' and RefreshFormats calls this one with -1. Current is not cleared first, so a missing or
    ''' out-of-range index keeps the previous choice.
    ''' </summary>
    Public Sub PrepareCT(ByVal m As Model, ByVal catfilter_ As catFilterType, ByVal current_index As Int32, Optional ByVal NoFormatString_ As String = "")
        If NoFormatString_ = "" Then NoFormatString_ = Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg006")
        nSavedTypes = 0
        For i As Int32 = ToolStripDropDownButton1.DropDownItems.Count - 1 To 3 Step -1
            ToolStripDropDownButton1.DropDownItems.RemoveAt(i)
        Next
        ToolStripDropDownButton1.DropDownItems(0).Visible = True
        ToolStripDropDownButton1.DropDownItems(1).Visible = True
        ToolStripDropDownButton1.DropDownItems(2).Visible = True
        If DirectCast(ToolStripDropDownButton1.DropDownItems(0), System.Windows.Forms.ToolStripComboBox).SelectedIndex < 0 Then
            DirectCast(ToolStripDropDownButton1.DropDownItems(0), System.Windows.Forms.ToolStripComboBox).SelectedIndex = 0
        End If
        model = m
        prepare_type = PrepareType.CatFilter
        catFilter = catfilter_
        AllowNothing = False
        AllowVarious = False
        filter = formatType.Nothing_
        NoFormatString = NoFormatString_
        CurrentDefault = False
        AddFormats(catFilter)
        ' The index counts the header entries, so 3 picks the first listed format. With three
        ' header entries and two formats the count is 5, so index 5 fails the check and Current
        ' stays. SetFormat runs without raising ValueChanged.
        If current_index > -1 AndAlso ToolStripDropDownButton1.DropDownItems.Count > current_index Then SetFormat(ToolStripDropDownButton1.DropDownItems(current_index).Tag, False)

        ' Same empty-list check as prepare_second, made after the index lookup so that lookup can
        ' never land on the placeholder.
        If ToolStripDropDownButton1.DropDownItems.Count < 4 Then
            ToolStripDropDownButton1.DropDownItems.Add(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg007")).ForeColor = Drawing.Color.Gray
            ToolStripTextBox1.ForeColor = Color.Red
        Else
            ToolStripTextBox1.ForeColor = Color.Black
        End If

        UpdateDisplay()
    End Sub
#End Region

#Region "Refresh"
    ''' <summary>
    ''' Runs when the menu opens, when the filter text or its mode changes, and after each menu
    ''' click.
    ''' </summary>
    Public Sub RefreshFormats()
        ' Every prepare call resets AllowNothing and removes the none entry along with the rest.
        ' The flags are saved first, and the entries are appended again at the end, after the formats.
        ' The none, default and various choices and the default selection are carried over here.
        Dim oldallownothing As Boolean = AllowNothing
        Dim oldallowdefault As Boolean = AllowDefault
        Dim oldallowvarious As Boolean = AllowVarious
        Dim oldcurrentdefault As Boolean = CurrentDefault
        If prepare_type = PrepareType.CatFilter Then
            ' -1 skips the index lookup, so Current stays what it was.
            PrepareCT(model, catFilter, -1, NoFormatString)
        ElseIf prepare_type = PrepareType.Collection Then
            ' Passing Nothing as the current format keeps Current, since prepare_first assigns
            ' only a non-null one.
            PrepareCollection(model, prepare_collection, prepare_image, Nothing, NoFormatString)
        Else
            PrepareFIL(model, filter, Nothing, NoFormatString)
        End If
        ' Entries are re-appended in this order, after the formats and any overflow entry, so the
        ' none entry comes before default and various.
        If oldallownothing Then SetAllowNothing()
        If oldallowdefault Then SetAllowDefault()
        If oldallowvarious Then SetAllowVarious()
        ' The prepare above cleared CurrentDefault, so it is put back and the button redrawn; no
        ' prepare touches CurrentVarious, so it needs no restore.
        If oldcurrentdefault Then
            CurrentDefault = True
            UpdateDisplay()
        End If
    End Sub
#End Region

#Region "set/get formato default"




    ''' <summary>
    ''' Appends or removes the none entry. True appends a new entry on every call and NothingItem
    ''' keeps only the newest, so it is enabled once per prepare, as RefreshFormats does.
    ''' </summary>
    Public Sub SetAllowNothing(Optional ByVal b As Boolean = True)
        AllowNothing = b
        If AllowNothing Then
            ' A Nothing tag makes a click pass Nothing to SetFormat, clearing Current;
            ' SetFirstValid skips the entry for the same reason.
            NothingItem = ToolStripDropDownButton1.DropDownItems.Add(NoFormatString, Nothing, evtClick)
            NothingItem.Tag = Nothing
            NothingItem.Image = NoFormat_Icon
            NothingItem.ImageScaling = ToolStripItemImageScaling.None
            NothingItem.ImageTransparentColor = Color.Magenta
            NothingItem.ForeColor = Drawing.Color.Brown
        Else
            ToolStripDropDownButton1.DropDownItems.Remove(NothingItem)
            NothingItem = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Appends or removes the various entry; OnMenuClick recognises it by reference and calls
    ''' SetVarious.
    ''' </summary>
    Public Sub SetAllowVarious(Optional ByVal b As Boolean = True)
        AllowVarious = b
        If AllowVarious Then
            VariousItem = ToolStripDropDownButton1.DropDownItems.Add(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg008"), Nothing, evtClick)
            VariousItem.Tag = Nothing
            VariousItem.Image = NoFormat_Icon
            VariousItem.ImageScaling = ToolStripItemImageScaling.None
            VariousItem.ImageTransparentColor = Color.Magenta

        Else
            ToolStripDropDownButton1.DropDownItems.Remove(VariousItem)
            VariousItem = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Appends or removes the default entry; a click on it sets CurrentDefault and clears Current.
    ''' </summary>
    Public Sub SetAllowDefault(Optional ByVal b As Boolean = True)
        AllowDefault = b
        If AllowDefault Then
            DefaultItem = ToolStripDropDownButton1.DropDownItems.Add(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg009"), Nothing, evtClick)
            DefaultItem.Tag = Nothing
            DefaultItem.Image = NoFormat_Icon
            DefaultItem.ImageScaling = ToolStripItemImageScaling.None
            DefaultItem.ImageTransparentColor = Color.Magenta
        Else
            ToolStripDropDownButton1.DropDownItems.Remove(DefaultItem)
            DefaultItem = Nothing
        End If
    End Sub
#End Region

#Region "AddFormats"

    ''' <summary>
    ''' Cached bold font and the control font it was made from; GetBoldFont compares the two by
    ''' reference.
    ''' </summary>
    Private BoldFont As Drawing.Font
    Private BoldFontBase As Drawing.Font
    ''' <summary>
    ''' Bold font shared by every rebuild, created again only when the control font changes.
    ''' </summary>
    Private Function GetBoldFont() As Drawing.Font
        If BoldFont Is Nothing OrElse BoldFontBase IsNot Me.Font Then
            BoldFontBase = Me.Font
            BoldFont = New Drawing.Font(Me.Font, Drawing.FontStyle.Bold)
        End If
        Return BoldFont
    End Function

    ''' <summary>
    ''' Appends entries for one format kind, or sends them to the dialog when ToForm is given. Each
    ''' kind walks its model collection, keeps items passing the name filter, and adds them until
    ''' the menu reaches MaxInsert entries; the rest set Overflow and raise OverflowCount.
    ''' ShowOverflow False lets a category group leave the overflow entry to its last call, and the
    ''' ByRef count carries the total across those calls.
    ''' </summary>
    Private Sub AddFormats(ByVal ty As formatType, Optional ByVal SteelPurpose As SteelPurposeEnum = SteelPurposeEnum.All, Optional ByVal ToForm As frmFormatInput = Nothing, Optional ByVal ShowOverflow As Boolean = True, Optional ByRef OverflowCount As Integer = 0)
        ' Only menu builds record the kind, so the dialog's own replay does not append to
        ' SavedTypes.
        If ToForm Is Nothing Then
            SavedTypes(nSavedTypes) = ty
            nSavedTypes += 1
            ' Only one purpose is kept, the one from the most recent recorded steel call, and the dialog
            ' replays every saved kind with it.
            If ty = formatType.SteelMaterial Then SavedSteelPurpose = SteelPurpose
        End If

        Dim Ds As ToolStripDropDownItem
        Dim I As Integer
        ' One shared bold font marks the entry that is Current, compared by reference.
        Dim BF As Drawing.Font = GetBoldFont()
        ' The cap counts the three header entries. With 3 present and 10 matching formats, entries
        ' land while the count is 3 to 6, so 4 are shown and 6 counted as hidden. The dialog's cap
        ' is 500, and since dialog items do not grow the menu, matches normally all reach it.
        Dim MaxInsert As Int32 = 7
        If ToForm IsNot Nothing Then MaxInsert = 500
        Dim Overflow = False
        Select Case ty
            Case formatType.HLEMaterial
                ' PrepareForSorting comes before the loop, which then takes one item per pass from
                ' GetSorted, Count times in all; most loops below follow the same pairing.
                model.Elements.HLEMaterials.PrepareForSorting()
                For I = 0 To model.Elements.HLEMaterials.Count - 1
                    Dim hlematerialx As HLEMaterial = CType(model.Elements.HLEMaterials.GetSorted, HLEMaterial)
                    ' The name filter is tested before capacity, so only matching items are
                    ' counted as hidden.
                    If hlematerialx.SatisfyNameFilter(CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex) Then
                        If Me.ToolStripDropDownButton1.DropDownItems.Count < MaxInsert Then
                            If ToForm Is Nothing Then
                                Ds = ToolStripDropDownButton1.DropDownItems.Add(hlematerialx.Name, Nothing, evtClick)
                                Ds.Tag = hlematerialx
                                Ds.ToolTipText = hlematerialx.GetSummary()
                                If hlematerialx Is Current Then Ds.Font = BF
                                Ds.ImageTransparentColor = colorTrasparent

                                Ds.Image = Me.HLE_Material_Icon
                                Ds.ImageScaling = ToolStripItemImageScaling.None
                            Else
                                ' In dialog mode each kind goes to a group with a dictionary
                                ' caption and a group number; no menu entry is created.
                                ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg010"), hlematerialx, 1)
                            End If
                        Else
                            Overflow = True
                            OverflowCount += 1
                        End If
                    End If
                Next
            Case formatType.MasonryMaterial
                model.Elements.MasonryMaterials.PrepareForSorting()
                For I = 0 To model.Elements.MasonryMaterials.Count - 1
                    Dim masonrymaterialx As MasonryMaterial = CType(model.Elements.MasonryMaterials.GetSorted, MasonryMaterial)
                    If masonrymaterialx.SatisfyNameFilter(CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex) Then
                        If Me.ToolStripDropDownButton1.DropDownItems.Count < MaxInsert Then
                            If ToForm Is Nothing Then
                                Ds = ToolStripDropDownButton1.DropDownItems.Add(masonrymaterialx.Name, Nothing, evtClick)
                                Ds.Tag = masonrymaterialx
                                Ds.ToolTipText = masonrymaterialx.GetSummary()
                                Ds.ImageTransparentColor = colorTrasparent

                                If masonrymaterialx Is Current Then Ds.Font = BF
                                Ds.Image = Me.Materials_Icon
                                Ds.ImageScaling = ToolStripItemImageScaling.None
                            Else
                                ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg011"), masonrymaterialx, 2)
                            End If
                        Else
                            Overflow = True
                            OverflowCount += 1
                        End If
                    End If
                Next
            Case formatType.SteelMaterial
                model.Elements.SteelMaterials.PrepareForSorting()
                For I = 0 To model.Elements.SteelMaterials.Count - 1
                    Dim steelmaterialx As SteelMaterial = CType(model.Elements.SteelMaterials.GetSorted, SteelMaterial)
                    If steelmaterialx.SatisfyNameFilter(CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex) Then
                        If Me.ToolStripDropDownButton1.DropDownItems.Count < MaxInsert Then
                            ' The capacity test comes before the purpose test, so once the menu is
                            ' full, steels of any purpose add to the hidden count.
                            If (SteelPurpose = SteelPurposeEnum.All Or (SteelPurpose = SteelPurposeEnum.OnlyReinforcesConcrete And steelmaterialx.Purpose = SteelMaterial.SteelPurpose.ReinforcedConcrete) Or (SteelPurpose = SteelPurposeEnum.OnlySteelWorks And steelmaterialx.Purpose = SteelMaterial.SteelPurpose.SteelWorks)) Then
                                If ToForm Is Nothing Then
                                    Ds = ToolStripDropDownButton1.DropDownItems.Add(steelmaterialx.Name, Nothing, evtClick)
                                    Ds.Tag = steelmaterialx

                                    Ds.ToolTipText = steelmaterialx.GetSummary()
                                    Ds.ImageTransparentColor = colorTrasparent

                                    If steelmaterialx Is Current Then Ds.Font = BF
                                    ' The icon follows the steel's own purpose; a purpose outside
                                    ' these two leaves the entry without an image.
                                    Select Case steelmaterialx.Purpose
                                        Case SteelMaterial.SteelPurpose.ReinforcedConcrete
                                            Ds.Image = Me.Steel_rc_Icon
                                        Case SteelMaterial.SteelPurpose.SteelWorks
                                            Ds.Image = Me.Steel_sw_Icon
                                    End Select
                                    Ds.ImageScaling = ToolStripItemImageScaling.None
                                Else
                                    ' Steels with another purpose are not added to the dialog.
                                    Select Case steelmaterialx.Purpose
                                        Case SteelMaterial.SteelPurpose.ReinforcedConcrete
                                            ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg012"), steelmaterialx, 3)
                                        Case SteelMaterial.SteelPurpose.SteelWorks
                                            ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg013"), steelmaterialx, 4)
                                    End Select
                                End If
                            End If
                        Else
                            Overflow = True
                            OverflowCount += 1
                        End If
                    End If
                Next
            Case formatType.ConcreteMaterial
                model.Elements.ConcreteMaterials.PrepareForSorting()
                For I = 0 To model.Elements.ConcreteMaterials.Count - 1
                    Dim concretematerialx As ConcreteMaterial = CType(model.Elements.ConcreteMaterials.GetSorted, ConcreteMaterial)
                    If concretematerialx.SatisfyNameFilter(CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex) Then
                        If Me.ToolStripDropDownButton1.DropDownItems.Count < MaxInsert Then
                            If ToForm Is Nothing Then
                                Ds = ToolStripDropDownButton1.DropDownItems.Add(concretematerialx.Name, Nothing, evtClick)
                                Ds.Tag = concretematerialx

                                Ds.ToolTipText = concretematerialx.GetSummary()
                                If concretematerialx Is Current Then Ds.Font = BF
                                Ds.ImageTransparentColor = colorTrasparent

                                Ds.Image = Me.Concrete_Icon
                                Ds.ImageScaling = ToolStripItemImageScaling.None
                            Else
                                ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg014"), concretematerialx, 5)
                            End If
                        Else
                            Overflow = True
                            OverflowCount += 1
                        End If
                    End If
                Next
            Case formatType.FrameSection
                model.Elements.FrameSections.PrepareForSorting()
                For I = 0 To model.Elements.FrameSections.Count - 1
                    Dim sectionx As Section = CType(model.Elements.FrameSections.GetSorted, Section)
                    If sectionx.SatisfyNameFilter(CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex) Then
                        If Me.ToolStripDropDownButton1.DropDownItems.Count < MaxInsert Then
                            If ToForm Is Nothing Then
                                Ds = ToolStripDropDownButton1.DropDownItems.Add(sectionx.Name, Nothing, evtClick)
                                Ds.Tag = sectionx

                                Ds.ToolTipText = sectionx.GetSummary()
                                If sectionx Is Current Then Ds.Font = BF
                                Ds.ImageTransparentColor = colorTrasparent

                                Ds.Image = Me.Sections_Icon
                                Ds.ImageScaling = ToolStripItemImageScaling.None
                            Else
                                ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg015"), sectionx, 6)
                            End If
                        Else
                            Overflow = True
                            OverflowCount += 1
                        End If
                    End If
                Next
            Case formatType.FloorSection
                model.Elements.FloorSections.PrepareForSorting()
                For I = 0 To model.Elements.FloorSections.Count - 1
                    Dim sectionx As FloorSection = CType(model.Elements.FloorSections.GetSorted, FloorSection)
                    If sectionx.SatisfyNameFilter(CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex) Then
                        If Me.ToolStripDropDownButton1.DropDownItems.Count < MaxInsert Then
                            If ToForm Is Nothing Then
                                Ds = ToolStripDropDownButton1.DropDownItems.Add(sectionx.Name, Nothing, evtClick)
                                Ds.Tag = sectionx

                                Ds.ToolTipText = sectionx.GetSummary()
                                If sectionx Is Current Then Ds.Font = BF
                                Ds.ImageTransparentColor = colorTrasparent

                                Ds.Image = Me.SectionsFloor_Icon
                                Ds.ImageScaling = ToolStripItemImageScaling.None
                            Else
                                ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg016"), sectionx, 7)
                            End If
                        Else
                            Overflow = True
                            OverflowCount += 1
                        End If
                    End If
                Next
            Case formatType.FULinear
                model.Elements.FULinears.PrepareForSorting()
                For I = 0 To model.Elements.FULinears.Count - 1
                    Dim FULx As FULinear = CType(model.Elements.FULinears.GetSorted, FULinear)
                    If FULx.SatisfyNameFilter(CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex) Then
                        If Me.ToolStripDropDownButton1.DropDownItems.Count < MaxInsert Then
                            If ToForm Is Nothing Then
                                Ds = ToolStripDropDownButton1.DropDownItems.Add(FULx.Name, Nothing, evtClick)
                                Ds.Tag = FULx

                                Ds.ToolTipText = FULx.GetSummary()
                                If FULx Is Current Then Ds.Font = BF
                                Ds.ImageTransparentColor = colorTrasparent

                                Ds.Image = Me.FU_Linear_Icon
                                Ds.ImageScaling = ToolStripItemImageScaling.None

                            Else
                                ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg017"), FULx, 8)
                            End If
                        Else
                            Overflow = True
                            OverflowCount += 1
                        End If
                    End If
                Next
            Case formatType.FUElastoPlastic
                model.Elements.FUElastoPlastics.PrepareForSorting()
                For I = 0 To model.Elements.FUElastoPlastics.Count - 1
                    Dim FULx As FUElastoPlastic = CType(model.Elements.FUElastoPlastics.GetSorted, FUElastoPlastic)
                    If FULx.SatisfyNameFilter(CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex) Then
                        If Me.ToolStripDropDownButton1.DropDownItems.Count < MaxInsert Then
                            If ToForm Is Nothing Then
                                Ds = ToolStripDropDownButton1.DropDownItems.Add(FULx.Name, Nothing, evtClick)
                                Ds.Tag = FULx

                                Ds.ToolTipText = FULx.GetSummary()
                                If FULx Is Current Then Ds.Font = BF
                                Ds.ImageTransparentColor = colorTrasparent

                                Ds.Image = Me.FU_ElastoPlastic_Icon
                                Ds.ImageScaling = ToolStripItemImageScaling.None
                            Else
                                ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg018"), FULx, 9)
                            End If
                        Else
                            Overflow = True
                            OverflowCount += 1
                        End If
                    End If
                Next
            Case formatType.MRLinear
                model.Elements.MRLinears.PrepareForSorting()
                For I = 0 To model.Elements.MRLinears.Count - 1
                    Dim FULx As FULinear = CType(model.Elements.MRLinears.GetSorted, FULinear)
                    If FULx.SatisfyNameFilter(CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex) Then
                        If Me.ToolStripDropDownButton1.DropDownItems.Count < MaxInsert Then
                            If ToForm Is Nothing Then
                                Ds = ToolStripDropDownButton1.DropDownItems.Add(FULx.Name, Nothing, evtClick)
                                Ds.Tag = FULx

                                Ds.ToolTipText = FULx.GetSummary()
                                If FULx Is Current Then Ds.Font = BF
                                Ds.ImageTransparentColor = colorTrasparent

                                Ds.Image = Me.MR_Linear_Icon
                                Ds.ImageScaling = ToolStripItemImageScaling.None
                            Else
                                ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg019"), FULx, 10)
                            End If
                        Else
                            Overflow = True
                            OverflowCount += 1
                        End If
                    End If
                Next
            Case formatType.MRElastoPlastic
                model.Elements.MRElastoPlastics.PrepareForSorting()
                For I = 0 To model.Elements.MRElastoPlastics.Count - 1
                    Dim FULx As FUElastoPlastic = CType(model.Elements.MRElastoPlastics.GetSorted, FUElastoPlastic)
                    If FULx.SatisfyNameFilter(CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex) Then
                        If Me.ToolStripDropDownButton1.DropDownItems.Count < MaxInsert Then
                            If ToForm Is Nothing Then
                                Ds = ToolStripDropDownButton1.DropDownItems.Add(FULx.Name, Nothing, evtClick)
                                Ds.Tag = FULx

                                Ds.ToolTipText = FULx.GetSummary()
                                If FULx Is Current Then Ds.Font = BF
                                Ds.ImageTransparentColor = colorTrasparent

                                Ds.Image = Me.MR_ElastoPlastic_Icon
                                Ds.ImageScaling = ToolStripItemImageScaling.None
                            Else
                                ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg020"), FULx, 11)
                            End If
                        Else
                            Overflow = True
                            OverflowCount += 1
                        End If
                    End If

                Next
            ' Masonry panel templates and then RC wall templates share this case and one capacity
            ' budget, so RC walls get only the places the panels leave.
            Case formatType.MasonryPanel
                model.Elements.PanelTemplates.PrepareForSorting()
                For I = 0 To model.Elements.PanelTemplates.Count - 1
                    Dim paneltemplatex As MasonryWallTemplate = CType(model.Elements.PanelTemplates.GetSorted, MasonryWallTemplate)
                    If paneltemplatex.SatisfyNameFilter(CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex) Then
                        If Me.ToolStripDropDownButton1.DropDownItems.Count < MaxInsert Then
                            If ToForm Is Nothing Then
                                Ds = ToolStripDropDownButton1.DropDownItems.Add(paneltemplatex.Name, Nothing, evtClick)
                                Ds.Tag = paneltemplatex

                                Ds.ToolTipText = paneltemplatex.GetSummary()
                                If paneltemplatex Is Current Then Ds.Font = BF
                                Ds.ImageTransparentColor = colorTrasparent

                                Ds.Image = Me.Region_Icon
                                Ds.ImageScaling = ToolStripItemImageScaling.None
                            Else
                                ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg021"), paneltemplatex, 12)
                            End If
                        Else
                            Overflow = True
                            OverflowCount += 1
                        End If
                    End If

                Next
                model.Elements.RCWallTemplates.PrepareForSorting()
                For I = 0 To model.Elements.RCWallTemplates.Count - 1
                    Dim paneltemplatex As RCWallTemplate = CType(model.Elements.RCWallTemplates.GetSorted, RCWallTemplate)
                    If paneltemplatex.SatisfyNameFilter(CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex) Then
                        If Me.ToolStripDropDownButton1.DropDownItems.Count < MaxInsert Then
                            If ToForm Is Nothing Then
                                Ds = ToolStripDropDownButton1.DropDownItems.Add(paneltemplatex.Name, Nothing, evtClick)
                                Ds.Tag = paneltemplatex

                                Ds.ToolTipText = paneltemplatex.GetSummary()
                                If paneltemplatex Is Current Then Ds.Font = BF
                                Ds.ImageTransparentColor = colorTrasparent

                                Ds.Image = Me.RCWall_Icon
                                Ds.ImageScaling = ToolStripItemImageScaling.None
                            Else
                                ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg022"), paneltemplatex, 13)
                            End If
                        Else
                            Overflow = True
                            OverflowCount += 1
                        End If
                    End If

                Next
            ' All these frame kinds read FrameTemplates; the test below keeps the templates that
            ' match the requested kind.
            Case formatType.Frame, formatType.FrameColumn, formatType.FrameNotColumn, formatType.Frame2D, formatType.Frame2Dor3d, formatType.Tie
                model.Elements.FrameTemplates.PrepareForSorting()
                For I = 0 To model.Elements.FrameTemplates.Count - 1
                    ' Items are read by index, not through GetSorted, so they come in stored order
                    ' even though sorting was prepared.
                    Dim frametemplatex As FrameTemplate = CType(model.Elements.FrameTemplates.PastableFormatCollection(I), FrameTemplate)
                    If Me.Only3DFrameFormat AndAlso (frametemplatex.FrameType = FrameTemplate.FrameTypeEnum.Beam2D Or frametemplatex.FrameType = FrameTemplate.FrameTypeEnum.Tie) Then Continue For

                    ' Frame accepts every template, Tie only Tie, Frame2Dor3d Beam2D or Beam3D,
                    ' FrameColumn only Column, FrameNotColumn anything but Column, and Frame2D
                    ' those whose Behaviour is 2; the name filter must also pass. A Column
                    ' template shows for Frame and FrameColumn but not for FrameNotColumn.
                    If (ty = formatType.Frame OrElse (ty = formatType.Tie And (frametemplatex.FrameType = FrameTemplate.FrameTypeEnum.Tie)) OrElse (ty = formatType.Frame2Dor3d And (frametemplatex.FrameType = FrameTemplate.FrameTypeEnum.Beam2D OrElse frametemplatex.FrameType = FrameTemplate.FrameTypeEnum.Beam3D)) OrElse (ty = formatType.FrameColumn And frametemplatex.FrameType = FrameTemplate.FrameTypeEnum.Column) OrElse (ty = formatType.FrameNotColumn And Not (frametemplatex.FrameType = FrameTemplate.FrameTypeEnum.Column)) OrElse (ty = formatType.Frame2D And frametemplatex.Behaviour = 2)) AndAlso frametemplatex.SatisfyNameFilter(CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex) Then
                        If Me.ToolStripDropDownButton1.DropDownItems.Count < MaxInsert Then
                            If ToForm Is Nothing Then
                                Ds = ToolStripDropDownButton1.DropDownItems.Add(frametemplatex.Name, Nothing, evtClick)
                                Ds.Tag = frametemplatex

                                Ds.ToolTipText = frametemplatex.GetSummary()
                                If frametemplatex Is Current Then Ds.Font = BF
                                Ds.ImageTransparentColor = colorTrasparent
                                Ds.Image = Me.Frame_Icon
                                Ds.ImageScaling = ToolStripItemImageScaling.None
                            Else
                                ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg023"), frametemplatex, 14)
                            End If
                        Else
                            Overflow = True
                            OverflowCount += 1
                        End If
                    End If
                Next
            Case formatType.Foundation
                model.Elements.FoundationTemplates.PrepareForSorting()
                For I = 0 To model.Elements.FoundationTemplates.Count - 1
                    Dim foundationtemplatex As FoundationTemplate = CType(model.Elements.FoundationTemplates.GetSorted, FoundationTemplate)
                    ' Only templates whose FoundationShape is Line are listed.
                    If foundationtemplatex.SatisfyNameFilter(CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex) AndAlso foundationtemplatex.FoundationShape = FoundationTemplate.FoundationShapeEnum.Line Then
                        If Me.ToolStripDropDownButton1.DropDownItems.Count < MaxInsert Then
                            If ToForm Is Nothing Then
                                Ds = ToolStripDropDownButton1.DropDownItems.Add(foundationtemplatex.Name, Nothing, evtClick)
                                Ds.Tag = foundationtemplatex

                                Ds.ToolTipText = foundationtemplatex.GetSummary()
                                If foundationtemplatex Is Current Then Ds.Font = BF
                                Ds.ImageTransparentColor = colorTrasparent

                                Ds.Image = Me.Restraint_Icon
                                Ds.ImageScaling = ToolStripItemImageScaling.None
                            Else
                                ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg024"), foundationtemplatex, 15)
                            End If
                        Else
                            Overflow = True
                            OverflowCount += 1
                        End If
                    End If
                Next
            Case formatType.Floor
                model.Elements.FloorTemplates.PrepareForSorting()
                For I = 0 To model.Elements.FloorTemplates.Count - 1
                    Dim floortemplatex As FloorTemplate = CType(model.Elements.FloorTemplates.GetSorted, FloorTemplate)
                    If floortemplatex.SatisfyNameFilter(CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex) Then
                        If Me.ToolStripDropDownButton1.DropDownItems.Count < MaxInsert Then
                            If ToForm Is Nothing Then
                                Ds = ToolStripDropDownButton1.DropDownItems.Add(floortemplatex.Name, Nothing, evtClick)
                                Ds.Tag = floortemplatex

                                Ds.ToolTipText = floortemplatex.GetSummary()
                                If floortemplatex Is Current Then Ds.Font = BF
                                Ds.ImageTransparentColor = colorTrasparent

                                Ds.Image = Me.DrawFloors_Icon
                                Ds.ImageScaling = ToolStripItemImageScaling.None
                            Else
                                ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg025"), floortemplatex, 16)
                            End If
                        Else
                            Overflow = True
                            OverflowCount += 1
                        End If
                    End If
                Next
            Case formatType.FloorLoad
                ' Floor load areas, like the load spans and load points below, are walked with For
                ' Each, so they keep stored order and skip PrepareForSorting.
                For Each areax As FLArea In model.Elements.FloorLoadAreas
                    If areax.SatisfyNameFilter(CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex) Then
                        If Me.ToolStripDropDownButton1.DropDownItems.Count < MaxInsert Then
                            If ToForm Is Nothing Then
                                Ds = ToolStripDropDownButton1.DropDownItems.Add(areax.Name, Nothing, evtClick)
                                Ds.Tag = areax

                                Ds.ToolTipText = areax.GetSummary()
                                If areax Is Current Then Ds.Font = BF
                                Ds.ImageTransparentColor = colorTrasparent

                                Ds.Image = Me.Loads_Icon
                                Ds.ImageScaling = ToolStripItemImageScaling.None
                            Else
                                ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg026"), areax, 17)
                            End If
                        Else
                            Overflow = True
                            OverflowCount += 1
                        End If
                    End If
                Next
            Case formatType.LoadSpan
                For Each loadx As LoadSpan In model.Elements.LoadSpans
                    If loadx.SatisfyNameFilter(CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex) Then
                        If Me.ToolStripDropDownButton1.DropDownItems.Count < MaxInsert Then
                            If ToForm Is Nothing Then
                                Ds = ToolStripDropDownButton1.DropDownItems.Add(loadx.Name, Nothing, evtClick)
                                Ds.Tag = loadx

                                Ds.ToolTipText = loadx.GetSummary()
                                If loadx Is Current Then Ds.Font = BF
                                ' Load entries use a fixed Magenta transparent colour rather than
                                ' colorTrasparent.
                                Ds.ImageTransparentColor = Color.Magenta

                                Ds.Image = Me.LineLoads_Icon
                                Ds.ImageScaling = ToolStripItemImageScaling.None
                            Else
                                ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg027"), loadx, 18)
                            End If
                        Else
                            Overflow = True
                            OverflowCount += 1
                        End If
                    End If
                Next
            Case formatType.LoadPoint
                For Each loadx As LoadPoint In model.Elements.LoadPoints
                    If loadx.SatisfyNameFilter(CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex) Then
                        If Me.ToolStripDropDownButton1.DropDownItems.Count < MaxInsert Then
                            If ToForm Is Nothing Then
                                Ds = ToolStripDropDownButton1.DropDownItems.Add(loadx.Name, Nothing, evtClick)
                                Ds.Tag = loadx

                                Ds.ToolTipText = loadx.GetSummary()
                                If loadx Is Current Then Ds.Font = BF
                                Ds.ImageTransparentColor = Color.Magenta

                                Ds.Image = Me.LineLoads_Icon
                                Ds.ImageScaling = ToolStripItemImageScaling.None
                            Else
                                ' Load points share the load span caption key and group number in
                                ' the dialog, and the line-load icon in the menu.
                                ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg027"), loadx, 18)
                            End If
                        Else
                            Overflow = True
                            OverflowCount += 1
                        End If
                    End If
                Next
            Case formatType.CAMStripes
                model.Elements.CAMStripes.PrepareForSorting()
                For I = 0 To model.Elements.CAMStripes.Count - 1
                    Dim camstripex As CAMStripesTemplate = CType(model.Elements.CAMStripes.GetSorted, CAMStripesTemplate)
                    If camstripex.SatisfyNameFilter(CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex) Then
                        If Me.ToolStripDropDownButton1.DropDownItems.Count < MaxInsert Then
                            If ToForm Is Nothing Then
                                Ds = ToolStripDropDownButton1.DropDownItems.Add(camstripex.Name, Nothing, evtClick)
                                Ds.Tag = camstripex

                                Ds.ToolTipText = camstripex.GetSummary()
                                If camstripex Is Current Then Ds.Font = BF
                                Ds.ImageTransparentColor = colorTrasparent

                                Ds.Image = Me.Cam_Icon
                                Ds.ImageScaling = ToolStripItemImageScaling.None
                            Else
                                ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg028"), camstripex, 19)
                            End If
                        Else
                            Overflow = True
                            OverflowCount += 1
                        End If
                    End If
                Next
            ' Three fiber cases read the same Fibers collection and split it by ReinforceType:
            ' this one keeps Drape, Strip and DalterenIntonacoArmato, the next MuraturaArmata, the
            ' last Armox.
            Case formatType.FiberReinforce
                model.Elements.Fibers.PrepareForSorting()
                For I = 0 To model.Elements.Fibers.Count - 1
                    Dim fiberreinforcex As FibersTemplate = CType(model.Elements.Fibers.GetSorted, FibersTemplate)
                    If fiberreinforcex.ReinforceType = FibersTemplate.ReinforceTypeEnum.Drape OrElse
                       fiberreinforcex.ReinforceType = FibersTemplate.ReinforceTypeEnum.Strip OrElse
                       fiberreinforcex.ReinforceType = FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato Then

                        If fiberreinforcex.SatisfyNameFilter(CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex) Then
                            If Me.ToolStripDropDownButton1.DropDownItems.Count < MaxInsert Then
                                If ToForm Is Nothing Then
                                    Ds = ToolStripDropDownButton1.DropDownItems.Add(fiberreinforcex.Name, Nothing, evtClick)
                                    Ds.Tag = fiberreinforcex

                                    Ds.ToolTipText = fiberreinforcex.GetSummary()
                                    If fiberreinforcex Is Current Then Ds.Font = BF
                                    Ds.ImageTransparentColor = colorTrasparent

                                    Ds.Image = Me.Trame_Icon
                                    Ds.ImageScaling = ToolStripItemImageScaling.None
                                Else
                                    ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg029"), fiberreinforcex, 20)
                                End If
                            Else
                                Overflow = True
                                OverflowCount += 1
                            End If
                        End If


                    End If

                Next
            Case formatType.MasonrySteel
                ' Sorting is prepared again because this loop takes every item from GetSorted
                ' afresh.
                model.Elements.Fibers.PrepareForSorting()
                For I = 0 To model.Elements.Fibers.Count - 1
                    Dim fiberreinforcex As FibersTemplate = CType(model.Elements.Fibers.GetSorted, FibersTemplate)
                    If fiberreinforcex.ReinforceType = FibersTemplate.ReinforceTypeEnum.MuraturaArmata Then

                        If fiberreinforcex.SatisfyNameFilter(CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex) Then
                            If Me.ToolStripDropDownButton1.DropDownItems.Count < MaxInsert Then
                                If ToForm Is Nothing Then
                                    Ds = ToolStripDropDownButton1.DropDownItems.Add(fiberreinforcex.Name, Nothing, evtClick)
                                    Ds.Tag = fiberreinforcex

                                    Ds.ToolTipText = fiberreinforcex.GetSummary()
                                    If fiberreinforcex Is Current Then Ds.Font = BF
                                    Ds.ImageTransparentColor = colorTrasparent

                                    Ds.Image = Me.MasonrySteel_Icon
                                    Ds.ImageScaling = ToolStripItemImageScaling.None
                                Else
                                    ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg029"), fiberreinforcex, 21)
                                End If
                            Else
                                Overflow = True
                                OverflowCount += 1
                            End If
                        End If

                    End If
                Next
            Case formatType.Armox
                model.Elements.Fibers.PrepareForSorting()
                For I = 0 To model.Elements.Fibers.Count - 1
                    Dim fiberreinforcex As FibersTemplate = CType(model.Elements.Fibers.GetSorted, FibersTemplate)
                    If fiberreinforcex.ReinforceType = FibersTemplate.ReinforceTypeEnum.Armox Then

                        If fiberreinforcex.SatisfyNameFilter(CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex) Then
                            If Me.ToolStripDropDownButton1.DropDownItems.Count < MaxInsert Then
                                If ToForm Is Nothing Then
                                    Ds = ToolStripDropDownButton1.DropDownItems.Add(fiberreinforcex.Name, Nothing, evtClick)
                                    Ds.Tag = fiberreinforcex

                                    Ds.ToolTipText = fiberreinforcex.GetSummary()
                                    If fiberreinforcex Is Current Then Ds.Font = BF
                                    Ds.ImageTransparentColor = colorTrasparent

                                    Ds.Image = Me.Armox_Icon
                                    Ds.ImageScaling = ToolStripItemImageScaling.None
                                Else
                                    ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg029"), fiberreinforcex, 22)
                                End If
                            Else
                                Overflow = True
                                OverflowCount += 1
                            End If
                        End If

                    End If
                Next
            ' Terrain thrust templates use Spinta_Icon, which comes from the theme even without a
            ' custom theme.
            Case formatType.TerrainThrust
                model.Elements.TerrainThrustTemplates.PrepareForSorting()
                For I = 0 To model.Elements.TerrainThrustTemplates.Count - 1
                    Dim TerrainThrustX As TerrainThrustTemplate = CType(model.Elements.TerrainThrustTemplates.GetSorted, TerrainThrustTemplate)
                    If TerrainThrustX.SatisfyNameFilter(CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex) Then
                        If Me.ToolStripDropDownButton1.DropDownItems.Count < MaxInsert Then
                            If ToForm Is Nothing Then
                                Ds = ToolStripDropDownButton1.DropDownItems.Add(TerrainThrustX.Name, Nothing, evtClick)
                                Ds.Tag = TerrainThrustX

                                Ds.ToolTipText = TerrainThrustX.GetSummary()
                                If TerrainThrustX Is Current Then Ds.Font = BF
                                Ds.ImageTransparentColor = colorTrasparent

                                Ds.Image = Me.Spinta_Icon
                                Ds.ImageScaling = ToolStripItemImageScaling.None
                            Else
                                ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg030"), TerrainThrustX, 6)
                            End If
                        Else
                            Overflow = True
                            OverflowCount += 1
                        End If
                    End If

                Next
        End Select
        ' Dialog mode ends by adding the none choice under group "0" when allowed, with
        ' NothingItem's caption, then has the dialog refresh its filtered list.
        If ToForm IsNot Nothing Then
            If AllowNothing Then ToForm.AddToGroup("0", Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg031"), NothingItem.Text, Nothing, 0)
            ToForm.UpdateFilteredItems()
        End If
        ' Overflow is set only by this call's own loop, while OverflowCount may already carry
        ' hidden counts from earlier calls in a category group; either one shows the entry.
        If (Overflow OrElse OverflowCount > 0) AndAlso ShowOverflow Then
            Dim ox As ToolStripItem
            ' One hidden item gets a singular caption; otherwise the count sits between two
            ' dictionary texts. Str puts a leading space before a positive number and Trim removes
            ' it, so 6 becomes "6".
            If OverflowCount = 1 Then
                ox = ToolStripDropDownButton1.DropDownItems.Add(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg032"), SM_Format_dialog_Icon, evtClickOverflow)
            Else
                ox = ToolStripDropDownButton1.DropDownItems.Add(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg033") & Trim(Str(OverflowCount)) & Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg034"), SM_Format_dialog_Icon, evtClickOverflow)
            End If
            ox.ImageTransparentColor = colorTrasparent

            ox.ForeColor = Drawing.Color.Blue
            ox.ImageScaling = ToolStripItemImageScaling.None
        End If
    End Sub

    ''' <summary>
    ''' Collection version of the kind overload: one loop over any PastableFormatCollection, one
    ''' image for every entry and one dialog group. It records nothing in SavedTypes.
    ''' </summary>
    Private Sub AddFormats(ByVal collection As PastableFormatCollection, ByVal frmtImage As Image, Optional ByVal SteelPurpose As SteelPurposeEnum = SteelPurposeEnum.All, Optional ByVal ToForm As frmFormatInput = Nothing, Optional ByVal ShowOverflow As Boolean = True, Optional ByRef OverflowCount As Integer = 0, Optional ByVal ImageTransparentColor As ColorRef = Nothing)
        Dim colorTrAnsparent5 As Drawing.Color
        ' A given transparent colour wins; otherwise colorTrasparent, White or Magenta depending
        ' on the theme.
        If ImageTransparentColor Is Nothing Then
            colorTrAnsparent5 = colorTrasparent
        Else
            colorTrAnsparent5 = ImageTransparentColor.Color
        End If

        Dim Ds As ToolStripDropDownItem
        Dim I As Integer
        Dim BF As Drawing.Font = GetBoldFont()
        Dim MaxInsert As Int32 = 7
        If ToForm IsNot Nothing Then MaxInsert = 500
        Dim Overflow = False
        collection.PrepareForSorting()
        For I = 0 To collection.Count - 1
            Dim formatox As PastableFormat = collection.GetSorted()
            If formatox.SatisfyNameFilter(CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex) Then
                If Me.ToolStripDropDownButton1.DropDownItems.Count < MaxInsert Then
                    If ToForm Is Nothing Then
                        Ds = ToolStripDropDownButton1.DropDownItems.Add(formatox.Name, Nothing, evtClick)
                        Ds.Tag = formatox
                        Ds.ToolTipText = formatox.GetSummary()
                        If formatox Is Current Then Ds.Font = BF
                        Ds.ImageTransparentColor = colorTrAnsparent5

                        Ds.Image = frmtImage
                        Ds.ImageScaling = ToolStripItemImageScaling.None
                    Else
                        ToForm.AddToGroup(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg035"), formatox, 1)
                    End If
                Else
                    Overflow = True
                    OverflowCount += 1
                End If
            End If
        Next
        If ToForm IsNot Nothing Then
            If AllowNothing Then ToForm.AddToGroup("0", Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg036"), NothingItem.Text, Nothing, 0)
            ToForm.UpdateFilteredItems()
        End If
        ' Only this call's own Overflow is tested, since PrepareCollection and ShowDialogForm each
        ' call this overload once rather than in a group.
        If Overflow And ShowOverflow Then
            Dim ox As ToolStripItem
            If OverflowCount = 1 Then
                ox = ToolStripDropDownButton1.DropDownItems.Add(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg037"), SM_Format_dialog_Icon, evtClickOverflow)
            Else
                ox = ToolStripDropDownButton1.DropDownItems.Add(Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg038") & Trim(Str(OverflowCount)) & Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg039"), SM_Format_dialog_Icon, evtClickOverflow)
            End If
            ox.ForeColor = Drawing.Color.Blue
            ox.ImageScaling = ToolStripItemImageScaling.None
            ox.ImageTransparentColor = colorTrasparent
        End If
    End Sub

    ''' <summary>
    ''' Appends a group of kinds. Every call but the last passes ShowOverflow False, so one overflow
    ''' entry carrying the group total ends the list.
    ''' </summary>
    Private Sub AddFormats(ByVal cty As catFilterType)
        ' Shared hidden count. Materials with 2 masonry, 3 steel, 1 concrete and 0 HLE after three
        ' header entries: masonry reaches count 5, steel adds two to reach 7 and hides one,
        ' concrete hides one, and the HLE call sees NSS 2 and shows a plural entry with 2.
        Dim NSS As Int32 = 0
        Select Case cty
            Case catFilterType.Materials
                AddFormats(formatType.MasonryMaterial, , , False, NSS)
                AddFormats(formatType.SteelMaterial, , , False, NSS)
                AddFormats(formatType.ConcreteMaterial, , , False, NSS)
                AddFormats(formatType.HLEMaterial, , , , NSS)
            Case catFilterType.HLEMaterials
                AddFormats(formatType.HLEMaterial, , , , NSS)
            Case catFilterType.MaterialsForHomogeneous
                AddFormats(formatType.SteelMaterial, SteelPurposeEnum.OnlySteelWorks, , False, NSS)
                AddFormats(formatType.HLEMaterial, , , , NSS)
            Case catFilterType.MaterialsForComposite
                AddFormats(formatType.ConcreteMaterial, , , , NSS)
            Case catFilterType.MaterialsForReinforcement
                AddFormats(formatType.SteelMaterial, SteelPurposeEnum.OnlyReinforcesConcrete, , , NSS)
            Case catFilterType.Sections
                AddFormats(formatType.FrameSection, , , False, NSS)
                AddFormats(formatType.FloorSection, , , , NSS)
            Case catFilterType.SectionsForFrames
                AddFormats(formatType.FrameSection, , , , NSS)
            Case catFilterType.SectionsForFloors
                AddFormats(formatType.FloorSection, , , , NSS)
            Case catFilterType.FULaws
                AddFormats(formatType.FULinear, , , False, NSS)
                AddFormats(formatType.FUElastoPlastic, , , , NSS)
            Case catFilterType.MRLaws
                AddFormats(formatType.MRLinear, , , False, NSS)
                AddFormats(formatType.MRElastoPlastic, , , , NSS)
            Case catFilterType.CAM
                AddFormats(formatType.CAMStripes, , , , NSS)
            Case catFilterType.Fiber
                AddFormats(formatType.FiberReinforce, , , False, NSS)
                AddFormats(formatType.MasonrySteel, , , False, NSS)
                AddFormats(formatType.Armox, , , , NSS)

        End Select
    End Sub

#End Region

#Region "Update UI"
    ''' <summary>
    ''' Draws the button from the current state: when Current is Nothing, the default, various or
    ''' none caption with the none icon, default tested first; otherwise the format's name and
    ''' image.
    ''' </summary>
    Private Sub UpdateDisplay()
        If Current Is Nothing Then
            If CurrentDefault Then
                ToolStripDropDownButton1.Text = Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg040")
                ToolStripDropDownButton1.Image = NoFormat_Icon
                ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                ToolStripDropDownButton1.ImageTransparentColor = Color.Magenta
            ElseIf CurrentVarious Then
                ToolStripDropDownButton1.Text = Language.GetFromDictionary("cFormatInput", "cFormatInput_Msg041")
                ToolStripDropDownButton1.Image = NoFormat_Icon
                ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                ToolStripDropDownButton1.ImageTransparentColor = Color.Magenta
            Else
                ToolStripDropDownButton1.Text = NoFormatString
                ToolStripDropDownButton1.Image = NoFormat_Icon
                ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                ToolStripDropDownButton1.ImageTransparentColor = Color.Magenta
            End If
        Else
            ' ToolStrip1.Tag ends up holding the format object itself.
            ToolStripDropDownButton1.Text = Current.Name
            ToolStrip1.Tag = Current
            ' The format's own image and transparent colour come first; the kinds listed below
            ' replace them with this control's icon and colorTrasparent, and any other kind keeps
            ' its own.
            ToolStripDropDownButton1.Image = Current.GetImage()
            ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None

            ToolStripDropDownButton1.ImageTransparentColor = Current.GetImageTransparentColor()

            Select Case Current.FormatType
                Case formatType.MasonryPanel
                    ToolStripDropDownButton1.ImageTransparentColor = colorTrasparent

                    ToolStripDropDownButton1.Image = Region_Icon
                    ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                Case formatType.RCWall
                    ToolStripDropDownButton1.ImageTransparentColor = colorTrasparent

                    ToolStripDropDownButton1.Image = RCWall_Icon
                    ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                Case formatType.Floor
                    ToolStripDropDownButton1.ImageTransparentColor = colorTrasparent

                    ToolStripDropDownButton1.Image = DrawFloors_Icon
                    ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                Case formatType.Frame
                    ToolStripDropDownButton1.ImageTransparentColor = colorTrasparent

                    ToolStripDropDownButton1.Image = Frame_Icon
                    ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                Case formatType.Foundation
                    ToolStripDropDownButton1.ImageTransparentColor = colorTrasparent

                    ToolStripDropDownButton1.Image = Restraint_Icon
                    ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                Case formatType.NLink
                    ToolStripDropDownButton1.ImageTransparentColor = colorTrasparent

                    ToolStripDropDownButton1.Image = NLink_Icon
                    ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                Case formatType.ConcreteMaterial
                    ToolStripDropDownButton1.ImageTransparentColor = colorTrasparent

                    ToolStripDropDownButton1.Image = Concrete_Icon
                    ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                Case formatType.SteelMaterial
                    ToolStripDropDownButton1.ImageTransparentColor = colorTrasparent

                    ' The steel icon follows its purpose; another purpose keeps the format's own
                    ' image set above.
                    Select Case DirectCast(Current, SteelMaterial).Purpose
                        Case SteelMaterial.SteelPurpose.ReinforcedConcrete
                            ToolStripDropDownButton1.Image = Steel_rc_Icon
                        Case SteelMaterial.SteelPurpose.SteelWorks
                            ToolStripDropDownButton1.Image = Steel_sw_Icon
                    End Select
                    ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                Case formatType.MasonryMaterial
                    ToolStripDropDownButton1.ImageTransparentColor = colorTrasparent
                    ToolStripDropDownButton1.Image = Materials_Icon
                    ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                Case formatType.HLEMaterial
                    ToolStripDropDownButton1.ImageTransparentColor = colorTrasparent
                    ToolStripDropDownButton1.Image = HLE_Material_Icon
                    ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                Case formatType.FrameSection
                    ToolStripDropDownButton1.ImageTransparentColor = colorTrasparent

                    ToolStripDropDownButton1.Image = Sections_Icon
                    ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                Case formatType.FloorSection
                    ToolStripDropDownButton1.ImageTransparentColor = colorTrasparent

                    ToolStripDropDownButton1.Image = SectionsFloor_Icon
                    ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                Case formatType.FULinear
                    ToolStripDropDownButton1.ImageTransparentColor = colorTrasparent

                    ToolStripDropDownButton1.Image = FU_Linear_Icon
                    ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                Case formatType.FUElastoPlastic
                    ToolStripDropDownButton1.ImageTransparentColor = colorTrasparent

                    ToolStripDropDownButton1.Image = FU_ElastoPlastic_Icon
                    ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                Case formatType.FloorLoad
                    ToolStripDropDownButton1.ImageTransparentColor = colorTrasparent

                    ToolStripDropDownButton1.Image = Loads_Icon
                    ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                Case formatType.LoadSpan
                    ToolStripDropDownButton1.ImageTransparentColor = colorTrasparent

                    ToolStripDropDownButton1.Image = LineLoads_Icon
                    ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                Case formatType.CAMStripes
                    ToolStripDropDownButton1.ImageTransparentColor = colorTrasparent

                    ToolStripDropDownButton1.Image = Cam_Icon
                    ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                Case formatType.FiberReinforce
                    ToolStripDropDownButton1.ImageTransparentColor = colorTrasparent
                    ToolStripDropDownButton1.Image = Trame_Icon
                    ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                Case formatType.MasonrySteel
                    ToolStripDropDownButton1.ImageTransparentColor = colorTrasparent
                    ToolStripDropDownButton1.Image = MasonrySteel_Icon
                    ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                Case formatType.Armox
                    ToolStripDropDownButton1.ImageTransparentColor = colorTrasparent
                    ToolStripDropDownButton1.Image = Armox_Icon
                    ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None

            End Select

        End If
    End Sub

    ''' <summary>
    ''' Sets the choice and clears the default and various states; DoTheEvent decides whether
    ''' ValueChanged is raised. It does not rebuild the menu, so the bold marker moves only at the
    ''' next RefreshFormats.
    ''' </summary>
    Public Sub SetFormat(ByVal f As PastableFormat, Optional ByVal DoTheEvent As Boolean = False)
        Current = f
        CurrentDefault = False
        CurrentVarious = False
        If Current IsNot Nothing Then
            ' UpdateDisplay runs after this and, for a non-null format, replaces this tag with the
            ' format object.
            ToolStrip1.Tag = Current.my_color
        Else
            ToolStrip1.Tag = Nothing
        End If
        UpdateDisplay()
        If DoTheEvent Then RaiseEvent ValueChanged()
    End Sub
#End Region

    ''' <summary>
    ''' Picks the default state if allowed, else the first enabled entry from index 3 whose Tag
    ''' holds a format, without raising ValueChanged. If no entry qualifies, the choice is left as
    ''' it was.
    ''' </summary>
    Public Sub SetFirstValid()
        If AllowDefault Then
            Current = Nothing
            ToolStrip1.Tag = Nothing
            CurrentDefault = True
            UpdateDisplay()
        Else
            If ToolStripDropDownButton1.DropDownItems.Count > 3 Then
                For i As Int32 = 3 To ToolStripDropDownButton1.DropDownItems.Count - 1
                    ' A Nothing tag rules out the none, default and various entries, and also the
                    ' placeholder and overflow entry, whose Tag is never set.
                    If ToolStripDropDownButton1.DropDownItems(i).Enabled And ToolStripDropDownButton1.DropDownItems(i).Tag IsNot Nothing Then
                        SetFormat(ToolStripDropDownButton1.DropDownItems(i).Tag)
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches to the various state when allowed. CurrentDefault is not cleared here, and
    ''' UpdateDisplay tests it first.
    ''' </summary>
    Public Sub SetVarious()
        If AllowVarious Then
            Current = Nothing
            ToolStrip1.Tag = Nothing
            CurrentVarious = True
            UpdateDisplay()
        Else
            ' Raises a run-time error through the Error statement when various is not allowed.
            Error 200
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing for none, default and various alike; CurrentDefault and CurrentVarious tell
    ''' them apart.
    ''' </summary>
    Public Function GetFormat() As PastableFormat
        Return Current
    End Function

    ''' <summary>
    ''' Field initialisers run before the constructor body, so applyTheme can replace these resource
    ''' icons with theme icons.
    ''' </summary>
    Public NoFormat_Icon As Image = My.Resources.Resources.NoFormat
    Public HLE_Material_Icon As Image = My.Resources.Resources.HLE_Material
    Public Materials_Icon As Image = My.Resources.Resources.Materials
    Public Steel_rc_Icon As Image = My.Resources.Resources.Steel_rc
    Public Steel_sw_Icon As Image = My.Resources.Resources.Steel_sw
    Public Concrete_Icon As Image = My.Resources.Resources.Concrete
    Public SectionsFloor_Icon As Image = My.Resources.Resources.SectionsFloor
    Public Sections_Icon As Image = My.Resources.Sections
    Public FU_ElastoPlastic_Icon As Image = My.Resources.Resources.FU_ElastoPlastic
    Public FU_Linear_Icon As Image = My.Resources.Resources.FU_Linear
    Public MR_Linear_Icon As Image = My.Resources.Resources.MR_Linear
    Public Frame_Icon As Image = My.Resources.Resources.Frame
    Public MR_ElastoPlastic_Icon As Image = My.Resources.Resources.MR_ElastoPlastic
    Public Region_Icon As Image = My.Resources.Region
    Public Loads_Icon As Image = My.Resources.Resources.Loads
    Public DrawFloors_Icon As Image = My.Resources.Resources.DrawFloor
    Public Cam_Icon As Image = My.Resources.Resources.cam
    Public Trame_Icon As Image = My.Resources.Resources.trame
    Public LineLoads_Icon As Image = My.Resources.Resources.LineLoad
    Public Restraint_Icon As Image = My.Resources.Restraint
    Public RCWall_Icon As Image = My.Resources.RCWall
    Public NLink_Icon As Image = My.Resources.Resources.NLink
    Public SM_Format_dialog_Icon As Image = My.Resources.sm_format_dialog
    ''' <summary>
    ''' Taken from the theme even when no custom theme is active, and applyTheme does not replace
    ''' it.
    ''' </summary>
    Public Spinta_Icon As Image = ColorManagement.Theme.Theme_Spinta_Icon_16
    Public MasonrySteel_Icon As Image = My.Resources.Resources.muro_armato48
    Public Armox_Icon As Image = My.Resources.Resources.armox_icon48
    ''' <summary>
    ''' Transparent colour for most entry and button icons: White by default, Magenta under a custom
    ''' theme.
    ''' </summary>
    Private colorTrasparent As Drawing.Color = Drawing.Color.White
    ''' <summary>
    ''' One shared handler for every format, none, default and various entry, so OnMenuClick tells
    ''' them apart by reference and by Tag.
    ''' </summary>
    Private evtClick As New System.EventHandler(AddressOf OnMenuClick)
    ''' <summary>
    ''' Applies a clicked entry: default, various, a blocked RC wall template, or else the entry's
    ''' Tag, which is a format or Nothing for the none entry.
    ''' </summary>
    Private Sub OnMenuClick(ByVal sender As Object, ByVal e As EventArgs)
        CurrentDefault = False
        CurrentVarious = False
        If DirectCast(sender, ToolStripMenuItem) Is DefaultItem Then
            'evento di default
            CurrentDefault = True
            Current = Nothing
        ElseIf AllowVarious And DirectCast(sender, ToolStripMenuItem) Is VariousItem Then
            SetVarious()
        ElseIf Not Me.model.UserInfo.MixedStructuresAddOn AndAlso TypeOf DirectCast(sender, ToolStripMenuItem).Tag Is RCWallTemplate Then
            ShowMessage.CustomBoxMsgs("cFormatInput_notdisponibrcwall", MsgBoxStyle.Exclamation, "3DMacro")
        Else
            SetFormat(DirectCast(sender, ToolStripMenuItem).Tag)
        End If
        ' Rebuilding moves the bold marker to the new choice. The rebuild goes through a prepare
        ' call, which resets AllowVarious, and also AllowDefault when it is prepare_first;
        ' RefreshFormats restores them and the default selection.
        RefreshFormats()
        RaiseEvent ValueChanged()
    End Sub

    ''' <summary>
    ''' Click handler for the overflow entries that AddFormats appends.
    ''' </summary>
    Private evtClickOverflow As New System.EventHandler(AddressOf OnOverflowClick)
    Private Sub OnOverflowClick(ByVal sender As Object, ByVal e As EventArgs)
        ShowDialogForm()
    End Sub

#Region "Eventi UI"
    ''' <summary>
    ''' Emptying the box fires TextChanged, which clears CurrentNameFilter and rebuilds, so the next
    ''' opening starts unfiltered.
    ''' </summary>
    Private Sub ToolStripDropDownButton1_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripDropDownButton1.DropDownClosed
        ToolStripTextBox1.Text = "" 'svuota filtro 
    End Sub

    ''' <summary>
    ''' Rebuilds on every opening so the menu shows the model's present formats.
    ''' </summary>
    Private Sub ToolStripDropDownButton1_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripDropDownButton1.DropDownOpening
        RefreshFormats()
    End Sub

    ''' <summary>
    ''' Stores the hover state in the button's Tag and repaints; MouseLeave sets it back to False.
    ''' </summary>
    Private Sub ToolStripDropDownButton1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripDropDownButton1.MouseEnter
        ToolStripDropDownButton1.Tag = True
        ToolStripDropDownButton1.Invalidate()

    End Sub

    Private Sub ToolStripDropDownButton1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripDropDownButton1.MouseLeave
        ToolStripDropDownButton1.Tag = False
        ToolStripDropDownButton1.Invalidate()
    End Sub

    ''' <summary>
    ''' Each edit of the filter text rebuilds the menu with the new text.
    ''' </summary>
    Private Sub ToolStripTextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripTextBox1.TextChanged
        CurrentNameFilter = ToolStripTextBox1.Text
        RefreshFormats()
    End Sub

    ''' <summary>
    ''' Ignored while SuspendCformatinputChanged is True; otherwise rebuilds with the present text
    ''' and returns focus to the filter box.
    ''' </summary>
    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        If SuspendCformatinputChanged = True Then Return
        CurrentNameFilter = ToolStripTextBox1.Text
        RefreshFormats()
        ToolStripTextBox1.Focus()
    End Sub

    ''' <summary>
    ''' The toolbar button opens the same full dialog as the overflow entry.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        ShowDialogForm()
    End Sub


#End Region

    ''' <summary>
    ''' Opens the full list: frmFormatInput is prepared with the filter and its mode, receives every
    ''' recorded kind and the collection without the menu cap, selects Current, and is shown modally
    ''' and then disposed.
    ''' </summary>
    Private Sub ShowDialogForm()
        ' Clearing the box runs TextChanged when it held text, emptying CurrentNameFilter and
        ' rebuilding the menu, so the dialog receives the emptied filter.
        ToolStripTextBox1.Text = ""
        Dim frm As New frmFormatInput
        frm.Prepare(Me, CurrentNameFilter, Me.ToolStripComboBox1.SelectedIndex)
        ' Every kind is replayed with the single SavedSteelPurpose; OverflowCount starts at its
        ' default 0 on each call.
        For j As Int32 = 0 To nSavedTypes - 1
            AddFormats(SavedTypes(j), SavedSteelPurpose, frm)
        Next
        ' The collection path saved no kinds, so its collection is added here instead.
        If prepare_type = PrepareType.Collection AndAlso Not Me.my_collection Is Nothing Then
            AddFormats(Me.my_collection, Me.my_collection_image, , frm)
        End If
        frm.SelectItem(Me.Current)
        frm.ShowDialog(Me)
        frm.Dispose()
    End Sub

    Private Sub ToolStripTextBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripTextBox1.Click

    End Sub

    ''' <summary>
    ''' Components have to exist before InitDictionary fills their texts, and applyTheme runs last
    ''' so theme icons replace the resource ones before any prepare builds entries.
    ''' </summary>
    Public Sub New()

        InitializeComponent()
        Me.InitDictionary()
        Me.applyTheme()
    End Sub

    ''' <summary>
    ''' Sets localised tooltips and the filter-mode combo box entries; after this its SelectedIndex
    ''' ranges from 0 to 2.
    ''' </summary>
    Private Sub InitDictionary()
        ToolStripDropDownButton1.ToolTipText = Language.GetFromDictionary("cFormatInput", "ToolStripDropDownButton1", "Text", "Controls")
        ToolStripTextBox1.ToolTipText = Language.GetFromDictionary("cFormatInput", "ToolStripTextBox1", "TooltipText", "Controls")
        ' Clearing first leaves exactly three entries however many were there before.
        Me.ToolStripComboBox1.Items.Clear()
        ToolStripComboBox1.Items.Add(Language.GetFromDictionary("cFormatInput", "ToolStripComboBox1_Item1", "Text", "Controls"))
        ToolStripComboBox1.Items.Add(Language.GetFromDictionary("cFormatInput", "ToolStripComboBox1_Item2", "Text", "Controls"))
        ToolStripComboBox1.Items.Add(Language.GetFromDictionary("cFormatInput", "ToolStripComboBox1_Item3", "Text", "Controls"))
        ToolStripComboBox1.ToolTipText = Language.GetFromDictionary("cFormatInput", "ToolStripComboBox1", "TooltipText", "Controls")

    End Sub


End Class
