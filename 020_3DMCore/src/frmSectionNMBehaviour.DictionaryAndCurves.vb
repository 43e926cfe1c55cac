' This part of the form fills its captions from the language dictionary and runs two section
' analyses. UpdateMChi hands the form's Section to a new frmSectionBuilder and runs an ultimate
' pass and then a fixed-axial-load pass. It then plots the positive and negative moment-curvature
' branches for one axis on CGraph1 and writes the ultimate moments and curvatures, with units,
' into toolbar boxes. ParseAxialLoad reads the axial load text, and UpdateMChi calls it twice.
' UpdateMN generates interaction domains on Section, then builds the 2D and 3D domain views. Both
' updates share Section, ListView1, ToolStripProgressBar1 and ToolStripStatusLabel1 as their
' output targets.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.DataVisualization.Charting
Imports BaseLyr
Imports lang3dm
Imports EfsXModule
Imports Res3dm
Imports System.Math
Imports _3DMCore.VectorCalc


Partial Public Class frmSectionNMBehaviour
    Inherits ThemeManagementUI.FormBase


#Region "Misc UI"


    ''' <summary>
    ''' Each caption is looked up by form name, key, property "Text" and group "Controls". The key
    ''' keeps the designer-style name even where the control has a descriptive name. For example,
    ''' epsMaxClsLabel reads key "Label10". Renaming a control therefore must not change its key
    ''' string, or the lookup will miss its dictionary entry.
    ''' </summary>
    Private Sub InitDictionary()
        Button1.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "Button1", "Text", "Controls")
        Label1.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "Label1", "Text", "Controls")
        epsMaxClsLabel.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "Label10", "Text", "Controls")
        sigmaMaxClsLabel.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "Label11", "Text", "Controls")
        epsMinAccLabel.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "Label12", "Text", "Controls")
        sigmaMinAccLabel.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "Label13", "Text", "Controls")
        epsMaxAccLabel.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "Label14", "Text", "Controls")
        sigmaMaxAccLabel.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "Label15", "Text", "Controls")
        currentMomentLabel.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "Label16", "Text", "Controls")
        Label17.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "Label17", "Text", "Controls")
        epsMaxReinfLabel.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "Label18", "Text", "Controls")
        Label19.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "Label19", "Text", "Controls")
        Label2.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "Label2", "Text", "Controls")
        sigmaMaxReinfLabel.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "Label20", "Text", "Controls")
        Label3.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "Label3", "Text", "Controls")
        Label4.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "Label4", "Text", "Controls")
        Label5.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "Label5", "Text", "Controls")
        Label6.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "Label6", "Text", "Controls")
        Label7.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "Label7", "Text", "Controls")
        Label8.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "Label8", "Text", "Controls")
        ' AsseNeutroLabel likewise reads its caption under the old key "Label9".
        AsseNeutroLabel.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "Label9", "Text", "Controls")
        TabPage1.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "TabPage1", "Text", "Controls")
        TabPage2.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "TabPage2", "Text", "Controls")
        ' The form's own title is stored under the key "Text" rather than under a control name.
        Me.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "Text", "Text", "Controls")
        ToolStripButton1.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripButton1", "Text", "Controls")
        ToolStripButton10.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripButton10", "Text", "Controls")
        ToolStripButton11.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripButton11", "Text", "Controls")
        ToolStripButton12.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripButton12", "Text", "Controls")
        ToolStripButton13.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripButton13", "Text", "Controls")
        ToolStripButton14.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripButton14", "Text", "Controls")
        ToolStripButton15.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripButton15", "Text", "Controls")
        ToolStripButton16.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripButton16", "Text", "Controls")
        ToolStripButton17.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripButton17", "Text", "Controls")
        ToolStripButton18.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripButton18", "Text", "Controls")
        ToolStripButton19.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripButton19", "Text", "Controls")
        ToolStripButton2.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripButton2", "Text", "Controls")
        ToolStripButton5.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripButton5", "Text", "Controls")
        ToolStripButton6.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripButton6", "Text", "Controls")
        ToolStripButton7.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripButton7", "Text", "Controls")
        ToolStripButton8.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripButton8", "Text", "Controls")
        ToolStripButton9.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripButton9", "Text", "Controls")
        ToolStripLabel1.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripLabel1", "Text", "Controls")
        ToolStripLabel10.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripLabel10", "Text", "Controls")
        ToolStripLabel11.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripLabel11", "Text", "Controls")
        ToolStripLabel12.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripLabel12", "Text", "Controls")
        ToolStripLabel13.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripLabel13", "Text", "Controls")
        ToolStripLabel14.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripLabel14", "Text", "Controls")
        ToolStripLabel16.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripLabel16", "Text", "Controls")
        ToolStripLabel17.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripLabel17", "Text", "Controls")
        ToolStripLabel18.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripLabel18", "Text", "Controls")
        ToolStripLabel19.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripLabel19", "Text", "Controls")
        ToolStripLabel2.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripLabel2", "Text", "Controls")
        ToolStripLabel20.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripLabel20", "Text", "Controls")
        ToolStripLabel21.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripLabel21", "Text", "Controls")
        ToolStripLabel3.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripLabel3", "Text", "Controls")
        ToolStripLabel4.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripLabel4", "Text", "Controls")
        ToolStripLabel5.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripLabel5", "Text", "Controls")
        ToolStripLabel6.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripLabel6", "Text", "Controls")
        ToolStripLabel7.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripLabel7", "Text", "Controls")
        ToolStripLabel8.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripLabel8", "Text", "Controls")
        ToolStripLabel9.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripLabel9", "Text", "Controls")
        ToolStripStatusLabel2.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "ToolStripStatusLabel2", "Text", "Controls")

    End Sub
    ''' <summary>
    ''' Recomputes the moment-curvature response at the axial load typed in ToolStripTextBox1, for
    ''' the axis chosen by AnalizedAxis2. It refreshes the graph, the residual-force box and the
    ''' ultimate value boxes for that axis only. The boxes of the other axis keep whatever they held
    ''' before.
    ''' </summary>
    Public Sub UpdateMChi()
        ' The list is emptied before ProcessNFixed receives it, so the rows shown belong to this
        ' run only.
        ListView1.Items.Clear()
        ' A fresh builder is made on every call, so no results from an earlier run carry over into
        ' this one.
        Dim s As New frmSectionBuilder
        s.ImportSection(Section)
        ' The ultimate pass runs before the fixed-load pass, in that order, on the same builder.
        s.ProcessNUltimate()
        ' The text is read in the current culture, falling back to Val when that fails, so an
        ' empty box gives 0. CSng then narrows the value to Single.
        s.ProcessNFixed(CSng(ParseAxialLoad(ToolStripTextBox1.Text)), AnalizedAxis2, ListView1, ToolStripProgressBar1, ToolStripStatusLabel1)

        ' Reset comes before the two Add calls, so each update starts from the graph's reset state
        ' instead of adding to earlier series.
        CGraph1.Reset()
        ' Shows the section's computed normal force minus the requested load. For example, a
        ' computed 100.2 against a typed 100 displays 0.2. The box text is parsed again here, so
        ' it must not change between the two reads.
        ToolStripTextBox2.Text = UtilBase.FormatStd(CSng(s.Section.NormalForce() - ParseAxialLoad(ToolStripTextBox1.Text)))
        ' When AnalizedAxis2 is False, the X curvature and moment arrays are used with
        ' GetChiY3Pos/Neg, boxes 12 to 15 and labels 17 and 19. When it is True, the Y arrays are
        ' used with GetChiY2Pos/Neg, boxes 7 to 10 and labels 11 and 13.
        If (Not (AnalizedAxis2)) Then
            ' Curvature is passed as the horizontal data and moment as the vertical data. Both
            ' series use the same style arguments and differ only in title and data.
            CGraph1.Add(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg003"), s.Section.XCurvaturePos, s.Section.XMomentPos, cGraph.cGraphColor.ByCounter, 1, 1, False, "", Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
            CGraph1.Add(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg004"), s.Section.XCurvatureNeg, s.Section.XMomentNeg, cGraph.cGraphColor.ByCounter, 1, 1, False, "", Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
            ' The moment value and its unit are split into the text box and the unit label. The
            ' positive and negative calls write the same unit label, so the one from the second
            ' call is what remains shown.
            UnitsCore.DimensionalValueSplitted(s.Section.XMBilUltPos, DimensionalFiguresLibrary.dfMoment, ToolStripTextBox12.Text, ToolStripLabel17.Text, currentUnits)
            UnitsCore.DimensionalValueSplitted(s.Section.XMBilUltNeg, DimensionalFiguresLibrary.dfMoment, ToolStripTextBox13.Text, ToolStripLabel17.Text, currentUnits)
            ' Curvatures go through the same split with the curvature dimension. Both again write
            ' one shared unit label, ToolStripLabel19.
            UnitsCore.DimensionalValueSplitted(s.Section.section.GetChiY3Pos(), DimensionalFiguresLibrary.dfCurvature, ToolStripTextBox14.Text, ToolStripLabel19.Text, currentUnits)
            UnitsCore.DimensionalValueSplitted(s.Section.section.GetChiY3Neg(), DimensionalFiguresLibrary.dfCurvature, ToolStripTextBox15.Text, ToolStripLabel19.Text, currentUnits)
            ' AutoScale runs after both series are added, so the range covers both branches.
            CGraph1.AutoScale()
        Else
            ' Same plotting as the X branch, but with the Y curvature and moment arrays and their
            ' own titles.
            CGraph1.Add(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg005"), s.Section.YCurvaturePos, s.Section.YMomentPos, cGraph.cGraphColor.ByCounter, 1, 1, False, "", Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
            CGraph1.Add(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg006"), s.Section.YCurvatureNeg, s.Section.YMomentNeg, cGraph.cGraphColor.ByCounter, 1, 1, False, "", Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
            ' Ultimate Y moments go to boxes 7 and 8, and both calls share ToolStripLabel11 for
            ' the unit.
            UnitsCore.DimensionalValueSplitted(s.Section.YMBilUltPos, DimensionalFiguresLibrary.dfMoment, ToolStripTextBox7.Text, ToolStripLabel11.Text, currentUnits)
            UnitsCore.DimensionalValueSplitted(s.Section.YMBilUltNeg, DimensionalFiguresLibrary.dfMoment, ToolStripTextBox8.Text, ToolStripLabel11.Text, currentUnits)
            ' Curvatures on this branch come from GetChiY2Pos/Neg, whereas the other branch uses
            ' GetChiY3Pos/Neg.
            UnitsCore.DimensionalValueSplitted(s.Section.section.GetChiY2Pos(), DimensionalFiguresLibrary.dfCurvature, ToolStripTextBox9.Text, ToolStripLabel13.Text, currentUnits)
            UnitsCore.DimensionalValueSplitted(s.Section.section.GetChiY2Neg(), DimensionalFiguresLibrary.dfCurvature, ToolStripTextBox10.Text, ToolStripLabel13.Text, currentUnits)
            CGraph1.AutoScale()
        End If

        ' The first column is sized to its content only after ProcessNFixed has had the list, so
        ' it fits the rows of this run.
        ListView1.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)

    End Sub

    ''' <summary>
    ''' Tries a current-culture parse first. With a comma-decimal culture, "1,5" gives 1.5. If that
    ''' fails it falls back to Val, which reads leading digits with "." as the decimal point:
    ''' "12abc" gives 12 and "" gives 0. NumberStyles.Float does not allow thousands separators, so
    ''' "1,000" in an en-US culture fails TryParse, and Val stops at the comma and returns 1.
    ''' </summary>
    Private Function ParseAxialLoad(ByVal text As String) As Double
        Dim v As Double
        If Double.TryParse(text, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.CurrentCulture, v) Then Return v
        Return Val(text)
    End Function
    ''' <summary>
    ''' Runs the interaction-domain generation on Section first, reporting to the list, the progress
    ''' bar and the status label. After that it builds the 2D domain, then the 3D domain, and
    ''' applies the time-history visibility last, in that order.
    ''' </summary>
    Public Sub UpdateMN()
        Section.GenerateInteractionDominia(Me.ListView1, Me.ToolStripProgressBar1, Me.ToolStripStatusLabel1)
        Generate2DDominium()
        Generate3DDominium(False)
        ApplyTimeHistoryVisible()
    End Sub

#End Region


End Class
