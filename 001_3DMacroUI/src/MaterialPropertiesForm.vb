Imports _3DMCore
Public Class MaterialPropertiesForm

    ''' <summary>
    ''' Panel gets no materials here.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub New(masonryReinforced As MasonryMaterial, masonryBase As MasonryMaterial)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.TopMost = True
        ' Must follow InitializeComponent, which creates this panel.
        MaterialPropertiesUserControl1.Init(masonryReinforced, masonryBase)
    End Sub


End Class
