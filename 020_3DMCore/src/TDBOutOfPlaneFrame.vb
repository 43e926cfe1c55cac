' Records where a geometry frame sits relative to a wall plane and draws it in plan and in the
' section view. Both drawing methods take the section from the frame of the first mesh element and
' return early when there is no mesh, no element or no section. DrawPlan draws the section at
' PlanPosition for the three in-plane positions and draws nothing for OutOfPlane. DrawSection
' draws the full section for InPlaneSection, a cut-off stub with two fading bands for OutOfPlane,
' and nothing for the column and diagonal cases. The collection is a plain typed list of these
' records.
Imports System.Drawing
Imports BaseLyr
Public Class TDBOutOfPlaneFrame
    Public GeometryFrame As TDBGeometryFrame
    Public Position As PositionEnum
    Public PlanPosition As Vector2F
    Public FromLeft As Boolean

    Public Enum PositionEnum
        InPlaneSection = 0
        InPlaneColumn = 1
        InPlaneDiagonal = 2
        OutOfPlane = 10
    End Enum
    Public Sub New(ByVal f As TDBGeometryFrame, ByVal pos As PositionEnum, Optional ByVal planPos As Vector2F = Nothing, Optional ByVal from_ As Boolean = False)
        GeometryFrame = f
        Position = pos
        PlanPosition = planPos
        FromLeft = from_
    End Sub

    Public Sub DrawPlan(ByVal gr As Graphics, Optional ByVal PenScaleFactor As Single = 1!)
        If GeometryFrame.Mesh Is Nothing Then Exit Sub
        If GeometryFrame.Mesh.Count = 0 Then Exit Sub
        Dim s As Section = GeometryFrame.Mesh(0).Frame.GetSection
        If s Is Nothing Then Exit Sub
        Dim MinY As Single = s.GetMinY
        ' The two empty cases fall through to the drawing call, so only OutOfPlane or an unlisted
        ' value exits here.
        Select Case Position
            Case PositionEnum.InPlaneColumn, PositionEnum.InPlaneDiagonal
            Case PositionEnum.InPlaneSection
            Case Else 'PositionEnum.OutOfPlane
                Exit Sub
        End Select

        ' PenScaleFactor is passed through so the outline pen can be scaled to the current zoom.
        s.DrawSimple(gr, Pens.Black, Brushes.Gray, PlanPosition.x, PlanPosition.y, 0, False, PenScaleFactor)
    End Sub

    Public Sub DrawSection(ByVal gr As Graphics, ByVal x0 As Single, Optional ByVal Inactive As Boolean = False)
        If GeometryFrame.Mesh Is Nothing Then Exit Sub
        If GeometryFrame.Mesh.Count = 0 Then Exit Sub
        Dim s As Section = GeometryFrame.Mesh(0).Frame.GetSection
        If s Is Nothing Then Exit Sub
        Dim p As Pen
        Dim sp As Pen
        Dim b1 As SolidBrush
        Dim b2 As SolidBrush
        Dim b_ As SolidBrush
        Dim _b As SolidBrush


        ' An inactive frame uses a lighter palette, and only the two translucent brushes (alpha
        ' 150 and 90) are created per call, so they alone are disposed at the end while the stock
        ' pens and brushes are left alone.
        If Inactive Then
            p = Pens.Gray
            sp = Pens.LightGray
            b1 = Brushes.LightGray
            b2 = Brushes.WhiteSmoke
            b_ = New SolidBrush(Color.FromArgb(150, Color.WhiteSmoke))
            _b = New SolidBrush(Color.FromArgb(90, Color.WhiteSmoke))
        Else
            p = Pens.Black
            sp = Pens.Gray
            b1 = Brushes.Gray
            b2 = Brushes.LightGray
            b_ = New SolidBrush(Color.FromArgb(150, Color.LightGray))
            _b = New SolidBrush(Color.FromArgb(90, Color.LightGray))
        End If
        Select Case Position
            ' No section drawing is made for in-plane columns and diagonals.
            Case PositionEnum.InPlaneColumn, PositionEnum.InPlaneDiagonal
            Case PositionEnum.InPlaneSection
                Dim off As Single = s.GetMinY
                ' The GetMinY offset is added to p0.y as the vertical position passed to
                ' DrawSimple.
                s.DrawSimple(gr, p, b1, x0, GeometryFrame.p0.y + off, 0, False, 1)
            Case Else 'PositionEnum.OutOfPlane
                ' The stub spans the full section depth and ends at p0.y, e.g. a section from -15
                ' to 15 gives a height of 30, and with p0.y = 300 it covers y 270 to 300.
                Dim sectionHeight As Single = s.GetMaxY - s.GetMinY
                Dim MinY As Single = -sectionHeight
                ' FromLeft puts a 100-wide body ending at x0, then bands 20 and 10 wide further
                ' left with fading alpha, closes the body with a vertical line at x0, and extends
                ' the top and bottom edges through the bands with the lighter pen; the Else branch
                ' mirrors this to the right.
                If FromLeft Then
                    gr.FillRectangle(b2, x0 - 100, GeometryFrame.p0.y + MinY, 100, sectionHeight)
                    gr.FillRectangle(b_, x0 - 120, GeometryFrame.p0.y + MinY, 20, sectionHeight)
                    gr.FillRectangle(_b, x0 - 130, GeometryFrame.p0.y + MinY, 10, sectionHeight)
                    gr.DrawLine(p, x0 - 100, GeometryFrame.p0.y + MinY, x0, GeometryFrame.p0.y + MinY)
                    gr.DrawLine(p, x0 - 100, GeometryFrame.p0.y + MinY + sectionHeight, x0, GeometryFrame.p0.y + MinY + sectionHeight)
                    gr.DrawLine(p, x0, GeometryFrame.p0.y + MinY, x0, GeometryFrame.p0.y + MinY + sectionHeight)
                    gr.DrawLine(sp, x0 - 130, GeometryFrame.p0.y + MinY, x0 - 100, GeometryFrame.p0.y + MinY)
                    gr.DrawLine(sp, x0 - 130, GeometryFrame.p0.y + MinY + sectionHeight, x0 - 100, GeometryFrame.p0.y + MinY + sectionHeight)
                Else
                    gr.FillRectangle(b2, x0, GeometryFrame.p0.y + MinY, 100, sectionHeight)
                    gr.FillRectangle(b_, x0 + 100, GeometryFrame.p0.y + MinY, 20, sectionHeight)
                    gr.FillRectangle(_b, x0 + 120, GeometryFrame.p0.y + MinY, 10, sectionHeight)
                    gr.DrawLine(p, x0, GeometryFrame.p0.y + MinY, x0 + 100, GeometryFrame.p0.y + MinY)
                    gr.DrawLine(p, x0, GeometryFrame.p0.y + MinY + sectionHeight, x0 + 100, GeometryFrame.p0.y + MinY + sectionHeight)
                    gr.DrawLine(p, x0, GeometryFrame.p0.y + MinY, x0, GeometryFrame.p0.y + MinY + sectionHeight)
                    gr.DrawLine(sp, x0 + 100, GeometryFrame.p0.y + MinY, x0 + 130, GeometryFrame.p0.y + MinY)
                    gr.DrawLine(sp, x0 + 100, GeometryFrame.p0.y + MinY + sectionHeight, x0 + 130, GeometryFrame.p0.y + MinY + sectionHeight)
                End If
        End Select
        b_.Dispose()
        _b.Dispose()
    End Sub
End Class

Public Class TDBOutOfPlaneFrameCollection
    Inherits System.Collections.CollectionBase

    Public Sub New()
    End Sub
    Public Sub Add(ByVal TDBOutOfPlaneFrame As TDBOutOfPlaneFrame)
        List.Add(TDBOutOfPlaneFrame)
    End Sub

    Public Default Property TDBOutOfPlaneFrameCollection(ByVal index As Int32) As TDBOutOfPlaneFrame
        Get
            Return CType(List.Item(index), TDBOutOfPlaneFrame)
        End Get
        Set(ByVal Value As TDBOutOfPlaneFrame)
            List.Item(index) = Value
        End Set
    End Property
End Class
