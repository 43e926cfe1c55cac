''' <summary>
''' Collects the response objects of every element in one wall, one array per element kind, each
''' created with the same nStep. Lookups index these arrays by an element's WallIndex, so they
''' depend on the wall's element order staying as it was at construction. GetSpringResponse covers
''' interfaces, panels, quads and frames. GetJointResponse covers panels, quads and vertexes. Both
''' raise error 200 for another wall or another kind. Destroy walks the same counts to release each
''' response.
''' </summary>
Public Class WallResponse
  Private nStep As Integer
  Private wall As Surface
  Public PanelResponses() As PanelResponse
  Public QuadResponses() As QuadResponse
  Public VertexResponses() As VertexResponse
  Public BodyResponses() As BodyResponse
  Public CBodyResponses() As CompoundBodyResponse
  Public FrameResponses() As FrameResponse
  Public InterfaceResponses() As InterfaceResponse
  Public NLinkResponses() As NLinkResponse
  Public Sub New(ByVal w As Surface, ByVal n As Integer)
    Dim i As Integer
    nStep = n
    wall = w
    ' ReDim with Count sets the upper bound to Count, so each array has one more slot than there
    ' are elements. The loops fill indices 0 to Count-1 and leave the last slot Nothing.
    ReDim PanelResponses(wall.Elements.Panels.Count)
    ReDim QuadResponses(wall.Elements.Quads.Count)
    ReDim VertexResponses(wall.Elements.Vertexes.Count)
    ReDim BodyResponses(wall.Elements.Bodies.Count)
    ReDim CBodyResponses(wall.Elements.CBodies.Count)
    ReDim FrameResponses(wall.Elements.Frames.Count)
    ReDim InterfaceResponses(wall.Elements.Interfaces.Count)
    ReDim NLinkResponses(wall.Elements.NLinks.Count)
    For i = 0 To w.Elements.Panels.Count - 1
      PanelResponses(i) = New PanelResponse(nStep, w.Elements.Panels.PanelCollection(i))
    Next
    For i = 0 To w.Elements.Quads.Count - 1
      QuadResponses(i) = New QuadResponse(nStep, w.Elements.Quads.QuadCollection(i))
    Next
    For i = 0 To w.Elements.Vertexes.Count - 1
      VertexResponses(i) = New VertexResponse(nStep, w.Elements.Vertexes.vertexCollection(i))
    Next
    For i = 0 To w.Elements.Bodies.Count - 1
      ' Bodies, compound bodies and frames also pass their node or segment count, read from the
      ' same element.
      BodyResponses(i) = New BodyResponse(nStep, w.Elements.Bodies.BodyCollection(i).nNodes, w.Elements.Bodies.BodyCollection(i))
    Next
    For i = 0 To w.Elements.CBodies.Count - 1
      CBodyResponses(i) = New CompoundBodyResponse(nStep, w.Elements.CBodies.CompoundBodyCollection(i).nNodes, w.Elements.CBodies.CompoundBodyCollection(i))
    Next
    For i = 0 To w.Elements.Frames.Count - 1
      FrameResponses(i) = New FrameResponse(nStep, w.Elements.Frames.FrameCollection(i).nSegment, w.Elements.Frames.FrameCollection(i))
    Next
    For i = 0 To w.Elements.Interfaces.Count - 1
      InterfaceResponses(i) = New InterfaceResponse(nStep, w.Elements.Interfaces.InterfaceCollection(i))
    Next
    For i = 0 To w.Elements.NLinks.Count - 1
      NLinkResponses(i) = New NLinkResponse(nStep, w.Elements.NLinks.NLinkCollection(i))
    Next
  End Sub
  ''' <summary>
  ''' Loops over the wall's current element counts, so removing or adding elements after
  ''' construction misaligns these loops with the arrays.
  ''' </summary>
  Public Sub Destroy()
    Dim i As Integer
    For i = 0 To wall.Elements.Panels.Count - 1
      PanelResponses(i).Destroy()
    Next
    For i = 0 To wall.Elements.Quads.Count - 1
      QuadResponses(i).Destroy()
    Next
    For i = 0 To wall.Elements.Vertexes.Count - 1
      VertexResponses(i).Destroy()
    Next
    For i = 0 To wall.Elements.Bodies.Count - 1
      BodyResponses(i).Destroy()
    Next
    For i = 0 To wall.Elements.CBodies.Count - 1
      CBodyResponses(i).Destroy()
    Next
    For i = 0 To wall.Elements.Frames.Count - 1
      FrameResponses(i).Destroy()
    Next
    For i = 0 To wall.Elements.Interfaces.Count - 1
      InterfaceResponses(i).Destroy()
    Next
    For i = 0 To wall.Elements.NLinks.Count - 1
      NLinkResponses(i).Destroy()
    Next
    Finalize()
    System.GC.Collect()
    System.GC.WaitForPendingFinalizers()
  End Sub
  Public Function GetSpringResponse(Owner As WallElement, type As Integer, i As Integer) As SpringResponse
    ' The owner must belong to this wall, because WallIndex only identifies an element within its
    ' own wall.
    If Owner.Wall Is wall Then
      Select Case Owner.Type
        Case Model.elemInterface
          GetSpringResponse = InterfaceResponses(Owner.WallIndex).GetSpringResponse(type, i)
          Exit Function
        Case Model.elemPanel
          GetSpringResponse = PanelResponses(Owner.WallIndex).GetSpringResponse(type, i)
          Exit Function
        Case Model.elemQuad
          GetSpringResponse = QuadResponses(Owner.WallIndex).GetSpringResponse(type, i)
          Exit Function
        Case Model.elemFrame
          GetSpringResponse = FrameResponses(Owner.WallIndex).GetSpringResponse(type, i)
          Exit Function
        Case Else
          Exit Select
      End Select
    End If
    Error 200
  End Function
  Public Function GetJointResponse(Owner As WallElement, i As Integer) As JointResponse
    ' Joints come only from panels, quads and vertexes. Any other owner type, or an owner from
    ' another wall, falls through to error 200.
    If Owner.Wall Is wall Then
      Select Case Owner.Type
        Case Model.elemPanel
          GetJointResponse = PanelResponses(Owner.WallIndex).GetJointResponse(i)
          Exit Function
        Case Model.elemQuad
          GetJointResponse = QuadResponses(Owner.WallIndex).GetJointResponse(i)
          Exit Function
        Case Model.elemVertex
          GetJointResponse = VertexResponses(Owner.WallIndex).GetJointResponse(i)
          Exit Function
        Case Else
          Exit Select
      End Select
    End If
    Error 200
  End Function
  Public Function GetSpringResponse(sp As Spring) As SpringResponse
    ' Unpacks the spring's owner, type and index into the lookup above.
    GetSpringResponse = GetSpringResponse(sp.Owner, sp.SpringType, sp.SpringIndex)
  End Function
  Public Function GetElementResponse(e As WallElement) As ElementResponse
    ' Unlike the spring and joint lookups, this does not check that the element belongs to this
    ' wall; it covers all eight element kinds and raises error 200 for any other type.
    Select Case e.Type
      Case Model.elemPanel
        GetElementResponse = PanelResponses(e.WallIndex)
      Case Model.elemQuad
        GetElementResponse = QuadResponses(e.WallIndex)
      Case Model.elemVertex
        GetElementResponse = VertexResponses(e.WallIndex)
      Case Model.elemBody
        GetElementResponse = BodyResponses(e.WallIndex)
      Case Model.elemCompoundBody
        GetElementResponse = CBodyResponses(e.WallIndex)
      Case Model.elemFrame
        GetElementResponse = FrameResponses(e.WallIndex)
      Case Model.elemInterface
        GetElementResponse = InterfaceResponses(e.WallIndex)
      Case Model.elemNLink
        GetElementResponse = NLinkResponses(e.WallIndex)
      Case Else
        Error 200
    End Select
  End Function
  Public Function GetWallVb() As BaseLyr.NumericList

  End Function
End Class
