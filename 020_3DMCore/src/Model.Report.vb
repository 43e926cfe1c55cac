' Members of Model that the report (012, Report3DMacro) reads. The figure lists and
' flags below are filled by nothing else in this program: a template section that asks for them
' finds them empty and leaves its figures out.
Imports System.Collections.Generic
Imports BaseLyr

Partial Public Class Model

    ''' <summary>
    ''' The frames (members, "aste") of the model, each once, in wall order.
    ''' </summary>
    Public ReadOnly Property aste As List(Of Frame)
        Get
            Dim l As New List(Of Frame)
            If Elements Is Nothing Then Return l
            For Each w As Surface In Elements.Walls
                For Each f As Frame In w.Elements.Frames
                    If Not l.Contains(f) Then l.Add(f)
                Next
            Next
            Return l
        End Get
    End Property

    ''' <summary>
    ''' Captions of the aggregate (urban block) figures PLGList0..3, separated by "|".
    ''' </summary>
    Public _PlgUrbanDescription As String = ""

    ''' <summary>
    ''' Which figure sets the report puts in (wall figures, CAM wall figures).
    ''' </summary>
    Public OptBackupSettings As New OptBackupSettings

    ''' <summary>
    ''' Out-of-plane mechanisms with their own curve figures, all of them and by analysis kind.
    ''' </summary>
    Public Mechanism As New OOPMechanismCollection
    Public OOPMechanisms As New List(Of OOPMechanism)
    Public MechanismOscillation As New List(Of OOPMechanismCurve)

    ''' <summary>
    ''' Control points of the oscillation figures: the ratios R1 (one per figure) and the
    ''' displacement U they are drawn for, and the points of each wall.
    ''' </summary>
    Public ControlPointsR1 As New List(Of Single)
    Public ControlPointsU As Single
    Public WallControlPoints As New Dictionary(Of Surface, List(Of Vector3F))

    ''' <summary>
    ''' The control points of wall w, or Nothing when it has none.
    ''' </summary>
    Public Function GetControlPointPoints(w As Surface) As List(Of Vector3F)
        Dim pts As List(Of Vector3F) = Nothing
        If WallControlPoints.TryGetValue(w, pts) Then Return pts
        Return Nothing
    End Function

End Class

''' <summary>
''' Report figure options (Model.OptBackupSettings).
''' </summary>
Public Class OptBackupSettings
    Public GeneratePdf As Boolean = True
    Public GeneratePdf_Cam As Boolean = True
End Class

''' <summary>
''' Kinds of out-of-plane mechanism analysis: pushover read on the spectral (SAP) curve, or
''' push-pull (oscillation).
''' </summary>
Public Enum OOPAnalysisType
    Pushover_SAP
    Pushover_PushPull
End Enum

''' <summary>
''' An out-of-plane mechanism with its figures. CreateBitmap copies the figures already drawn
''' for it (BitmapFiles, by suffix) to fileName + suffix + ".bmp", e.g. "_01".
''' </summary>
Public Class OOPMechanism
    Public Visible As Boolean = True
    Public AnalysisType As OOPAnalysisType
    Public BitmapFiles As New Dictionary(Of String, String)

    Public Sub CreateBitmap(fileName As String)
        For Each kv As KeyValuePair(Of String, String) In BitmapFiles
            If IO.File.Exists(kv.Value) Then IO.File.Copy(kv.Value, fileName & kv.Key & ".bmp", True)
        Next
    End Sub
End Class

Public Class OOPMechanismCollection
    Public ObjList As New List(Of OOPMechanism)
End Class

''' <summary>
''' One curve of a mechanism oscillation; MechanismPhaseID is the phase it belongs to.
''' </summary>
Public Class OOPMechanismCurve
    Public MechanismPhaseID As Integer
End Class
