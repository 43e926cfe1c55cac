' Shows a grid of picture choices and writes the user's pick back into a combo box supplied by the
' caller. The choices are either the masonry typologies of the model's current regulation or the
' model's user textures. Prepare or PrepareTexture must run first. Each stores the combo box, adds
' a fixed first entry and then the items, preselects the combo's current index, and sets the flags
' that map container indices to combo indices. The selection-changed handler records the chosen
' index, and the OK handler converts it back and assigns it to the combo.
Imports lang3dm.Language

Public Class frmMasonryTypology
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' The combo box is read for the initial selection and written to when the user presses OK.
    ''' </summary>
    Private ComboBox As System.Windows.Forms.ComboBox
    Private TypologyAvailable As Boolean
    Private NoneAvailable As Boolean
    ''' <summary>
    ''' Holds the container index plus one when TypologyAvailable or NoneAvailable is set, and the
    ''' raw index otherwise; UserOk undoes the offset.
    ''' </summary>
    Private CurrentSelectedIndex As Integer = 0
    ''' <summary>
    ''' Set only in advanced texture mode, where a combo index n above zero maps to container child
    ''' n+1.
    ''' </summary>
    Private AdvancedShift As Boolean = False

    Public Sub Prepare(ByVal model As Model, ByVal cb As System.Windows.Forms.ComboBox)
        Me.Text = GetFromDictionary("frmMasonryTypology", "frmMasonryTypology_Msg001")
        Me.Size = New System.Drawing.Size(815, 594)
        ComboBox = cb
        CPictureChoiceContainer1.Prepare(ToolTip1)
        Dim selectedIndex As Integer = ComboBox.SelectedIndex
        Dim Regulation As Regulation = model.Regulations.RegulationCollection(model.CurrentRegulation)
        ' This fixed first entry has no image and sits at index 0, so the combo's index is used
        ' unchanged as the container index.
        CPictureChoiceContainer1.Add(GetFromDictionary("frmMasonryTypology", "frmMasonryTypology_Msg002"), GetFromDictionary("frmMasonryTypology", "frmMasonryTypology_Msg003"), Nothing, 1, 1)
        For Each Typology As MasonryTypology In Regulation.MasonryTypologies
            CPictureChoiceContainer1.Add(Typology.Brief, Typology.Description, Typology.Image, Typology.txWidth, Typology.txHeight)
        Next
        TypologyAvailable = False
        NoneAvailable = True
        CPictureChoiceContainer1.SelectChild(selectedIndex)
        ' InitDictionary runs last, so its caption replaces the one set at the top of this method.
        InitDictionary()
    End Sub

    Private Sub InitDictionary()
        Me.Text = GetFromDictionary("frmMasonryTypology", "this", "Text", "Controls")
    End Sub


    Public Sub PrepareTexture(ByVal model As Model, ByVal cb As System.Windows.Forms.ComboBox, ByVal FromTypology As Boolean, ByVal AdvancedMode As Boolean)
        Me.Text = GetFromDictionary("frmMasonryTypology", "frmMasonryTypology_Msg004")
        Me.Size = New System.Drawing.Size(815, 594)
        ComboBox = cb
        CPictureChoiceContainer1.Prepare(ToolTip1)
        Dim selectedIndex As Integer = ComboBox.SelectedIndex
        If AdvancedMode Then
            If Not FromTypology Then
                AdvancedShift = True
                ' Example: combo index 2 preselects container child 3. On OK, child 3 gives
                ' CurrentSelectedIndex 3, which UserOk turns back into 2. Index 0 stays 0 both
                ' ways.
                If selectedIndex <> 0 Then
                    selectedIndex += 1
                End If
            Else
                ' With a typology source in advanced mode, the container gets no entries and no
                ' selection.
                Exit Sub
            End If
        End If

        TypologyAvailable = FromTypology
        NoneAvailable = False
        If FromTypology Then
            CPictureChoiceContainer1.Add(GetFromDictionary("frmMasonryTypology", "frmMasonryTypology_Msg005"), GetFromDictionary("frmMasonryTypology", "frmMasonryTypology_Msg005"), Nothing, 1, 1)
        Else
            CPictureChoiceContainer1.Add(GetFromDictionary("frmMasonryTypology", "frmMasonryTypology_Msg002"), GetFromDictionary("frmMasonryTypology", "frmMasonryTypology_Msg002"), Nothing, 1, 1)
        End If

        For Each Texture As TextureRef In model.UserTextures
            CPictureChoiceContainer1.Add(Texture.Name, Texture.Description, Texture.Image, Texture.Width, Texture.Height)
        Next
        CPictureChoiceContainer1.SelectChild(selectedIndex)
        InitDictionary()
        Exit Sub
    End Sub


    Private Sub CPictureChoiceContainer1_SelectedItemChanged(ByVal index As Integer) Handles CPictureChoiceContainer1.SelectedItemChanged
        ' The +1 here and the -1 in UserOk cancel out, so the combo receives the container index
        ' unchanged.
        If TypologyAvailable Or NoneAvailable Then
            CurrentSelectedIndex = index + 1
        Else
            CurrentSelectedIndex = index
        End If
    End Sub

    Private Sub CPictureChoiceContainer1_UserClose() Handles CPictureChoiceContainer1.UserClose
        ' Closing without OK disposes the form and leaves the combo box's selection unchanged.
        Me.Dispose()
    End Sub

    Private Sub CPictureChoiceContainer1_UserOk() Handles CPictureChoiceContainer1.UserOk
        If TypologyAvailable Or NoneAvailable Then
            ComboBox.SelectedIndex = CurrentSelectedIndex - 1
        ElseIf AdvancedShift AndAlso CurrentSelectedIndex <> 0 Then
            ComboBox.SelectedIndex = CurrentSelectedIndex - 1
        Else
            ComboBox.SelectedIndex = CurrentSelectedIndex
        End If
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        'Apply theme
        Dim _Control As System.Windows.Forms.Control = Me
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(_Control, False, False)
        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
