' Declares the designer-maintained part of a form built on the themed form base. It holds the
' form's controls as WithEvents fields, a public reference to a `_3DMGeoCore.Terreno` object, two
' public Boolean flags and a block of private integer codes. Because the class is partial, its
' other part can handle control events through these fields and use the codes. Dispose here
' releases the component container before handing off to the base form's disposal.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSchedaTerreno
    Inherits ThemeManagementUI.FormBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base class Dispose run even if disposing the component
        ' container throws, so the form's own resources are still released.
        Try
            ' The container is disposed only on an explicit Dispose call (disposing True); on the
            ' finalizer path (False) other managed objects may already be gone and are left alone.
            ' The null check covers a form whose designer code never created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each WithEvents field lets methods that use a Handles clause on it receive that control's
    ''' events. Assigning a new control to a field detaches those handlers from the old instance and
    ''' attaches them to the new one.
    ''' </summary>
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbTipoTerreno As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonAltriParametri As System.Windows.Forms.Button
    Friend WithEvents cbCD_SLE As System.Windows.Forms.CheckBox
    Friend WithEvents cbCND_SLE As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel11 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents RichLabelGammaEff As _3DMCore.RichLabel
    Friend WithEvents RichLabelGamma As _3DMCore.RichLabel
    Friend WithEvents LabelVs As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents CPictureChoice1 As _3DMCore.cPictureChoice
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents ButtonModifica1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents gbCND_SLU As System.Windows.Forms.GroupBox
    Friend WithEvents bCND_SLU As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents RichLabelCoesioneNonDrenata As _3DMCore.RichLabel
    Friend WithEvents LabelCoesioneNonDrenata As System.Windows.Forms.Label
    Friend WithEvents gbCD_SLU As System.Windows.Forms.GroupBox
    Friend WithEvents bCD_SLU As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelCoesione As System.Windows.Forms.Label
    Friend WithEvents RichLabelAngoloAttrito As _3DMCore.RichLabel
    Friend WithEvents LabelAngoloAttrito As System.Windows.Forms.Label
    Friend WithEvents RichLabelCoesioneDrenata As _3DMCore.RichLabel
    Friend WithEvents RichLabelVelocitàVs As _3DMCore.RichLabel
    Friend WithEvents TabControl2 As ThemeManagementUI.CustomTabControl
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents gbCD_SLE As System.Windows.Forms.GroupBox
    Friend WithEvents bCD_SLE As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelNspt As System.Windows.Forms.Label
    Friend WithEvents RichLabelNspt As _3DMCore.RichLabel
    Friend WithEvents LabelE_CD As System.Windows.Forms.Label
    Friend WithEvents RichLabelE_CD As _3DMCore.RichLabel
    Friend WithEvents gbCND_SLE As System.Windows.Forms.GroupBox
    Friend WithEvents bCND_SLE As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelEed As System.Windows.Forms.Label
    Friend WithEvents RichLabelEu As _3DMCore.RichLabel
    Friend WithEvents LabelEu As System.Windows.Forms.Label
    Friend WithEvents RichLabelEed As _3DMCore.RichLabel
    Friend WithEvents LabelGamma As System.Windows.Forms.Label
    Friend WithEvents LabelGammaEff As System.Windows.Forms.Label
    Friend WithEvents cbValoriDefault As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox36 As System.Windows.Forms.ComboBox
    Friend WithEvents Button65 As System.Windows.Forms.Button
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents rDescrizioneEstesa As System.Windows.Forms.RichTextBox
    Friend WithEvents rDescrizioneBreve As System.Windows.Forms.RichTextBox
    Friend WithEvents LabelCD_SLU As System.Windows.Forms.Label
    Friend WithEvents LabelCND_SLU As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTypeSoilEC8 As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Public and Nothing until a caller assigns it; nothing in this part checks it before use.
    ''' </summary>
    Public terreno As _3DMGeoCore.Terreno
    ''' <summary>
    ''' Boolean fields start as False, so both this flag and notlocked are off until some code sets
    ''' them.
    ''' </summary>
    Public suspendupdate As Boolean
    Public notlocked As Boolean

    ''' <summary>
    ''' These eleven private constants take the distinct values 1 through 11 with no gaps or
    ''' repeats, and are visible to every part of this partial class. Any code added to the set
    ''' needs a value outside 1 to 11 to stay distinct.
    ''' </summary>
    Private Const PesoSpecifico_case As Integer = 1
    Private Const PesoSpecificoGrani_case As Integer = 2
    Private Const OCR_case As Integer = 3
    Private Const acqua_case As Integer = 4
    Private Const Vp_case As Integer = 5
    Private Const Vs_case As Integer = 6
    Private Const c_case As Integer = 7
    Private Const phi_case As Integer = 8
    Private Const cu_case As Integer = 9
    Private Const PesoSpecificoEfficace_case As Integer = 10
    Private Const G_case As Integer = 11
End Class
