''' <summary>
''' Builds a regular grid of guide lines on the parent: Sett swaps out any earlier set for evenly
''' spaced lines, each kept in its own collection and in the parent's guide lines, and Draw paints
''' them.
''' </summary>
Public Class TDBGrid
  Inherits TDBObject

  Public HLines As New TDBGuideLineCollection
  Public VLines As New TDBGuideLineCollection

  Public Sub New(parent_ As TDB)
    MyBase.New(parent_)
  End Sub

  Public Sub Sett(x0 As Single, x1 As Single, dx As Single, _
                  y0 As Single, y1 As Single, dy As Single)
    ' The lines of an earlier call leave the parent's guide lines too.
    For Each l As TDBGuideLine In HLines
      If Parent.GuideLines.Contains(l) Then Parent.GuideLines.RemoveObject(l)
    Next
    For Each l As TDBGuideLine In VLines
      If Parent.GuideLines.Contains(l) Then Parent.GuideLines.RemoveObject(l)
    Next
    ' Cleared only after the loops above, because those loops need the old lines to find them in
    ' the parent.
    HLines.Clear()
    VLines.Clear()

    Dim gl As TDBGuideLine

    Dim x As Single
    ' Both bounds are inclusive, so x0 = 0, x1 = 10, dx = 5 gives VLines at 0, 5 and 10.
    For x = x0 To x1 Step dx
      gl = New TDBGuideLine(Parent, False, x, "", False, False)
      VLines.Add(gl, False)
      Parent.GuideLines.Add(gl, False)
    Next x

    Dim y As Single
    For y = y0 To y1 Step dy
      gl = New TDBGuideLine(Parent, True, y, "", False, False)
      HLines.Add(gl, False)
      Parent.GuideLines.Add(gl, False)
    Next y

  End Sub

  ''' <summary>
  ''' Paints the HLines first, then the VLines.
  ''' </summary>
  Public Sub Draw(gr As System.Drawing.Graphics)
    For Each l As TDBGuideLine In HLines
      l.Draw(gr)
    Next
    For Each l As TDBGuideLine In VLines
      l.Draw(gr)
    Next
  End Sub

End Class
