Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports _3DMCore
Imports PushsetUI
Imports PushsetUI.Tests.TestHost

Public Class PushsetJobTests

    ' The 3DMacro Vulnerability program (001 Main, s3DMVuln): frmPOvr18 on a model of its own, its
    ' model settings confirmed (NTC 2018) with a minor island of the Lampedusa group as site (F0
    ' 2.7 and TC* 0.4 s at every return period, soil A), which enables the curve import.
    Private Shared Function NewVulnerability() As frmPOvr18
        Start()
        Dim frm As New frmPOvr18
        Dim vc As New Model(frm)
        frm.Prepare(vc, Nothing, Nothing, Nothing)
        frm.Show()
        vc.LocationData.SetIslands()
        vc.LocationData.MinorIslandIndex = 12
        WhenShown(Of frmModelSettings)(Sub(fms) Ctl(Of ToolStripButton)(fms, "ToolStripButton6").PerformClick())
        Dim link As LinkLabel = Ctl(Of LinkLabel)(frm, "LinkLabel3")
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
        Return frm
    End Function

    ' Imports a capacity curve file through the button and its open-file dialog, as the user does.
    Private Shared Sub Import(frm As frmPOvr18, ParamArray rows() As String)
        Dim file As String = Path.Combine(BaseLyr.BaseMain.ApplicationDataFolder, "curva.txt")
        IO.File.WriteAllLines(file, rows)
        Dim w As New Timer With {.Interval = 50}
        AddHandler w.Tick, Sub()
                               Dim d = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal AndAlso x.GetType().Assembly Is GetType(Form).Assembly)
                               If d Is Nothing Then Return
                               w.Stop()
                               Dim all = d.Controls.Cast(Of Control).SelectMany(Function(c) c.Controls.Cast(Of Control)().Concat({c})).ToList()
                               all.OfType(Of ComboBox).First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = file
                               all.OfType(Of Button).First(Function(c) c.Text = "Open").PerformClick()
                           End Sub
        w.Start()
        Ctl(Of Button)(frm, "importCapacityCurveBtn").PerformClick()
    End Sub

    <Fact>
    Public Sub ACapacityCurveImportedFromFileGivesTheBilinearSystemAndTheRiskIndex()
        Dim frm As frmPOvr18 = NewVulnerability()
        ' Cb = Vb/W and the control point displacement (cm), as the pushover export writes them; X.
        Ctl(Of ComboBox)(frm, "DirCombo").SelectedIndex = 1
        Import(frm, " Cb, Disp1", "0, 0", "0.1, 0.05", "0.2, 0.1", "0.25, 0.2", "0.26, 0.4", "0.25, 0.6")
        Dim p As PushSet = frm.CurrentPushSet
        Assert.Equal("curva", p.Name)

        ' One point of unit mass (W = 980.7, Gamma 1): k* is the first slope, Fy* gives the area
        ' under the curve up to du* = 0.6, and T* = 2 pi sqrt(m*/k*).
        Dim W As Single = 980.7F, k As Single = 0.1F * W / 0.05F
        Dim A As Single = W * (0.05F * 0.1F + 0.05F * 0.3F + 0.1F * 0.45F + 0.2F * 0.51F + 0.2F * 0.51F) / 2
        Assert.Equal(k, p.Bilinear.k, 1)
        Assert.Equal(k * (0.6F - Math.Sqrt(0.36F - 2 * A / k)), p.Bilinear.Fy, 1)
        Assert.Equal(2 * Math.PI * Math.Sqrt(1 / k), p.Bilinear.T, 4)

        ' N2 (T* < TC): du* = de*/q* (1 + (q* - 1) TC/T*), de* = 2.7 ag (T*/2 pi)^2, q* = 2.7 ag m*/Fy*.
        Dim T As Double = p.Bilinear.T, Fy As Double = p.Bilinear.Fy
        Dim agC As Double = (1 + (0.6 / ((T / 2 / Math.PI) ^ 2 * Fy) - 1) * T / 0.4) * Fy / (2.7 * 980.7)
        WhenShown(Of frmRiskIndex)(Sub(ri) Return)
        Ctl(Of Button)(frm, "riskIndexBtn").PerformClick()
        Dim slv As LimitStateDefinition = frm.model.Regulations.RegulationCollection(frm.model.CurrentRegulation).LimitStateDefinitions.FindLimitState("SLV")
        Assert.Equal(agC, slv.Capacity_agX, 0.001)
        ' The risk index in PGA of the life-safety state: capacity over the site's demand.
        Assert.Equal(agC / slv.ag, frm.model.RiskFactorPGA(12, slv.Index), 0.01)
        frm.Dispose()
    End Sub

    ' The pushover window of 3DMacro, page 5: each limit state's demand marker takes the colour of
    ' its demand line and bar, green where the capacity passes the demand (R > 1), red where not.
    <Fact>
    Public Sub EachDemandOfTheLimitStatesPageShowsOnePassOrFailColour()
        Dim frm As frmPOvr18 = NewVulnerability()
        Import(frm, "0, 0", "0.1, 0.05", "0.2, 0.1", "0.25, 0.2", "0.26, 0.4", "0.25, 0.6")
        Dim pov As New frmPOvr
        pov.Prepare(frm.model, Nothing, Nothing, Nothing)
        pov.Show()
        pov.SwitchToPush(frm.CurrentPushSet)
        Ctl(Of TabControl)(pov, "TabControl1").SelectedIndex = 5
        pov.UpdateGraphics()
        Dim shown = pov.CurrentPushSet.LimitStates.Cast(Of LimitState).Where(Function(l) l.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered).ToList()
        Assert.NotEmpty(shown)
        Dim g As BaseLyr.cGraph = pov.CGraph1
        For Each l In shown
            Dim pass As BaseLyr.cGraph.cGraphColor = If(l.R > 1, BaseLyr.cGraph.cGraphColor.Green, BaseLyr.cGraph.cGraphColor.Red)
            Assert.Contains(g.Markers.Cast(Of BaseLyr.cGraphMarker), Function(mk) mk.CenterX = l.dMax AndAlso mk.FillingColor = pass)
        Next
        pov.Dispose()
        frm.Dispose()
    End Sub

    ' Details opened in the vulnerability window stay open when it or the pushover window opens.
    <Fact>
    Public Sub DetailsOpenedStayOpenWhenTheWindowOpensAgain()
        Dim frm As frmPOvr18 = NewVulnerability()
        Ctl(Of ToolStripButton)(frm, "ToolStripButton11").PerformClick()
        Dim again As New frmPOvr18
        again.Prepare(frm.model, Nothing, Nothing, Nothing)
        Assert.False(Ctl(Of SplitContainer)(again, "SplitContainer1").Panel2Collapsed)
        Dim pov As New frmPOvr
        pov.Prepare(frm.model, Nothing, Nothing, Nothing)
        Assert.False(Ctl(Of SplitContainer)(pov, "SplitContainer1").Panel2Collapsed)
        pov.Dispose()
        again.Dispose()
        frm.Dispose()
    End Sub

    ' A file whose rows are not all numbers of one width is no curve: the user is told, and the
    ' curves stay as they were. Delete removes the curve shown, or every curve with allRB.
    <Fact>
    Public Sub AFileThatIsNoCurveIsRefusedAndDeleteRemovesTheCurveShownOrAll()
        Dim frm As frmPOvr18 = NewVulnerability()
        Dim sets As PushSetcollection = CType(frm.model.PostProcessor, ModelPostProcessor).UserPushSets
        Messages.Clear()
        Import(frm, "Cb, Disp1", "0, 0", "0.1, 0.05, 0.2")
        Assert.Contains("curva.txt", Assert.Single(Messages))
        Assert.Equal(0, sets.Count)
        Import(frm, "0, 0", "0.1, 0.05", "0.2, 0.1")
        Import(frm, "0, 0", "0.1, 0.05", "0.2, 0.2")
        Assert.Equal(2, sets.Count)
        Ctl(Of RadioButton)(frm, "curremtRB").Checked = True
        Ctl(Of Button)(frm, "DeleteBtn").PerformClick()
        Assert.Equal(1, sets.Count)
        Import(frm, "0, 0", "0.1, 0.05", "0.2, 0.3")
        Ctl(Of RadioButton)(frm, "allRB").Checked = True
        Ctl(Of Button)(frm, "DeleteBtn").PerformClick()
        Assert.Equal(0, sets.Count)
        frm.Dispose()
    End Sub

    ' With changes not saved, opening a file asks to save them first: Yes saves the model to its
    ' file and the open goes on to its file dialog, in the pushover window and in the vulnerability
    ' one.
    <Fact>
    Public Sub YesToSavingBeforeOpeningAFileSavesTheModelAndTheOpenGoesOn()
        Dim frm As frmPOvr18 = NewVulnerability()
        Dim pov As New frmPOvr
        pov.Prepare(frm.model, Nothing, Nothing, Nothing)
        pov.Show()
        Dim file As String = Path.Combine(BaseLyr.BaseMain.ApplicationDataFolder, "modello.tdm")
        frm.model.ModelSource.SourceType = ModelSourceInfo.ModelSourceType.NativeFile
        frm.model.ModelSource.SourcePath = Path.GetDirectoryName(file)
        frm.model.ModelSource.FileName = "modello.tdm"
        ' The 3D view the main program gives its model (the file takes a preview from it).
        frm.model.UI.DXView = New DXModelView With {.model = frm.model}
        Answer = DialogResult.Yes
        Try
            For Each w As Form In {pov, frm}
                frm.model.ModelModified_NeedToSave = True
                Dim opened As Boolean = False
                Dim t As New Timer With {.Interval = 50}
                AddHandler t.Tick, Sub()
                                       Dim d = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal AndAlso x.GetType().Assembly Is GetType(Form).Assembly)
                                       If d Is Nothing Then Return
                                       t.Stop()
                                       opened = True
                                       d.Close()
                                   End Sub
                t.Start()
                Ctl(Of ToolStripMenuItem)(w, "ApriToolStripMenuItem").PerformClick()
                t.Stop()
                Assert.True(IO.File.Exists(file))
                Assert.False(frm.model.ModelModified_NeedToSave)
                Assert.True(opened)
                IO.File.Delete(file)
            Next
        Finally
            Answer = DialogResult.None
        End Try
        pov.Dispose()
        frm.Dispose()
    End Sub

    ' A model of the vulnerability program with one pushover analysis (force then displacement
    ' part, 10 and 5 steps) that has been run; its events are loaded on one step axis, the
    ' displacement ones after the force steps (as _3DOutFile reads them).
    Private Shared Function RunPush(m As Model) As AUStatic
        m.Elements = New ModelElementManager(m)
        Dim aus As New AUStatic(m, "Push")
        aus.SetType(Analysis.AUAnalysisTypeEnum.SeismicOrDynamic)
        aus.ForceAnalysis = New StaticAnalysis("__f__Push", m) With {.ParentPush = aus, .nStep = 10}
        aus.DisplacementAnalysis = New StaticAnalysis("__d__Push", m) With {.ParentPush = aus, .nStep = 5}
        aus.CurrentState = Analysis.anExec
        m.Elements.AUStatics.Add(aus)
        Return aus
    End Function

    ' The event log lists, at each step, the events of that step once: not again 10 steps later.
    <Fact>
    Public Sub TheEventLogListsEachEventOfAPushAtItsOwnStepOnce()
        Start()
        Dim m As New Model(New Form)
        Dim aus As AUStatic = RunPush(m)
        aus.Events.Events.Add(New EventRecord(3, EventRecord.EventTypeEnum.General_Lability, Nothing, 0))
        aus.Events.Events.Add(New EventRecord(12, EventRecord.EventTypeEnum.General_Lability, Nothing, 0))
        Dim frm As New frmEventLog
        Assert.True(frm.Prepare(m, New FormsVulnerability(Nothing, m, Nothing), aus))
        Dim listed = Function(stp As Integer)
                         Ctl(Of cEventSequencer)(frm, "CEventSequencer1").GetCAnalysisBar1.CurrentStep = stp
                         frm.RefreshEvents()
                         Return Ctl(Of ListView)(frm, "ListView1").Items.Cast(Of ListViewItem).Select(Function(i) i.Tag).OfType(Of EventRecord).Select(Function(e) e.Step_).ToArray()
                     End Function
        Assert.Equal({3}, listed(3))
        Assert.Equal({12}, listed(12))
        Assert.Empty(listed(13))
        frm.Dispose()
        ' The small log lists them once too, each at its step counted from 1.
        Dim mini As New frmEventsLogMini
        mini.Prepare(m, Nothing, aus, Nothing)
        Assert.Equal({"4", "13"}, Ctl(Of ListView)(mini, "ListView1").Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
        mini.Dispose()
    End Sub

    ' The points window of a pushover shows the mass coefficient each point has in the push set,
    ' and 1, what a point gets when ticked, for a point not in it.
    <Fact>
    Public Sub ThePointsOfAPushShowTheirOwnMassCoefficients()
        Start()
        Dim m As New Model(New Form)
        Dim aus As AUStatic = RunPush(m)
        Dim inSet As New AnalysisModelJoint(), outOfSet As New AnalysisModelJoint()
        aus.ModelPoints.Add(inSet)
        aus.ModelPoints.Add(outOfSet)
        aus.PushSet = New PushSet(CType(m.PostProcessor, ModelPostProcessor))
        aus.PushSet.ModelPoints = New ModelPointCollection
        aus.PushSet.ModelPoints.Add(New ModelPoint With {.MJ = inSet, .MassCoefficient = 0.5F})
        Dim frm As New frmEditPushSetMJ
        frm.Prepare(m)
        frm.Show()
        Ctl(Of ListView)(frm, "ListView4").Items(0).Selected = True
        Dim grid As DataGridView = Ctl(Of DataGridView)(frm, "DataGridView1")
        Assert.Equal(0.5F, CSng(grid.Item(4, 0).Value))
        Assert.Equal(1.0F, CSng(grid.Item(4, 1).Value))
        frm.Dispose()
    End Sub

    ' A weight typed in the weights window with a decimal comma is read as the number meant, and
    ' one written with a point (as the window shows weights) too, whatever the culture.
    <Fact>
    Public Sub AWeightTypedWithADecimalCommaOrPointIsTheNumberMeant()
        Start()
        Dim m As New Model(New Form)
        Dim aus As AUStatic = RunPush(m)
        Dim frm As New frmWeight
        frm.Prepare(m)
        frm.Show()
        Dim cell As DataGridViewCell = Ctl(Of DataGridView)(frm, "DataGridView1").Item(3, 0)
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            For Each c As String In {"en-US", "it-IT"}
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(c)
                cell.Value = "12,5"
                Assert.Equal(12.5F, aus.Weight)
                cell.Value = "1234.5"
                Assert.Equal(1234.5F, aus.Weight)
            Next
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        frm.Dispose()
    End Sub

End Class
