' Lets the user pick an entry from a picture gallery and writes the choice back into a combo box
' supplied by the caller. Prepare fills the gallery with seven fixed entries (the last has no
' image) and shows the current regulation's name. PrepareTexture fills it with the model's user
' textures, optionally preceded by one extra entry. Both store the combo box and turn its selected
' index into a gallery index. The selection event records the gallery index plus one, and the OK
' event turns it back into a combo index according to the flags the prepare call set.
Imports _3DMCore
Imports lang3dm

Public Class frmTipologiaTerreno
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Set only by Prepare or PrepareTexture; it supplies the starting selection and receives the
    ''' result on OK.
    ''' </summary>
    Dim ComboBox As ComboBox
    Dim TypologyAvailable As Boolean
    Dim NoneAvailable As Boolean
    Dim AdvancedTexture As Boolean
    ''' <summary>
    ''' Holds the gallery index plus one, so 0 means no selection event has arrived yet.
    ''' </summary>
    Dim CurrentSelectedIndex As Integer = 0

    Sub Prepare(ByVal model As Model, ByVal cb As ComboBox)

        Me.Text = Language.GetFromDictionary("frmTipologiaTerreno", "frmTipologiaTerreno_Msg001")

        Me.Size = New Drawing.Size(815, 594)
        ToolStripLabel1.Visible = True
        ToolStripLabel2.Visible = True

        ComboBox = cb

        CPictureChoiceContainer1.Prepare(ToolTip1)
        ' The gallery entries line up one-to-one with the combo items here, so the combo index is
        ' used unchanged.
        Dim NewIndex As Integer = ComboBox.SelectedIndex

        Dim reg As Regulation = model.Regulations.RegulationCollection(model.CurrentRegulation)
        ToolStripLabel2.Text = reg.GetName

        CPictureChoiceContainer1.Add(Language.GetFromDictionary("frmTipologiaTerreno", "frmTipologiaTerreno_Msg002"), Language.GetFromDictionary("frmTipologiaTerreno", "frmTipologiaTerreno_Msg003"), My.Resources.Sabbia01, 650, 650)
        CPictureChoiceContainer1.Add(Language.GetFromDictionary("frmTipologiaTerreno", "frmTipologiaTerreno_Msg004"), Language.GetFromDictionary("frmTipologiaTerreno", "frmTipologiaTerreno_Msg005"), My.Resources.sabbia02, 500, 500)
        CPictureChoiceContainer1.Add(Language.GetFromDictionary("frmTipologiaTerreno", "frmTipologiaTerreno_Msg006"), Language.GetFromDictionary("frmTipologiaTerreno", "frmTipologiaTerreno_Msg007"), My.Resources.sabbia03, 300, 300)
        CPictureChoiceContainer1.Add(Language.GetFromDictionary("frmTipologiaTerreno", "frmTipologiaTerreno_Msg008"), Language.GetFromDictionary("frmTipologiaTerreno", "frmTipologiaTerreno_Msg009"), My.Resources.Argilla01, 400, 400)
        CPictureChoiceContainer1.Add(Language.GetFromDictionary("frmTipologiaTerreno", "frmTipologiaTerreno_Msg010"), Language.GetFromDictionary("frmTipologiaTerreno", "frmTipologiaTerreno_Msg011"), My.Resources.Argilla02, 100, 100)
        CPictureChoiceContainer1.Add(Language.GetFromDictionary("frmTipologiaTerreno", "frmTipologiaTerreno_Msg012"), Language.GetFromDictionary("frmTipologiaTerreno", "frmTipologiaTerreno_Msg013"), My.Resources.Argilla02, 100, 100)
        CPictureChoiceContainer1.Add(Language.GetFromDictionary("frmTipologiaTerreno", "frmTipologiaTerreno_Msg014"), Language.GetFromDictionary("frmTipologiaTerreno", "frmTipologiaTerreno_Msg015"), Nothing, 1, 1)

        TypologyAvailable = False
        ' With NoneAvailable set, UserOk subtracts the one added on selection, so gallery entry 3
        ' maps back to combo index 3.
        NoneAvailable = True

        CPictureChoiceContainer1.SelectChild(NewIndex)

        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
    End Sub

    Sub PrepareTexture(ByVal model As Model, ByVal cb As ComboBox, ByVal FromTypology As Boolean, ByVal AdvancedMode As Boolean)

        Me.Text = Language.GetFromDictionary("frmTipologiaTerreno", "frmTipologiaTerreno_Msg016")

        Me.Size = New Drawing.Size(815, 594)
        ToolStripLabel1.Visible = False
        ToolStripLabel2.Visible = False

        ComboBox = cb

        CPictureChoiceContainer1.Prepare(ToolTip1)
        Dim NewIndex As Integer = ComboBox.SelectedIndex

        ' In advanced mode with FromTypology, the method returns before it fills the gallery or
        ' sets any flag. Otherwise a nonzero combo index is raised by one and later selected minus
        ' one, so combo 2 selects gallery 2 and combo 0 selects gallery 0.
        If AdvancedMode = True Then
            If FromTypology Then
                Exit Sub
            Else
                If NewIndex <> 0 Then
                    NewIndex = NewIndex + 1
                End If
            End If
        End If

        TypologyAvailable = FromTypology
        NoneAvailable = False
        AdvancedTexture = AdvancedMode

        If FromTypology = True Then CPictureChoiceContainer1.Add(Language.GetFromDictionary("frmTipologiaTerreno", "frmTipologiaTerreno_Msg017"), Language.GetFromDictionary("frmTipologiaTerreno", "frmTipologiaTerreno_Msg017"), Nothing, 1, 1)

        For Each t As TextureRef In model.UserTextures
            CPictureChoiceContainer1.Add(t.Name, t.Description, t.Image, t.Width, t.Height)
        Next t

        ' With the extra leading entry the combo index maps directly; otherwise combo n selects
        ' gallery n-1, and combo 0 and 1 both select gallery 0.
        If TypologyAvailable = True Then
            CPictureChoiceContainer1.SelectChild(NewIndex)
        Else
            If NewIndex = 0 Then NewIndex = 1
            CPictureChoiceContainer1.SelectChild(NewIndex - 1)
        End If

    End Sub

    Private Sub CPictureChoiceContainer1_SelectedItemChanged(ByVal index As Integer) Handles CPictureChoiceContainer1.SelectedItemChanged
        ' Both branches store index plus one, so only UserOk depends on the flags.
        If TypologyAvailable = True Or NoneAvailable = True Then
            CurrentSelectedIndex = index + 1
        Else
            CurrentSelectedIndex = index + 1
        End If
    End Sub

    Private Sub CPictureChoiceContainer1_UserClose() Handles CPictureChoiceContainer1.UserClose
        Me.Dispose()
    End Sub

    Private Sub CPictureChoiceContainer1_UserOk() Handles CPictureChoiceContainer1.UserOk
        ' For example, with no extra entry and not advanced, gallery 2 gives combo 3, the reverse
        ' of the opening mapping.
        If TypologyAvailable = True Or NoneAvailable = True Or AdvancedTexture = True Then
            ComboBox.SelectedIndex = CurrentSelectedIndex - 1
        Else
            ComboBox.SelectedIndex = CurrentSelectedIndex
        End If
    End Sub
End Class
