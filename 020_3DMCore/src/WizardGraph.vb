''' <summary>
''' Describes one graph by choosing which result parameter goes on each axis. Each axis either reads
''' the general response or reads the element response scheme, based on its General flag.
''' XDataString and YDataString turn the stored data/subdata indices into a parameter name from the
''' chosen source. The constructor fills every field in one call.
''' </summary>
Public Class WizardGraph
    Public Name As String
    Public ElementType As Integer
    Public ElementResponseScheme As ElementResponseScheme
    Public GeneralResponse As GeneralResponse
    Public XData As Integer
    Public XSubData As Integer
    Public XGeneral As Boolean
    Public YData As Integer
    Public YSubData As Integer
    Public YGeneral As Integer
    Public Sub New(ByVal n As String, ByVal rs As ElementResponseScheme, ByVal gr As GeneralResponse, ByVal type As Integer, ByVal xd As Integer, ByVal xsd As Integer, ByVal xg As Boolean, ByVal yd As Integer, ByVal ysd As Integer, ByVal yg As Boolean)
        Name = n
        ElementResponseScheme = rs
        GeneralResponse = gr
        ElementType = type
        XData = xd
        XSubData = xsd
        XGeneral = xg
        YData = yd
        YSubData = ysd
        YGeneral = yg
    End Sub
    ''' <summary>
    ''' When XGeneral is set, the name comes from GeneralResponse and Customize is ignored, with
    ''' Nothing passed instead. Otherwise the element scheme receives Customize.
    ''' </summary>
    Public Function XDataString(ByVal Customize As Element) As String
        If XGeneral Then
            Return GeneralResponse.GetParameterName(XData, XSubData, 0, Nothing)
        Else
            Return ElementResponseScheme.GetParameterName(XData, XSubData, 0, Customize)
        End If
    End Function
    ''' <summary>
    ''' Mirrors XDataString for the Y axis, using YGeneral, YData and YSubData.
    ''' </summary>
    Public Function YDataString(ByVal Customize As Element) As String
        If YGeneral Then
            Return GeneralResponse.GetParameterName(YData, YSubData, 0, Nothing)
        Else
            Return ElementResponseScheme.GetParameterName(YData, YSubData, 0, Customize)
        End If
    End Function

End Class
