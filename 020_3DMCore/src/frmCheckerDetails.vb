' Shows the shear check of one frame element at one position in a dialog, or an element's section
' shear resistances for an AUStatic analysis step. The constructor looks up label texts and
' applies the theme; the caller then calls one Prepare overload, which sets CurrentSection, fills
' the section, stirrup and reinforcement labels, fills read-only UnitsControl fields and shows
' direction-3 fields only for F3D frames. CollapseNewControl runs last and can hide the extra
' ductility and cyclic rows. The PictureBox paint handler draws CurrentSection once a Prepare call
' has set it.
Imports BaseLyr.UtilBase

Public Class frmCheckerDetails
    ''' <summary>
    ''' Set only by the Checker overload of Prepare; the AUStatic overload leaves it as it was,
    ''' Nothing on a new form. The Paint handler tests it together with CurrentSection.
    ''' </summary>
    Public CurrentChecker As Checker
    ''' <summary>
    ''' Set by both Prepare overloads and read by UpdateReinforcementString and PictureBox1_Paint,
    ''' so it must be assigned before either of them runs.
    ''' </summary>
    Public CurrentSection As Section

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitDictionary()
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)

        'UnitControl provenienti da un altro progetto
        Dim objects As IEnumerable(Of Control) = GetAll(Me, GetType(UnitsControl))
        Dim obj As UnitsControl
        ' Each UnitsControl collected under the form is themed again with the same two False flags
        ' used for the form itself.
        For Each tmp In objects
            ' The implicit narrowing from Control to UnitsControl compiles only with Option Strict
            ' Off and throws at run time if an item is not a UnitsControl.
            obj = tmp
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(obj, False, False)
        Next


    End Sub

#Region "Form"
    ''' <summary>
    ''' Each text is looked up by form name, control name, the property "Text" and the section
    ''' "Controls". Runs once from the constructor, so Prepare later overwrites Label6 and Label12
    ''' and either appends to or replaces the title set here.
    ''' </summary>
    Private Sub InitDictionary()

        Label1.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "Label1", "Text", "Controls")
        Label10.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "Label10", "Text", "Controls")
        Label11.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "Label11", "Text", "Controls")
        Label12.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "Label12", "Text", "Controls")
        Label13.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "Label13", "Text", "Controls")
        Label14.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "Label14", "Text", "Controls")
        Label15.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "Label15", "Text", "Controls")
        Label16.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "Label16", "Text", "Controls")
        Label2.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "Label2", "Text", "Controls")
        Label6.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "Label6", "Text", "Controls")
        Label7.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "Label7", "Text", "Controls")
        Label8.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "Label8", "Text", "Controls")
        Label9.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "Label9", "Text", "Controls")
        Label25.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "Label25", "Text", "Controls")
        ' Base title: the Checker overload of Prepare appends " - " and the group header to it,
        ' while the AUStatic overload replaces it with the "Text2" entry.
        Me.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "Text", "Text", "Controls")
        ToolStripButton1.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "ToolStripButton1", "Text", "Controls")

    End Sub

    ' GroupHeader viene restituito per esplicitare il dialog Aus
    Public Sub Prepare(ByVal checker As Checker, Optional ByVal GroupHeader As String = "")

        ' The frame's model is passed to every PrepareForce, PrepareLen and PreparePure call
        ' below.
        Dim model As Model = checker.Frame.model

        ' Init Variabili interne
        CurrentChecker = checker

        ' Preparazione della form
        Me.Text &= " - " & GroupHeader
        ' The title suffix just above is appended even when GroupHeader is left at its default, so
        ' the title then ends in " - ". Label23 joins frame id, classification and abscissa, e.g.
        ' Id 12 and FrameAbscissa 150 give "12; (…); x=150 cm".
        Label23.Text = checker.Frame.Id.ToString & "; (" & checker.Frame.GetElementClassification & "); x=" & _
                       checker.FrameAbscissa.ToString & " cm"

        ' Section
        Dim IsLoaded As Boolean = False
        ' IsLoaded starts False and is passed to GetSection; only when it comes back True does
        ' Label24 add CurrentSection.Copy in parentheses after the section text.
        CurrentSection = CurrentChecker.GetSection(IsLoaded)
        Label24.Text = If(IsLoaded, CurrentSection.ToString & " (" & CurrentSection.Copy.ToString & ")", _
                                     CurrentSection.ToString)

        ' The envelope analysis is preferred when the checker has one. CollapseNewControl makes
        ' the same choice when it reads the analysis type.
        If checker.EnvelopAnalysis2 Is Nothing Then
            Label6.Text = checker.Analysis.Name
        Else
            Label6.Text = checker.EnvelopAnalysis2.Name
        End If

        ' Staffatura special
        If CurrentSection.StirrupSets Is Nothing Then
            ' Three cases fall back to Msg001 and hide Label5: no stirrup set collection, an empty
            ' one, or a first set whose StirrupYes is False. The ElseIf order means Count is read
            ' only on a non-null collection and index 0 only on a non-empty one.
            Label3.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg001")
            Label5.Visible = False
        ElseIf CurrentSection.StirrupSets.Count = 0 Then
            Label3.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg001")
            Label5.Visible = False
        ElseIf Not CurrentSection.StirrupSets.SectionShapeStirrupSetCollection(0).StirrupYes Then
            Label3.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg001")
            Label5.Visible = False
        Else
            ' Only the first stirrup set is described, with GetStirrupDescription(1).
            Label3.Text = CurrentSection.StirrupSets.SectionShapeStirrupSetCollection(0).GetStirrupDescription(1)
            Label5.Visible = True
        End If

        ' Must follow the CurrentSection assignment above, because it reads ReinforcementType and
        ' FiberTemplate from it.
        UpdateReinforcementString()

        ' Settaggio delle proprietà del gauge
        CGauge1.Min = 0
        ' Current is later set to Int(100 * ratio), so Red = 100 marks a safety ratio of 1.0 on a
        ' 0–400 % scale with 5 ticks. CreateBackground is called after Min, Max, NTicks and Red
        ' are set.
        CGauge1.Max = 400
        CGauge1.NTicks = 5
        CGauge1.Red = 100
        CGauge1.CreateBackground()
        CGauge1.PostFix = "%"

        'UnitsControl
        UnitsControl1.PrepareForce(model, UnitsControl.ValidationType.Positive, , , _
                                   lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg004"))
        ' All ten shear fields are prepared as positive forces with descriptions Msg004 to Msg013
        ' in control order.
        UnitsControl2.PrepareForce(model, UnitsControl.ValidationType.Positive, , , _
                                   lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg005"))
        UnitsControl3.PrepareForce(model, UnitsControl.ValidationType.Positive, , , _
                                   lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg006"))
        UnitsControl4.PrepareForce(model, UnitsControl.ValidationType.Positive, , , _
                                   lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg007"))
        UnitsControl5.PrepareForce(model, UnitsControl.ValidationType.Positive, , , _
                                   lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg008"))
        UnitsControl6.PrepareForce(model, UnitsControl.ValidationType.Positive, , , _
                                   lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg009"))
        UnitsControl7.PrepareForce(model, UnitsControl.ValidationType.Positive, , , _
                                   lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg010"))
        UnitsControl8.PrepareForce(model, UnitsControl.ValidationType.Positive, , , _
                                   lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg011"))
        UnitsControl9.PrepareForce(model, UnitsControl.ValidationType.Positive, , , _
                                   lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg012"))
        UnitsControl10.PrepareForce(model, UnitsControl.ValidationType.Positive, , , _
                                   lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg013"))

        ' Esposizione del risultato
        UnitsControl1.SetReadOnly()
        ' Every field is display-only; values come only from Assign below.
        UnitsControl2.SetReadOnly()
        UnitsControl3.SetReadOnly()
        UnitsControl4.SetReadOnly()
        UnitsControl5.SetReadOnly()
        UnitsControl6.SetReadOnly()
        UnitsControl7.SetReadOnly()
        UnitsControl8.SetReadOnly()
        UnitsControl9.SetReadOnly()
        UnitsControl10.SetReadOnly()
        ' The reinforcement fields 9 and 10 are disabled when the section has no reinforcement.
        ' This tests checker.Frame.GetSection, not the CurrentSection returned by
        ' checker.GetSection.
        UnitsControl9.Enabled = Not checker.Frame.GetSection.ReinforcementType = Section.ReinforcementTypeEnum.Nessuno
        UnitsControl10.Enabled = Not checker.Frame.GetSection.ReinforcementType = Section.ReinforcementTypeEnum.Nessuno

        ' Fields 1–4 hold direction-2 steel, concrete, total resistance and acting shear. Fields
        ' 5–8 hold the same for direction 3, and 9–10 hold the reinforcement resistance in
        ' directions 2 and 3.
        UnitsControl1.Assign(checker.Vrsd2)
        UnitsControl2.Assign(checker.Vrcd2)
        UnitsControl3.Assign(checker.Vrd2)
        UnitsControl4.Assign(checker.Vsd2)
        UnitsControl5.Assign(checker.Vrsd3)
        UnitsControl6.Assign(checker.Vrcd3)
        UnitsControl7.Assign(checker.Vrd3)
        UnitsControl8.Assign(checker.Vsd3)
        UnitsControl9.Assign(checker.Vrrd2)
        UnitsControl10.Assign(checker.Vrrd3)


        ' Step indices are shown 1-based: Stp2 = 0 displays "1".
        LabelStepDir2.Text = (checker.Stp2 + 1).ToString
        ' F3D frames show direction 3 and rate the section by the lower of the two ratios. For
        ' example, SafetyRatio2 = 1.5 and SafetyRatio3 = 0.75 give Current = Int(75.0) = 75, below
        ' the red mark at 100.
        If checker.Frame.GetBehaviour = FrameTemplate.BehaviourType.F3D Then
            LabelStepDir3.Visible = True
            UnitsControl5.Visible = True
            UnitsControl6.Visible = True
            UnitsControl7.Visible = True
            UnitsControl8.Visible = True
            UnitsControl10.Visible = True
            Label15.Visible = True
            ' Gauge
            Label14.Text = FormatStd(Math.Min(checker.SafetyRatio2, checker.SafetyRatio3), 4)
            CGauge1.Current = Int(100 * Math.Min(checker.SafetyRatio2, checker.SafetyRatio3))
            ' Green only when both directions pass. Otherwise the text is red, and IsStirrupMin
            ' picks Msg015 instead of Msg016.
            If checker.check2 And checker.check3 Then
                Label12.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg014")
                Label12.ForeColor = Color.Green
            Else
                If checker.IsStirrupMin Then
                    Label12.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg015")
                    Label12.ForeColor = Color.Red
                Else
                    Label12.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg016")
                    Label12.ForeColor = Color.Red
                End If
            End If
            ' Direction-3 step, also shown 1-based.
            LabelStepDir3.Text = (checker.Stp3 + 1).ToString
        Else
            ' Plane frames hide every direction-3 field, but UnitsControl9, the direction-2
            ' reinforcement field, stays visible.
            LabelStepDir3.Visible = False
            UnitsControl5.Visible = False
            UnitsControl6.Visible = False
            UnitsControl7.Visible = False
            UnitsControl8.Visible = False
            UnitsControl10.Visible = False
            Label15.Visible = False
            ' Gauge
            Label14.Text = FormatStd(checker.SafetyRatio2, 4)
            ' Only direction 2 counts here. SafetyRatio2 = 0.5 gives Current = Int(50.0) = 50; Int
            ' truncates, so 0.999 gives 99, still under the red mark.
            CGauge1.Current = Int(100 * checker.SafetyRatio2)
            ' Same verdict logic as the F3D branch, using check2 alone and messages Msg017 to
            ' Msg019.
            If checker.check2 Then
                Label12.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg017")
                Label12.ForeColor = Color.Green
            Else
                If checker.IsStirrupMin Then
                    Label12.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg018")
                    Label12.ForeColor = Color.Red
                Else
                    Label12.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg019")
                    Label12.ForeColor = Color.Red
                End If
            End If
        End If
        ' Must run before CollapseNewControl, which may hide these controls again.
        ' CollapseNewControl never makes a control visible, so visibility is decided here.
        SetNewUnitsControl(model, checker, checker.Frame.GetBehaviour = FrameTemplate.BehaviourType.F3D)

        'Collapse dei nuovi controlli 
        CollapseNewControl(checker)

    End Sub

    'Overload per la futura gestione della vita utile
    Public Sub Prepare(ByVal aus As AUStatic, _
                       ByVal ev As EventRecord, _
                       ByVal passo As String)

        ' The element is cast to Frame throughout, so ev.Element must be a Frame or CType throws
        ' InvalidCastException. CurrentChecker is not set here.
        Dim model As Model = aus.model

        ' Init Variabili interne
        CurrentSection = CType(ev.Element, Frame).GetSection

        Label6.Text = aus.Name
        ' The caller's passo text takes the place of the "x=… cm" abscissa shown by the other
        ' overload.
        Label23.Text = CType(ev.Element, Frame).Id.ToString & "; (" & CType(ev.Element, Frame).GetElementClassification & "); " & passo
        Label24.Text = CurrentSection.ToString

        ' Staffatura special
        If CurrentSection.StirrupSets Is Nothing Then
            ' Same three fallback cases as the Checker overload: no stirrup sets, an empty
            ' collection, or a first set without StirrupYes.
            Label3.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg001")
            Label5.Visible = False
        ElseIf CurrentSection.StirrupSets.Count = 0 Then
            Label3.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg001")
            Label5.Visible = False
        ElseIf Not CurrentSection.StirrupSets.SectionShapeStirrupSetCollection(0).StirrupYes Then
            Label3.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg001")
            Label5.Visible = False
        Else
            Label3.Text = CurrentSection.StirrupSets.SectionShapeStirrupSetCollection(0).GetStirrupDescription(1)
            Label5.Visible = True
        End If
        UpdateReinforcementString()

        ' The title is replaced, not appended to. The gauge is hidden because no safety ratio is
        ' computed on this path.
        Me.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "Text2", "Text", "Controls") 'Resistenze a taglio
        CGauge1.Visible = False

        'UnitsControl
        UnitsControl1.PrepareForce(model, UnitsControl.ValidationType.Positive, , , "Resistenza a taglio in direzione 2 della sezione dovuta alle armature")
        ' These descriptions are fixed Italian strings rather than dictionary entries.
        UnitsControl2.PrepareForce(model, UnitsControl.ValidationType.Positive, , , "Resistenza a taglio in direzione 2 della sezione dovuta al calcestruzzo")
        UnitsControl3.PrepareForce(model, UnitsControl.ValidationType.Positive, , , "Resistenza a taglio globale in direzione 2 della sezione")
        UnitsControl4.PrepareForce(model, UnitsControl.ValidationType.Positive, , , "Valore del taglio sollecitante in direzione 2")
        UnitsControl5.PrepareForce(model, UnitsControl.ValidationType.Positive, , , "Resistenza a taglio in direzione 3 della sezione dovuta alle armature")
        UnitsControl6.PrepareForce(model, UnitsControl.ValidationType.Positive, , , "Resistenza a taglio in direzione 3 della sezione dovuta al calcestruzzo")
        UnitsControl7.PrepareForce(model, UnitsControl.ValidationType.Positive, , , "Resistenza a taglio globale in direzione 3 della sezione")
        UnitsControl8.PrepareForce(model, UnitsControl.ValidationType.Positive, , , "Valore del taglio sollecitante in direzione 3")
        UnitsControl9.PrepareForce(model, UnitsControl.ValidationType.Positive, , , "Resistenza a taglio in direzione 2 della sezione dovuta al rinforzo")
        UnitsControl10.PrepareForce(model, UnitsControl.ValidationType.Positive, , , "Resistenza a taglio in direzione 3 della sezione dovuta al rinforzo")

        ' Esposizione del risultato
        UnitsControl1.SetReadOnly()
        UnitsControl2.SetReadOnly()
        UnitsControl3.SetReadOnly()
        UnitsControl4.SetReadOnly()
        UnitsControl5.SetReadOnly()
        UnitsControl6.SetReadOnly()
        UnitsControl7.SetReadOnly()
        UnitsControl8.SetReadOnly()
        UnitsControl9.SetReadOnly()
        UnitsControl10.SetReadOnly()

        ' Verifica a taglio fibre
        Label12.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg020")
        ' Label13 and Label14 are hidden, since Label14 carries the safety ratio in the other
        ' overload.
        Label13.Visible = False
        Label14.Visible = False

        ' Called before any Shear property is read; the values assigned below are read from the
        ' section after this update with the frame's NM interaction.
        CurrentSection.UpdateNMVProperties(CType(ev.Element, Frame).GetNMInteraction)

        ' Only resistances are filled here. UnitsControl4 and UnitsControl8, the acting shears in
        ' the other overload, receive no value.
        UnitsControl1.Assign(CurrentSection.Shear2PosS)
        UnitsControl2.Assign(CurrentSection.Shear2PosC)
        UnitsControl3.Assign(CurrentSection.Shear2Pos)
        UnitsControl5.Assign(CurrentSection.Shear3PosS)
        UnitsControl6.Assign(CurrentSection.Shear3PosC)
        UnitsControl7.Assign(CurrentSection.Shear3Pos)
        UnitsControl9.Assign(CurrentSection.Shear2PosR)
        UnitsControl10.Assign(CurrentSection.Shear3PosR)

        ' Same F3D visibility rule as the other overload. CollapseNewControl is then called with
        ' Nothing, which always collapses the extra rows on this path.
        If CType(ev.Element, Frame).GetBehaviour = FrameTemplate.BehaviourType.F3D Then

            UnitsControl5.Visible = True
            UnitsControl6.Visible = True
            UnitsControl7.Visible = True
            UnitsControl8.Visible = True
            UnitsControl10.Visible = True
            Label15.Visible = True
        Else

            UnitsControl5.Visible = False
            UnitsControl6.Visible = False
            UnitsControl7.Visible = False
            UnitsControl8.Visible = False
            UnitsControl10.Visible = False
            Label15.Visible = False
        End If

        'Collapse dei nuovi controlli 
        CollapseNewControl(Nothing)

    End Sub

    ''' <summary>
    ''' Maps the section's reinforcement type to Label4. A Fiber section with no FiberTemplate, or
    ''' one not acting on shear, gets Msg002, the same text as no reinforcement. Any other enum
    ''' value leaves Label4 unchanged.
    ''' </summary>
    Private Sub UpdateReinforcementString()
        Select Case CurrentSection.ReinforcementType
            Case Section.ReinforcementTypeEnum.Nessuno
                Label4.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg002")
            Case Section.ReinforcementTypeEnum.Calastrellature
                Label4.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg003")
            Case Section.ReinforcementTypeEnum.CAM
                Label4.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg021")
            Case Section.ReinforcementTypeEnum.Fiber
                ' Suffix appended to Msg024: Msg022 when UWrapping is set, otherwise Msg023.
                Dim tmp As String = ""
                If Not CurrentSection.FiberTemplate Is Nothing Then
                    If CurrentSection.FiberTemplate.OnShearFiber Then
                        If CurrentSection.FiberTemplate.UWrapping Then
                            tmp = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg022")
                        Else
                            tmp = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg023")
                        End If
                        Label4.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg024") & tmp
                    Else
                        Label4.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg002")
                    End If
                Else
                    Label4.Text = lang3dm.Language.GetFromDictionary("frmCheckerDetails", "frmCheckerDetails_Msg002")
                End If
        End Select
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        ' Paint can fire before Prepare, when both fields are still Nothing. Either way the
        ' section is drawn only when CurrentSection is set; otherwise the box is cleared to gray.
        If CurrentChecker Is Nothing AndAlso CurrentSection Is Nothing Then
            e.Graphics.Clear(Color.Gray)
        Else
            If Not CurrentSection Is Nothing Then
                CurrentSection.Draw(e.Graphics, PictureBox1, Color.DarkGray)
            Else
                e.Graphics.Clear(Color.Gray)
            End If
        End If
    End Sub

#End Region


    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click

        ' Dispose closes the form and releases it, so this instance cannot be shown again.
        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Inizializzazione dei valori nei nuovi UnitControl
    ''' </summary>
    ''' <param name="Checker"></param>
    ''' <remarks></remarks>
    Private Sub SetNewUnitsControl(ByVal model As Model, ByVal checker As Checker, ByVal Visible As Boolean, Optional nSignificative_ As Integer = 6)

        'Direzione 2
        Me.UnitsControl11.PreparePure(model, UnitsControl.ValidationType.PositiveOrZero, , , "Duttilità in direzione 2 della sezione")
        ' The direction-2 controls are always made visible here, while direction 3 follows the
        ' Visible argument. nSignificative_, 6 by default, is passed to every Assign call.
        ' Ductility uses PreparePure with PositiveOrZero, so zero is accepted.
        Me.UnitsControl11.SetReadOnly(True)
        Me.UnitsControl11.Assign(checker.Duct2, True, nSignificative_)
        Me.UnitsControl11.Visible = True
        ' The axial force field asks for no sign validation (ValidationType.None), unlike the
        ' other fields.
        Me.UnitsControl12.PrepareForce(model, UnitsControl.ValidationType.None, , , "Sforzo normale della sezione")
        Me.UnitsControl12.SetReadOnly(True)
        Me.UnitsControl12.Assign(checker.N2, True, nSignificative_)
        Me.UnitsControl12.Visible = True
        Me.UnitsControl13.PrepareForce(model, UnitsControl.ValidationType.Positive, , , "Resistenza ciclica in direzione 2 della sezione dovuta alle armature")
        Me.UnitsControl13.SetReadOnly(True)
        Me.UnitsControl13.Assign(checker.Vw2, True, nSignificative_)
        Me.UnitsControl13.Visible = True
        Me.UnitsControl14.PrepareForce(model, UnitsControl.ValidationType.Positive, , , "Resistenza ciclica in direzione 2 della sezione dovuta al cls")
        Me.UnitsControl14.SetReadOnly(True)
        Me.UnitsControl14.Assign(checker.Vr2, True, nSignificative_)
        Me.UnitsControl14.Visible = True
        ' Shear length is prepared as a length (PrepareLen) rather than a force.
        Me.UnitsControl19.PrepareLen(model, UnitsControl.ValidationType.Positive, , , "Lunghezza di taglio in direzione 2")
        Me.UnitsControl19.SetReadOnly(True)
        Me.UnitsControl19.Assign(checker.Lv2, True, nSignificative_)
        Me.UnitsControl19.Visible = True

        'Direzione 3
        Me.UnitsControl15.PreparePure(model, UnitsControl.ValidationType.PositiveOrZero, , , "Duttilità in direzione 3 della sezione")
        Me.UnitsControl15.SetReadOnly(True)
        Me.UnitsControl15.Assign(checker.Duct3, True, nSignificative_)
        ' From here on, each direction-3 control is visible only when the caller passed True, that
        ' is, for F3D frames.
        Me.UnitsControl15.Visible = Visible
        Me.UnitsControl16.PrepareForce(model, UnitsControl.ValidationType.None, , , "Sforzo normale della sezione")
        Me.UnitsControl16.SetReadOnly(True)
        Me.UnitsControl16.Assign(checker.N3, True, nSignificative_)
        Me.UnitsControl16.Visible = Visible
        Me.UnitsControl17.PrepareForce(model, UnitsControl.ValidationType.Positive, , , "Resistenza ciclica in direzione 3 della sezione dovuta alle armature")
        Me.UnitsControl17.SetReadOnly(True)
        Me.UnitsControl17.Assign(checker.Vw3, True, nSignificative_)
        Me.UnitsControl17.Visible = Visible
        Me.UnitsControl18.PrepareForce(model, UnitsControl.ValidationType.Positive, , , "Resistenza ciclica in direzione 3 della sezione dovuta al cls")
        Me.UnitsControl18.SetReadOnly(True)
        Me.UnitsControl18.Assign(checker.Vr3, True, nSignificative_)
        Me.UnitsControl18.Visible = Visible
        Me.UnitsControl20.PrepareLen(model, UnitsControl.ValidationType.Positive, , , "Lunghezza di taglio in direzione 3")
        Me.UnitsControl20.SetReadOnly(True)
        Me.UnitsControl20.Assign(checker.Lv3, True, nSignificative_)
        Me.UnitsControl20.Visible = Visible

    End Sub

    ''' <summary>
    ''' Hides the extra rows unless there is a checker, the current regulation is ITA18, the model
    ''' is flagged as an existing building, and the last analysis type is SeismicOrDynamic. It only
    ''' hides; it never shows anything.
    ''' </summary>
    Private Sub CollapseNewControl(ByVal Checker As Checker)

        ' Tipologia AULTIMO step
        Dim AnaliseType As Analysis.AUAnalysisTypeEnum
        ' The envelope analysis takes precedence, as in Prepare. With a Nothing checker,
        ' AnaliseType keeps its default value, but the short-circuit below never reaches it.
        If Not Checker Is Nothing AndAlso Checker.EnvelopAnalysis2 Is Nothing Then
            AnaliseType = Checker.Analysis.AUAnalysisType
        ElseIf Not Checker Is Nothing Then
            AnaliseType = Checker.EnvelopAnalysis2.AUAnalysisType
        End If

        ' OrElse short-circuits, so Checker.model is never read when Checker is Nothing. The
        ' regulation is looked up by the model's CurrentRegulation index.
        If Checker Is Nothing _
            OrElse Not Checker.model.Regulations.RegulationCollection(Checker.model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 _
            OrElse Not Checker.model.ExistingBuilding _
            OrElse Not AnaliseType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then


            ' Rows 1 to 5 of TableLayoutPanel1 get zero height; row 0 keeps its size.
            TableLayoutPanel1.RowStyles(1).Height = 0

            TableLayoutPanel1.RowStyles(2).Height = 0

            TableLayoutPanel1.RowStyles(3).Height = 0

            TableLayoutPanel1.RowStyles(4).Height = 0

            TableLayoutPanel1.RowStyles(5).Height = 0

            ' Besides shrinking the rows, all ten extra UnitsControls and Label17 to Label21 are
            ' hidden, overriding the visibility set by SetNewUnitsControl.
            UnitsControl11.Visible = False
            UnitsControl12.Visible = False
            UnitsControl13.Visible = False
            UnitsControl14.Visible = False
            UnitsControl19.Visible = False
            UnitsControl15.Visible = False
            UnitsControl16.Visible = False
            UnitsControl17.Visible = False
            UnitsControl18.Visible = False
            UnitsControl20.Visible = False
            Label17.Visible = False
            Label18.Visible = False
            Label19.Visible = False
            Label20.Visible = False
            Label21.Visible = False
        End If
    End Sub
End Class
