' Provides a settings form and the masonry typology types for a regulation. The form copies a
' RegulationITA05's importance, zone, soil and damage-type values into combo boxes, and its change
' handlers write each selection back to that object and show the matching description. A
' collection holds typologies, records each one's list position and finds them by brief name
' ignoring case. A typology subclass stores five corrective coefficients, each paired with a flag
' that says whether a positive value was supplied.
Imports System.Drawing
Imports System.Windows.Forms

Public Class RegulationSettingsITA05

    ''' <summary>
    ''' Set only by Sett; every SelectedIndexChanged handler reads and writes through it.
    ''' </summary>
    Dim reg As RegulationITA05

    Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub


    Public Sub Sett(ByVal r As RegulationITA05)

        ' Stored before any SelectedIndex is set below, because setting an index raises the change
        ' handlers, which use reg.
        reg = r
        NewBuild.Checked = r.NewBuilding
        Existing.Checked = Not r.NewBuilding

        ' Only the factors 1.0, 1.2 and 1.4 map to combo items 0 to 2; any other value is logged
        ' as a model warning and replaced by 1.0.
        Select Case reg.Importance
            Case 1.0!
                Importance.SelectedIndex = 0
            Case 1.2!
                Importance.SelectedIndex = 1
            Case 1.4!
                Importance.SelectedIndex = 2
            Case Else
                reg.model.AddWarning(lang3dm.Language.GetFromDictionary("RegulationSettingsITA05", "RegulationSettingsITA05_Msg001") & BaseLyr.UtilBase.FormatStd(reg.Importance) & lang3dm.Language.GetFromDictionary("RegulationSettingsITA05", "RegulationSettingsITA05_Msg002") & vbCr & lang3dm.Language.GetFromDictionary("RegulationSettingsITA05", "RegulationSettingsITA05_Msg003"))
                ' The regulation is reset as well as the combo, so the model and the form agree on
                ' 1.0.
                reg.Importance = 1.0!
                Importance.SelectedIndex = 0
        End Select

        ' The stored value is used directly as a combo index, so it must lie within the item
        ' range, as must Zone and Soil below.
        ComboBox1.SelectedIndex = reg.BuildingTypeForDamage

        Zone.SelectedIndex = r.Zone
        Soil.SelectedIndex = r.Soil

    End Sub

    Private Sub Importance_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Importance.SelectedIndexChanged
        ' Mirrors the mapping in Sett; an index outside 0 to 2 leaves reg.Importance unchanged,
        ' though the description is still refreshed.
        Select Case Importance.SelectedIndex
            Case 0 : reg.Importance = 1.0!
            Case 1 : reg.Importance = 1.2!
            Case 2 : reg.Importance = 1.4!
        End Select
        TextBox3.Text = reg.GetImportanceDescription
    End Sub

    Private Sub Zone_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Zone.SelectedIndexChanged
        reg.Zone = Zone.SelectedIndex
        TextBox2.Text = reg.GetZoneDescription
    End Sub

    Private Sub Soil_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Soil.SelectedIndexChanged
        reg.Soil = Soil.SelectedIndex
        TextBox1.Text = reg.GetSoilDescription
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        reg.BuildingTypeForDamage = ComboBox1.SelectedIndex
        TextBox4.Text = reg.GetTypeForDamageDescription
    End Sub
End Class
Public Class MasonryTypologyCollection
    Inherits CollectionBase

    Public Sub Add(ByVal MasonryTypology As MasonryTypology)
        Me.List.Add(MasonryTypology)
        ' Index is the position just taken: after two earlier adds, the third typology gets Index
        ' 2.
        MasonryTypology.Index = Me.List.Count - 1
    End Sub

    ''' <summary>
    ''' An index outside 0 to Count-1 shows a localized message and removes nothing, rather than
    ''' raising an exception.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is a id at the supplied index.
        If index > Me.Count - 1 Or index < 0 Then
            ' If no MasonryTypology exists, a messagebox is shown and the operation 
            ' is cancelled.
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("MasonryTypologyCollection", "MasonryTypologyCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            Me.List.RemoveAt(index)
        End If
    End Sub

    Default Public Property MasonryTypologyCollection(ByVal index As Integer) As MasonryTypology
        Get
            ' The cast assumes every item is a MasonryTypology.
            Return CType(Me.List(index), MasonryTypology)
        End Get
        Set(ByVal Value As MasonryTypology)
            Me.List(index) = Value
        End Set
    End Property

    Public Function Find(ByVal BriefName As String) As MasonryTypology
        ' Both sides are uppercased, so "abc" matches a Brief of "Abc"; the first match in list
        ' order is returned, and Nothing is returned when none matches.
        BriefName = UCase(BriefName)
        For Each Tipol As MasonryTypology In Me.List
            If UCase(Tipol.Brief) = BriefName Then
                Return Tipol
            End If
        Next
        Return Nothing
    End Function
End Class

Public Class RegITA03_MasonryTypology
    Inherits MasonryTypology

    ''' <summary>
    ''' Each flag is True only when the constructor received a positive value for the matching
    ''' coefficient.
    ''' </summary>
    Public ValidCCMaltaBuona, ValidCCRicorsiListature, ValidCCConnessioniTrasversali, ValidCCIniezioniDiMalta, ValidCCIntonacoArmato As Boolean

    ''' <summary>
    ''' A coefficient that was not supplied as positive holds 1.0.
    ''' </summary>
    Public CCMaltaBuona, CCRicorsiListature, CCConnessioniTrasversali, CCIniezioniDiMalta, CCIntonacoArmato As Single


    ''' <summary>
    ''' Copies the stiffness, strength and weight ranges into the base fields, and leaves Texture as
    ''' Nothing while keeping its width and height.
    ''' </summary>
    Public Sub New(ByVal description_ As String, ByVal brief_ As String, ByVal Image_ As Image, ByVal TextureWidth As Single, ByVal TextureHeight As Single, ByVal device As Microsoft.DirectX.Direct3D.Device, ByVal Emin_ As Single, ByVal Emax_ As Single, ByVal Gmin_ As Single, ByVal Gmax_ As Single, ByVal fmmin_ As Single, ByVal fmmax_ As Single, ByVal tau0min_ As Single, ByVal tau0max_ As Single, ByVal w_ As Single, ByVal CCMaltaBuona_ As Single, ByVal CCRicorsiListature_ As Single, ByVal CCConnessioniTrasversali_ As Single, ByVal CCIniezioniDiMalta_ As Single, ByVal CCIntonacoArmato_ As Single)
        MyBase.New()
        Me.Description = description_
        Me.Brief = brief_
        Me.Image = Image_
        Me.Texture = Nothing
        Me.txWidth = TextureWidth
        Me.txHeight = TextureHeight
        Me.Emin = Emin_
        Me.Emax = Emax_
        Me.Gmin = Gmin_
        Me.Gmax = Gmax_
        Me.fmmin = fmmin_
        Me.fmmax = fmmax_
        Me.tau0min = tau0min_
        Me.tau0max = tau0max_
        Me.w = w_

        ' A positive input is kept and flagged valid; zero or a negative value gives 1.0 and
        ' False. For example, 1.5 gives 1.5 and True, while 0 gives 1.0 and False. The same rule
        ' is applied to the four coefficients that follow.
        If CCMaltaBuona_ > 0.0! Then
            Me.CCMaltaBuona = CCMaltaBuona_
            Me.ValidCCMaltaBuona = True
        Else
            Me.CCMaltaBuona = 1.0!
            Me.ValidCCMaltaBuona = False
        End If

        If CCRicorsiListature_ > 0.0! Then
            Me.CCRicorsiListature = CCRicorsiListature_
            Me.ValidCCRicorsiListature = True
        Else
            Me.CCRicorsiListature = 1.0!
            Me.ValidCCRicorsiListature = False
        End If

        If CCConnessioniTrasversali_ > 0.0! Then
            Me.CCConnessioniTrasversali = CCConnessioniTrasversali_
            Me.ValidCCConnessioniTrasversali = True
        Else
            Me.CCConnessioniTrasversali = 1.0!
            Me.ValidCCConnessioniTrasversali = False
        End If

        If CCIniezioniDiMalta_ > 0.0! Then
            Me.CCIniezioniDiMalta = CCIniezioniDiMalta_
            Me.ValidCCIniezioniDiMalta = True
        Else
            Me.CCIniezioniDiMalta = 1.0!
            Me.ValidCCIniezioniDiMalta = False
        End If

        If CCIntonacoArmato_ > 0.0! Then
            Me.CCIntonacoArmato = CCIntonacoArmato_
            Me.ValidCCIntonacoArmato = True
        Else
            Me.CCIntonacoArmato = 1.0!
            Me.ValidCCIntonacoArmato = False
        End If

    End Sub

    Public Overrides Function ToString() As String
        Return Description
    End Function

    ''' <summary>
    ''' Unset coefficients already hold 1.0, so the result is 1.0 for any coefficient that was not
    ''' supplied, and also for any id not listed here.
    ''' </summary>
    Public Overrides Function GetCC(ByVal id As Regulation.CCIDEnum) As Single
        Select Case id
            Case Regulation.CCIDEnum.ConnessioniTrasversali : Return CCConnessioniTrasversali
            Case Regulation.CCIDEnum.IniezioniDiMalta : Return CCIniezioniDiMalta
            Case Regulation.CCIDEnum.IntonacoArmato : Return CCIntonacoArmato
            Case Regulation.CCIDEnum.MaltaBuona : Return CCMaltaBuona
            Case Regulation.CCIDEnum.RicorsiListature : Return CCRicorsiListature
            Case Else : Return 1.0!
        End Select
    End Function

    ''' <summary>
    ''' Any id not listed here is reported as invalid, matching the 1.0 that GetCC returns for it.
    ''' </summary>
    Public Overrides Function IsValidCC(ByVal id As Regulation.CCIDEnum) As Boolean
        Select Case id
            Case Regulation.CCIDEnum.ConnessioniTrasversali : Return ValidCCConnessioniTrasversali
            Case Regulation.CCIDEnum.IniezioniDiMalta : Return ValidCCIniezioniDiMalta
            Case Regulation.CCIDEnum.IntonacoArmato : Return ValidCCIntonacoArmato
            Case Regulation.CCIDEnum.MaltaBuona : Return ValidCCMaltaBuona
            Case Regulation.CCIDEnum.RicorsiListature : Return ValidCCRicorsiListature
            Case Else : Return False
        End Select
    End Function

End Class
