' Prepares the CAM template detail form for a given model and then loads its localized texts and
' theme. For the CAM case, Prepare fills the combo boxes, sets the validation range and message of
' each units control, and enables the stripe and calibration inputs according to three checkboxes.
' It also builds three dimension lines from the size of PictureBox5 and saves copies of the
' model's CAM stripe templates in bkCAMStripesTemplate. For every case it then sets
' SuspendValuesReading, calls InitDictionary to set control captions from the language dictionary,
' and themes the form along with each UnitsControl and cFormatInput inside it. The form-level
' fields model, bkCAMStripesTemplate, the three CAMDimensionLine fields and SuspendValuesReading
' are the state that the rest of the class shares.
Imports Microsoft.VisualBasic.PowerPacks
Imports BaseLyr
Imports System.Runtime.InteropServices
Imports slvr
Imports System.Drawing.Drawing2D

Partial Public Class frmDetailsOnCAMTemplates
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Sets up the form for the requested case. The CAM branch reads the current Checked state of
    ''' CheckBox3, CheckBox4 and CheckBox5, so those must already hold the values to show before
    ''' Prepare runs. Calling Prepare again rebuilds the combo items, the dimension lines and the
    ''' backup rather than adding to them.
    ''' </summary>
    Public Overloads Sub Prepare(m As Model, CaseToPrepare As CaseToPrepareType)

        ' Stored before anything else because every Prepare* call on the units controls below
        ' receives this field, not the parameter.
        model = m

        ' Only CaseToPrepareType.CAM has a branch; any other value skips straight to the shared
        ' tail that starts with SuspendValuesReading.
        Select Case CaseToPrepare
            Case CaseToPrepareType.CAM
                'CAM templates
                'Shapes -------------------------------------
                'Alu bottom
                ComboBox1.Items.Clear()
                ' The list is cleared first so a repeated Prepare does not duplicate entries;
                ' these two items are fixed literals and are not run through the language
                ' dictionary.
                ComboBox1.Items.Add("A")
                ComboBox1.Items.Add("B")
                'FlexibleSkirt
                UnitsControl70.PrepareLen(model, UnitsControl.ValidationType.Interval, 20, 150, lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "frmDetailsOnCAMTemplates_Msg001"), Nothing, Nothing)
                'IP100 da 20 a 150
                UnitsControl71.PrepareLen(model, UnitsControl.ValidationType.Interval, 20, 150, lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "frmDetailsOnCAMTemplates_Msg002"), Nothing, Nothing)
                'SOLITARBLASTER da 40 a 210
                UnitsControl73.PrepareLen(model, UnitsControl.ValidationType.Interval, 40, 210, lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "frmDetailsOnCAMTemplates_Msg003"), Nothing, Nothing)

                'Mappatura Forze--------------------
                'FSskirt
                UnitsControl83.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "frmDetailsOnCAMTemplates_Msg004"), Nothing, Nothing)
                'slot04
                UnitsControl82.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "frmDetailsOnCAMTemplates_Msg005"), Nothing, Nothing)
                'solitarblaster
                UnitsControl72.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "frmDetailsOnCAMTemplates_Msg006"), Nothing, Nothing)

                'Area calibrazione
                UnitsControl86.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "frmDetailsOnCAMTemplates_Msg007"), Nothing, Nothing)
                ' Unlike its neighbours this calibration value is set up as an area rather than a
                ' force per surface, with the same Positive validation and 0, 1 arguments.
                UnitsControl85.PrepareArea(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "frmDetailsOnCAMTemplates_Msg008"), Nothing, Nothing)
                ' With UnitsControl86 and UnitsControl85 this makes the calibration group, which
                ' is enabled or disabled as one unit further down together with UnitsControl1,
                ' RadioButton40, RadioButton41 and ComboBox4.
                UnitsControl84.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "frmDetailsOnCAMTemplates_Msg009"), Nothing, Nothing)

                'CAM Template General
                UnitsControl1.PreparePure(model, UnitsControl.ValidationType.LargerOrEqual, 1, 1, lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "frmDetailsOnCAMTemplates_Msg010"), "", Nothing, Nothing, Nothing, Nothing, False)

                ' Cleared and refilled with two localized entries, Msg011 then Msg012, so the
                ' displayed texts follow the current language at each Prepare.
                ComboBox4.Items.Clear()
                ComboBox4.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "frmDetailsOnCAMTemplates_Msg011"))
                ComboBox4.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "frmDetailsOnCAMTemplates_Msg012"))

                ' Selecting index 0 gives ComboBox4.Text the Msg011 text. The read-only check
                ' below compares that text with the Msg013 text, so the outcome depends on what
                ' the dictionary returns for those keys.
                ComboBox4.SelectedIndex = 0

                'Case Stripes
                If CheckBox4.Checked = True Then
                    ' CheckBox4 drives three controls: length UnitsControl70 (FlexibleSkirt),
                    ' count NumericUpDown7 and force UnitsControl83 (FSskirt). The enabled state
                    ' matches the checkbox only as it stands when Prepare runs.
                    UnitsControl70.Enabled = True
                    NumericUpDown7.Enabled = True
                    UnitsControl83.Enabled = True
                Else
                    UnitsControl70.Enabled = False
                    NumericUpDown7.Enabled = False
                    UnitsControl83.Enabled = False
                End If

                ' CheckBox3 drives its own three controls: length UnitsControl71 (IP100, 20 to
                ' 150), NumericUpDown8 and force UnitsControl82 (slot04).
                If CheckBox3.Checked = True Then
                    UnitsControl71.Enabled = True
                    NumericUpDown8.Enabled = True
                    UnitsControl82.Enabled = True
                Else
                    UnitsControl71.Enabled = False
                    NumericUpDown8.Enabled = False
                    UnitsControl82.Enabled = False
                End If

                ' CheckBox5 drives length UnitsControl73 (SOLITARBLASTER, 40 to 210),
                ' NumericUpDown9 and force UnitsControl72.
                If CheckBox5.Checked = True Then
                    UnitsControl73.Enabled = True
                    NumericUpDown9.Enabled = True
                    UnitsControl72.Enabled = True
                Else
                    UnitsControl73.Enabled = False
                    NumericUpDown9.Enabled = False
                    UnitsControl72.Enabled = False

                End If

                'CAM Template Pre-Pretreatment Params
                'Settaggio flussimetri
                If CheckBox3.Checked = True Or CheckBox4.Checked = True Or CheckBox5.Checked = True Then
                    ' The shared parameters are enabled when at least one of the three stripe
                    ' checkboxes is ticked. For example, if only CheckBox5 is checked, all seven
                    ' controls here are enabled. The non-short-circuit Or evaluates every operand,
                    ' which only reads Checked and has no side effect.
                    UnitsControl1.Enabled = True
                    RadioButton40.Enabled = True
                    RadioButton41.Enabled = True
                    UnitsControl86.Enabled = True
                    UnitsControl85.Enabled = True
                    UnitsControl84.Enabled = True
                    ComboBox4.Enabled = True
                Else
                    ' Reached only when CheckBox3, CheckBox4 and CheckBox5 are all unchecked, so
                    ' no stripe type is active and the general and calibration inputs are switched
                    ' off together.
                    UnitsControl1.Enabled = False
                    RadioButton40.Enabled = False
                    RadioButton41.Enabled = False
                    UnitsControl86.Enabled = False
                    UnitsControl85.Enabled = False
                    UnitsControl84.Enabled = False
                    ComboBox4.Enabled = False
                End If

                'Disabilita insert nel caso in cui sia checkato Auto
                If ComboBox4.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "frmDetailsOnCAMTemplates_Msg013") Then
                    ' When the selected text equals the Msg013 entry, the three calibration values
                    ' stay editable. The second argument is False in both branches, so only the
                    ' first argument changes with the combo selection.
                    UnitsControl86.SetReadOnly(False, False)
                    UnitsControl85.SetReadOnly(False, False)
                    UnitsControl84.SetReadOnly(False, False)
                Else
                    ' Any other selection, including an empty Text, makes the three calibration
                    ' controls read-only.
                    UnitsControl86.SetReadOnly(True, False)
                    UnitsControl85.SetReadOnly(True, False)
                    UnitsControl84.SetReadOnly(True, False)
                End If

                'Quote metodo tracciare linee
                Dim pcX As Single = (-PictureBox5.Width) / 10
                ' These sizes come from the picture box at the moment Prepare runs. For a 200 x
                ' 120 box: pcX = -20, pcY = -10, lx = 40, ly = 20. The / operator divides in
                ' floating point, so odd sizes keep their fraction.
                Dim pcY As Single = (-PictureBox5.Height) / 12
                Dim lx As Single = PictureBox5.Width / 5
                Dim ly As Single = PictureBox5.Height / 6

                ' alfa is the angle whose tangent is ly / lx, in radians. For the 200 x 120
                ' example, atan(20 / 40) is about 0.4636 rad, roughly 26.57 degrees. If both sizes
                ' are zero, 0 / 0 gives NaN, and every coordinate that depends on alfa becomes
                ' NaN.
                Dim alfa As Single = Math.Atan(ly / lx)
                ' cos(pi/2 - 2 * alfa) equals sin(2 * alfa), so lD is the diagonal of the (lx/3,
                ' ly/3) box scaled by sin(2 * alfa). Example: the diagonal of (13.33, 6.67) is
                ' about 14.91 and sin(0.9273) = 0.8, which gives lD of about 11.93. CSng covers
                ' only the square root; the product is narrowed when it is stored in the Single.
                Dim lD As Single = CSng(Math.Sqrt((ly / 3) ^ 2 + (lx / 3) ^ 2)) * Math.Cos(Math.PI / 2 - (2 * alfa))

                ' New instances replace any lines from an earlier Prepare, so their points always
                ' reflect the current PictureBox5 size.
                CAMDimensionLineH = New SectionShapeDimensionLine
                CAMDimensionLineV = New SectionShapeDimensionLine
                CAMDimensionLineD = New SectionShapeDimensionLine
                ' The first and third arguments are both pcX - 5, and the second coordinate runs
                ' from 0 to -ly / 3. For the example box this passes (-25, 0, -25, -6.67).
                CAMDimensionLineH.SetPoints(pcX - 5, 0, pcX - 5, -(ly / 3))
                ' The second and fourth arguments are both -pcY + 5, and the other coordinate runs
                ' from lx / 3 down to 0. For the example box this passes (13.33, 15, 0, 15).
                CAMDimensionLineV.SetPoints(lx / 3, -pcY + 5, 0, -pcY + 5)
                ' The start is (-2.1 * lx / 3, 1.1 * ly / 3). The end adds lD * sin(alfa) and lD *
                ' cos(alfa), because cos(pi/2 - alfa) = sin(alfa). Example: start (-28, 7.33),
                ' offsets 11.93 * 0.447 = 5.34 and 11.93 * 0.894 = 10.67, end about (-22.66,
                ' 18.0).
                CAMDimensionLineD.SetPoints(-2.1 * lx / 3, 1.1 * ly / 3, -2.1 * lx / 3 + lD * Math.Cos(Math.PI / 2 - alfa), 1.1 * ly / 3 + lD * Math.Sin(Math.PI / 2 - alfa))

                'Copia valori iniziali  CAMStripesTemplate
                bkCAMStripesTemplate = New PastableFormatCollection
                ' Each template in the model gets its own new object filled by CopyFrom, so the
                ' backup holds objects distinct from those in model.Elements.CAMStripes. The
                ' collection is recreated first, so it never keeps entries from an earlier
                ' Prepare. An empty model list gives an empty backup.
                For Each csT As CAMStripesTemplate In model.Elements.CAMStripes
                    ' The loop variable is typed CAMStripesTemplate, so For Each converts each
                    ' element of model.Elements.CAMStripes to that type as it iterates.
                    Dim cT As PastableFormat = New CAMStripesTemplate("temp", model, "", "", True)
                    cT.CopyFrom(csT)
                    bkCAMStripesTemplate.Add(cT)
                Next

                ' Selecting "A" is the last CAM step, so anything that reacts to this selection
                ' change runs after the dimension lines and the backup already exist.
                ComboBox1.SelectedIndex = 0
        End Select

        ' Set for every case, after the CAM controls are configured and before the dictionary and
        ' theme passes; the shown code leaves it True when Prepare returns.
        SuspendValuesReading = True

        ' Runs after the CAM setup but touches only control captions, so the ComboBox4 entries
        ' localized above and the literal "A"/"B" items keep their texts.
        InitDictionary()

        ' The theme is applied to the whole form first, then again separately to each UnitsControl
        ' and cFormatInput below.
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, SkipDataGridViewsItem.Enabled, SkipListViews)

        ' GetAll is asked for every UnitsControl under the form, and each one it returns gets its
        ' own theme pass with the same skip options as the form.
        For Each uc As UnitsControl In BaseLyr.UtilBase.GetAll(Me, GetType(UnitsControl))
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(uc, SkipDataGridViewsItem.Enabled, SkipListViews)
        Next

        ' Same pass for cFormatInput controls, using the same DataGridView and ListView skip
        ' settings as the form-level call.
        For Each cf As cFormatInput In BaseLyr.UtilBase.GetAll(Me, GetType(cFormatInput))
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(cf, SkipDataGridViewsItem.Enabled, SkipListViews)
        Next

    End Sub

    ''' <summary>
    ''' Sets each listed caption from the language dictionary, using the form name, the control
    ''' name, "Text" and "Controls" as the lookup. Controls not named here keep their designer text.
    ''' Each assignment stands alone, so their order has no effect. To localize a new control, add a
    ''' line with its name as the key.
    ''' </summary>
    Private Sub InitDictionary()

        ' The button captions come first, from Button15 through Button60; a button left out of
        ' this list keeps its designer text.
        Button15.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button15", "Text", "Controls")
        Button16.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button16", "Text", "Controls")
        Button17.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button17", "Text", "Controls")
        Button18.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button18", "Text", "Controls")
        Button19.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button19", "Text", "Controls")
        Button2.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button2", "Text", "Controls")
        Button20.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button20", "Text", "Controls")
        Button21.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button21", "Text", "Controls")
        Button22.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button22", "Text", "Controls")
        Button23.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button23", "Text", "Controls")
        Button24.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button24", "Text", "Controls")
        Button25.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button25", "Text", "Controls")
        Button26.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button26", "Text", "Controls")
        Button27.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button27", "Text", "Controls")
        Button28.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button28", "Text", "Controls")
        Button29.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button29", "Text", "Controls")
        Button30.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button30", "Text", "Controls")
        Button41.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button41", "Text", "Controls")
        Button42.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button42", "Text", "Controls")
        Button43.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button43", "Text", "Controls")
        Button44.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button44", "Text", "Controls")
        Button45.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button45", "Text", "Controls")
        Button46.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button46", "Text", "Controls")
        Button47.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button47", "Text", "Controls")
        Button48.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button48", "Text", "Controls")
        Button60.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Button60", "Text", "Controls")
        ' CheckBox3, CheckBox4 and CheckBox5 are the stripe switches that Prepare reads to enable
        ' their controls; changing their caption here does not change their Checked state.
        CheckBox3.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "CheckBox3", "Text", "Controls")
        CheckBox4.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "CheckBox4", "Text", "Controls")
        CheckBox5.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "CheckBox5", "Text", "Controls")
        CheckBox8.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "CheckBox8", "Text", "Controls")
        CheckBox9.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "CheckBox9", "Text", "Controls")
        ' Column header captions are set the same way, even though ColumnHeader is not a Control,
        ' because only the Text property is assigned.
        ColumnHeader5.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ColumnHeader5", "Text", "Controls")
        ColumnHeader6.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ColumnHeader6", "Text", "Controls")
        GroupBox21.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "GroupBox21", "Text", "Controls")
        GroupBox22.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "GroupBox22", "Text", "Controls")
        GroupBox3.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "GroupBox3", "Text", "Controls")
        GroupBox31.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "GroupBox31", "Text", "Controls")
        GroupBox32.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "GroupBox32", "Text", "Controls")
        GroupBox33.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "GroupBox33", "Text", "Controls")
        GroupBox5.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "GroupBox5", "Text", "Controls")
        ' Labels are keyed by their own names, so renaming a label in the designer needs a
        ' matching dictionary key or the lookup will use the new name.
        Label1.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label1", "Text", "Controls")
        Label108.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label108", "Text", "Controls")
        Label109.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label109", "Text", "Controls")
        Label11.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label11", "Text", "Controls")
        Label110.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label110", "Text", "Controls")
        Label12.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label12", "Text", "Controls")
        Label121.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label121", "Text", "Controls")
        Label122.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label122", "Text", "Controls")
        Label167.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label167", "Text", "Controls")
        Label168.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label168", "Text", "Controls")
        Label169.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label169", "Text", "Controls")
        Label17.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label17", "Text", "Controls")
        Label170.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label170", "Text", "Controls")
        Label171.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label171", "Text", "Controls")
        Label172.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label172", "Text", "Controls")
        Label173.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label173", "Text", "Controls")
        Label174.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label174", "Text", "Controls")
        Label175.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label175", "Text", "Controls")
        Label176.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label176", "Text", "Controls")
        Label178.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label178", "Text", "Controls")
        Label179.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label179", "Text", "Controls")
        Label18.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label18", "Text", "Controls")
        Label180.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label180", "Text", "Controls")
        Label2.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label2", "Text", "Controls")
        Label20.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label20", "Text", "Controls")
        Label23.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label23", "Text", "Controls")
        Label24.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label24", "Text", "Controls")
        Label25.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label25", "Text", "Controls")
        Label26.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label26", "Text", "Controls")
        Label27.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label27", "Text", "Controls")
        Label29.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label29", "Text", "Controls")
        Label30.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label30", "Text", "Controls")
        Label36.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label36", "Text", "Controls")
        Label37.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label37", "Text", "Controls")
        Label38.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label38", "Text", "Controls")
        Label39.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label39", "Text", "Controls")
        Label4.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label4", "Text", "Controls")
        Label40.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label40", "Text", "Controls")
        Label41.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label41", "Text", "Controls")
        Label42.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label42", "Text", "Controls")
        Label43.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label43", "Text", "Controls")
        Label44.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label44", "Text", "Controls")
        Label45.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label45", "Text", "Controls")
        Label46.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label46", "Text", "Controls")
        Label47.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label47", "Text", "Controls")
        Label54.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label54", "Text", "Controls")
        Label55.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label55", "Text", "Controls")
        Label56.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label56", "Text", "Controls")
        Label57.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label57", "Text", "Controls")
        Label58.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label58", "Text", "Controls")
        Label59.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label59", "Text", "Controls")
        Label66.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label66", "Text", "Controls")
        Label67.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label67", "Text", "Controls")
        Label68.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label68", "Text", "Controls")
        Label69.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label69", "Text", "Controls")
        Label70.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label70", "Text", "Controls")
        Label71.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label71", "Text", "Controls")
        Label82.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label82", "Text", "Controls")
        Label87.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "Label87", "Text", "Controls")
        ' RadioButton40 and RadioButton41 receive captions here even while Prepare may have left
        ' them disabled.
        RadioButton1.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "RadioButton1", "Text", "Controls")
        RadioButton13.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "RadioButton13", "Text", "Controls")
        RadioButton14.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "RadioButton14", "Text", "Controls")
        RadioButton2.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "RadioButton2", "Text", "Controls")
        RadioButton25.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "RadioButton25", "Text", "Controls")
        RadioButton26.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "RadioButton26", "Text", "Controls")
        RadioButton3.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "RadioButton3", "Text", "Controls")
        RadioButton36.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "RadioButton36", "Text", "Controls")
        RadioButton37.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "RadioButton37", "Text", "Controls")
        RadioButton38.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "RadioButton38", "Text", "Controls")
        RadioButton39.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "RadioButton39", "Text", "Controls")
        RadioButton4.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "RadioButton4", "Text", "Controls")
        RadioButton40.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "RadioButton40", "Text", "Controls")
        RadioButton41.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "RadioButton41", "Text", "Controls")
        ' Tab page captions are looked up by page name, just like the other controls.
        TabPage22.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "TabPage22", "Text", "Controls")
        TabPage23.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "TabPage23", "Text", "Controls")
        TabPage24.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "TabPage24", "Text", "Controls")
        TabPage25.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "TabPage25", "Text", "Controls")
        TabPage26.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "TabPage26", "Text", "Controls")
        TabPage27.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "TabPage27", "Text", "Controls")
        ' The form's own caption is looked up with the key "this" rather than the form name.
        Me.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "this", "Text", "Controls")
        ' ToolStrip containers and the items below are keyed by name just like ordinary controls.
        ToolStrip17.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStrip17", "Text", "Controls")
        ToolStrip18.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStrip18", "Text", "Controls")
        ToolStrip19.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStrip19", "Text", "Controls")
        ' Tool strip buttons, drop-down buttons, labels and menu items are components rather than
        ' form controls, so each one is listed explicitly here.
        ToolStripButton5.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripButton5", "Text", "Controls")
        ToolStripButton6.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripButton6", "Text", "Controls")
        ToolStripButton7.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripButton7", "Text", "Controls")
        ToolStripDropDownButton4.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripDropDownButton4", "Text", "Controls")
        ToolStripDropDownButton6.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripDropDownButton6", "Text", "Controls")
        ToolStripDropDownButton7.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripDropDownButton7", "Text", "Controls")
        ToolStripDropDownButton8.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripDropDownButton8", "Text", "Controls")
        ToolStripDropDownButton9.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripDropDownButton9", "Text", "Controls")
        ToolStripLabel12.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripLabel12", "Text", "Controls")
        ToolStripLabel13.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripLabel13", "Text", "Controls")
        ToolStripLabel14.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripLabel14", "Text", "Controls")
        ToolStripLabel15.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripLabel15", "Text", "Controls")
        ToolStripLabel16.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripLabel16", "Text", "Controls")
        ToolStripLabel17.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripLabel17", "Text", "Controls")
        ToolStripLabel18.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripLabel18", "Text", "Controls")
        ToolStripLabel20.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripLabel20", "Text", "Controls")
        ToolStripLabel21.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripLabel21", "Text", "Controls")
        ToolStripLabel22.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripLabel22", "Text", "Controls")
        ToolStripLabel23.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripLabel23", "Text", "Controls")
        ToolStripLabel6.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripLabel6", "Text", "Controls")
        ToolStripLabel8.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripLabel8", "Text", "Controls")
        ' The menu item captions follow the same lookup, keyed by each item's name.
        ToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripMenuItem1", "Text", "Controls")
        ToolStripMenuItem2.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripMenuItem2", "Text", "Controls")
        ToolStripMenuItem3.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripMenuItem3", "Text", "Controls")
        ToolStripMenuItem4.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripMenuItem4", "Text", "Controls")
        ToolStripMenuItem5.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripMenuItem5", "Text", "Controls")
        ToolStripMenuItem6.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripMenuItem6", "Text", "Controls")
        ToolStripMenuItem7.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripMenuItem7", "Text", "Controls")
        ToolStripMenuItem8.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripMenuItem8", "Text", "Controls")
        ' The status label is the last caption set; nothing after it in InitDictionary depends on
        ' the texts assigned above.
        ToolStripStatusLabel2.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnCAMTemplates", "ToolStripStatusLabel2", "Text", "Controls")

    End Sub


End Class
