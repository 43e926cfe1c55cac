' Declares the state of a designer-generated form built on ThemeManagementUI.FormBase: WithEvents
' control fields, public model references and Boolean flags, with no methods declared here.
Imports _3DMCore
Imports _3DMCore.FormatRepositories

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmPOvr18
    Inherits ThemeManagementUI.FormBase

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Because these fields are WithEvents, a Handles clause on them binds to whichever control is
    ''' assigned, and reassigning a field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents CapacityCurveOpenFileDialog As OpenFileDialog
    Friend WithEvents importCapacityCurveBtn As Button
    Friend WithEvents DirCombo As ComboBox
    Friend WithEvents DeleteBtn As Button
    Friend WithEvents Label26 As Label
    Friend WithEvents riskIndexBtn As Button
    Friend WithEvents updateEstimationBtn As Button
    Friend WithEvents curremtRB As RadioButton
    Friend WithEvents allRB As RadioButton
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents versionTSL As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ShowStepCB As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As Label
    Friend WithEvents StepCutNUpDw As NumericUpDown
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents UnitsControl6 As _3DMCore.UnitsControl
    Friend WithEvents Label19 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents UnitsControl5 As _3DMCore.UnitsControl
    Friend WithEvents Label11 As Label
    Friend WithEvents CGauge2 As Res3dm.cGauge
    Friend WithEvents Label7 As Label
    Friend WithEvents CGraph4 As _3DMCore.cGraphPushSet
    Friend WithEvents Vb_RB As RadioButton
    Friend WithEvents Cb_RB As RadioButton

    ''' <summary>
    ''' These public fields have no initializer, so each is Nothing until other code assigns it.
    ''' </summary>
    Public model As _3DMCore.Model
    Public UIForm As Form
    Public ui As FormsVulnerability
    Public FormatRepositories As _3DMCore.FormatRepositories
    Public CurrentPushSet As _3DMCore.PushSet
    Private FileLoaded As Boolean
    Private CurrentTextBoxLD As TextBox

    ''' <summary>
    ''' All six names share one As Boolean clause, so each starts False.
    ''' </summary>
    Public NTUPushover, NTUControlPoint, NTUShape, NTUBilinear, NTULimitStates, NTUVulnerability As Boolean
    ''' <summary>
    ''' Like the other flags here, these private Booleans start False.
    ''' </summary>
    Private SuspendEvaluationEvents As Boolean
    Private SuspendSelectPushsetEvent As Boolean
    Private SuspendAssessment As Boolean
    ''' <summary>
    ''' Being Public, these two flags can be set by other classes as well as by this form.
    ''' </summary>
    Public SuspendMessageGamma As Boolean
    Public FileOnLoading As Boolean

End Class
