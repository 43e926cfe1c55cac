' Defines a local frame on a wall element, an origin, three axes and two half-sizes, onto which
' normalised 2D drawings are placed in 3D. The constructor derives the frame once.
' VectorialDrawingElement.Map then creates mapped elements that read Origin, dirX, dirY, dirZ,
' halfB and halfH and are kept here until Draw passes each to a DXModelView or clear empties the
' list.
Imports BaseLyr

Public Class VectorialDrawingMapped

    Public Sub New(ByVal element As WallElement, ByVal delta As Vector3F, Optional ByVal scalex As Single = 1, Optional ByVal scaley As Single = -1, Optional PanelFace_ As Panel.ElementFace = Panel.ElementFace.FaceA)
        Elements = New VectorialDrawingMappedElementCollection()
        ' A negative scaley, the default, means scalex is used for both axes.
        If scaley < 0 Then scaley = scalex
        If element.Type = ElementType.Panel Then
            Dim p As Panel = element
            Dim a, b, c As Vector3F
            ' In the computational view the corners follow the deformed model: each node is
            ' shifted by its current deformation times DefScaleTotal, and index -1 supplies the
            ' shift for the centre.
            If p.model.ShowComputationalModel Then
                a = p.ComputationalNode(0).GetAsVector3F.SummedWith(p.CurrentDeformation(0).MultipliedBy(element.model.DefScaleTotal))
                b = p.ComputationalNode(1).GetAsVector3F.SummedWith(p.CurrentDeformation(1).MultipliedBy(element.model.DefScaleTotal))
                c = p.ComputationalNode(3).GetAsVector3F.SummedWith(p.CurrentDeformation(3).MultipliedBy(element.model.DefScaleTotal))
                Origin = p.GetComputationalGCentre.SummedWith(p.CurrentDeformation(-1).MultipliedBy(element.model.DefScaleTotal))
            Else
                If PanelFace_ = Panel.ElementFace.FaceA Then
                    a = p.NodeA(0)
                    b = p.NodeA(1)
                    c = p.NodeA(3)
                    Origin = New Vector3F(0.5 * (a.x + p.NodeA(2).x), 0.5 * (a.y + p.NodeA(2).y), 0.5 * (a.z + p.NodeA(2).z))
                Else
                    a = p.NodeB(0)
                    b = p.NodeB(1)
                    c = p.NodeB(3)
                    Origin = New Vector3F(0.5 * (a.x + p.NodeB(2).x), 0.5 * (a.y + p.NodeB(2).y), 0.5 * (a.z + p.NodeB(2).z))
                End If
            End If
            Origin.Sum(delta)
            ' dirX runs along the edge between nodes 0 and 1 and dirY along the edge between nodes
            ' 0 and 3, both at unit length, so the drawing follows the panel's own edges.
            dirX = New Vector3F(b, a)
            dirX.Normalize()
            dirY = New Vector3F(c, a)
            dirY.Normalize()
            dirZ = p.GetReferenceSystem.GlobalZ
            ' A normalised coordinate of 1 maps to half the element size times the scale: X
            ' dimension 3 with scalex 0.8 gives halfB 1.2.
            halfB = p.GetXDimension / 2 * scalex
            halfH = p.GetYDimension / 2 * scaley
        Else
            ' Other element types take their centre and axes directly from the computational
            ' centre and the reference system.
            Origin = element.GetComputationalGCentre

            Origin.Sum(delta)

            dirX = element.GetReferenceSystem.GlobalX
            dirY = element.GetReferenceSystem.GlobalY
            dirZ = element.GetReferenceSystem.GlobalZ
            halfB = element.GetXDimension / 2.0F * scalex
            halfH = element.GetYDimension / 2.0F * scaley
        End If


    End Sub

    Private Elements As VectorialDrawingMappedElementCollection
    Public Origin As Vector3F
    Public dirX As Vector3F
    Public dirY As Vector3F
    Public dirZ As Vector3F
    Public halfB, halfH As Single

    Public Sub AddElement(ByVal el As VectorialDrawingMappedElement)
        Elements.Add(el)
    End Sub

    Public Sub clear()
        Elements.Clear()
    End Sub

    Public Sub Draw(ByVal DXView As DXModelView, ByVal DrawingMode As MainModelDrawer.DrawingModeType)
        For Each el As VectorialDrawingMappedElement In Elements
            el.Draw(DXView, DrawingMode)
        Next

    End Sub

End Class
