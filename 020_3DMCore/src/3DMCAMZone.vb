Option Strict Off
Option Explicit On

Imports BaseLyr
Imports lang3dm
Imports BaseLyr.Vector2F
Imports BaseLyr.Vector3F
Imports lang3dm.Language
Imports ThemeManagementUI.ShowMessage
Imports BaseLyr.BinRead
Imports BaseLyr.UtilBase
Imports BaseLyr.FileUtilities
Imports System.IO.FileStream

''' <summary>
''' Rectangular reinforcement zone in the wall's local coordinates. Corner strips are drawn along
''' its two vertical edges.
''' </summary>
Public Class CAMZone
    Public model As Model
    Public wall As Surface
    Public p0 As Vector2F
    Public p1 As Vector2F
    Public z As Single
    Public FaceA As Boolean
    Public Angles As CAMAngleCollection
    Public CAM As CAMStripesTemplate
    Public DeltaX As Single
    Public DeltaY As Single

    Public Sub New(ByVal w As Surface, ByVal faceA_ As Boolean, ByVal v0 As Vector3F, ByVal v1 As Vector3F, ByVal cam_ As CAMStripesTemplate)
        wall = w
        model = wall.model
        FaceA = faceA_
        ' Min and Max sort the corners, so p0 is always the lower-left and p1 the upper-right
        ' whatever order v0 and v1 come in.
        p0 = New Vector2F(Min(v0.x, v1.x), Min(v0.y, v1.y), 0, False)
        p1 = New Vector2F(Max(v0.x, v1.x), Max(v0.y, v1.y), 0, False)

        ' A single depth for the zone, the mean of the two input depths.
        z = 0.5 * (v0.z + v1.z)
        CAM = cam_

        GenerateAngles()
    End Sub

    Public Sub UpdateDelta()
        Dim dx As Single = p1.x - p0.x
        Dim a As Single = CAM.VStep
        Dim dy As Single = p1.y - p0.y
        Dim b As Single = CAM.HStep

        ' Leftover length after whole steps. Example: dx = 10, VStep = 3 gives (3.333 - 3) * 3 =
        ' 1, halved to 0.5 on each side. The Single locals keep the fraction before halving. A zero step
        ' yields a non-finite value.
        Dim DeltaX As Single = (dx / a - Int(dx / a)) * a   ' This is to have the strips centered in the wall
        Dim DeltaY As Single = (dy / b - Int(dy / b)) * b
        ' The locals shadow the fields, so Me. is needed to store the results.
        Me.DeltaX = DeltaX / 2
        Me.DeltaY = DeltaY / 2
    End Sub


    ''' <summary>
    ''' Replaces Angles with two new strips, one along the x = p0.x edge and one along x = p1.x. The
    ''' second edge is traversed from p1.y down to p0.y.
    ''' </summary>
    Public Sub GenerateAngles()
        Angles = New CAMAngleCollection
        Dim v0, v1 As Vector3F
        ' Strip width is fixed at 3 and is not taken from the CAM template.
        Dim s As Single = 3
        v0 = wall.ConvertToGlobal(p0.x, p0.y, z)
        v1 = wall.ConvertToGlobal(p0.x, p1.y, z)
        Angles.Add(New CAMAngle(model, v0, v1, s, wall.Normal, FaceA))

        v0 = wall.ConvertToGlobal(p1.x, p1.y, z)
        v1 = wall.ConvertToGlobal(p1.x, p0.y, z)
        Angles.Add(New CAMAngle(model, v0, v1, s, wall.Normal, FaceA))

    End Sub

    ''' <summary>
    ''' Draws only the strips currently in Angles. After moving p0 or p1, GenerateAngles must run
    ''' again.
    ''' </summary>
    Public Sub DrawAngles(ByVal DXView As DXModelView, ByVal drawingmode As MainModelDrawer.DrawingModeType)
        For Each a As CAMAngle In Angles
            a.polygon.Draw(DXView, drawingmode)
        Next

    End Sub

End Class

Public Class CAMZoneCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal CAMZone As CAMZone)
        List.Add(CAMZone)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item at the supplied index.
        If index > Count - 1 Or index < 0 Then
            MessageBox(Language.GetFromDictionary("CAMZoneCollection", "CAMZoneCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            ' Otherwise, remove the item.
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property CAMZoneCollection(ByVal index As Integer) As CAMZone
        Get
            Return CType(List.Item(index), CAMZone)
        End Get
        Set(ByVal Value As CAMZone)
            List.Item(index) = Value
        End Set
    End Property
End Class
