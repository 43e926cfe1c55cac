''' <summary>
''' Split button of the plan builder's drawing tools. isChecked marks it as on while any drawing
''' mode is active; CustomToolStripRenderer then frames it.
''' </summary>
Public Class DesignSplitButton
    Inherits ToolStripSplitButton

    Private _isChecked As Boolean

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New()
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If
    End Sub

    Public Property isChecked As Boolean
        Get
            Return _isChecked
        End Get
        Set(value As Boolean)
            _isChecked = value
            ' Repainted so the renderer draws or removes the frame.
            Invalidate()
        End Set
    End Property
End Class
