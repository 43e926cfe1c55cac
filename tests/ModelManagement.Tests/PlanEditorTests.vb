Imports System.Drawing
Imports System.Windows.Forms
Imports _3DMCore

''' <summary>
''' The 3DMCore plan (TDBPlan) of a level of the default model, with its lines, grid and checks.
''' </summary>
Public Class PlanEditorTests

    Private Shared Function NewPlan(m As Model, f As Form, level As Integer) As TDBPlan
        Return New TDBPlan(m, New ExPictureBox, m.Levels(level), 0, f, New ToolStripButton, New ToolStripButton, New ToolStripButton, Nothing)
    End Function

    ' Runs the edit, accepting each modelling-check question it asks; gives the text of the last
    ' question, or Nothing when none was asked.
    Private Shared Function QuestionAsked(edit As Action) As String
        Dim asked As String = Nothing
        Using t As New Timer With {.Interval = 10}
            AddHandler t.Tick, Sub()
                                   For Each d As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If TypeOf d Is msgModelingCheck AndAlso d.Visible Then
                                           asked = d.Controls.Find("Label1", True)(0).Text
                                           CType(d.Controls.Find("Button1", True)(0), Button).PerformClick()
                                       End If
                                   Next
                               End Sub
            t.Start()
            edit()
        End Using
        Return asked
    End Function

    <Fact>
    Public Sub ALineWithNoTraceIsColouredAsNotCheckedOnTheOutOfPlanePlan()
        Using f As New Form
            Dim m As Model = TestModel.NewModel(f)
            m.AddLevel(300)
            Dim pl As New TDBPlanLine(NewPlan(m, f, 0), 0, 0, 400, 0, Nothing)
            Using kc As New PlanControlKC
                For Each selected As Boolean In {True, False}
                    pl.Selected = selected
                    Dim c As Color = Color.Empty
                    kc.AdoptPlanLine(pl, c)
                    Assert.Equal(If(selected, Color.FromArgb(100, Color.White), Color.Gray), c)
                Next
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AGridSetAgainLeavesOnlyItsNewLinesOnThePlan()
        Using f As New Form
            Dim m As Model = TestModel.NewModel(f)
            m.AddLevel(300)
            Dim plan As TDBPlan = NewPlan(m, f, 0)
            Dim before As Integer = plan.GuideLines.Count
            Dim g As New TDBGrid(plan)
            g.Sett(0, 400, 100, 0, 300, 100)
            Assert.Equal(before + 9, plan.GuideLines.Count)
            g.Sett(0, 400, 200, 0, 300, 300)
            Assert.Equal(before + 5, plan.GuideLines.Count)
        End Using
    End Sub

    ' The second line starts 30 cm from the end of the first: the check asks, and the answer
    ' (accept) keeps the line.
    <Fact>
    Public Sub ALineEndNearAVertexIsAskedAboutAndKeptWhenAccepted()
        Using f As New Form
            Dim m As Model = TestModel.NewModel(f)
            m.AddLevel(300)
            Dim plan As TDBPlan = NewPlan(m, f, 0)
            Assert.Null(QuestionAsked(Sub() Assert.NotNull(plan.AddLine("", New TDBPoint(0, 0), New TDBPoint(400, 0), True, Nothing))))
            Dim asked As String = QuestionAsked(Sub() Assert.NotNull(plan.AddLine("", New TDBPoint(400, 30), New TDBPoint(400, 300), True, Nothing)))
            Assert.False(String.IsNullOrEmpty(asked))
            Assert.Equal(2, plan.Lines.Count)
        End Using
    End Sub

    ' The second line starts 30 cm from the start of the first, the first line drawn: the check
    ' asks about it too.
    <Fact>
    Public Sub ALineEndNearTheStartOfTheFirstLineIsAskedAbout()
        Using f As New Form
            Dim m As Model = TestModel.NewModel(f)
            m.AddLevel(300)
            Dim plan As TDBPlan = NewPlan(m, f, 0)
            QuestionAsked(Sub() plan.AddLine("", New TDBPoint(0, 0), New TDBPoint(400, 0), True, Nothing))
            Assert.NotNull(QuestionAsked(Sub() plan.AddLine("", New TDBPoint(0, 30), New TDBPoint(0, 300), True, Nothing)))
        End Using
    End Sub

    ' Two lines of one wall and a line of another meet at (400, 0); (0, 0) is a free end.
    <Fact>
    Public Sub ANodeWhereAWallGoesOnAndAnotherEndsIsOneWallPlusOne()
        Using f As New Form
            Dim m As Model = TestModel.NewModel(f)
            m.AddLevel(300)
            Dim plan As TDBPlan = NewPlan(m, f, 0)
            Dim l1 As New TDBPlanLine(plan, 0, 0, 400, 0, Nothing)
            Dim l2 As New TDBPlanLine(plan, 400, 0, 700, 0, Nothing)
            Dim l3 As New TDBPlanLine(plan, 400, 0, 400, 300, Nothing)
            l2.PBWall = New PBWall(l1)
            Dim w2 As New PBWall(l3)
            For Each l As TDBPlanLine In {l1, l2, l3}
                plan.Lines.Add(l)
            Next
            Dim singles As TDBPlanLineCollection = Nothing
            Dim couples As TDBWallCoupleCollection = Nothing
            Assert.Equal(TDBPlan.IntersectionTypeEnum.OneWallPlus1, plan.ClassifyIntersection(New TDBPoint(400, 0), singles, couples, 0.01))
            Assert.Same(l3, singles(0))
            Assert.Same(l2, couples(0).l2)
            Assert.Equal(TDBPlan.IntersectionTypeEnum.NoIntersection, plan.ClassifyIntersection(New TDBPoint(0, 0), singles, couples, 0.01))
            Assert.Equal(1, singles.Count)
        End Using
    End Sub

    <Fact>
    Public Sub TheLinesOfAnUpperPlanAreGhostedOnThePlanBelow()
        Using f As New Form
            Dim m As Model = TestModel.NewModel(f)
            m.AddLevel(300)
            m.AddLevel(600)
            Dim plans As New TDBPlanCollection
            plans.Add(NewPlan(m, f, 0))
            plans.Add(NewPlan(m, f, 1))
            plans(1).Lines.Add(New TDBPlanLine(plans(1), 0, 0, 400, 0, Nothing))
            plans(1).UpdateLowerLevelGhostLines(plans)
            Assert.Equal(1, plans(0).GhostLines.Count)
            Assert.True(plans(0).GhostLines(0).IsGhost)
        End Using
    End Sub

    ' A line of a wall not yet made, drawn on a white sheet: its label (the wall's number and
    ' "+") is written in black, above and below the row of the line too.
    <Fact>
    Public Sub APlanLineIsDrawnWithItsLabel()
        Using f As New Form
            Dim m As Model = TestModel.NewModel(f)
            m.AddLevel(300)
            Dim plan As TDBPlan = NewPlan(m, f, 0)
            Dim pl As New TDBPlanLine(plan, 0, 0, 200, 0, Nothing)
            Dim w As New PBWall(pl)
            plan.Lines.Add(pl)
            Using b As New Bitmap(300, 300), gr As Graphics = Graphics.FromImage(b)
                gr.Clear(Color.White)
                gr.TranslateTransform(50, 150)
                gr.ScaleTransform(plan.PictureBox.View.ScaleFactor, -plan.PictureBox.View.ScaleFactor)
                pl.Draw(gr, True, False, False, True, False, False, TDBObject.TDBDrawingPhaseEnum.Lines)
                Dim black As Integer = 0
                For x As Integer = 0 To 299
                    For y As Integer = 0 To 299
                        Dim c As Color = b.GetPixel(x, y)
                        If Math.Abs(y - 150) > 4 AndAlso c.R < 60 AndAlso c.G < 60 AndAlso c.B < 60 Then black += 1
                    Next
                Next
                Assert.True(black > 0)
            End Using
        End Using
    End Sub

End Class
