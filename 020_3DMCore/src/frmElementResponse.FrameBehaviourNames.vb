Partial Public Class frmElementResponse

    ''' <summary>
    ''' Names of the behaviour codes a frame's template reports (FrameTemplate.Behaviour): 1 for a
    ''' tie (truss), 2 for an in-plane beam, 3 for a spatial frame (column or 3D beam).
    ''' </summary>
    Private NotInheritable Class FrameFormat
        Public Enum FrameFormatBehaviour
            Truss = 1
            Beam = 2
            Frame = 3
        End Enum
    End Class

End Class
