Imports System.Windows.Forms
Imports Xunit
Imports _3DMCore

Public Class FibreTemplateTests

    ' The Armox editor as MainForm opens it (FormatRepositories.ctorRepFiber, then
    ' frmEditTemplates.PrepareFiber): a new template is shown in the fibre form, the user types a
    ' design compressive strength of 20 N/mm² into its box, and the template holds it.
    <Fact>
    Public Sub TypedArmoxStrengthIsWrittenToTheTemplate()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim reps As New FormatRepositories
            reps.ctorRepFiber()
            Dim ed As New frmEditTemplates
            ed.PrepareFiber(m, reps, m.UI.UISettings, frmEditTemplates.FiberTypeEnum.Armox)
            Dim t As FibersTemplate = CType(ed.CreateNewFormat("Armox1"), FibersTemplate)
            ed.ShowDetails(True)
            Dim uc = CType(ed.Controls.Find("ArmUnitsControl_fcd", True)(0), UnitsControl)
            CType(uc.Controls.Find("ToolStrip1", True)(0), ToolStrip).Items("ToolStripTextBox1").Text = "20"
            Assert.Equal(2.0F, t.ARM_fcd, 4) ' kN/cm², the model's base units
        End Using
    End Sub

End Class
