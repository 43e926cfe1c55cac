Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports _3DMCore

Public Class SettingsDialogTests

    ' A modal analysis whose masses come from its own load combination (no mass source analysis)
    ' keeps that source when the modal dialog opens: the mass source combo shows the custom entry,
    ' so OK does not hand the masses over to the first static analysis.
    <Fact>
    Public Sub TheModalDialogKeepsACustomMassSource()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim modal As AUModal = m.Elements.AUModal
            modal.LoadFromAUS = Nothing
            modal.LoadCombination = modal.CustomLoadCombination
            Using d As New frmModal
                d.Prepare(m, Nothing, Nothing)
                Assert.Null(d.bkModal.LoadFromAUS)
                Assert.Same(d.bkModal.CustomLoadCombination, d.bkModal.LoadCombination)
            End Using
        End Using
    End Sub

    ' ITA03 (the model's regulation 0) of importance class I (factor 1.4) on topography T4, the
    ' ridge whose amplification is 1.4: the settings dialog opens on T4 and keeps T4 with St 1.4
    ' (T3 has 1.2).
    <Fact>
    Public Sub ITA03TopographyT4KeepsItsAmplification()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim ita03 As RegulationITA03 = CType(m.Regulations.RegulationCollection(0), RegulationITA03)
            ita03.ImportanceFactor = RegulationITA03.ImportanceFactorType.I
            ita03.Importance = 1.4F
            ita03.TopographicCondition = RegulationITA03.TopographicConditionType.T4
            m.CurrentRegulation = 0
            Using d As New frmModelSettings
                d.Prepare(m)
                Dim bk As RegulationITA03 = CType(d.bkRegulations.RegulationCollection(0), RegulationITA03)
                Assert.Equal(RegulationITA03.TopographicConditionType.T4, bk.TopographicCondition)
                Assert.Equal(1.4F, bk.St, 3)
            End Using
        End Using
    End Sub

    ' The Vs30 box of the seismic sheet typed to 25 and then cleared: the sheet stores 0, as the
    ' empty box shows, and the change handler does not throw.
    <Fact>
    Public Sub AClearedVs30BoxStoresZero()
        Using f As New frmSettingSeismicSheet
            Dim ss As New SeismicSheet
            Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
            GetType(frmSettingSeismicSheet).GetField("ss", flags).SetValue(f, ss)
            Dim box As TextBox = CType(GetType(frmSettingSeismicSheet).GetProperty("TextBox50", flags).GetValue(f), TextBox)
            box.Text = "25"
            box.Text = ""
            Assert.Equal(0.0F, ss.Vs30)
        End Using
    End Sub

End Class
