Imports System.Windows.Forms
Imports Xunit
Imports _3DMCore

Public Class RegulationTests

    ' The EU limit states DL, SD and NC (the model's regulations are ITA03, ITA05, ITA08, EU and
    ' ITA18) at ag 0.1, 0.2 and 0.4 with their return periods 225, 475 and 2475 years: SD's own ag
    ' gives SD's 475 years, and an ag halfway in log between DL and SD gives the geometric mean of
    ' their periods, about 327.
    <Fact>
    Public Sub ReturnPeriodBetweenDLAndNCFollowsTheLimitStates()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim eu As RegulationEU = CType(m.Regulations.RegulationCollection(3), RegulationEU)
            eu.LimitStateDefinitions(0).ag = 0.1F : eu.LimitStateDefinitions(0).Tr = 225
            eu.LimitStateDefinitions(1).ag = 0.2F : eu.LimitStateDefinitions(1).Tr = 475
            eu.LimitStateDefinitions(2).ag = 0.4F : eu.LimitStateDefinitions(2).Tr = 2475
            Assert.Equal(475.0F, eu.ComputeTReturn(0.2F), 0)
            Assert.Equal(327.0F, eu.ComputeTReturn(CSng(0.1 * Math.Sqrt(2))), 0)
        End Using
    End Sub

    ' A variable span load with the last EU destination (index 12, psi 0.6, 0.5, 0) goes to ITA08
    ' with ITA08's destination of the same factors (index 11), and its rule takes them.
    <Fact>
    Public Sub LastEUDestinationConvertsToITA08()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            m.CurrentRegulation = 3
            Dim eu As RegulationEU = CType(m.Regulations.RegulationCollection(3), RegulationEU)
            Dim q As New LoadCondition(m, "Q", LoadCondition.TypeCodeEnum.Variable)
            m.Elements.LoadConditions.Add(q)
            Dim span As New LoadSpan("Trave", m)
            m.Elements.LoadSpans.Add(span)
            Dim item As New LoadSpanItem(span) With {.Name = "Termico", .Value = 1.0F, .Condition = q}
            span.Items.Add(item)
            item.Destination = eu.RegDestinations.RegDestinationCollection(12)
            item.SetCombinationFromDestination()

            Assert.True(eu.ChangeTo(2))
            Dim ita08 As Regulation = m.Regulations.RegulationCollection(2)
            Assert.Same(ita08.RegDestinations.RegDestinationCollection(11), item.Destination)
            Dim rule = CType(item.Combination, RegITA08_LoadCombinationRule)
            Assert.Equal((0.6F, 0.5F, 0.0F, 0.0F), (rule.Psi0, rule.Psi1, rule.Psi2, rule.Psi2seismic))
        End Using
    End Sub

    ' ITA08 steelwork of class Fe 510 has the yield strength of S 355, 355 MPa (35.5 on the program's
    ' one-tenth scale), whatever class it had before.
    <Fact>
    Public Sub Fe510HasTheYieldStrengthOfS355()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim ita08 As Regulation = m.Regulations.RegulationCollection(2)
            Dim st As New SteelMaterial("Fe 510", m, ita08, "", "", SteelMaterial.SteelPurpose.SteelWorks)
            st.SteelType = RegulationITA08.SteelTypeEnum.Fe510
            ita08.SetSteel(st)
            Assert.Equal(35.5F, st.fyk, 3)
        End Using
    End Sub

    ' After a language change the last destination of ITA03 and ITA05, "Scale", which has no
    ' dictionary key, keeps its name; it took the text of the next key, a soil class.
    <Fact>
    Public Sub TheScaleDestinationKeepsItsNameOnALanguageChange()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            For Each reg As Regulation In m.Regulations
                If reg.Type <> Regulation.RegulationType.ITA03 AndAlso reg.Type <> Regulation.RegulationType.ITA05 Then Continue For
                reg.UpdateDictionary()
                Assert.Equal("Scale", reg.RegDestinations.RegDestinationCollection(7).Description)
            Next
        End Using
    End Sub

End Class
