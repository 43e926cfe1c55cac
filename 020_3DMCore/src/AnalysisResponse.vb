Imports BaseLyr

''' <summary>
''' Global results of an analysis, one value per step, read back from its ".3dj" file by
''' _3DOutFile: base shears Vx, Vy, Vz; storey shears per seismic level (VxStorey...); the
''' displacement history of each control point of the analysis unit (mjDisp, by position in its
''' ModelPoints); with single walls processed, the wall shears (VxWall..., by wall ModelIndex - 1,
''' since the file holds Walls.Count - 1 wall blocks) and the wall storey shears (VxStoreyWall...,
''' by wall and seismic level).
''' </summary>
Public Class AnalysisResponse

    Public Vx As NumericList
    Public Vy As NumericList
    Public Vz As NumericList
    Public VxStorey() As NumericList
    Public VyStorey() As NumericList
    Public VzStorey() As NumericList
    Public VxWall() As NumericList
    Public VyWall() As NumericList
    Public VzWall() As NumericList
    Public VxStoreyWall(,) As NumericList
    Public VyStoreyWall(,) As NumericList
    Public VzStoreyWall(,) As NumericList
    Public mjDisp() As NumericList

    ''' <summary>
    ''' Makes every list empty with room for n steps, so the reader fills them with Add. The
    ''' control points are those of the analysis unit: the dynamic unit itself, or the static unit
    ''' that owns a force or displacement analysis (ParentPush). Other analyses get none.
    ''' </summary>
    Public Sub Init(ByVal model As Model, ByVal a As Analysis, ByVal n As Integer, ByVal ProcessSingleWalls As Boolean)
        Dim nLevels As Integer = 0
        For i As Integer = 0 To model.Levels.Count - 1
            If model.Levels.TDBFloorLevelCollection(i).Seismic Then nLevels += 1
        Next

        Vx = New NumericList(n, False)
        Vy = New NumericList(n, False)
        Vz = New NumericList(n, False)
        ReDim VxStorey(nLevels - 1), VyStorey(nLevels - 1), VzStorey(nLevels - 1)
        For l As Integer = 0 To nLevels - 1
            VxStorey(l) = New NumericList(n, False)
            VyStorey(l) = New NumericList(n, False)
            VzStorey(l) = New NumericList(n, False)
        Next

        Dim points As AnalysisModelJointCollection = Nothing
        If TypeOf a Is AUDynamic Then
            points = CType(a, AUDynamic).ModelPoints
        ElseIf TypeOf a Is StaticAnalysis AndAlso CType(a, StaticAnalysis).ParentPush IsNot Nothing Then
            points = CType(a, StaticAnalysis).ParentPush.ModelPoints
        End If
        Dim nPoints As Integer = 0
        If points IsNot Nothing Then nPoints = points.Count
        ReDim mjDisp(nPoints - 1)
        For i As Integer = 0 To nPoints - 1
            mjDisp(i) = New NumericList(n, False)
        Next

        If ProcessSingleWalls Then
            Dim nWalls As Integer = Math.Max(model.Elements.Walls.Count - 1, 0)
            ReDim VxWall(nWalls - 1), VyWall(nWalls - 1), VzWall(nWalls - 1)
            ReDim VxStoreyWall(nWalls - 1, nLevels - 1), VyStoreyWall(nWalls - 1, nLevels - 1), VzStoreyWall(nWalls - 1, nLevels - 1)
            For w As Integer = 0 To nWalls - 1
                VxWall(w) = New NumericList(n, False)
                VyWall(w) = New NumericList(n, False)
                VzWall(w) = New NumericList(n, False)
                For l As Integer = 0 To nLevels - 1
                    VxStoreyWall(w, l) = New NumericList(n, False)
                    VyStoreyWall(w, l) = New NumericList(n, False)
                    VzStoreyWall(w, l) = New NumericList(n, False)
                Next
            Next
        Else
            VxWall = Nothing : VyWall = Nothing : VzWall = Nothing
            VxStoreyWall = Nothing : VyStoreyWall = Nothing : VzStoreyWall = Nothing
        End If
    End Sub

End Class
