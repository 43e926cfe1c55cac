' Shows the out-of-plane check of one kinematic mechanism (kin) in a read-only form:
' regulation-dependent labels, unit-aware result fields, a drawing of the mechanism and graphs
' that compare capacity with demand. Prepare must be called once after construction. It takes the
' model and the parent Kinematics from kin, localises the labels and builds the SLD graph plus one
' of two SLV graphs, chosen by model.OutOfPlaneSLVStrategy. It then selects the tab and sets the
' gauge. Afterwards UpdateGauge follows tab changes, PictureBox1 repaints through DrawKinematics,
' and CaptureImages reuses the built graphs, the gauge and the drawing to save a combined bitmap.
' Kinematics, KinIndex and the two starting-page fields are the state these steps share.
Imports BaseLyr
Imports Res3dm
Imports lang3dm
Imports ThemeManagementUI
Imports ThemeManagementUI.ColorManagement
''' <summary>
''' Holds no result data until Prepare sets model and Kinematics; UpdateGauge, PictureBox1_Paint,
''' CaptureImages and capt_graph all dereference Kinematics, so they rely on Prepare having run
''' first.
''' </summary>
Public Class frmOutOfPlaneCheckDetails
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Public, but Prepare overwrites it with kin.Kinematics.model, so a value assigned from
    ''' outside before Prepare does not survive.
    ''' </summary>
    Public model As Model
    ''' <summary>
    ''' Parent of the displayed kin; its Kins list, H, gamma, Draw and bitmap-size field feed the
    ''' plots, the drawing, the gauge and the saved image.
    ''' </summary>
    Dim Kinematics As Kinematics

    ''' <summary>
    ''' Position of the displayed kin inside Kinematics.Kins, found by reference in Prepare; if kin
    ''' is not in the list it keeps its previous value (0 on a new form), so the gauge then reads
    ''' that entry instead.
    ''' </summary>
    Dim KinIndex As Integer
    ''' <summary>
    ''' Copied from Prepare's argument so UpdateGauge can tell whether tab index 1 is the SLD page
    ''' or the single kept page.
    ''' </summary>
    Private _showOnlyStartingPage As Boolean
    ''' <summary>
    ''' Tab number requested in Prepare, using the numbering 0, 1, 2 that UpdateGauge's Select Case
    ''' expects.
    ''' </summary>
    Private _startingPage As Integer

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni aggiuntive di inizializzazione dopo la chiamata a InitializeComponent().
        If (ApplyCustomTheme) Then
            Dim colors As Theme
            colors = ColorManagement.Theme
            ApplyThemeToControl(Me)
        End If

    End Sub

    ''' <summary>
    ''' Fills captions from the language dictionary and reads model, so it can only run from Prepare
    ''' after model is assigned. For RegulationITA18 four labels get fixed formula references and
    ''' six use the _NTC18 dictionary keys; every other regulation uses the plain keys and blanks
    ''' Label31 to Label33.
    ''' </summary>
    Private Sub InitDictionary()

        ' The title ends with the current regulation's short name; Prepare appends the strip or
        ' wall identification to this text afterwards.
        Me.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Text", "Text", "Controls") & " - " & model.Regulations.RegulationCollection(model.CurrentRegulation).ShortName
        If TypeOf model.Regulations.RegulationCollection(model.CurrentRegulation) Is RegulationITA18 Then
            Label1.Text = "a₀ eq. [C8.7.1.3] NTC18"
            Label2.Text = "d₀ eq. [C8.7.1.4] NTC18"
            Label22.Text = "e* eq. [C8.7.1.5] NTC18"
            ' The loop never exits early, so when both an SLV and an SLC limit state exist, the
            ' later one in LimitStateDefinitions decides Label3; with neither, Label3 keeps its
            ' designer text.
            For Each limitState As LimitStateDefinition In model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions
                If limitState.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLV Then
                    Label3.Text = "Tslv [C8.7.1.10]"
                ElseIf limitState.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLC Then
                    Label3.Text = "Tslc [C8.7.1.11]"
                End If
            Next
            Label16.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label16_NTC18", "Text", "Controls")
            Label17.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label17_NTC18", "Text", "Controls")
            Label18.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label18_NTC18", "Text", "Controls")
            Label19.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label19_NTC18", "Text", "Controls")
            Label20.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label20_NTC18", "Text", "Controls")
            Label21.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label21_NTC18", "Text", "Controls")
        Else
            Label1.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label1", "Text", "Controls")
            Label2.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label2", "Text", "Controls")
            Label22.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label22", "Text", "Controls")
            Label3.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label3", "Text", "Controls")
            Label16.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label16", "Text", "Controls")
            Label17.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label17", "Text", "Controls")
            Label18.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label18", "Text", "Controls")
            Label19.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label19", "Text", "Controls")
            Label20.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label20", "Text", "Controls")
            Label21.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label21", "Text", "Controls")
            ' Only the non-ITA18 branch blanks these three labels; under RegulationITA18 they keep
            ' their designer text.
            Label31.Text = ""
            Label32.Text = ""
            Label33.Text = ""

        End If
        ' Captions shared by every regulation, set after the regulation-specific ones.
        GroupBox1.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "GroupBox1", "Text", "Controls")
        Label10.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label10", "Text", "Controls")
        Label11.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label11", "Text", "Controls")
        Label12.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label12", "Text", "Controls")
        Label13.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label13", "Text", "Controls")
        Label14.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label14", "Text", "Controls")
        Label15.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label15", "Text", "Controls")
        Label23.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label23", "Text", "Controls")
        Label24.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label24", "Text", "Controls")
        Label25.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label25", "Text", "Controls")
        Label26.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label26", "Text", "Controls")
        Label27.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label27", "Text", "Controls")
        Label28.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label28", "Text", "Controls")
        Label29.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label29", "Text", "Controls")
        Label30.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label30", "Text", "Controls")
        Label4.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label4", "Text", "Controls")
        Label5.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label5", "Text", "Controls")
        Label6.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label6", "Text", "Controls")
        Label7.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label7", "Text", "Controls")
        Label8.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Label8", "Text", "Controls")
        TabPage2.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "TabPage2", "Text", "Controls")
        TabPage4.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "TabPage4", "Text", "Controls")
        TabPage5.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "TabPage5", "Text", "Controls")

    End Sub

    ''' <summary>
    ''' Builds the whole form for kin. The order matters: model and Kinematics must be set before
    ''' InitDictionary and before anything else reads model. startingPage selects the tab (0, 1 or
    ''' 2), and showOnlyStartingPage removes the other result tab. Every acceleration taken from kin
    ''' is divided by 980.7 before plotting, so the capacity and demand lines share one vertical
    ''' scale.
    ''' </summary>
    Public Sub Prepare(ByVal kin As Kin, Optional ByVal startingPage As Integer = 0, Optional ByVal showOnlyStartingPage As Boolean = False)

        model = kin.Kinematics.model
        Me.Kinematics = kin.Kinematics

        InitDictionary()

        ' Without a Wall the title keeps only the regulation name. With a strip, group 0 appends
        ' the strip's UserID and any other group appends model.Strips.GetGroupList for that group.
        ' Without a plan line, trace or strip, the wall Id is appended.
        If Me.Kinematics.Wall IsNot Nothing Then
            If Me.Kinematics.PlanLine IsNot Nothing AndAlso Me.Kinematics.PlanLine.Trace IsNot Nothing AndAlso Me.Kinematics.PlanLine.Trace.Strip IsNot Nothing Then
                If Me.Kinematics.PlanLine.Trace.Strip.GroupID = 0 Then
                    Me.Text &= Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg001") & Me.Kinematics.PlanLine.Trace.Strip.UserID
                Else
                    Me.Text &= Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg001") & model.Strips.GetGroupList(Me.Kinematics.PlanLine.Trace.Strip.GroupID)
                End If
            Else
                Me.Text &= Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg002") & Trim(Str(Me.Kinematics.Wall.Id))
            End If
        End If


        Me.Kinematics.SetKin(kin)

        ' Matches with Is, i.e. by reference, so a different object holding equal values is not
        ' found.
        For i As Integer = 0 To Me.Kinematics.Kins.Count - 1
            If Me.Kinematics.Kins(i) Is kin Then
                KinIndex = i
                Exit For
            End If
        Next


        Label9.Text = model.GetLCString(model.DefaultKnowledgeLevel)

        ' Every units control is prepared with ValidationType.None and a 0 to 1 range and then set
        ' read-only, so the form only displays values.
        UnitsControl10.PrepareMass(model, UnitsControl.ValidationType.None, 0.0, 1.0)
        UnitsControl11.PrepareLen(model, UnitsControl.ValidationType.None, 0.0, 1.0)
        UnitsControl16.PreparePure(model, UnitsControl.ValidationType.None, 0.0, 1.0)
        UnitsControl17.PrepareLen(model, UnitsControl.ValidationType.None, 0.0, 1.0)

        UnitsControl1.PrepareAcceleration(model, UnitsControl.ValidationType.None, 0.0, 1.0)
        UnitsControl2.PrepareLen(model, UnitsControl.ValidationType.None, 0.0, 1.0)
        UnitsControl3.PrepareTime(model, UnitsControl.ValidationType.None, 0.0, 1.0)
        ' UnitsControl15 is the only control prepared differently by regulation: outside
        ' RegulationITA18 it receives "" and "%" as extra arguments.
        If TypeOf model.Regulations.RegulationCollection(model.CurrentRegulation) Is RegulationITA18 Then
            UnitsControl15.PreparePure(model, UnitsControl.ValidationType.None, 0.0, 1.0)
        Else
            UnitsControl15.PreparePure(model, UnitsControl.ValidationType.None, 0.0, 1.0, "", "%")
        End If

        UnitsControl4.PrepareAcceleration(model, UnitsControl.ValidationType.None, 0.0, 1.0)
        UnitsControl5.PrepareAcceleration(model, UnitsControl.ValidationType.None, 0.0, 1.0)
        UnitsControlCapSLD.PrepareAcceleration(model, UnitsControl.ValidationType.None, 0.0, 1.0)
        UnitsControl18.PrepareAcceleration(model, UnitsControl.ValidationType.None, 0.0, 1.0)

        UnitsControl7.PrepareLen(model, UnitsControl.ValidationType.None, 0.0, 1.0)
        UnitsControl6.PrepareLen(model, UnitsControl.ValidationType.None, 0.0, 1.0)
        UnitsControlCapSLVNL.PrepareLen(model, UnitsControl.ValidationType.None, 0.0, 1.0)
        UnitsControl19.PrepareLen(model, UnitsControl.ValidationType.None, 0.0, 1.0)

        UnitsControl14.PrepareAcceleration(model, UnitsControl.ValidationType.None, 0.0, 1.0)
        UnitsControl13.PrepareAcceleration(model, UnitsControl.ValidationType.None, 0.0, 1.0)
        UnitsControlCapSLV.PrepareAcceleration(model, UnitsControl.ValidationType.None, 0.0, 1.0)
        UnitsControl9.PrepareAcceleration(model, UnitsControl.ValidationType.None, 0.0, 1.0)

        UnitsControl16.SetReadOnly(True)
        UnitsControl10.SetReadOnly(True)
        UnitsControl11.SetReadOnly(True)

        UnitsControl1.SetReadOnly(True)
        UnitsControl2.SetReadOnly(True)
        UnitsControl3.SetReadOnly(True)
        UnitsControl4.SetReadOnly(True)
        UnitsControl5.SetReadOnly(True)
        UnitsControlCapSLD.SetReadOnly(True)
        UnitsControl18.SetReadOnly(True)
        UnitsControl7.SetReadOnly(True)
        UnitsControl6.SetReadOnly(True)
        UnitsControlCapSLVNL.SetReadOnly(True)
        UnitsControl19.SetReadOnly(True)
        UnitsControl14.SetReadOnly(True)
        UnitsControl13.SetReadOnly(True)
        UnitsControlCapSLV.SetReadOnly(True)
        UnitsControl9.SetReadOnly(True)
        UnitsControl15.SetReadOnly(True)
        UnitsControl17.SetReadOnly(True)

        CGauge3.PrepareSeismicResistance()

        ' These assignments run after the constructor's theming, so the three tab pages always end
        ' up with the system Control colour.
        TabPage2.BackColor = Color.FromKnownColor(KnownColor.Control)
        TabPage4.BackColor = Color.FromKnownColor(KnownColor.Control)
        TabPage5.BackColor = Color.FromKnownColor(KnownColor.Control)

        ' kin.ShowEstimation is handed the form only after every units control has been prepared
        ' and made read-only; UnitsControl17 is then assigned Kinematics.H.
        kin.ShowEstimation(Me)

        UnitsControl17.Assign(Me.Kinematics.H)

        ' Linear collapses Panel2 and any other strategy collapses Panel1; the same test decides
        ' further down whether CGraph2 or CGraph1 is built.
        If model.OutOfPlaneSLVStrategy = Model.OutOfPlaneSLVStrategyEnum.Linear Then
            Me.SplitContainer2.Panel2Collapsed = True
        Else
            Me.SplitContainer2.Panel1Collapsed = True
        End If


        Dim tdbase, tlim As Single
        '----------TAB SLD----
        ' DOMANDA VS CAPACITA'
        model.GetT1Interval(tdbase, tlim)
        ' CGraph3 is the SLD graph; all its spectra, lines and the capacity polygon span from 0 to
        ' kin.Ts + 5 on the horizontal axis.
        CGraph3.Prepare(Me.Kinematics.model, Color.WhiteSmoke, Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg003"), Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg004"), False, True)
        CGraph3.Area.XAxis.NoExponent = True
        CGraph3.Area.YAxis.NoExponent = True
        CGraph3.Area.Title = Me.Kinematics.ToString()

        '-----SERIE SPETTRALE--'
        Dim acap As Single = kin.aCapacitySLD
        ' carg(i) is green only when capacity strictly exceeds demand i, so a tie is red. Index 0
        ' is drawn at period 0; index 1 is drawn at tdbase and tlim for floor blocks.
        Dim adem(1) As Single
        Dim carg(1) As Color
        For i As Integer = 0 To 1
            adem(i) = kin.aDemandSLD(i)
            carg(i) = Color.Red
            If acap > adem(i) Then carg(i) = Color.Green
        Next
        '-----CERCA SPETTRO SLD-------'
        Dim Tsld, ssld As NumericList
        ' riaccarica stays True when no limit state has the SLD role. A warning is then shown and
        ' no spectrum is drawn, but the capacity line, polygon and demand lines below are still
        ' added. Only the first SLD limit state is used.
        Dim riaccarica As Boolean = True
        For Each currentLimitState As LimitStateDefinition In model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions
            If currentLimitState.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLD Then
                ' Samples the regulation spectrum from 0 to kin.Ts + 5 with a count of 50,
                ' matching the right edge of the capacity line and polygon.
                model.Regulations.RegulationCollection(model.CurrentRegulation).GetData(0.0!, kin.Ts + 5, 50, currentLimitState, Tsld, ssld)
                riaccarica = False
                Exit For
            End If
        Next
        If riaccarica Then
            ShowMessage.ShowMsg(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg005"), vbExclamation + vbOKOnly, "3DMacro")
        Else
            ' sgrav is a separate list filled from ssld, so scaling it for a floor block leaves
            ' the plotted base spectrum unchanged.
            Dim sgrav As NumericList = New NumericList(ssld.NumOfData)
            ssld.CopyDataToAnotherDataList(sgrav)

            If TypeOf model.Regulations.RegulationCollection(model.CurrentRegulation) Is RegulationITA18 Then
                CGraph3.Add("Spectrum0", Tsld, ssld, 4, 1.0!, 1.0!, False, Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg006_NTC18"))
            Else
                CGraph3.Add("Spectrum0", Tsld, ssld, 4, 1.0!, 1.0!, False, Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg006"))
            End If

            If kin.Collocation = kBlock.BlockCollocationEnum.Floor Then
                ' Floor blocks get a second spectrum scaled by gamma·hg/H. For example, gamma 1.5,
                ' hg 3 and H 9 give a factor of 0.5, which halves every ordinate.
                sgrav.Multiply(Me.Kinematics.gamma * kin.hg / Me.Kinematics.H)
                If TypeOf model.Regulations.RegulationCollection(model.CurrentRegulation) Is RegulationITA18 Then
                    CGraph3.Add("Spectrum1", Tsld, sgrav, 5, 1.0!, 1.0!, False, Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg007_NTC18"))
                Else
                    CGraph3.Add("Spectrum1", Tsld, sgrav, 5, 1.0!, 1.0!, False, Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg007"))
                End If
            End If
        End If
        ' Horizontal capacity line at acap/980.7 across 0 to Ts + 5, with a translucent green
        ' rectangle (alpha 100) filling the area below it.
        CGraph3.AddLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg008"), 0.0, acap / 980.7!, kin.Ts + 5, acap / 980.7!, 0, 3, 1.0, 1.0, True, False)
        Dim v() As System.Drawing.PointF = {New PointF(0.0, 0.0), New PointF(kin.Ts + 5, 0.0), New PointF(kin.Ts + 5, acap / 980.7!), New PointF(0.0, acap / 980.7!)}
        CGraph3.AddPolygon(4, v, Color.FromArgb(100, Color.Green))
        ' Demand 0 is a vertical shader line at period 0, coloured by carg(0); only the dictionary
        ' key differs by regulation.
        If TypeOf model.Regulations.RegulationCollection(model.CurrentRegulation) Is RegulationITA18 Then
            CGraph3.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg009_NTC18"), 0.0, 0.0, 0, kin.aDemandSLD(0) / 980.7!, carg(0), 20.0, 1.0, 1.0, False, "", False, True)
        Else
            CGraph3.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg009"), 0.0, 0.0, 0, kin.aDemandSLD(0) / 980.7!, carg(0), 20.0, 1.0, 1.0, False, "", False, True)
        End If
        ' For floor blocks demand 1 appears at tdbase and, when tlim > tdbase, also at tlim,
        ' always with height aDemandSLD(1); the two-line case and the one-line case use different
        ' message keys.
        If kin.Collocation = kBlock.BlockCollocationEnum.Floor Then
            If tlim > tdbase Then
                If TypeOf model.Regulations.RegulationCollection(model.CurrentRegulation) Is RegulationITA18 Then
                    CGraph3.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg010_NTC18"), tdbase, 0.0, tdbase, kin.aDemandSLD(1) / 980.7!, carg(1), 20.0, 1.0, 1.0, False, "", False, True)
                    CGraph3.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg011_NTC18"), tlim, 0.0, tlim, kin.aDemandSLD(1) / 980.7!, carg(1), 20.0, 1.0, 1.0, False, "", False, True)

                Else
                    CGraph3.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg010"), tdbase, 0.0, tdbase, kin.aDemandSLD(1) / 980.7!, carg(1), 20.0, 1.0, 1.0, False, "", False, True)
                    CGraph3.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg011"), tlim, 0.0, tlim, kin.aDemandSLD(1) / 980.7!, carg(1), 20.0, 1.0, 1.0, False, "", False, True)
                End If
            Else
                If TypeOf model.Regulations.RegulationCollection(model.CurrentRegulation) Is RegulationITA18 Then
                    CGraph3.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg012_NTC18"), tdbase, 0.0, tdbase, kin.aDemandSLD(1) / 980.7!, carg(1), 20.0, 1.0, 1.0, False, "", False, True)
                Else
                    CGraph3.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg012"), tdbase, 0.0, tdbase, kin.aDemandSLD(1) / 980.7!, carg(1), 20.0, 1.0, 1.0, False, "", False, True)
                End If
            End If
        End If
        ' Legend and fit come last, once every series, line and polygon exists.
        CGraph3.AddLegend(-1)
        CGraph3.ScaleFit()

        '----------TAB SLV----
        ' DOMANDA VS CAPACITA'
        If model.OutOfPlaneSLVStrategy = Model.OutOfPlaneSLVStrategyEnum.Linear Then

            ' Same construction as the SLD graph, but using aCapacitySLU, aDemandSLU and the first
            ' limit state with the SLV role.
            CGraph2.Prepare(Me.Kinematics.model, Color.WhiteSmoke, Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg013"), Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg014"), False, True)
            CGraph2.Area.XAxis.NoExponent = True
            CGraph2.Area.YAxis.NoExponent = True
            CGraph2.Area.Title = Me.Kinematics.ToString()

            '-----SERIE SPETTRALE--'
            Dim acap3 As Single = kin.aCapacitySLU
            Dim adem3(1) As Single
            Dim carg3(1) As Color
            For i As Integer = 0 To 1
                adem3(i) = kin.aDemandSLU(i)
                carg3(i) = Color.Red
                If acap3 > adem3(i) Then carg3(i) = Color.Green
            Next

            '-----CERCA SPETTRO SLV-------'
            Dim Tslv, sslv As NumericList
            ' Reset because the SLD search above may have left it False.
            riaccarica = True
            For Each currentLimitState As LimitStateDefinition In model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions
                If currentLimitState.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLV Then
                    model.Regulations.RegulationCollection(model.CurrentRegulation).GetData(0, kin.Ts + 5, 50, currentLimitState, Tslv, sslv)
                    riaccarica = False
                    Exit For
                End If
            Next
            If riaccarica Then
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg015"), vbExclamation + vbOKOnly, "3DMacro")
            Else
                ' The spectrum is divided by model.OutOfPlaneQFactor before the copy, so the floor
                ' spectrum carries the same reduction. With a factor of 2 both are halved, and the
                ' floor copy is then scaled again by gamma·hg/H.
                sslv.Multiply(1 / model.OutOfPlaneQFactor)
                Dim sgrav As NumericList = New NumericList(sslv.NumOfData)
                sslv.CopyDataToAnotherDataList(sgrav)
                CGraph2.Add("Spectrum0", Tslv, sslv, 4, 1.0!, 1.0!, False, Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg016"))
                If kin.Collocation = kBlock.BlockCollocationEnum.Floor Then
                    sgrav.Multiply(Me.Kinematics.gamma * kin.hg / Me.Kinematics.H)
                    CGraph2.Add("Spectrum1", Tslv, sgrav, 5, 1.0!, 1.0!, False, Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg017"))
                End If
            End If
            CGraph2.AddLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg018"), 0.0, acap3 / 980.7!, kin.Ts + 5, acap3 / 980.7!, 0, 3, 1.0, 1.0, True, False)
            Dim v0() As System.Drawing.PointF = {New PointF(0.0, 0.0), New PointF(kin.Ts + 5, 0.0), New PointF(kin.Ts + 5, acap3 / 980.7!), New PointF(0.0, acap3 / 980.7!)}
            CGraph2.AddPolygon(4, v0, Color.FromArgb(100, Color.Green))
            If TypeOf model.Regulations.RegulationCollection(model.CurrentRegulation) Is RegulationITA18 Then
                CGraph2.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg019_NTC18"), 0.0, 0.0, 0, kin.aDemandSLU(0) / 980.7!, carg3(0), 20.0, 1.0, 1.0, False, "", False, True)
            Else
                CGraph2.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg019"), 0.0, 0.0, 0, kin.aDemandSLU(0) / 980.7!, carg3(0), 20.0, 1.0, 1.0, False, "", False, True)
            End If
            If kin.Collocation = kBlock.BlockCollocationEnum.Floor Then
                If tlim > tdbase Then
                    If TypeOf model.Regulations.RegulationCollection(model.CurrentRegulation) Is RegulationITA18 Then
                        CGraph2.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg020_NTC18"), tdbase, 0.0, tdbase, kin.aDemandSLU(1) / 980.7!, carg3(1), 20.0, 1.0, 1.0, False, "", False, True)
                        CGraph2.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg021_NTC18"), tlim, 0.0, tlim, kin.aDemandSLU(1) / 980.7!, carg3(1), 20.0, 1.0, 1.0, False, "", False, True)

                    Else
                        CGraph2.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg020"), tdbase, 0.0, tdbase, kin.aDemandSLU(1) / 980.7!, carg3(1), 20.0, 1.0, 1.0, False, "", False, True)
                        CGraph2.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg021"), tlim, 0.0, tlim, kin.aDemandSLU(1) / 980.7!, carg3(1), 20.0, 1.0, 1.0, False, "", False, True)
                    End If

                Else
                    If TypeOf model.Regulations.RegulationCollection(model.CurrentRegulation) Is RegulationITA18 Then
                        CGraph2.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg022_NTC18"), tdbase, 0.0, tdbase, kin.aDemandSLU(1) / 980.7!, carg3(1), 20.0, 1.0, 1.0, False, "", False, True)
                    Else
                        CGraph2.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg022"), tdbase, 0.0, tdbase, kin.aDemandSLU(1) / 980.7!, carg3(1), 20.0, 1.0, 1.0, False, "", False, True)
                    End If

                End If
            End If
            CGraph2.AddLegend(-1)
            CGraph2.ScaleFit()

        Else
            ' Nonlinear path: CGraph1 plots acceleration against displacement. The capacity series
            ' is a straight line from (0, a0Star/980.7) down to (d0Star, 0).
            CGraph1.Prepare(Me.Kinematics.model, Color.WhiteSmoke, Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg023"), Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg024"), False, True)
            CGraph1.Area.XAxis.NoExponent = True
            CGraph1.Area.YAxis.NoExponent = True
            CGraph1.Area.Title = Me.Kinematics.ToString()
            ' CAPACITA'
            Dim sc As New NumericList(2)
            Dim ac As New NumericList(2)

            ac.Add(kin.a0Star / 980.7!) : ac.Add(0.0)
            sc.Add(0.0) : sc.Add(kin.d0Star)

            CGraph1.Add(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg025"), sc, ac, 2)

            ' This capacity series is flagged IgnoreMinMax, as is the last floor spectrum added
            ' further down.
            CGraph1.Series.OutputPlotSeriesCollection(CGraph1.Series.Count - 1).IgnoreMinMax = True
            '---------BLOCCO IN QUOTA
            Dim Aquota, Aquota4 As Single
            ' For floor blocks each radial line runs from the origin to displacement
            ' 1.2·dDemandSLU(1) with slope (2π/T)², where T is tdbase or tlim. Example:
            ' dDemandSLU(1) 5 and tdbase 0.5 give dem 6, (2π/0.5)² ≈ 157.9 and Aquota ≈ 947.5,
            ' plotted at ≈ 0.966. Aquota and Aquota4 stay 0 for other collocations, which do not
            ' use them.
            If kin.Collocation = kBlock.BlockCollocationEnum.Floor Then
                If tlim > tdbase Then
                    Dim sr3 As New NumericList(2)
                    Dim ar3 As New NumericList(2)
                    Dim dem3 As Single = kin.dDemandSLU(1) * 1.2
                    Aquota = dem3 * (2 * Math.PI / tdbase) ^ 2
                    sr3.Add(0.0) : ar3.Add(0.0)
                    sr3.Add(dem3) : ar3.Add(Aquota / 980.7!)
                    CGraph1.Add(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg026"), sr3, ar3, 6)

                    Dim sr4 As New NumericList(2)
                    Dim ar4 As New NumericList(2)
                    Dim dem4 As Single = kin.dDemandSLU(1) * 1.2
                    Aquota4 = dem4 * (2 * Math.PI / tlim) ^ 2
                    sr4.Add(0.0) : ar4.Add(0.0)
                    sr4.Add(dem4) : ar4.Add(Aquota4 / 980.7!)
                    CGraph1.Add(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg027"), sr4, ar4, 6)

                Else
                    Dim sr4 As New NumericList(2)
                    Dim ar4 As New NumericList(2)
                    Dim dem4 As Single = kin.dDemandSLU(1) * 1.2
                    Aquota = dem4 * (2 * Math.PI / tdbase) ^ 2
                    sr4.Add(0.0) : ar4.Add(0.0)
                    sr4.Add(dem4) : ar4.Add(Aquota / 980.7!)
                    CGraph1.Add(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg028"), sr4, ar4, 6)

                End If
            End If

            ' DOMANDA
            '-----CERCA SPETTRO SLV-------'
            Dim Tnt, Snt As NumericList
            Dim Tsl1, Ssl1, Tsl2, Ssl2 As NumericList
            Dim adem4(1) As Single
            ' Uses the first limit state whose role is SLV or SLC. The ADRS range is max(Ts − 4,
            ' 0.01) to Ts + 4 with a count of 50; the 0.01 floor keeps the lower period positive,
            ' so Ts 2 gives 0.01 to 6.
            riaccarica = True
            For Each currentLimitState As LimitStateDefinition In model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions
                If currentLimitState.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLV OrElse currentLimitState.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLC Then
                    model.Regulations.RegulationCollection(model.CurrentRegulation).GetADRS(UtilBase.Max(kin.Ts - 4, 0.01), kin.Ts + 4, 50, currentLimitState, Tnt, Snt)
                    If TypeOf model.Regulations.RegulationCollection(model.CurrentRegulation) Is RegulationITA18 Then
                        CGraph1.Add(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg029_NTC18"), Tnt, Snt, 4)

                    Else
                        CGraph1.Add(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg029"), Tnt, Snt, 4)

                    End If

                    If kin.Collocation = kBlock.BlockCollocationEnum.Floor Then
                        If tlim > tdbase Then
                            ' Each floor spectrum is centred on its own period ±4, with the same
                            ' 0.01 lower clamp, and receives 1.5 times the height of its radial
                            ' line: Aquota for tdbase, Aquota4 for tlim.
                            Me.Kinematics.GetSLUNLSpetrum(tdbase, UtilBase.Max(tdbase - 4, 0.01), tdbase + 4, 50, currentLimitState, kin, Tsl1, Ssl1, Aquota / 980.7! * 1.5)
                            If TypeOf model.Regulations.RegulationCollection(model.CurrentRegulation) Is RegulationITA18 Then
                                CGraph1.Add(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg030_NTC18"), Tsl1, Ssl1, 5)
                            Else
                                CGraph1.Add(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg030"), Tsl1, Ssl1, 5)
                            End If

                            Me.Kinematics.GetSLUNLSpetrum(tlim, UtilBase.Max(tlim - 4, 0.01), tlim + 4, 50, currentLimitState, kin, Tsl2, Ssl2, Aquota4 / 980.7! * 1.5)
                            If TypeOf model.Regulations.RegulationCollection(model.CurrentRegulation) Is RegulationITA18 Then
                                CGraph1.Add(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg031_NTC18"), Tsl2, Ssl2, 5)
                            Else
                                CGraph1.Add(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg031"), Tsl2, Ssl2, 5)
                            End If
                            CGraph1.Series.OutputPlotSeriesCollection(CGraph1.Series.Count - 1).IgnoreMinMax = True
                        Else
                            ' The single-period case reuses Tnt and Snt for the tdbase spectrum,
                            ' after the ADRS series has already been added.
                            Me.Kinematics.GetSLUNLSpetrum(tdbase, UtilBase.Max(tdbase - 4, 0.01), tdbase + 4, 50, currentLimitState, kin, Tnt, Snt, Aquota / 980.7! * 1.5)
                            If TypeOf model.Regulations.RegulationCollection(model.CurrentRegulation) Is RegulationITA18 Then
                                CGraph1.Add(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg032_NTC18"), Tnt, Snt, 5)
                            Else
                                CGraph1.Add(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg032"), Tnt, Snt, 5)
                            End If

                            CGraph1.Series.OutputPlotSeriesCollection(CGraph1.Series.Count - 1).IgnoreMinMax = True
                        End If
                    End If
                    riaccarica = False
                    Exit For
                End If
            Next
            ' Without an SLV or SLC limit state a warning replaces the shading, markers and shader
            ' lines. adem4 keeps its zero entries, so the movement line below ends at Max(dSecant,
            ' 0).
            If riaccarica Then
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg033"), vbExclamation + vbOKOnly, "3DMacro")
            Else
                ' acap4 takes kin.dCapacitySLU and adem4 the two dDemandSLU values; all of them
                ' are compared and placed on the displacement axis.
                Dim acap4 As Single = kin.dCapacitySLU
                ' ReDim resets adem4 to zeros before the loop fills both entries.
                ReDim adem4(1)
                Dim adem5 As Single = kin.RSLVnonlinear
                Dim carg4(1) As Color
                Dim carg5(1) As Color
                For i As Integer = 0 To 1
                    adem4(i) = kin.dDemandSLU(i)
                    carg4(i) = Color.Red
                    If acap4 > adem4(i) Then carg4(i) = Color.Green
                    ' carg5 holds the same pass/fail colours at alpha 50, used for the shaded
                    ' bands.
                    carg5(i) = Color.FromArgb(50, carg4(i))
                Next
                Dim v2() As System.Drawing.PointF = {New PointF(0.0, 0.0), New PointF(kin.Ts + 5, 0.0), New PointF(kin.Ts + 5, acap4 / 980.7!), New PointF(0.0, acap4 / 980.7!)}

                ' The branches sort capacity and the two demands along the displacement axis and
                ' shade each band between consecutive values under the capacity line. Each band
                ' takes the colour of the value at its right end: blue for capacity, carg5(i) for
                ' demand i. Example: adem4(1) 2, adem4(0) 3 and acap4 5 shade 0–2 with carg5(1),
                ' 2–3 with carg5(0) and 3–5 in blue. Equal values fall into the Else branches and
                ' produce zero-width bands.
                If adem4(0) < acap4 Then
                    If adem4(1) < adem4(0) Then
                        fill_graph(0, adem4(1), carg5(1), kin)
                        fill_graph(adem4(1), adem4(0), carg5(0), kin)
                        fill_graph(adem4(0), acap4, Color.FromArgb(50, Color.Blue), kin)
                    Else
                        If adem4(1) < acap4 Then
                            fill_graph(0, adem4(0), carg5(0), kin)
                            fill_graph(adem4(0), adem4(1), carg5(1), kin)
                            fill_graph(adem4(1), acap4, Color.FromArgb(50, Color.Blue), kin)
                        Else
                            fill_graph(0, adem4(0), carg5(0), kin)
                            fill_graph(adem4(0), acap4, Color.FromArgb(50, Color.Blue), kin)
                            fill_graph(acap4, adem4(1), carg5(1), kin)
                        End If
                    End If
                Else
                    If adem4(1) < acap4 Then
                        If adem4(1) < adem4(0) Then
                            fill_graph(0, adem4(1), carg5(1), kin)
                            fill_graph(adem4(1), acap4, Color.FromArgb(50, Color.Blue), kin)
                            fill_graph(acap4, adem4(0), carg5(0), kin)
                        Else
                            fill_graph(0, adem4(0), carg5(0), kin)
                            fill_graph(adem4(0), acap4, Color.FromArgb(50, Color.Blue), kin)
                            fill_graph(acap4, adem4(1), carg5(1), kin)
                        End If
                    Else
                        If adem4(1) < adem4(0) Then
                            fill_graph(0, acap4, Color.FromArgb(50, Color.Blue), kin)
                            fill_graph(acap4, adem4(1), carg5(1), kin)
                            fill_graph(adem4(1), adem4(0), carg5(0), kin)
                        Else
                            fill_graph(0, acap4, Color.FromArgb(50, Color.Blue), kin)
                            fill_graph(acap4, adem4(0), carg5(0), kin)
                            fill_graph(adem4(0), adem4(1), carg5(1), kin)
                        End If
                    End If
                End If
                ' Each marker sits at its demand displacement on the radial line y =
                ' d·(2π/T)²/980.7, using kin.Ts for demand 0. Style 3 is used below capacity and 1
                ' otherwise. Example: d 2 and Ts 1 give 2·39.48/980.7 ≈ 0.0805.
                If adem4(0) < acap4 Then
                    CGraph1.AddMarker(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg034"), adem4(0), adem4(0) * (2 * Math.PI / kin.Ts) ^ 2 / 980.7!, 10, 3, 2)
                Else
                    CGraph1.AddMarker(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg035"), adem4(0), adem4(0) * (2 * Math.PI / kin.Ts) ^ 2 / 980.7!, 10, 1, 2)
                End If
                ' Demand 1 gets markers at both tdbase and tlim when tlim > tdbase, otherwise only
                ' at tdbase, each with its own message key.
                If tlim > tdbase Then
                    If adem4(1) < acap4 Then
                        CGraph1.AddMarker(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg036"), adem4(1), adem4(1) * (2 * Math.PI / tdbase) ^ 2 / 980.7!, 10, 3, 1)
                    Else
                        CGraph1.AddMarker(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg037"), adem4(1), adem4(1) * (2 * Math.PI / tdbase) ^ 2 / 980.7!, 10, 1, 1)
                    End If
                    If adem4(1) < acap4 Then
                        CGraph1.AddMarker(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg038"), adem4(1), adem4(1) * (2 * Math.PI / tlim) ^ 2 / 980.7!, 10, 3, 1)
                    Else
                        CGraph1.AddMarker(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg039"), adem4(1), adem4(1) * (2 * Math.PI / tlim) ^ 2 / 980.7!, 10, 1, 1)
                    End If
                Else
                    If adem4(1) < acap4 Then
                        CGraph1.AddMarker(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg040"), adem4(1), adem4(1) * (2 * Math.PI / tdbase) ^ 2 / 980.7!, 10, 3, 1)
                    Else
                        CGraph1.AddMarker(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg041"), adem4(1), adem4(1) * (2 * Math.PI / tdbase) ^ 2 / 980.7!, 10, 1, 1)
                    End If
                End If

                ' Three shader lines run along the displacement axis from the origin: to acap4 in
                ' gray, and to each demand in its pass/fail colour, with differing numeric
                ' arguments for each line.
                CGraph1.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg042"), 0.0, 0.0, acap4, 0.0, Color.Gray, 60, 1.0, 1.0, False, Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg043"), False, False, 0, 35, , Pens.Black, 1, "", "")

                CGraph1.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg044"), 0.0, 0.0, adem4(0), 0.0, carg4(0), 15.0, 1.0, 1.0, False, Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg045"), False, True, 0, 25, , Pens.Black, 1, "", "")

                CGraph1.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg046"), 0.0, 0.0, adem4(1), 0.0, carg4(1), 15.0, 1.0, 1.0, False, Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg047"), False, True, 0, 45, , Pens.Black, 1, "", "")
            End If

            'PARAMETRO DI MOVIMENTO
            Dim s2 As New NumericList(2)
            Dim a2 As New NumericList(2)

            ' Movement line from the origin at slope aSecant/dSecant, reaching the larger of
            ' dSecant and demand 0. Example: aSecant/980.7 = 0.1, dSecant 2 and adem4(0) 3 end at
            ' (3, 0.15).
            a2.Add(0.0) : a2.Add(kin.aSecant / 980.7! * UtilBase.Max(kin.dSecant, adem4(0)) / kin.dSecant)
            s2.Add(0.0) : s2.Add(UtilBase.Max(kin.dSecant, adem4(0)))
            CGraph1.Add(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg048"), s2, a2, 3)

            CGraph1.AddLegend(-1)
            CGraph1.ScaleFit()

        End If
        ' When only one page is kept, the other result page is removed, so the kept page always
        ' ends up at index 1. For startingPage 2 the SLV tab moves from index 2 to index 1. From
        ' then on index 1 no longer names the page, and UpdateGauge reads _startingPage for it
        ' instead. With startingPage 0 nothing is removed.
        If showOnlyStartingPage Then
            If startingPage = 1 Then
                TabControl1.TabPages.RemoveAt(2)
                TabControl1.SelectedIndex = 1
            ElseIf startingPage = 2 Then
                TabControl1.TabPages.RemoveAt(1)
                TabControl1.SelectedIndex = 1
            End If
        Else
            ' With all tabs kept, startingPage is used directly as the tab index.
            TabControl1.SelectedIndex = startingPage
        End If
        ' Setting SelectedIndex above can already raise SelectedIndexChanged and run UpdateGauge
        ' with the old field values; the explicit call below runs again with the new ones.
        _startingPage = startingPage
        _showOnlyStartingPage = showOnlyStartingPage
        UpdateGauge()
        ' Repaints the mechanism drawing now that Kinematics is set.
        PictureBox1.Refresh()

    End Sub

    ''' <summary>
    ''' Shades the band between displacements x1 and x2 as a quadrilateral from the axis up to the
    ''' capacity line a0Star/980.7·(d0Star − x)/d0Star. Example: a0Star/980.7 = 0.2, d0Star 10, x1 2
    ''' and x2 5 give tops of 0.16 and 0.1. Beyond d0Star the top becomes negative.
    ''' </summary>
    Private Sub fill_graph(ByVal x1 As Single, ByVal x2 As Single, ByVal color As Color, ByVal kin As Kin)
        Dim v(3) As System.Drawing.PointF
        v(0) = New PointF(x1, kin.a0Star / 980.7! * (kin.d0Star - x1) / kin.d0Star)
        v(1) = New PointF(x1, 0.0)
        v(2) = New PointF(x2, 0.0)
        v(3) = New PointF(x2, kin.a0Star / 980.7! * (kin.d0Star - x2) / kin.d0Star)
        CGraph1.AddPolygon(4, v, color)

    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        UpdateGauge()
    End Sub

    ''' <summary>
    ''' Sets CGauge3 in percent for the page shown. The general page takes the smaller of the SLD
    ''' and SLV ratios, the SLD page takes RSLD and the SLV page takes GetRSLV(model). Each ratio is
    ''' multiplied by 100 and converted with CInt, which rounds to nearest with ties to even, so
    ''' 1.2345 becomes 123. An index outside 0 to 2 leaves the gauge unchanged.
    ''' </summary>
    Public Sub UpdateGauge()

        Dim selectedIndex As Integer = 0
        If _showOnlyStartingPage AndAlso _startingPage <> 0 AndAlso TabControl1.SelectedIndex = 1 Then
            selectedIndex = _startingPage
        Else
            selectedIndex = TabControl1.SelectedIndex
        End If
        ' Index 0 is the general page, 1 the SLD page and 2 the SLV page. After a page is removed,
        ' the kept page at index 1 takes its number from _startingPage so this mapping still holds.
        Select Case selectedIndex
            Case 0
                Dim rsl1 As Single = Me.Kinematics.Kins(KinIndex).RSLD * 100
                Dim rsl2 As Single = Me.Kinematics.Kins(KinIndex).GetRSLV(model) * 100
                ' A NaN or infinite value in either ratio sets the gauge to 0, even when the other
                ' ratio is finite.
                If Single.IsNaN(rsl1) Or Single.IsInfinity(rsl1) Or Single.IsNaN(rsl2) Or Single.IsInfinity(rsl2) Then
                    CGauge3.Current = 0.0
                Else
                    ' Example: RSLD 0.8 and RSLV 1.3 give 80 and 130, so the gauge shows 80.
                    CGauge3.Current = Min(CInt(rsl1), CInt(rsl2))
                End If

            Case 1
                Dim rsl As Single = Me.Kinematics.Kins(KinIndex).RSLD * 100
                If Single.IsNaN(rsl) Or Single.IsInfinity(rsl) Then
                    CGauge3.Current = 0.0
                Else
                    CGauge3.Current = CInt(rsl)
                End If
            Case 2
                Dim rsl As Single = Me.Kinematics.Kins(KinIndex).GetRSLV(model) * 100
                If Single.IsNaN(rsl) Or Single.IsInfinity(rsl) Then
                    CGauge3.Current = 0.0
                Else
                    CGauge3.Current = CInt(rsl)
                End If

        End Select

    End Sub

    Private Sub PictureBox1_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox1.Paint
        DrawKinematics(e.Graphics)
    End Sub

    ''' <summary>
    ''' Maps Kinematics coordinates into PictureBox1: the origin moves to the bottom centre (plus
    ''' any shift), y is flipped so upward is positive, and the scale makes H span 95% of the box
    ''' height. Example: box height 400 and H 800 give a scale of 0.475. The transform stays on gr,
    ''' so callers that draw more must reset it.
    ''' </summary>
    Private Sub DrawKinematics(gr As Graphics, Optional ClearBackground As Boolean = True, Optional ShiftX As Integer = 0, Optional ShiftY As Integer = 0)

        gr.TranslateTransform(ShiftX + PictureBox1.ClientRectangle.Width * 0.5, ShiftY + PictureBox1.ClientRectangle.Height)
        Dim scale As Single = PictureBox1.ClientRectangle.Height / Me.Kinematics.H * 0.95
        gr.ScaleTransform(scale, -scale)
        ' ClearBackground is passed through; capt_graph passes False because its bitmap already
        ' holds the graph.
        Me.Kinematics.Draw(gr, 0.0, 50.0, 0.0, 0.0, 100.0, ClearBackground)

    End Sub

    ''' <summary>
    ''' Sets CGauge3 and saves one image for a report, so Prepare must have run first.
    ''' LimitStateIndex 0 uses CGraph3 with RSLD; any other value uses the SLV graph built for the
    ''' model's strategy, either CGraph2 with RSLVlinear or CGraph1 with RSLVnonlinear. Unlike
    ''' UpdateGauge it reads the linear or nonlinear ratio directly, and NaN or infinity still give
    ''' 0.
    ''' </summary>
    Public Sub CaptureImages(LimitStateIndex As Integer, FileName As String)

        If LimitStateIndex = 0 Then
            Dim rsl1 As Single = Me.Kinematics.Kins(KinIndex).RSLD * 100
            If Single.IsNaN(rsl1) Or Single.IsInfinity(rsl1) Then
                CGauge3.Current = 0.0
            Else
                CGauge3.Current = CInt(rsl1)
            End If
            capt_graph(CGraph3, CGauge3, FileName)
        Else
            If model.OutOfPlaneSLVStrategy = Model.OutOfPlaneSLVStrategyEnum.Linear Then
                Dim rsl1 As Single = Me.Kinematics.Kins(KinIndex).RSLVlinear * 100
                If Single.IsNaN(rsl1) Or Single.IsInfinity(rsl1) Then
                    CGauge3.Current = 0.0
                Else
                    CGauge3.Current = CInt(rsl1)
                End If
                capt_graph(CGraph2, CGauge3, FileName)
            Else
                Dim rsl1 As Single = Me.Kinematics.Kins(KinIndex).RSLVnonlinear * 100
                If Single.IsNaN(rsl1) Or Single.IsInfinity(rsl1) Then
                    CGauge3.Current = 0.0
                Else
                    CGauge3.Current = CInt(rsl1)
                End If
                capt_graph(CGraph1, CGauge3, FileName)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Composes the graph, the mechanism drawing, the legend and the gauge into a 24-bit BMP at
    ''' FileName. The graph is changed in place (border, empty title, font 12, undocked, height 0.7
    ''' × width, legend hidden, two legend columns) and never restored, so the on-screen graph keeps
    ''' these settings.
    ''' </summary>
    Private Sub capt_graph(graph As cGraphS, gauge As cGauge, FileName As String)

        graph.BorderColor = Color.White
        graph.Area.Title = ""
        graph.SetAxesFontSize(12)
        graph.Dock = DockStyle.None
        ' For example, a width of 600 gives a height of 420.
        graph.Height = graph.Width * 0.7
        graph.ShowLegend = False
        graph.AutoScale()
        Dim graph_w As Integer = graph.GetPictureBox().Width
        Dim graph_h As Integer = graph.GetPictureBox().Height
        graph.Legend.NColumns = 2
        ' The legend is drawn once into a throwaway 10×10 bitmap so that Legend.Location holds its
        ' size before the output bitmap is sized.
        Using tmpBmp As New Bitmap(10, 10), tmpGr As Graphics = Graphics.FromImage(tmpBmp)
            graph.Legend.Draw(tmpGr, 0, 0)
        End Using
        ' The width fits either the graph and the drawing side by side or the legend plus 6; the
        ' height fits the taller of the two plus the legend plus 1. Example: graph 600×420,
        ' PictureBox1 200×300 and legend 500×60 give an 800×481 bitmap.
        Dim bmp As Bitmap = New Bitmap(Max(graph_w + PictureBox1.Width, graph.Legend.Location.Width + 6), Max(graph_h, PictureBox1.Height) + graph.Legend.Location.Height + 1, Imaging.PixelFormat.Format24bppRgb)
        Dim gr As System.Drawing.Graphics = Graphics.FromImage(bmp)
        graph.Draw(gr)
        ' The drawing goes to the right of the graph, centred vertically: (420 − 300) \ 2 = 60 in
        ' the example above.
        DrawKinematics(gr, False, graph_w, Max(0, (graph_h - PictureBox1.Height) \ 2))
        gr.ResetTransform()
        ' The legend goes below the taller of the graph and the drawing, 3 pixels in from the
        ' left.
        gr.TranslateTransform(3, Max(graph_h, PictureBox1.Height))
        graph.Legend.Draw(gr, 0, 0, , , , , )

        ' The gauge goes near the graph's right edge, 20 pixels down: a graph width of 600 and a
        ' gauge width of 150 give x = 480.
        Dim gauge_w As Integer = graph_w - gauge.Width * 0.8
        gr.ResetTransform()
        gauge.DrawB(gr, False, gauge_w, 20, )
        Try
            ' KinSpeBitmapSize is updated only when the save succeeds. On any exception the
            ' message blames a long file name and adds the wall Id when there is one, and the
            ' method then continues to dispose gr and bmp.
            bmp.SetResolution(96, 96)
            bmp.Save(FileName, Drawing.Imaging.ImageFormat.Bmp)
            Me.Kinematics.KinSpeBitmapSize = New SizeF(bmp.Size.Width, bmp.Size.Height)
        Catch ex As Exception
            Dim err As String = ""
            If Me.Kinematics.Wall IsNot Nothing Then err = " per la parete " & Me.Kinematics.Wall.Id.ToString
            ShowMessage.ShowMsg("Attenzione: impossibile riportare in relazione i risultati dei cinematismi" & err & ". Nome del file troppo lungo.", vbCritical + vbOKOnly, "3DMacro")
        End Try
        gr.Dispose()
        bmp.Dispose()

    End Sub

End Class
