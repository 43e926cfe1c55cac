''' <summary>
''' Groups the polygons for one z band, from ZInf to ZSup, given directly or taken from a
''' SwitchInterval's start and end. Both constructors size SidePanels to n empty slots; nothing here
''' fills them or sets SideTraces. Draw renders the upper, lower, then side polygons, skipping any
''' that are Nothing.
''' </summary>
Public Class TraceCapElement

#Region "attributi"
    'disegno 3D
    Public PolygonUp As Polygon
    Public PolygonDown As Polygon
    Public SidePolygons As PolygonCollection
    Public SidePanels() As Panel
    Public SideTraces() As Trace
    Public ZSup As Single
    Public ZInf As Single
#End Region

    Public Sub New(ByVal a As Single, ByVal b As Single, ByVal n As Integer)
        ZInf = a
        ZSup = b
        ReDim SidePanels(0 To n - 1)
    End Sub

    Public Sub New(ByVal interval As SwitchInterval, ByVal n As Integer)
        ZInf = interval.zStart
        ZSup = interval.zEnd
        ReDim SidePanels(0 To n - 1)
    End Sub

    Public Sub Draw(ByVal dxview As DXModelView, ByVal drawingmode As MainModelDrawer.DrawingModeType)
        If Not PolygonUp Is Nothing Then PolygonUp.Draw(dxview, drawingmode)
        If Not PolygonDown Is Nothing Then PolygonDown.Draw(dxview, drawingmode)
        If Not SidePolygons Is Nothing Then
            For Each pol As Polygon In SidePolygons
                pol.Draw(dxview, drawingmode)
            Next
        End If
    End Sub

End Class
