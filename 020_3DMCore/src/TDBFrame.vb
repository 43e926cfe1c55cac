' Describes a frame element as a line object between two end points and adds to each end an attach
' type and an integer release value. The coordinate constructor starts both ends with no
' attachment and zero release, while the model constructor hands everything to the base class.
' Type reports Frame, and Frame3DEnum lists the frame dimension modes, with -1 for undefined.
Imports BaseLyr.Convert
Public Class TDBFrame
    Inherits TDBObjectLine
    Public AttachTypeNode0 As Frame.AttachType
    Public AttachTypeNode1 As Frame.AttachType
    Public Const AttachRadius As Single = 8.0! 'in cm
    ''' <summary>
    ''' Release value for the first end point; ReleaseNode1 holds the second, and both start at
    ''' zero.
    ''' </summary>
    Public ReleaseNode0 As Int32
    Public ReleaseNode1 As Int32
   
    Public Sub New(ByVal parent_ As TDB,
                   ByVal x0 As Single, ByVal y0 As Single,
                   ByVal x1 As Single, ByVal y1 As Single)
        MyBase.New(parent_, x0, y0, x1, y1)
        AttachTypeNode0 = Frame.AttachType.None
        AttachTypeNode1 = Frame.AttachType.None
        ReleaseNode0 = 0
        ReleaseNode1 = 0
    End Sub
    Public Sub New(ByVal model_ As Model)
        MyBase.New(model_)
    End Sub

    Public Overrides Function Type() As TDBObject.TDBObjectType
        Return TDBObjectType.Frame
    End Function

   
    Public Enum Frame3DEnum
        Undefined = -1
        Frame2D = 0
        Frame3D = 1
        Frame3DOrth = 2
    End Enum
   
End Class
