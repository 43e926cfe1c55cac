Imports Microsoft.DirectX
Imports System.Collections
Imports System
Imports Microsoft.DirectX.Direct3D
Imports dxi
Imports dxi.DXiView
Imports BaseLyr
Imports Res3DM
Imports ThemeManagementUI
Imports lang3dm
Imports ReportBase
Imports BelleLio
Public Class DXPlotLine

    Public Graph As cGraph3D
    Public dxp0 As CustomVertex.PositionColored
    Public dxp1 As CustomVertex.PositionColored
    Public Material As DXiView.MaterialEnum


    Public Sub New(ByVal graph_ As cGraph3D, ByVal p0 As Vector3F, ByVal p1 As Vector3F, Optional ByVal Material_ As DXiView.MaterialEnum = DXiView.MaterialEnum.BaseMaterial)
        Graph = graph_
        Material = Material_
        dxp0 = New CustomVertex.PositionColored(p0.x * Graph.ScaleX, p0.y * Graph.ScaleY, p0.z * Graph.ScaleZ, Color.Black.ToArgb)
        dxp1 = New CustomVertex.PositionColored(p1.x * Graph.ScaleX, p1.y * Graph.ScaleY, p1.z * Graph.ScaleZ, Color.Black.ToArgb)
    End Sub

End Class

Public Class DXPlotSeries

    Public Graph As cGraph3D
    Public DirX As Vector3F
    Public DirY As Vector3F
    Public DirZ As Vector3F
    Public data() As CustomVertex.PositionColored
    Public nData As Integer

    Public Label As String
    Public Material As DXiView.MaterialEnum
    Public mark As Integer
    Public Visible As Boolean
    Public Thickness As Single
    Public LimitStateSteps As AnalysisLimitStateStepCollection

    ''' <summary>
    ''' Points along world x and plots y along world z. data stays unallocated and nData stays 0
    ''' until CreatePlot runs.
    ''' </summary>
    Public Sub New(ByVal Graph_ As cGraph3D, Optional Name_ As String = "", Optional Material_ As DXiView.MaterialEnum = DXiView.MaterialEnum.BaseMaterial)
        Graph = Graph_
        DirX = New Vector3F(1, 0, 0)
        DirY = New Vector3F(0, 0, 1)
        DirZ = BaseLyr.RightHandTriad(DirX, DirY)
        Label = Name_
        Material = Material_
        Visible = True
        mark = -1
        Thickness = -1
    End Sub

    Public Sub New(ByVal Graph_ As cGraph3D, ByVal x As NumericList, ByVal y As NumericList, ByVal dirx_ As Vector3F, ByVal diry_ As Vector3F, Optional ByVal z As Single = 0, Optional TrimX As Boolean = False, Optional TrimY As Boolean = False, Optional MultX As Single = 1, Optional MultY As Single = 1, Optional Name_ As String = "", Optional Material_ As DXiView.MaterialEnum = DXiView.MaterialEnum.BaseMaterial, Optional Thickness_ As Single = -1, Optional mark_ As Integer = -1)
        Graph = Graph_
        Label = Name_
        Material = Material_
        Visible = True
        mark = mark_
        Thickness = Thickness_
        CreatePlot(x, y, dirx_, diry_, z, TrimX, TrimY, MultX, MultY)

    End Sub

    Public Sub New(ByVal Graph_ As cGraph3D, ByVal x As NumericList, ByVal y As NumericList, ByVal z As NumericList, Optional ByVal dirx_ As Vector3F = Nothing, Optional ByVal diry_ As Vector3F = Nothing, Optional MultX As Single = 1, Optional MultY As Single = 1, Optional MultZ As Single = 1, Optional Name_ As String = "", Optional Material_ As DXiView.MaterialEnum = DXiView.MaterialEnum.BaseMaterial, Optional Thickness_ As Single = -1, Optional mark_ As Integer = -1, Optional LimitStateSteps_ As AnalysisLimitStateStepCollection = Nothing)
        Graph = Graph_
        Label = Name_
        Material = Material_
        mark = mark_
        Thickness = Thickness_
        Visible = True
        LimitStateSteps = LimitStateSteps_
        CreatePlot(x, y, z, dirx_, diry_, MultX, MultY, MultZ)

    End Sub

    ''' <summary>
    ''' Lays the curve in the plane spanned by the normalized directions and shifts it by z
    ''' along their right-hand normal. Vertices are multiplied by the graph scales here, so
    ''' later scale changes do not move them.
    ''' </summary>
    Public Sub CreatePlot(ByVal x As NumericList, ByVal y As NumericList, ByVal dirx_ As Vector3F, ByVal diry_ As Vector3F, ByVal z As Single, Optional TrimX As Boolean = False, Optional TrimY As Boolean = False, Optional MultX As Single = 1, Optional MultY As Single = 1)
        DirX = New Vector3F(dirx_)
        DirX.Normalize()
        DirY = New Vector3F(diry_)
        DirY.Normalize()
        DirZ = RightHandTriad(DirX, DirY)
        Dim addvect As New Vector3F(DirZ)
        addvect.Multiply(z)
        Dim p As New Vector3F
        Dim n0 As Integer = 0
        ' The point count comes from x, so y must hold at least as many values. Empty lists
        ' give an empty data array.
        Dim n1 As Integer = x.NumOfData - 1
        ' TrimY takes precedence over TrimX. n0 and n1 start as the full range, and the
        ' trimming call may narrow them.
        If TrimY Then
            y.TrimZeros(10, n0, n1)
        ElseIf TrimX Then
            x.TrimZeros(10, n0, n1)
        End If
        nData = n1 - n0 + 1
        ReDim data(nData - 1)
        ' Only the window n0..n1 is copied, and it is rebased to start at index 0.
        For i = n0 To n1
            p = DirX.MultipliedBy(MultX * x.Data(i)).SummedWith(DirY.MultipliedBy(MultY * y.Data(i))).SummedWith(addvect)
            data(i - n0) = New CustomVertex.PositionColored(p.x * Graph.ScaleX, p.y * Graph.ScaleY, p.z * Graph.ScaleZ, Color.Black.ToArgb)
        Next

    End Sub

    Public Sub CreatePlot(ByVal x As NumericList, ByVal y As NumericList, ByVal z As NumericList, Optional ByVal dirx_ As Vector3F = Nothing, Optional ByVal diry_ As Vector3F = Nothing, Optional MultX As Single = 1, Optional MultY As Single = 1, Optional MultZ As Single = 1)
        ' Without dirx_, the world axes are used and diry_ is ignored. When dirx_ is given,
        ' diry_ must be given as well.
        If dirx_ Is Nothing Then
            DirX = New Vector3F(1, 0, 0)
            DirY = New Vector3F(0, 1, 0)
            DirZ = New Vector3F(0, 0, 1)
        Else
            DirX = New Vector3F(dirx_)
            DirX.Normalize()
            DirY = New Vector3F(diry_)
            DirY.Normalize()
            DirZ = RightHandTriad(DirX, DirY)
        End If
        Dim p As New Vector3F
        Dim n0 As Integer = 0
        Dim n1 As Integer = x.NumOfData - 1
        nData = n1 - n0 + 1
        ReDim data(nData - 1)
        For i = n0 To n1
            p = DirX.MultipliedBy(MultX * x.Data(i)).SummedWith(DirY.MultipliedBy(MultY * y.Data(i))).SummedWith(DirZ.MultipliedBy(MultZ * z.Data(i)))
            data(i - n0) = New CustomVertex.PositionColored(p.x * Graph.ScaleX, p.y * Graph.ScaleY, p.z * Graph.ScaleZ, Color.Black.ToArgb)
        Next

    End Sub

End Class

Public Class DXPlotSurface

    Public Mesh As Mesh

    Public device As Device
    Public Graph As cGraph3D

    Private arrayIndices() As Int16  ' indices can only go up to 32767
    Private arrayVertices() As CustomVertex.PositionColored
    Private nFuncs As Integer   ' number of dataseries
    Public nPoints As Integer    ' number of points for each dataserie
    Private nextVertex As Integer
    Private nextIndex As Integer

    Private ColorCoeff As Vector3F
    Public ColorRangeMax As Single  ' range for color scaling (can be different from the view)
    Public ColorRangeMin As Single

    Public Sub New(ByVal dev As Device, ByVal graph_ As cGraph3D)
        device = dev
        Graph = graph_
    End Sub

    Public Sub SetColor(ByVal cx As Single, ByVal cy As Single, ByVal cz As Single, cmin As Single, cmax As Single)
        ColorCoeff = New Vector3F(cx, cy, cz)
        ColorRangeMin = cmin
        ColorRangeMax = cmax
    End Sub

    Public Sub SetColorZ(cmin As Single, cmax As Single)
        SetColor(0, 0, 1, cmin, cmax)
    End Sub

    Public Function StartBuilding(ByVal nFuncs_ As Integer, ByVal nPoints_ As Integer) As Boolean
        Try
            nFuncs = nFuncs_
            nPoints = nPoints_

            ' Sizes the arrays for a grid of nFuncs rows by nPoints columns, with two
            ' triangles (6 indices) per cell. For example, 3 series of 4 points give 12
            ' vertices and 2*3*6 = 36 indices, which is 12 faces. Indices are Int16, so the
            ' largest vertex index, nFuncs*nPoints-1, must not exceed 32767.
            ReDim arrayIndices((nFuncs - 1) * (nPoints - 1) * 6 - 1)
            ReDim arrayVertices(nFuncs * nPoints - 1)
            Try
                ' The face count is the index count divided by 3. If the mesh cannot be
                ' created, the method logs the error, shows a message and returns False, and
                ' Mesh is left unusable.
                Mesh = New Mesh((arrayIndices.Length / 3), arrayVertices.Length, MeshFlags.SystemMemory, VertexFormats.Position + VertexFormats.Diffuse, device)
            Catch ex As Exception
                Logger.Log(ex)
                ShowMessage.ShowMsg(Language.GetFromDictionary("DXPlotSurface", "DXPlotSurface_Msg001"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                Return False
            End Try
            ' Build appends rows starting from these counters, so every StartBuilding resets
            ' the surface.
            nextVertex = 0
            nextIndex = 0
            Return True
        Catch ex As OutOfMemoryException
            ShowMessage.ShowMsg(Language.GetFromDictionary("DXPlotSurface", "DXPlotSurface_Msg002"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Appends one row of nPoints vertices. Call it exactly nFuncs times after StartBuilding
    ''' returns True, with lists holding at least nPoints values. Any further call writes past
    ''' the arrays.
    ''' </summary>
    Public Sub Build(ByVal x As NumericList, ByVal y As NumericList, ByVal z As NumericList, Optional ByVal fromBascketDominium As Boolean = False)
        Dim sx As Single = 1
        Dim sy As Single = 1
        Dim sz As Single = 1
        ' When fromBascketDominium is True, coordinates are stored unscaled. The colour is
        ' always computed from the unscaled data.
        If (fromBascketDominium = False) Then
            sx = Graph.ScaleX
            sy = Graph.ScaleY
            sz = Graph.ScaleZ
        End If
        For i = 0 To nPoints - 1
            arrayVertices(nextVertex + i) = New CustomVertex.PositionColored(x.Data(i) * sx, y.Data(i) * sy, z.Data(i) * sz, ColorCoordinateNew(x.Data(i), y.Data(i), z.Data(i)))
        Next
        ' The first row only adds vertices. Each later row is stitched to the previous one.
        ' With nPoints = 4 and nextVertex = 4, cell 0 gets triangles (4,0,1) and (4,5,1).
        If (nextVertex > 0) Then
            For i = 0 To nPoints - 2
                ' first triangle
                arrayIndices(nextIndex) = nextVertex + i
                arrayIndices(nextIndex + 1) = nextVertex - nPoints + i
                arrayIndices(nextIndex + 2) = nextVertex - nPoints + 1 + i
                ' second triangle
                arrayIndices(nextIndex + 3) = nextVertex + i
                arrayIndices(nextIndex + 4) = nextVertex + 1 + i
                arrayIndices(nextIndex + 5) = nextVertex - nPoints + 1 + i
                nextIndex += 6
            Next
        End If
        nextVertex += nPoints
    End Sub

    ''' <summary>
    ''' Same row stitching as the overload above, but every vertex shares height z. Colour comes
    ''' from ColorCoordinate, so SetColor or SetColorZ must have been called first.
    ''' </summary>
    Public Sub Build(ByVal x As NumericList, ByVal y As NumericList, ByVal z As Single)
        For i = 0 To nPoints - 1
            arrayVertices(nextVertex + i) = New CustomVertex.PositionColored(x.Data(i) * Graph.ScaleX, y.Data(i) * Graph.ScaleY, z * Graph.ScaleZ, ColorCoordinate(x.Data(i), y.Data(i), z))
        Next
        If (nextVertex > 0) Then
            For i = 0 To nPoints - 2
                ' first triangle
                arrayIndices(nextIndex) = nextVertex + i
                arrayIndices(nextIndex + 1) = nextVertex - nPoints + i
                arrayIndices(nextIndex + 2) = nextVertex - nPoints + 1 + i
                ' second triangle
                arrayIndices(nextIndex + 3) = nextVertex + i
                arrayIndices(nextIndex + 4) = nextVertex + 1 + i
                arrayIndices(nextIndex + 5) = nextVertex - nPoints + 1 + i
                nextIndex += 6
            Next
        End If
        nextVertex += nPoints
    End Sub

    Public Sub Build(ByVal s As OutputPlotSeries)
        Build(s.XData, s.YData, s.SeriesDatum)
    End Sub

    ' a plot is finished when all its series has been plotted
    Public Sub EndBuilding()
        Dim attr As New AttributeRange()
        attr.AttributeId = 0
        attr.FaceStart = 0
        attr.FaceCount = arrayIndices.Length / 3
        attr.VertexStart = 0
        attr.VertexCount = arrayVertices.Length

        Me.Mesh.VertexBuffer.SetData(arrayVertices, 0, LockFlags.None)
        Me.Mesh.IndexBuffer.SetData(arrayIndices, 0, LockFlags.None)
        Me.Mesh.SetAttributeTable(New AttributeRange() {attr})
    End Sub

    ''' <summary>
    ''' Builds a tesselation x tesselation grid over the unit square. tesselation must be at
    ''' least 2, because the coordinates divide by tesselation-1. It must be at most 181 so that
    ''' vertex indices fit in Int16 (181*181 = 32761).
    ''' </summary>
    Public Function CreateTestMesh(ByVal tesselation As Integer) As Microsoft.DirectX.Direct3D.Mesh
        ReDim arrayIndices((tesselation - 1) * (tesselation - 1) * 6 - 1)
        ReDim arrayVertices(tesselation * tesselation - 1)
        Dim attr As New AttributeRange
        Dim ni As Integer, nv As Integer

        ' Create the vertices for the plot surface
        Mesh = New Mesh(arrayIndices.Length / 3, arrayVertices.Length, MeshFlags.SystemMemory, VertexFormats.Position + VertexFormats.Diffuse, device)
        For i As Integer = 0 To tesselation - 1
            For j As Integer = 0 To tesselation - 1
                ni = i * tesselation + j

                Dim x As Single = Convert.ToSingle(j) / Convert.ToSingle(tesselation - 1)
                Dim y As Single = Convert.ToSingle(i) / Convert.ToSingle(tesselation - 1)
                ' The height lies between 0 and 2, so the red channel (2+h)*255\4 runs from
                ' 127 to 255.
                Dim pvert As New CustomVertex.PositionColored(x, y, GetHeight(x, y), Color.FromArgb(255, (2 + GetHeight(x, y)) * 255 \ 4, 255, 0).ToArgb)
                arrayVertices(ni) = pvert

            Next j
        Next i

        For i As Integer = 0 To tesselation - 2
            For j As Integer = 0 To tesselation - 2
                ' Each grid cell owns six consecutive index slots, laid out row by row.
                ni = (i * (tesselation - 1) + j) * 6
                nv = i * tesselation + j

                'specify first triangle                    
                arrayIndices(ni) = Fix(nv)
                arrayIndices(ni + 1) = Fix(nv + 1)
                arrayIndices(ni + 2) = Fix(nv + tesselation)

                'specify second triangle
                arrayIndices(ni + 3) = Fix(nv + tesselation)
                arrayIndices(ni + 4) = Fix(nv + 1)
                arrayIndices(ni + 5) = Fix(nv + tesselation + 1)
            Next j
        Next i

        ' Set the triangle attributes
        attr.AttributeId = 0
        attr.FaceStart = 0
        attr.FaceCount = arrayIndices.Length / 3
        attr.VertexStart = 0
        attr.VertexCount = arrayVertices.Length

        ' fill vertices and indices into their buffers 
        Me.Mesh.VertexBuffer.SetData(arrayVertices, 0, LockFlags.None)
        Me.Mesh.IndexBuffer.SetData(arrayIndices, 0, LockFlags.None)
        Me.Mesh.SetAttributeTable(New AttributeRange() {attr})

        Return Mesh

    End Function

    Private Function GetHeight(ByVal x As Single, ByVal y As Single) As Single
        ' Peaks at (0.5, 0.5) with height 2 and is 0 at the corners.
        Return CSng((Math.Sin(x * Math.PI) + Math.Sin(y * Math.PI)))
    End Function

    ''' <summary>
    ''' Maps each coordinate linearly onto 0..255 across ColorRangeMin..ColorRangeMax and blends
    ''' them with the ColorCoeff weights. The range must be non-empty, and the weighted sum must
    ''' stay within 0..255, or Color.FromArgb throws.
    ''' </summary>
    Private Function ColorCoordinate(ByVal x As Single, ByVal y As Single, ByVal z As Single) As Integer
        Dim c As Integer = 255
        Dim cx As Single = (c * (x - ColorRangeMin)) / (ColorRangeMax - ColorRangeMin)
        Dim cy As Single = (c * (y - ColorRangeMin)) / (ColorRangeMax - ColorRangeMin)
        Dim cz As Single = (c * (z - ColorRangeMin)) / (ColorRangeMax - ColorRangeMin)
        Dim a As Integer = CInt(cx * ColorCoeff.x + cy * ColorCoeff.y + cz * ColorCoeff.z)
        Return Color.FromArgb(255, CInt(a / 4), a, 255).ToArgb
    End Function

    ''' <summary>
    ''' Splits 0..ColorRangeMax into three equal bands, measured from zero. ColorRangeMin only
    ''' sets the lower edge of the first band. For ColorRangeMax = 9: z = 1.5 gives pI = 0.5, so
    ''' green and blue are both 128. z = 4.5 gives red 128 and green 255. z = 7.5 gives green
    ''' 128.
    ''' </summary>
    Public Function ColorCoordinateNew(ByVal x As Single, ByVal y As Single, ByVal z As Single) As Integer
        Dim vRGB(2) As Single
        Dim pI As Single
        Dim result As Integer

        vRGB(0) = ColorRangeMin
        vRGB(1) = ColorRangeMax / 3
        vRGB(2) = ColorRangeMax * 2 / 3

        pI = z / vRGB(1)

        If (z >= vRGB(0) And z < vRGB(1)) Then   'Azzurro - Verde

            result = Color.FromArgb(255, 0, CInt(pI * 255.0F), CInt(255.0F * (1.0F - pI))).ToArgb
            Return result

        ElseIf ((z >= vRGB(1)) And z < vRGB(2)) Then   'Verde - Giallo

            result = Color.FromArgb(255, CInt(255.0F * (pI - 1.0F)), 255, 0).ToArgb
            Return result

        Else                    'Giallo - Rosso

            result = Color.FromArgb(255, 255, CInt(255.0F * (3.0F - pI)), 0).ToArgb
            Return result

        End If

    End Function

End Class

Public Class DXPlotSeriesCollection
    Inherits CollectionBase

    Public Sub Add(ByVal DXPlotSeries As DXPlotSeries)
        List.Add(DXPlotSeries)
    End Sub

    ' This class allows you to Remove an item from the collection by specifying its index
    ' in the collection. The List property represents the List that contains the elements of the collection. 
    ' The RemoveAt method removes an element from the List represented by the List property. 
    '
    ' The Remove() method removes an item from the List property by 
    ' specifying the index of the element. The method first makes sure that the index is within 
    ' the range of the List collection else it shows a message and returns without doing anything.
    Public Sub Remove(ByVal index As Integer)

        ' Check to see if there is an element at the supplied Index.

        If index > Count - 1 Or index < 0 Then

            ShowMessage.MessageBox(Language.GetFromDictionary("DXPlotSeriesCollection", "DXPlotSeriesCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)

        Else

            List.RemoveAt(index)

        End If

    End Sub

    ' This class allows you to obtain a specified DXPlotSeries within the collection using subscript notation.
    ' This is done by the Default Property which returns the DXPlotSeries at a specifed index in the List collection.
    '
    Default Public Property DXPlotSeriesCollection(ByVal index As Integer) As DXPlotSeries
        Get
            Return CType(List(index), DXPlotSeries)
        End Get
        Set(ByVal Value As DXPlotSeries)
            List(index) = Value
        End Set
    End Property

End Class

Public Class DXPlotLineCollection
    Inherits CollectionBase

    Public Sub Add(ByVal DXPlotLine As DXPlotLine)
        List.Add(DXPlotLine)
    End Sub

    ''' <summary>
    ''' An out-of-range index only shows a message and removes nothing.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)

        If index > Count - 1 Or index < 0 Then

            ShowMessage.MessageBox(Language.GetFromDictionary("DXPlotLineCollection", "DXPlotLineCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)

        Else

            List.RemoveAt(index)

        End If

    End Sub

    ''' <summary>
    ''' The indexer does no range check, so a bad index throws from the underlying list.
    ''' </summary>
    Default Public Property DXPlotLineCollection(ByVal index As Integer) As DXPlotLine
        Get
            Return CType(List(index), DXPlotLine)
        End Get
        Set(ByVal Value As DXPlotLine)
            List(index) = Value
        End Set
    End Property

End Class

Public Class DXPlotSurfaceCollection
    Inherits CollectionBase

    Public Sub Add(ByVal DXPlotSurface As DXPlotSurface)
        List.Add(DXPlotSurface)
    End Sub

    ' This class allows you to Remove an item from the collection by specifying its index
    ' in the collection. The List property represents the List that contains the elements of the collection. 
    ' The RemoveAt method removes an element from the List represented by the List property. 
    '
    ' The Remove() method removes an item from the List property by 
    ' specifying the index of the element. The method first makes sure that the index is within 
    ' the range of the List collection else it shows a message and returns without doing anything.
    Public Sub Remove(ByVal index As Integer)

        ' Check to see if there is an element at the supplied Index.

        If index > Count - 1 Or index < 0 Then

            ShowMessage.MessageBox(Language.GetFromDictionary("DXPlotSurfaceCollection", "DXPlotSurfaceCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)

        Else

            List.RemoveAt(index)

        End If

    End Sub

    ' This class allows you to obtain a specified DXPlotSurface within the collection using subscript notation.
    ' This is done by the Default Property which returns the DXPlotSurface at a specifed index in the List collection.
    '
    Default Public Property DXPlotSurfaceCollection(ByVal index As Integer) As DXPlotSurface
        Get
            Return CType(List(index), DXPlotSurface)
        End Get
        Set(ByVal Value As DXPlotSurface)
            List(index) = Value
        End Set
    End Property

End Class

Public Class DXMetaMeshCollection
    Inherits CollectionBase

    Public Sub Add(ByVal DXMetaMesh As dxi.DXMetaMesh)
        List.Add(DXMetaMesh)
    End Sub

    ' This class allows you to Remove an item from the collection by specifying its index
    ' in the collection. The List property represents the List that contains the elements of the collection. 
    ' The RemoveAt method removes an element from the List represented by the List property. 
    '
    ' The Remove() method removes an item from the List property by 
    ' specifying the index of the element. The method first makes sure that the index is within 
    ' the range of the List collection else it shows a message and returns without doing anything.
    Public Sub Remove(ByVal index As Integer)

        ' Check to see if there is an element at the supplied Index.

        If index > Count - 1 Or index < 0 Then

            ShowMessage.MessageBox(Language.GetFromDictionary("DXMetaMeshCollection", "DXMetaMeshCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)

        Else

            List.RemoveAt(index)

        End If

    End Sub

    ' This class allows you to obtain a specified DXMetaMesh within the collection using subscript notation.
    ' This is done by the Default Property which returns the DXMetaMesh at a specifed index in the List collection.
    '
    Default Public Property DXMetaMeshCollection(ByVal index As Integer) As dxi.DXMetaMesh
        Get
            Return CType(List(index), dxi.DXMetaMesh)
        End Get
        Set(ByVal Value As dxi.DXMetaMesh)
            List(index) = Value
        End Set
    End Property

End Class

Public Class ExDataGridView
    Inherits DataGridView

    Protected Overrides Sub OnCellMouseClick(ByVal e As DataGridViewCellMouseEventArgs)

        ' Header cells report -1. When ButtonClick returns True, the base handler is skipped,
        ' so no CellMouseClick event is raised for that click.
        If e.RowIndex > -1 And e.ColumnIndex > -1 Then
            Dim cell = Me(e.ColumnIndex, e.RowIndex)
            If TypeOf cell Is ReinforcementCell Then
                Dim reinCell = CType(cell, ReinforcementCell)
                If reinCell.ButtonClick(e.X, e.Y) Then
                    Return
                End If
            End If
        End If
        MyBase.OnCellMouseClick(e)
    End Sub

End Class

Public Class ReinforcementColumn
    Inherits DataGridViewColumn
    Public CurrentValue_ As String

    Public Sub New()
        MyBase.New(New ReinforcementCell)
    End Sub

    Friend Property CurrentValue() As String
        Get
            Return Me.CurrentValue_
        End Get

        Set(value As String)
            Me.CurrentValue_ = value
        End Set
    End Property

    Public Overrides Property CellTemplate() As System.Windows.Forms.DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As System.Windows.Forms.DataGridViewCell)
            ' Any other cell type is rejected with InvalidCastException. Nothing is let
            ' through unchanged.
            If value IsNot Nothing AndAlso Not value.[GetType]().IsAssignableFrom(GetType(ReinforcementCell)) Then
                Throw New System.InvalidCastException(Language.GetFromDictionary("ReinforcementColumn", "ReinforcementColumn_Msg001"))
            End If
            MyBase.CellTemplate = value
        End Set
    End Property


End Class
