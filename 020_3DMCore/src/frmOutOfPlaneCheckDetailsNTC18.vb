' Shows the details of the out-of-plane check for one kinematic mechanism (a Kin) of a wall: its
' numbers, a drawing of the mechanism, charts and a percentage gauge. Prepare is the entry point
' and must run first. It takes the Kin, reads its parent Kinematics and model, sets the labels for
' the current regulation, and fills read-only unit fields. It then builds the charts: CGraph3
' always holds the SLD check. Depending on the model's out-of-plane SLV strategy, either CGraph2
' (linear, acceleration based) or CGraph1 (nonlinear, on the pushover line) is filled. The tab
' choice made in Prepare is stored so that UpdateGauge can map the selected tab to a limit state.
' CaptureImages reuses the prepared charts, the drawing and the gauge to save one composite
' bitmap.
Imports System.Drawing.Drawing2D
Imports BaseLyr
Imports BaseLyr.cGraph
Imports Res3dm
Imports lang3dm
Imports ThemeManagementUI

Public Class frmOutOfPlaneCheckDetailsNTC18

#Region "Attributi"

''' <summary>
''' Set by Prepare from kin.Kinematics.model. The rest of the form reads it, also through the
''' spelling Model, which is the same field because VB names are not case sensitive.
''' </summary>
Public model As Model

#End Region

#Region "Proprietà"
''' <summary>
''' The mechanism set that the shown Kin belongs to. It supplies the drawing, the floor response
''' spectra, the height H and the ratios read by the gauge.
''' </summary>
Dim Kinematics As Kinematics
''' <summary>
''' Position of the shown Kin inside Kinematics.Kins. Prepare finds it by reference; if the Kin is
''' not found it keeps its earlier value, which is 0 on a new form.
''' </summary>
Private KinIndex As Integer
''' <summary>
''' Stored by Prepare so that UpdateGauge can tell which limit state tab index 1 means after a tab
''' has been removed.
''' </summary>
Private _showOnlyStartingPage As Boolean
Private _startingPage As Integer

#End Region

    ''' <summary>
    ''' Applies the custom colour theme to the whole form and its child controls, but only when
    ''' ColorManagement has one enabled.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        If ColorManagement.ApplyCustomTheme Then
            Dim theme As Theme = ColorManagement.Theme
            Dim ctrl As Control = Me
            ColorManagement.ApplyThemeToControl(ctrl, True, True)

        End If

    End Sub


    ''' <summary>
    ''' Builds the title from the localised form text and the short name of the current regulation.
    ''' For ITA18 and EU regulations, Label1, Label2, Label22 and Label3 get fixed NTC18 equation
    ''' references, and Label16 to Label21 get the _NTC18 dictionary variants. Any other regulation
    ''' takes the plain dictionary entries and empties Label31 to Label33.
    ''' </summary>
    Private Sub InitDictionary()
        Me.Text = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "Text", "Text", "Controls") & " - " & Model.Regulations.RegulationCollection(Model.CurrentRegulation).ShortName

        If Model.Regulations.RegulationCollection(Model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 OrElse Model.Regulations.RegulationCollection(Model.CurrentRegulation).Type = Regulation.RegulationType.EU Then
            Label1.Text = "a₀ eq. [C8.7.1.3] NTC18"
            Label2.Text = "d₀ eq. [C8.7.1.4] NTC18"
            Label22.Text = "e* eq. [C8.7.1.5] NTC18"
            ' Every SLV or SLC definition overwrites Label3, so the last such definition in the
            ' collection decides its text. With neither role present, Label3 keeps its designer
            ' text.
            For Each LimitStateDefinition As LimitStateDefinition In Model.Regulations.RegulationCollection(Model.CurrentRegulation).LimitStateDefinitions
                If LimitStateDefinition.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLV Then
                    Label3.Text = "Tslv [C8.7.1.10] NTC18"
                ElseIf LimitStateDefinition.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLC Then
                    Label3.Text = "Tslc [C8.7.1.11] NTC18"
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
            Label31.Text = ""
            Label32.Text = ""
            Label33.Text = ""
        End If
        ' The labels, group box and tab captions from here down are the same for every regulation
        ' type.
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
    ''' Fills the form for one Kin. startingPage chooses the tab shown first. With
    ''' showOnlyStartingPage, page 1 or 2 is shown alone next to page 0, because the other SLD/SLV
    ''' tab is removed.
    ''' </summary>
    Public Sub Prepare(ByVal kin As Kin, Optional ByVal startingPage As Integer = 0, Optional ByVal showOnlyStartingPage As Boolean = False)
        Me.Model = kin.Kinematics.model
        Me.Kinematics = kin.Kinematics
        ' This must run before the title suffix below, because InitDictionary assigns Me.Text and
        ' would overwrite anything appended earlier.
        InitDictionary()
        ' The title suffix is added only when the mechanism has a wall. A strip with GroupID 0
        ' adds its UserID, and a grouped strip adds the group list from model.Strips. When the
        ' plan line, trace or strip chain is incomplete, the wall Id is added instead.
        If Not Kinematics.Wall Is Nothing Then
            If Not Kinematics.PlanLine Is Nothing AndAlso Not Kinematics.PlanLine.Trace Is Nothing AndAlso Not Kinematics.PlanLine.Trace.Strip Is Nothing Then
                If Kinematics.PlanLine.Trace.Strip.GroupID = 0 Then
                    Me.Text &= Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg001") & Kinematics.PlanLine.Trace.Strip.UserID
                Else
                    Me.Text &= Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg001") & Model.Strips.GetGroupList(Kinematics.PlanLine.Trace.Strip.GroupID)
                End If
            Else
                Me.Text &= Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg002") & Trim(Str(Kinematics.Wall.Id))
            End If
        End If
        Kinematics.SetKin(kin)

        ' The match uses Is, so it is by reference. An equal but different Kin object would not
        ' set KinIndex.
        For i As Integer = 0 To Kinematics.Kins.Count - 1
            If Kinematics.Kins(i) Is kin Then
                KinIndex = i
                Exit For
            End If
        Next
        Label9.Text = Model.GetLCString(model.DefaultKnowledgeLevel)
        ' Each unit control gets its quantity type (mass, length, time, acceleration or pure
        ' number) before any value reaches it. It has no validation, because the next block makes
        ' all of them display-only.
        UnitsControl10.PrepareMass(Model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        UnitsControl11.PrepareLen(Model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        UnitsControl16.PreparePure(Model, UnitsControl.ValidationType.None, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)
        UnitsControl17.PrepareLen(Model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        UnitsControl1.PrepareAcceleration(Model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        UnitsControl2.PrepareLen(Model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        UnitsControl3.PrepareTime(Model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        UnitsControl8.PrepareTime(Model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        UnitsControl15.PreparePure(Model, UnitsControl.ValidationType.None, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)
        UnitsControl4.PrepareAcceleration(Model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        UnitsControl5.PrepareAcceleration(Model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        UnitsControlCapSLD.PrepareAcceleration(Model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        UnitsControl18.PrepareAcceleration(Model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        UnitsControl7.PrepareLen(Model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        UnitsControl6.PrepareLen(Model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        UnitsControlCapSLVNL.PrepareLen(Model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        UnitsControl19.PrepareLen(Model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        UnitsControl14.PrepareAcceleration(Model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        UnitsControl13.PrepareAcceleration(Model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        UnitsControlCapSLV.PrepareAcceleration(Model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        UnitsControl9.PrepareAcceleration(Model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)

        UnitsControl16.SetReadOnly(True, False)
        UnitsControl10.SetReadOnly(True, False)
        UnitsControl11.SetReadOnly(True, False)
        UnitsControl1.SetReadOnly(True, False)
        UnitsControl2.SetReadOnly(True, False)
        UnitsControl3.SetReadOnly(True, False)
        UnitsControl8.SetReadOnly(True, False)
        UnitsControl4.SetReadOnly(True, False)
        UnitsControl5.SetReadOnly(True, False)
        UnitsControlCapSLD.SetReadOnly(True, False)
        UnitsControl18.SetReadOnly(True, False)
        UnitsControl7.SetReadOnly(True, False)
        UnitsControl6.SetReadOnly(True, False)
        UnitsControlCapSLVNL.SetReadOnly(True, False)
        UnitsControl19.SetReadOnly(True, False)
        UnitsControl14.SetReadOnly(True, False)
        UnitsControl13.SetReadOnly(True, False)
        UnitsControlCapSLV.SetReadOnly(True, False)
        UnitsControl9.SetReadOnly(True, False)
        UnitsControl15.SetReadOnly(True, False)
        UnitsControl17.SetReadOnly(True, False)

        ' Under the linear strategy the Label3 field is greyed out, along with UnitsControl3.
        If Model.OutOfPlaneSLVStrategy = Model.OutOfPlaneSLVStrategyEnum.Linear Then
            Label3.Enabled = False
            UnitsControl3.Enabled = False
        End If

        ' The gauge is prepared here so that the UpdateGauge call at the end of Prepare can set
        ' its value.
        CGauge3.PrepareSeismicResistance()
        TabPage2.BackColor = Color.FromKnownColor(System.Drawing.KnownColor.Control)
        TabPage4.BackColor = Color.FromKnownColor(System.Drawing.KnownColor.Control)
        TabPage5.BackColor = Color.FromKnownColor(System.Drawing.KnownColor.Control)

        ' Runs after every unit control has been prepared and made read-only, so the values it
        ' puts on this form use the configured units.
        kin.ShowEstimation(Me)
        ' Shows Kinematics.H, the same height that DrawKinematics uses to scale the mechanism
        ' drawing.
        UnitsControl17.Assign(Kinematics.H, True, 6)

        ' Only one of the two split panels stays visible. The choice uses the same strategy test
        ' that decides below whether CGraph2 or CGraph1 gets filled.
        If Model.OutOfPlaneSLVStrategy = Model.OutOfPlaneSLVStrategyEnum.Linear Then
            SplitContainer2.Panel2Collapsed = True
        Else
            SplitContainer2.Panel1Collapsed = True
        End If

        'Carica del Grafico cGraph3
        CGraph3.Prepare(Me.Kinematics.model, Color.WhiteSmoke, Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg003"), Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg004"), False, True, -1, -1, -1, -1, False, False)
        CGraph3.Area.XAxis.NoExponent = True
        CGraph3.Area.YAxis.NoExponent = True

        CGraph3.Area.Title = Me.Kinematics.ToString

        ' SLD check: each of the two demands turns green only when the capacity is strictly
        ' greater. For example, capacity 150 with demands 120 and 150 gives green and red, because
        ' equality counts as failing.
        Dim aCapacit As Single = kin.aCapacitySLD
        Dim aDemand(1) As Single
        Dim aColorDemand(1) As Color

        ' Index 0 is always plotted. Index 1 is drawn as a bar only when the Kin's collocation is
        ' Floor.
        For i As Integer = 0 To 1
            aDemand(i) = kin.aDemandSLD(i)
            aColorDemand(i) = Color.Red
            If aCapacit > aDemand(i) Then
                aColorDemand(i) = Color.Green
            End If
        Next

        Dim equivDFloor As NumericList = Nothing
        Dim eq_sa_g As NumericList = Nothing
        Dim eq_sa_g_a0Star As NumericList = Nothing
        Dim eq_sa_g_Tslv_eqDFloor As NumericList = Nothing
        Dim eq_sa_g_Tslv As NumericList = Nothing
        Dim eq_sa_g_Tslc As NumericList = Nothing
        ' The flag starts True and is cleared when an SLD definition is found, so True after the
        ' loop means none exists.
        Dim SLDDefined As Boolean = True
        ' Only the first SLD-role definition is used. Both spectra span periods 0 to T1 + 4 with
        ' 50 points: the first is taken at height 0 and the second at kin.hg. Each call returns
        ' three lists through its output arguments, and only the third (x) and the second (y) are
        ' plotted.
        For Each LimitStateDefinition As LimitStateDefinition In Model.Regulations.RegulationCollection(Model.CurrentRegulation).LimitStateDefinitions
            If LimitStateDefinition.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLD Then
                Kinematics.GetFloorRespSpectrum(kin.T1, 0, kin.T1 + 4, 50, LimitStateDefinition, kin, 0, eq_sa_g_a0Star, eq_sa_g, equivDFloor, -1)
                Kinematics.GetFloorRespSpectrum(kin.T1, 0, kin.T1 + 4, 50, LimitStateDefinition, kin, kin.hg, eq_sa_g_Tslc, eq_sa_g_Tslv, eq_sa_g_Tslv_eqDFloor, -1)
                SLDDefined = False
                Exit For
            End If
        Next
        ' Without an SLD definition a warning is shown and no spectra are drawn, but the capacity
        ' line, the shading and the demand bars are still added.
        If SLDDefined Then
            ShowMessage.ShowMsg(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg005"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
        Else
            ' On this chart both spectra are added whatever the collocation.
            CGraph3.Add("Spectrum0", equivDFloor, eq_sa_g, cGraphColor.Blue2, 1, 1, False, Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg006_NTC18"), Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
            CGraph3.Add("Spectrum1", eq_sa_g_Tslv_eqDFloor, eq_sa_g_Tslv, cGraphColor.DarkGreen, 1, 1, False, Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg007_NTC18"), Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)

        End If
        ' A horizontal capacity line from period 0 to Ts + 5. Every acceleration on these charts
        ' is divided by the same 980.7, so the line, the shading and the bars share one vertical
        ' scale.
        CGraph3.AddLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg008"), 0, aCapacit / 980.7F, kin.Ts + 5, aCapacit / 980.7F, cGraphColor.Black, 3, 1, 1, True, False, "", 0, 0, -2)

        ' A translucent green rectangle covers the area under the capacity line, so a bar that
        ' rises above it stands out visually.
        Dim pts(3) As PointF

        pts(0) = New PointF(0, 0)
        pts(1) = New PointF(kin.Ts + 5, 0)
        pts(2) = New PointF(kin.Ts + 5, aCapacit / 980.7F)
        pts(3) = New PointF(0, aCapacit / 980.7F)
        CGraph3.AddPolygon(4, pts, Color.FromArgb(100, Color.Green))

        ' The demand bars stand at period T1. The bar for demand index 1 is drawn first and only
        ' for a Floor collocation. Index 0 is always drawn.
        If kin.Collocation = kBlock.BlockCollocationEnum.Floor Then
            CGraph3.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg012_NTC18"), kin.T1, 0, kin.T1, kin.aDemandSLD(1) / 980.7F, aColorDemand(1), 4 * 5, 1, 1, False, "", False, True, 0, 0, -2, Pens.Black, 1, "", "")
        End If
        CGraph3.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg009_NTC18"), kin.T1, 0, kin.T1, kin.aDemandSLD(0) / 980.7F, aColorDemand(0), 4 * 5, 1, 1, False, "", False, True, 0, 0, -2, Pens.Black, 1, "", "")
        CGraph3.AddLegend(-1)

        ' ScaleFit comes after every series, line and polygon has been added, so the axes cover
        ' all of them.
        CGraph3.ScaleFit()

        'Carica del Grafico cGraph2
        If Model.OutOfPlaneSLVStrategy = Model.OutOfPlaneSLVStrategyEnum.Linear Then
            CGraph2.Prepare(Me.Kinematics.model, Color.WhiteSmoke, Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg013"), Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg014"), False, True, -1, -1, -1, -1, False, False)
            CGraph2.Area.XAxis.NoExponent = True
            CGraph2.Area.YAxis.NoExponent = True
            CGraph2.Area.Title = Me.Kinematics.ToString

            Dim aCapacit2 As Single = kin.aCapacitySLU
            Dim aDemand2(1) As Single
            Dim aColorDemand2(1) As Color

            For i As Integer = 0 To 1
                aDemand2(i) = kin.aDemandSLU(i)
                aColorDemand2(i) = Color.Red
                ' As on the SLD chart, a demand equal to the capacity stays red.
                If aCapacit2 > aDemand2(i) Then
                    aColorDemand2(i) = Color.Green
                End If
            Next

            Dim equivDFloor2 As NumericList = Nothing
            Dim eq_sa_g_Tslv2 As NumericList = Nothing
            Dim eq_sa_g_a0Star2 As NumericList = Nothing
            Dim eq_sa_g_Tslv_eqDFloor2 As NumericList = Nothing
            Dim eq_sa_g_Tslv2_2 As NumericList = Nothing
            Dim eq_sa_g_Tslc2 As NumericList = Nothing
            Dim SLVDefined As Boolean = True
            For Each LimitStateDefinition As LimitStateDefinition In Model.Regulations.RegulationCollection(Model.CurrentRegulation).LimitStateDefinitions
                If LimitStateDefinition.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLV Then
                    Kinematics.GetFloorRespSpectrum(kin.T1, 0, kin.T1 + 4, 50, LimitStateDefinition, kin, 0, eq_sa_g_a0Star2, eq_sa_g_Tslv2, equivDFloor2, -1)
                    Kinematics.GetFloorRespSpectrum(kin.T1, 0, kin.T1 + 4, 50, LimitStateDefinition, kin, kin.hg, eq_sa_g_Tslc2, eq_sa_g_Tslv2_2, eq_sa_g_Tslv_eqDFloor2, -1)
                    SLVDefined = False
                    Exit For
                End If
            Next
            If SLVDefined Then
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg015"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Else
                CGraph2.Add("Spectrum0", equivDFloor2, eq_sa_g_Tslv2, cGraphColor.Blue2, 1, 1, False, Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg016_NTC18"), Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
                ' Here the spectrum at height kin.hg is added only for a Floor collocation.
                If kin.Collocation = kBlock.BlockCollocationEnum.Floor Then
                    CGraph2.Add("Spectrum1", eq_sa_g_Tslv_eqDFloor2, eq_sa_g_Tslv2_2, cGraphColor.DarkGreen, 1, 1, False, Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg017_NTC18"), Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
                End If
            End If

            CGraph2.AddLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg018"), 0, aCapacit2 / 980.7F, kin.Ts + 5, aCapacit2 / 980.7F, cGraphColor.Black, 3, 1, 1, True, False, "", 0, 0, -2)

            Dim pts2(3) As PointF
            pts2(0) = New PointF(0, 0)
            pts2(1) = New PointF(kin.Ts + 5, 0)
            pts2(2) = New PointF(kin.Ts + 5, aCapacit2 / 980.7F)
            pts2(3) = New PointF(0, aCapacit2 / 980.7F)
            CGraph2.AddPolygon(4, pts2, Color.FromArgb(100, Color.Green))

            If kin.Collocation = kBlock.BlockCollocationEnum.Floor Then
                CGraph2.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg022_NTC18"), kin.Ts, 0, kin.Ts, kin.aDemandSLU(1) / 980.7F, aColorDemand2(1), 4 * 5, 1, 1, False, "", False, True, 0, 0, -2, Pens.Black, 1, "", "")
            End If
            CGraph2.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg019_NTC18"), kin.Ts, 0, kin.Ts, kin.aDemandSLU(0) / 980.7F, aColorDemand2(0), 4 * 5, 1, 1, False, "", False, True, 0, 0, -2, Pens.Black, 1, "", "")
            CGraph2.AddLegend(-1)

            CGraph2.ScaleFit()
        Else

            'Carica del Grafico CGraph1
            CGraph1.Prepare(Me.Kinematics.model, Color.WhiteSmoke, Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg023"), Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg024"), False, True, -1, -1, -1, -1, False, False)
            CGraph1.Area.XAxis.NoExponent = True
            CGraph1.Area.YAxis.NoExponent = True
            CGraph1.Area.Title = Me.Kinematics.ToString

            'pushover
            Dim pdd As New NumericList(2, False)
            Dim pda As New NumericList(2, False)
            pda.Add(kin.a0Star / 980.7F)
            pda.Add(0)
            pdd.Add(0)
            pdd.Add(kin.d0Star)
            CGraph1.Add(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg025"), pdd, pda, cGraphColor.Blue1, 1, 1, False, "", Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)

            If kin.Collocation = kBlock.BlockCollocationEnum.Floor Then
                'Periodo T1
                Dim pdT1 As New NumericList(2, False)
                Dim paT1 As New NumericList(2, False)
                ' The T1 line follows a = (2π/T1)²·d. It starts at 1.2 times the floor
                ' displacement demand. If the acceleration this gives exceeds 1.2 times the
                ' largest SLU acceleration demand, the acceleration is capped and the displacement
                ' is recomputed from the inverse relation, so the slope is kept. Example: T1 = 0.5
                ' gives a factor of about 157.9. With dDemand(1) = 2, xx = 2.4 and yy ≈ 379. If
                ' the largest demand is 200, yy becomes 240 and xx ≈ 1.52.
                Dim xx As Single = kin.dDemandSLU(1) * 1.2
                Dim yy As Single = xx * (2 * Math.PI / kin.T1) ^ 2
                If yy > (kin.aDemandSLU).Max * 1.2 Then
                    yy = kin.aDemandSLU.Max * 1.2
                    xx = yy * (kin.T1 / (2 * Math.PI)) ^ 2
                End If
                pdT1.Add(0)
                paT1.Add(0)
                pdT1.Add(xx)
                paT1.Add(yy / 980.7F)
                CGraph1.Add(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg028") & " T1", pdT1, paT1, cGraphColor.Magenta, 1, 1, False, "", Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
                ' IgnoreMinMax keeps this guide line out of ScaleFit, so its length cannot stretch
                ' the axes.
                CGraph1.Series(CGraph1.Series.Count - 1).IgnoreMinMax = True

                'Periodo Ts
                Dim pd As New NumericList(2, False)
                Dim pa As New NumericList(2, False)
                ' The Ts line runs from the origin through the floor demand point scaled by 1.2,
                ' so it passes through that demand point.
                Dim y As Single = kin.aDemandSLU(1) * 1.2
                Dim x As Single = kin.dDemandSLU(1) * 1.2
                pd.Add(0)
                pa.Add(0)
                pd.Add(x)
                pa.Add(y / 980.7F)
                CGraph1.Add("Periodo Ts", pd, pa, cGraphColor.Black, 1, 1, False, "", Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
                CGraph1.Series(CGraph1.Series.Count - 1).IgnoreMinMax = True
            End If

            Dim pdSlv_nl As NumericList = Nothing
            Dim paSlv_nl As NumericList = Nothing
            Dim parSlv_nl As NumericList = Nothing
            ' Same inverted meaning as the SLD flag: True after the loop means no SLV or SLC
            ' definition was found.
            Dim SLVDefined As Boolean = True
            For Each LimitStateDefinition As LimitStateDefinition In Model.Regulations.RegulationCollection(Model.CurrentRegulation).LimitStateDefinitions
                If LimitStateDefinition.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLV OrElse LimitStateDefinition.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLC Then
                    ' The first SLV or SLC definition is used. Its spectrum spans Ts ± 4, with the
                    ' lower bound kept at 0.01 or above; for Ts = 2 the range is 0.01 to 6. Unlike
                    ' the other charts, x and y are the first and second output lists here.
                    Kinematics.GetFloorRespSpectrum(kin.Ts, UtilBase.Max(kin.Ts - 4, 0.01F), kin.Ts + 4, 50, LimitStateDefinition, kin, 0, pdSlv_nl, paSlv_nl, parSlv_nl, -1)
                    CGraph1.Add(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg029_NTC18"), pdSlv_nl, paSlv_nl, cGraphColor.Blue2, 1, 1, False, "", Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
                    If kin.Collocation = kBlock.BlockCollocationEnum.Floor Then
                        Kinematics.GetFloorRespSpectrum(kin.Ts, UtilBase.Max(kin.Ts - 4, 0.01F), kin.Ts + 4, 50, LimitStateDefinition, kin, kin.hg, pdSlv_nl, paSlv_nl, parSlv_nl, -1)
                        CGraph1.Add(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg032_NTC18"), pdSlv_nl, paSlv_nl, cGraphColor.DarkGreen, 1, 1, False, "", Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
                    End If
                    SLVDefined = False
                    Exit For
                End If
            Next
            If SLVDefined Then
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg033"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Else

                ' The nonlinear check compares displacements. Each displacement demand is green
                ' only when it is strictly below dCapacitySLU. The band colours use alpha 50, so
                ' the pushover shading stays see-through.
                Dim dCapacit2 As Single = kin.dCapacitySLU
                Dim aIsolatedDemandNL(1) As Single
                Dim aCapNL2 As Single = kin.RSLVnonlinear

                Dim aColorDemand3(1) As Color
                Dim colorDemandNl(1) As Color
                For i As Integer = 0 To 1
                    aIsolatedDemandNL(i) = kin.dDemandSLU(i)
                    aColorDemand3(i) = Color.Red
                    If dCapacit2 > aIsolatedDemandNL(i) Then
                        aColorDemand3(i) = Color.Green
                    End If
                    colorDemandNl(i) = Color.FromArgb(50, aColorDemand3(i))
                Next i

                ' The displacement range from 0 to the largest of the two demands and the capacity
                ' is split into consecutive bands. Each band is drawn in the colour of the value
                ' that closes it, and a band closed by the capacity is blue. Example: capacity 10
                ' with demands 4 and 7 gives 0–4 in demand 0's colour, 4–7 in demand 1's colour
                ' and 7–10 in blue.
                If aIsolatedDemandNL(0) < dCapacit2 Then
                    If aIsolatedDemandNL(1) < aIsolatedDemandNL(0) Then
                        fill_graph(0, aIsolatedDemandNL(1), colorDemandNl(1), kin)
                        fill_graph(aIsolatedDemandNL(1), aIsolatedDemandNL(0), colorDemandNl(0), kin)
                        fill_graph(aIsolatedDemandNL(0), dCapacit2, Color.FromArgb(50, Color.Blue), kin)
                    ElseIf aIsolatedDemandNL(1) < dCapacit2 Then
                        fill_graph(0, aIsolatedDemandNL(0), colorDemandNl(0), kin)
                        fill_graph(aIsolatedDemandNL(0), aIsolatedDemandNL(1), colorDemandNl(1), kin)
                        fill_graph(aIsolatedDemandNL(1), dCapacit2, Color.FromArgb(50, Color.Blue), kin)
                    Else ' aIsolatedDemandNL(1) >= dCapacit2
                        fill_graph(0, aIsolatedDemandNL(0), colorDemandNl(0), kin)
                        fill_graph(aIsolatedDemandNL(0), dCapacit2, Color.FromArgb(50, Color.Blue), kin)
                        fill_graph(dCapacit2, aIsolatedDemandNL(1), colorDemandNl(1), kin)
                    End If
                ElseIf aIsolatedDemandNL(1) < dCapacit2 Then
                    If aIsolatedDemandNL(1) < aIsolatedDemandNL(0) Then
                        fill_graph(0, aIsolatedDemandNL(1), colorDemandNl(1), kin)
                        fill_graph(aIsolatedDemandNL(1), dCapacit2, Color.FromArgb(50, Color.Blue), kin)
                        fill_graph(dCapacit2, aIsolatedDemandNL(0), colorDemandNl(0), kin)
                    Else ' aIsolatedDemandNL(0) <= aIsolatedDemandNL(1)
                        fill_graph(0, aIsolatedDemandNL(0), colorDemandNl(0), kin)
                        fill_graph(aIsolatedDemandNL(0), dCapacit2, Color.FromArgb(50, Color.Blue), kin)
                        fill_graph(dCapacit2, aIsolatedDemandNL(1), colorDemandNl(1), kin)
                    End If
                ElseIf aIsolatedDemandNL(1) < aIsolatedDemandNL(0) Then
                    fill_graph(0, dCapacit2, Color.FromArgb(50, Color.Blue), kin)
                    fill_graph(dCapacit2, aIsolatedDemandNL(1), colorDemandNl(1), kin)
                    fill_graph(aIsolatedDemandNL(1), aIsolatedDemandNL(0), colorDemandNl(0), kin)
                Else
                    fill_graph(0, dCapacit2, Color.FromArgb(50, Color.Blue), kin)
                    fill_graph(dCapacit2, aIsolatedDemandNL(0), colorDemandNl(0), kin)
                    fill_graph(aIsolatedDemandNL(0), aIsolatedDemandNL(1), colorDemandNl(1), kin)
                End If


                ' Demand points sit at (displacement demand, acceleration demand / 980.7): a star
                ' for index 0 and a triangle for index 1. Each is green or red by the same strict
                ' comparison with the displacement capacity. Here the index 1 point is drawn even
                ' when the collocation is not Floor.
                If aIsolatedDemandNL(0) < dCapacit2 Then
                    CGraph1.AddMarker(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg034"), aIsolatedDemandNL(0), kin.aDemandSLU(0) / 980.7F, 10, cGraphColor.Green, cGraphMarker.ShapeEnum.Star, 0, 0, 999, cGraphColor.Black, 1)
                Else
                    CGraph1.AddMarker(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg035"), aIsolatedDemandNL(0), kin.aDemandSLU(0) / 980.7F, 10, cGraphColor.Red, cGraphMarker.ShapeEnum.Star, 0, 0, 999, cGraphColor.Black, 1)
                End If

                If aIsolatedDemandNL(1) < dCapacit2 Then
                    CGraph1.AddMarker(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg040"), aIsolatedDemandNL(1), kin.aDemandSLU(1) / 980.7F, 10, cGraphColor.Green, cGraphMarker.ShapeEnum.Triangle, 0, 0, 999, cGraphColor.Black, 1)
                Else
                    CGraph1.AddMarker(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg041"), aIsolatedDemandNL(1), kin.aDemandSLU(1) / 980.7F, 10, cGraphColor.Red, cGraphMarker.ShapeEnum.Triangle, 0, 0, 999, cGraphColor.Black, 1)
                End If

                ' Three bars along the x axis, all starting at 0: grey up to the displacement
                ' capacity, and one for each displacement demand in its pass/fail colour.
                CGraph1.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg042"), 0, 0, dCapacit2, 0, Color.Gray, 4 * 15, 1, 1, False, Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg043"), False, False, 0, 35, -2, Pens.Black, 1, "", "")
                CGraph1.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg044"), 0, 0, aIsolatedDemandNL(0), 0, aColorDemand3(0), 15, 1, 1, False, Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg045_NTC18"), False, True, 0, 25, -2, Pens.Black, 1, "", "")
                CGraph1.AddShaderLine(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg046"), 0, 0, aIsolatedDemandNL(1), 0, aColorDemand3(1), 15, 1, 1, False, Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg047_NTC18"), False, True, 0, 45, -2, Pens.Black, 1, "", "")
            End If
            CGraph1.AddLegend(-1)

            CGraph1.ScaleFit()

        End If

        ' The requested page is stored before the tabs change, because UpdateGauge needs it to
        ' read index 1 correctly once a tab has been removed.
        _showOnlyStartingPage = showOnlyStartingPage
        _startingPage = startingPage
        ' For page 1, the tab at index 2 is removed. For page 2, the tab at index 1 is removed, so
        ' the old page 2 moves to index 1. In both cases index 1 is then selected. For page 0, or
        ' any other value, no tab is removed and the selection is left unchanged.
        If showOnlyStartingPage Then
            If startingPage = 1 Then
                Me.TabControl1.TabPages.RemoveAt(2)
                Me.TabControl1.SelectedIndex = 1
            ElseIf startingPage = 2 Then
                Me.TabControl1.TabPages.RemoveAt(1)
                Me.TabControl1.SelectedIndex = 1
            End If
        Else
            Me.TabControl1.SelectedIndex = startingPage
        End If
        ' Setting SelectedIndex raises SelectedIndexChanged only when the index actually changes.
        ' This explicit call sets the gauge in every case, for example when page 0 stays selected.
        UpdateGauge()

        ' Forces a repaint so that the drawing uses the Kinematics set above.
        PictureBox1.Refresh()

    End Sub

    ''' <summary>
    ''' Adds a quadrilateral from x1 to x2 between the x axis and the pushover line a(x) =
    ''' a0Star·(d0Star − x)/d0Star, scaled by 980.7. Example: a0Star = 300, d0Star = 10, x1 = 4, x2
    ''' = 7 gives edge heights of 0.6 and 0.3 times 300/980.7. Beyond d0Star the heights go
    ''' negative, and a d0Star of 0 yields non-finite points.
    ''' </summary>
    Private Sub fill_graph(ByVal x1 As Single, ByVal x2 As Single, ByVal color As Color, ByVal kin As Kin)
        Dim pts(3) As PointF
        pts(0) = New PointF(x1, kin.a0Star / 980.7F * (kin.d0Star - x1) / kin.d0Star)
        pts(1) = New PointF(x1, 0)
        pts(2) = New PointF(x2, 0)
        pts(3) = New PointF(x2, kin.a0Star / 980.7F * (kin.d0Star - x2) / kin.d0Star)
        CGraph1.AddPolygon(4, pts, color)
    End Sub


    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        UpdateGauge()
    End Sub

    ''' <summary>
    ''' Sets the gauge for the limit state of the visible tab, as a percentage. Tab 0 shows the
    ''' lower of RSLD and the SLV ratio from GetRSLV(model), tab 1 shows RSLD only, and tab 2 shows
    ''' the SLV ratio only. A NaN or infinite ratio shows 0. Any other index leaves the gauge
    ''' unchanged.
    ''' </summary>
    Public Sub UpdateGauge()
        Dim index As Integer = 0
        ' Once tabs have been removed, index 1 holds the requested page whatever its number, so
        ' that number is used for it instead.
        If _showOnlyStartingPage AndAlso _startingPage <> 0 AndAlso TabControl1.SelectedIndex = 1 Then
            index = _startingPage
        Else
            index = TabControl1.SelectedIndex
        End If
        Select Case index
            Case 0 'SLD SLV
                Dim RSLD As Single = Kinematics.Kins(KinIndex).RSLD * 100
                Dim RSLV As Single = Kinematics.Kins(KinIndex).GetRSLV(model) * 100
                ' If either ratio is not finite, the gauge shows 0 rather than the finite one.
                If Single.IsNaN(RSLD) Or Single.IsInfinity(RSLD) Or Single.IsNaN(RSLV) Or Single.IsInfinity(RSLV) Then
                    CGauge3.Current = 0
                Else
                    ' CInt rounds half to even: ratios 0.874 and 1.125 become 87 and 112, and the
                    ' gauge shows 87. A percentage outside the Integer range makes CInt throw an
                    ' OverflowException.
                    CGauge3.Current = UtilBase.Min(CInt(RSLD), CInt(RSLV))
                End If
            Case 1 ' SLD
                Dim RSLD As Single = Kinematics.Kins(KinIndex).RSLD * 100
                If Single.IsNaN(RSLD) Or Single.IsInfinity(RSLD) Then
                    CGauge3.Current = 0
                Else
                    CGauge3.Current = CInt(RSLD)
                End If
            Case 2 ' SLV
                Dim RSLV As Single = Kinematics.Kins(KinIndex).GetRSLV(model) * 100
                If Single.IsNaN(RSLV) Or Single.IsInfinity(RSLV) Then
                    CGauge3.Current = 0
                Else
                    CGauge3.Current = CInt(RSLV)
                End If
        End Select

    End Sub
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        DrawKinematics(e.Graphics, True, 0, 0)
    End Sub


    ''' <summary>
    ''' Places the origin at the bottom centre of the picture box, shifted by ShiftX and ShiftY. The
    ''' y axis is flipped so that up is positive. The scale makes the height H fill 95% of the box
    ''' height; for example, a box 400 high with H = 300 gives a factor of about 1.267. The picture
    ''' box size is used even when drawing onto a capture bitmap, and an H of 0 gives an infinite
    ''' scale.
    ''' </summary>
    Private Sub DrawKinematics(ByVal gr As Graphics, Optional ByVal ClearBackground As Boolean = True, Optional ByVal ShiftX As Integer = 0, Optional ByVal ShiftY As Integer = 0)
        gr.TranslateTransform(ShiftX + PictureBox1.ClientRectangle.Width * 0.5F, ShiftY + PictureBox1.ClientRectangle.Height)
        Dim resizey As Single = (PictureBox1.ClientRectangle.Height / Kinematics.H) * 0.95
        gr.ScaleTransform(resizey, -resizey)
        Kinematics.Draw(gr, 0, 50, 0, 0, 100, ClearBackground, False, True, New Point(), 1)
    End Sub

    ''' <summary>
    ''' LimitStateIndex 0 captures the SLD chart. Any other value captures the SLV chart that
    ''' Prepare built for the current strategy. The gauge takes RSLVlinear or RSLVnonlinear directly
    ''' here, not GetRSLV.
    ''' </summary>
    Public Sub CaptureImages(ByVal LimitStateIndex As Integer, ByVal FileName As String)
        If LimitStateIndex = 0 Then	' SLD
            Dim RSLD As Single = Kinematics.Kins(KinIndex).RSLD * 100
            If Single.IsNaN(RSLD) Or Single.IsInfinity(RSLD) Then
                CGauge3.Current = 0
            Else
                CGauge3.Current = CInt(RSLD)
            End If
            capt_graph(CGraph3, CGauge3, FileName)
        Else ' SLV
            If Model.OutOfPlaneSLVStrategy = Model.OutOfPlaneSLVStrategyEnum.Linear Then
                Dim RSLV As Single = Kinematics.Kins(KinIndex).RSLVlinear * 100
                If Single.IsNaN(RSLV) Or Single.IsInfinity(RSLV) Then
                    CGauge3.Current = 0
                Else
                    CGauge3.Current = CInt(RSLV)
                End If
                capt_graph(CGraph2, CGauge3, FileName)
            Else
                Dim RSLV As Single = Kinematics.Kins(KinIndex).RSLVnonlinear * 100
                If Single.IsNaN(RSLV) Or Single.IsInfinity(RSLV) Then
                    CGauge3.Current = 0
                Else
                    CGauge3.Current = CInt(RSLV)
                End If
                capt_graph(CGraph1, CGauge3, FileName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Restyles the live chart for export: white border, no title, 12 pt axis fonts, undocked,
    ''' height set to 0.7 times its width, and legend hidden. These changes stay on the form
    ''' afterwards. The chart, the mechanism drawing, the legend and the gauge are then composed
    ''' into one 24-bit bitmap at 96 dpi and saved as BMP.
    ''' </summary>
    Private Sub capt_graph(ByVal graph As cGraphS, ByVal gauge As cGauge, ByVal FileName As String)
        graph.BorderColor = Color.White
        graph.Area.Title = ""

        graph.SetAxesFontSize(12)
        graph.Dock = DockStyle.None
        graph.Height = graph.Width * 0.7

        graph.ShowLegend = False
        graph.AutoScale()

        Dim graphw As Integer = graph.GetPictureBox.Width
        Dim graphh As Integer = graph.GetPictureBox.Height

        graph.Legend.NColumns = 2
        ' A first legend draw onto a throwaway bitmap sets Legend.Location, whose size is needed
        ' to size the output bitmap before the real draw.
        Using tmpBmp As New Bitmap(10, 10), tmpGr As Graphics = Graphics.FromImage(tmpBmp)
            graph.Legend.Draw(tmpGr, 0, 0, 0, VLegendBase.Alignment.Left, False, False, -1)
        End Using


        ' Width is the larger of chart plus picture box width and legend width plus 6. Height is
        ' the taller of chart and picture box, plus the legend height plus 1. Example: chart
        ' 700×490, box 300×400 and legend 500×60 give 1000×551.
        Dim bmp As New Bitmap(UtilBase.Max(graphw + PictureBox1.Width, graph.Legend.Location.Width + 6), UtilBase.Max(graphh, PictureBox1.Height) + graph.Legend.Location.Height + 1, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        Dim gr As Graphics = Graphics.FromImage(bmp)
        graph.Draw(gr)

        ' The drawing goes to the right of the chart. If the chart is taller, the drawing is
        ' centred vertically: (490 − 400) \ 2 = 45.
        DrawKinematics(gr, False, graphw, UtilBase.Max(0, (graphh - PictureBox1.Height) \ 2))
        ' DrawKinematics leaves its translate and flipped scale on gr, so the transform is reset
        ' before the legend and again before the gauge are positioned.
        gr.ResetTransform()
        gr.TranslateTransform(3, UtilBase.Max(graphh, PictureBox1.Height))
        graph.Legend.Draw(gr, 0, 0, 0, VLegendBase.Alignment.Left, False, False, -1)
        ' The gauge overlaps the top right of the chart area: 0.8 of its width sits to the left of
        ' the chart's right edge, 20 pixels from the top.
        Dim gaugeX As Integer = graphw - gauge.Width * 0.8
        gr.ResetTransform()
        gauge.DrawB(gr, True, gaugeX, 20, True)

        Try
            ' Names longer than 250 characters are cut to their first 246 characters plus ".bmp",
            ' giving exactly 250.
            If FileName.Length > 250 Then
                FileName = Strings.Left(FileName, 246) & ".bmp"
            End If
            bmp.SetResolution(96, 96)
            bmp.Save(FileName, System.Drawing.Imaging.ImageFormat.Bmp)
            ' The saved size is recorded on Kinematics only when the save succeeds.
            Kinematics.KinSpeBitmapSize = New SizeF(bmp.Size.Width, bmp.Size.Height)
        Catch ex As Exception
            Dim msg As String = ""
            If Not Kinematics.Wall Is Nothing Then
                msg = Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg049") & Kinematics.Wall.Id.ToString
            End If
            ShowMessage.ShowMsg(Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg050") & msg & Language.GetFromDictionary("frmOutOfPlaneCheckDetails", "frmOutOfPlaneCheckDetails_Msg051"), MsgBoxStyle.Critical, "3DMacro", False, False, -1)

        End Try
        gr.Dispose()
        bmp.Dispose()
    End Sub


End Class
