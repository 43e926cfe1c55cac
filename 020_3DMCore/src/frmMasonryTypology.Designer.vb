<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMasonryTypology
    Inherits ThemeManagementUI.FormBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMasonryTypology))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CPictureChoiceContainer1 = New _3DMCore.cPictureChoiceContainer()
        Me.SuspendLayout()
        '
        'CPictureChoiceContainer1
        '
        resources.ApplyResources(Me.CPictureChoiceContainer1, "CPictureChoiceContainer1")
        Me.CPictureChoiceContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CPictureChoiceContainer1.Name = "CPictureChoiceContainer1"
        Me.ToolTip1.SetToolTip(Me.CPictureChoiceContainer1, resources.GetString("CPictureChoiceContainer1.ToolTip"))
        '
        'frmMasonryTypology
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CPictureChoiceContainer1)
        Me.Name = "frmMasonryTypology"
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CPictureChoiceContainer1 As cPictureChoiceContainer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
