Partial Public Class SpeedBar
   Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

   'UserControl overrides dispose to clean up the component list.
   Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing Then
         If Not (components Is Nothing) Then
            components.Dispose()
         End If
      End If
      MyBase.Dispose(disposing)
   End Sub

   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   'NOTE: The following procedure is required by the Windows Form Designer
   'It can be modified using the Windows Form Designer.  
   'Do not modify it using the code editor.
   Friend WithEvents Timer1 As System.Windows.Forms.Timer
   Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
   <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
      Me.components = New System.ComponentModel.Container()
      Me.TrackBar1 = New System.Windows.Forms.TrackBar()
      Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
      CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'TrackBar1
      '
      Me.TrackBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                  Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
      Me.TrackBar1.Cursor = System.Windows.Forms.Cursors.Default
      Me.TrackBar1.Location = New System.Drawing.Point(0, 0)
      Me.TrackBar1.Name = "TrackBar1"
      Me.TrackBar1.Size = New System.Drawing.Size(288, 45)
      Me.TrackBar1.TabIndex = 0
      Me.TrackBar1.TickStyle = System.Windows.Forms.TickStyle.Both
      '
      'SpeedBar
      '
      Me.Controls.Add(Me.TrackBar1)
      Me.Name = "SpeedBar"
      Me.Size = New System.Drawing.Size(288, 48)
      CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)
      Me.PerformLayout()

   End Sub

#End Region

End Class
