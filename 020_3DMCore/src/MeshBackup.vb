' Keeps a copy of a trace's regions and its non-column geometry frames, taken after
' ConvertToGlobal with the trace's wall, together with the trace's first corner at capture time.
' Later it rebuilds them on a trace, possibly moved, by moving each point by the offset between
' that stored corner and the trace's current pt1. The constructor must run before either Apply.
' Apply(tr) rebuilds regions and records this backup on the trace. Apply(Wall, tr) rebuilds
' frames. In both, an item fully outside the trace is dropped and one partly inside is clamped to
' the trace bounds.
Imports BaseLyr
Imports ThemeManagementUI
Imports BelleLio
Imports lang3dm
Imports Res3dm
Imports ReportBase
Imports LicenseUti
Imports slvr

''' <summary>
''' Holds copies only; the trace's own region and frame objects are never stored here.
''' </summary>
Public Class MeshBackup
    Public Regions As New TDBWallRegionCollection
    Public GFrames As TDBGeometryFrameCollection
    ''' <summary>
    ''' Captured trace corner; Apply measures how far the trace moved from this point.
    ''' </summary>
    Public OriginalPT1 As TDBPoint
    ''' <summary>
    ''' Subtracted from x of region points only; frames are moved without it.
    ''' </summary>
    Public Shift As Single
    ''' <summary>
    ''' Set False at construction; Apply(Wall, tr) skips all frames when True.
    ''' </summary>
    Public FrameFull As Boolean

    Sub New(ByVal tr As Trace, Optional meshShift As Single = 0)
        Shift = meshShift

        Dim gr As TDBGeometryRegion
        Dim gf As TDBGeometryFrame

        ' Each region is copied before conversion, so the source trace keeps its own coordinates.
        For Each gr2 As TDBGeometryRegion In tr.Regions
            gr = New TDBGeometryRegion(gr2.Parent, gr2)
            gr.ConvertToGlobal(tr.Wall)
            Regions.Add(gr, False, False)
        Next

        GFrames = New TDBGeometryFrameCollection
        FrameFull = False

        For Each gr2 As TDBGeometryFrame In tr.GFrames
            ' Column frames are left out of the backup, so Apply never recreates them.
            If gr2.Column = False Then
                gf = New TDBGeometryFrame(gr2, gr2.Parent)
                gf.ConvertToGlobal(tr.Wall)
                GFrames.Add(gf)
            End If
        Next

        OriginalPT1 = New TDBPoint(tr.pt1)
    End Sub

    Public Sub Apply(ByVal tr As Trace)
        ' Existing regions are discarded, not merged, so every region comes only from this backup.
        tr.Regions = New TDBWallRegionCollection
        Dim newR As TDBGeometryRegion

        For Each re As TDBGeometryRegion In Regions
            newR = New TDBGeometryRegion(Nothing, re)
            newR.model = tr.Wall.Model

            ' Example: OriginalPT1 (2,0), tr.pt1 (5,1), Shift 0.5; point (3,4) goes to (0,4) after
            ' Subtr, (5,5) after Sum, then (4.5,5).
            For Each pt As TDBPoint In newR.Points
                pt.Subtr(OriginalPT1)
                pt.Sum(tr.pt1)
                pt.x -= Shift
            Next
            newR.Trace = tr
            ' IsInTrace and IsOutOfTrace are tested against the moved points, so the same region
            ' can land in a different branch on each Apply.
            If newR.IsInTrace(tr) Then
                tr.Regions.Add(newR, False, False)
            ElseIf newR.IsOutOfTrace(tr) Then
                'non faccio nulla
            Else
                'devo lavorarci, far vedere la parte inclusa nel trace, per ora lo aggiungo tale e quale!
                If newR.UpRight.x > tr.pt2.x Then
                    ' Clamping moves corner pairs: right edge 12 with pt2.x 10 sets both right
                    ' corners to 10; the top and bottom checks after this do the same for y.
                    newR.UpRight.x = tr.pt2.x
                    newR.DownRight.x = tr.pt2.x
                End If
                If newR.UpLeft.x < tr.pt1.x Then
                    newR.UpLeft.x = tr.pt1.x
                    newR.DownLeft.x = tr.pt1.x
                End If

                If newR.UpRight.y > tr.pt2.y Then
                    newR.UpRight.y = tr.pt2.y
                    newR.UpLeft.y = tr.pt2.y
                End If

                If newR.DownLeft.y < tr.pt1.y Then
                    newR.DownRight.y = tr.pt1.y
                    newR.DownLeft.y = tr.pt1.y
                End If
                tr.Regions.Add(newR, False, False)

            End If
        Next

        ' Stores this backup on the trace, so it can be applied again later.
        tr.MeshBackup = Me
    End Sub

    Public Sub Apply(Wall As Object, ByVal tr As Trace)

        ' In-trace frames go only to Wall.Frames. Clamped ones go to both tr.GFrames and
        ' Wall.Frames.
        tr.GFrames = New TDBGeometryFrameCollection
        If FrameFull = False Then
            Dim newFr As TDBGeometryFrame

            For Each fr As TDBFrame In GFrames
                newFr = New TDBGeometryFrame(fr, Nothing)
                newFr.model = tr.Wall.Model

                newFr.P0.Subtr(OriginalPT1)
                newFr.P0.Sum(tr.pt1)

                newFr.P1.Subtr(OriginalPT1)
                newFr.P1.Sum(tr.pt1)

                newFr.Trace = tr
                If newFr.IsInTrace(tr) Then
                    Wall.Frames.Add(newFr)
                ElseIf newFr.IsOutOfTrace(tr) Then
                    'non faccio nulla
                Else
                    'devo lavorarci, far vedere la parte inclusa nel trace, per ora lo aggiungo tale e quale!
                    Dim pt As TDBPoint

                    ' For each side, only the first endpoint found past that side, P0 before P1,
                    ' is replaced by the returned point.
                    If newFr.OutTraceRight(tr, 0, pt) Then
                        newFr.P0.Assign(pt)
                    ElseIf newFr.OutTraceRight(tr, 1, pt) Then
                        newFr.P1.Assign(pt)
                    End If

                    If newFr.OutTraceLeft(tr, 0, pt) Then
                        newFr.P0.Assign(pt)
                    ElseIf newFr.OutTraceLeft(tr, 1, pt) Then
                        newFr.P1.Assign(pt)
                    End If

                    If newFr.OutTraceUp(tr, 0, pt) Then
                        newFr.P0.Assign(pt)
                    ElseIf newFr.OutTraceUp(tr, 1, pt) Then
                        newFr.P1.Assign(pt)
                    End If

                    If newFr.OutTraceDown(tr, 0, pt) Then
                        newFr.P0.Assign(pt)
                    ElseIf newFr.OutTraceDown(tr, 1, pt) Then
                        newFr.P1.Assign(pt)
                    End If


                    tr.GFrames.Add(newFr)
                    Wall.Frames.Add(newFr)

                End If
            Next
        End If

    End Sub

End Class
