Imports _3DMCore

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PlanControlGeo
    Inherits PlanControl2

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'PlanControlGeo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "PlanControlGeo"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
