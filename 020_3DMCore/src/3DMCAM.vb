' Builds a flat four-sided display polygon that marks a strip of width s beside the segment from
' p0 to p1, and stores these objects in a collection. The constructor does all the geometry and
' passes the corners to Polygon.Update with texture 1 of the model's view. UpdatePolygons does
' nothing.
Option Strict Off
Option Explicit On

Imports BaseLyr
Imports lang3dm
Imports BaseLyr.Vector3F
Imports BaseLyr.UtilBase
Imports BaseLyr.UtilDerive
Imports System.IO.FileStream
Imports ThemeManagementUI.ShowMessage
Imports BaseLyr.BinRead
Imports BaseLyr.FileUtilities
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports lang3dm.Language

Public Class CAMAngle
    Private model As Model
    Public p0 As Vector3F
    Public p1 As Vector3F
    Public FaceA As Boolean
    Private s As Single
    Private n As Vector3F
    Public polygon As Polygon

    ''' <summary>
    ''' The corners are p0, p0 + s·vr2, p1 + s·vr2 and p1, where vr2 is the normalized
    ''' RightHandTriad of the normal and the segment. Each corner is shifted by 0.1 along the
    ''' normal, toward +n when faceA_ is False and toward -n when it is True.
    ''' </summary>
    Public Sub New(ByVal m As Model, ByVal p0_ As Vector3F, ByVal p1_ As Vector3F, ByVal s_ As Single, ByVal norm As Vector3F, ByVal faceA_ As Boolean)
        model = m
        p0 = New Vector3F(p0_)
        p1 = New Vector3F(p1_)
        s = s_
        n = New Vector3F(norm)
        FaceA = faceA_
        polygon = New Polygon(Polygon.PolygonType.Face, model, Nothing, Polygon.WhatsInSourceElementType.ElementDrawing, 4, "", False, Color.AliceBlue, Color.Black, False)

        Dim vr1 As New Vector3F(p0, p1)
        Dim vr2 As Vector3F = RightHandTriad(n, vr1)
        vr2.Normalize()
        Dim nx(3) As Single
        Dim ny(3) As Single
        Dim nz(3) As Single
        ' Offset off the surface plane. Example: with n = (0,0,1) and p0 at z = 0, the corners sit
        ' at z = 0.1 when FaceA is False and at z = -0.1 when it is True.
        Dim f As Single = 0.1
        If Not FaceA Then
            ' progressivo verso facciaB
            nx(0) = p0.x + n.x * f
            ny(0) = p0.y + n.y * f
            nz(0) = p0.z + n.z * f

            nx(1) = p0.x + s * vr2.x + n.x * f
            ny(1) = p0.y + s * vr2.y + n.y * f
            nz(1) = p0.z + s * vr2.z + n.z * f

            nx(2) = p1.x + s * vr2.x + n.x * f
            ny(2) = p1.y + s * vr2.y + n.y * f
            nz(2) = p1.z + s * vr2.z + n.z * f

            nx(3) = p1.x + n.x * f
            ny(3) = p1.y + n.y * f
            nz(3) = p1.z + n.z * f
        Else
            nx(0) = p0.x - n.x * f
            ny(0) = p0.y - n.y * f
            nz(0) = p0.z - n.z * f

            ' The FaceA branch fills the same points in the order 0, 3, 2, 1, which reverses the
            ' winding relative to the other branch.
            nx(3) = p0.x + s * vr2.x - n.x * f
            ny(3) = p0.y + s * vr2.y - n.y * f
            nz(3) = p0.z + s * vr2.z - n.z * f

            nx(2) = p1.x + s * vr2.x - n.x * f
            ny(2) = p1.y + s * vr2.y - n.y * f
            nz(2) = p1.z + s * vr2.z - n.z * f

            nx(1) = p1.x - n.x * f
            ny(1) = p1.y - n.y * f
            nz(1) = p1.z - n.z * f
        End If
        ' The arrays are read in index order, so the fill order above decides which way the
        ' polygon winds.
        polygon.Update(nx, ny, nz, 1, 1, n, model.UI.DXView.textures(1), DXi.DXiView.MaterialEnum.Material1, Nothing, False, False, Nothing, False, 100, True, True)
    End Sub
    Public Sub UpdatePolygons()
    End Sub
End Class

Public Class CAMAngleCollection
    Inherits CollectionBase

    Public Sub Add(ByVal CAMAngle As CAMAngle)
        List.Add(CAMAngle)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item at the supplied index.
        If index > Count - 1 Or index < 0 Then
            ' Only shows a message for a bad index and leaves the list unchanged.
            MessageBox(Language.GetFromDictionary("CAMAngleCollection", "CAMAngleCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            ' Otherwise, remove the item.
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property CAMAngleCollection(ByVal index As Integer) As CAMAngle
        Get
            Return CType(List.Item(index), CAMAngle)
        End Get
        Set(ByVal Value As CAMAngle)
            List.Item(index) = Value
        End Set
    End Property

End Class
