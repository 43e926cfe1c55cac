' Holds the DirectX vertex data for one drawable item of a model: a point, a polyline or a planar
' face, linked to the Element or Trace it comes from. The constructors record the source, work out
' the maximum triangle and line counts from the node count and size the arrays. Update then fills
' triangle and outline vertices. Faces with three or four nodes are split directly. Larger faces
' are first cut into horizontal bands by PolygonBandingXY or PolygonBandingWall, which repeat
' banding_step and fill xb/yb/zb and nBanding. model.ShowComputationalModel decides, both at
' sizing time and inside Update, whether TriangleVerticesC or TriangleVerticesG is used, so it
' must not change between the two. RayPicking, Draw and IncludeMeInExtension then read the filled
' arrays together with NTriangles and NLines.
Option Strict Off
Option Explicit On 
Imports slvr
Imports BaseLyr
Imports System.Math
Imports Microsoft.DirectX.Direct3D
Imports Microsoft.DirectX
Imports System.Collections
Imports ThemeManagement
Imports System.Drawing
Imports System.Drawing.Color

''' <summary>
''' One instance per drawn item; the constructors differ in how they size the buffers, and the
''' Update overloads fill them.
''' </summary>
Public Class Polygon

    'This flag determines whether to adopt the band-quadratrilateral algorithm that reduces the flicker of the 
    'mesh triangles or not
    Public Const USE_POLYGON_BANDING As Boolean = True

#Region "Public fields"
    ''' <summary>
    ''' Owning model: ShowComputationalModel selects the triangle array, and Drawer receives the
    ''' model-extension updates.
    ''' </summary>
    Public model As Model
    ''' <summary>
    ''' Element drawn by this polygon, or Nothing for trace polygons; Update casts it to Frame,
    ''' WallElement, Quad, FaceElement or PointFoundation according to its BelongsTo and Type.
    ''' </summary>
    Public SourceElement As Element
    ''' <summary>
    ''' Set only by the trace constructor; GetAlpha, IsTracePlane and IsTraceTieKey test it before
    ''' anything else.
    ''' </summary>
    Public SourceTrace As Trace
    ''' <summary>
    ''' Every constructor sets -1 except the sphere constructor, which stores the caller's value.
    ''' </summary>
    Public SubIndex As Integer  'This variable is equal to zero or positive for special use of the linelmement
    ''' <summary>
    ''' Part of the source being drawn; IsTracePlane and IsTraceTieKey compare it for trace
    ''' polygons.
    ''' </summary>
    Public WhatsInSourceElement As WhatsInSourceElementType
    ''' <summary>
    ''' Chooses the branch in Draw and RayPicking; SetNode accepts only Line.
    ''' </summary>
    Public ObjectType As PolygonType

    'Link to tie DrawOut DrawNorm
    Public SourceTie As TDBTieOutOfPlaneItem

    ''' <summary>
    ''' When True, DrawPoint does not pass the point to the view's drawPoint.
    ''' </summary>
    Private Sphere As Boolean     'true for spheres used tp draw fire points and similar
    Private SphereRadius As Single
    ''' <summary>
    ''' Set only by Prepare and the polyline constructor; in Prepare it selects
    ''' DimensionDXObjectsArrow instead of DimensionDXObjects.
    ''' </summary>
    Private Arrow As Boolean
    ''' <summary>
    ''' MaxNNodes is the node count given at construction and drives array sizing; NNodes is the
    ''' current count, which Update switches on and which BeginEdit and SetNode change.
    ''' </summary>
    Public MaxNNodes, NNodes As Integer
    ''' <summary>
    ''' ARGB integers from Color.ToArgb: ColorFillings goes into computational triangle vertices,
    ''' ColorLines into outline vertices, and ColorPoints into the single vertex of a point polygon.
    ''' </summary>
    Public ColorFillings, ColorLines, ColorPoints As Integer
    ''' <summary>
    ''' Replaced on every face Update (including by Nothing); its Dimension width and height divide
    ''' the projected distances to give texture coordinates.
    ''' </summary>
    Public Texture As dxi.TextureWithScale
    ''' <summary>
    ''' CAM stripes template; Update keeps at most one of CAMTemplate and FibersTemplate
    ''' non-Nothing.
    ''' </summary>
    Public CAMTemplate As CAMStripesTemplate
    Public FibersTemplate As FibersTemplate
    Public TxScaleX, TxScaleY As Single
    ''' <summary>
    ''' Copied from the Material_ argument of the face Update.
    ''' </summary>
    Public Material As dxi.DXiView.MaterialEnum
    ''' <summary>
    ''' Prepare sets False; each face Update overwrites it with its EnableAlpha_ argument.
    ''' </summary>
    Public EnableAlpha As Boolean
    ''' <summary>
    ''' Prepare sets 100, the same as Update's default Alpha_ argument.
    ''' </summary>
    Public Alpha As Integer

    ''' <summary>
    ''' Allocated only when the model is not showing the computational model; three entries per
    ''' triangle.
    ''' </summary>
    Public TriangleVerticesG() As dxi.DXiView.CustomVertex2 'used with graphical model
    ''' <summary>
    ''' Allocated only when the model shows the computational model; three entries per triangle,
    ''' with no texture coordinates.
    ''' </summary>
    Public TriangleVerticesC() As Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalColored  'used for computational model
    ''' <summary>
    ''' Outline as a closed strip: the first node is repeated after the last, so a polygon with
    ''' NLines sides uses NLines + 1 entries; a point uses only entry 0.
    ''' </summary>
    Public LineVertices() As Microsoft.DirectX.Direct3D.CustomVertex.PositionColored

    'The next three variables are computed by Update and reflect the 
    'effective number of triangles, lines and triangle vertices
    'ATTENZIONE, GUARDA IN UPDATE COSA OCCORRE PER GESTIRE ANCHE IL BANDING
    '                                                                       
    'Within update NTriangles=number of triangles in the planar case
    'otherwise (banded polygon) NTriangles=number of elements in .xb, .xy and .xz fields
    Public NTriangles, NLines, NTriangleVertices, NLineVertices As Integer

    ''' <summary>
    ''' Used only to size the triangle arrays: 3 nodes give 1, 4 give 2, and any other count gives 8
    ''' * N (for example 6 nodes → 48 triangles → 144 vertex slots), leaving room for the extra
    ''' triangles that banding produces.
    ''' </summary>
    Public MaxNTriangles As Integer 'Teorical initiali values. At runtime can change.
    ''' <summary>
    ''' Sizes LineVertices to MaxNLines + 1 entries so the closing vertex fits.
    ''' </summary>
    Public MaxNLines As Integer     'Teorical initiali values. At runtime can change.

    'These variables (and their derived) are not used in drawing
    'Whithin update NTriangles=number of elements in xb, xy and xz
    Public xb(), yb(), zb() As Single
    ''' <summary>
    ''' Number of points written into xb/yb/zb by the last banding run. It grows by four per band,
    ''' and Update's general case walks the points four at a time up to this count.
    ''' </summary>
    Private nBanding As Integer

#End Region

#Region "Polygon Type"
    ''' <summary>
    ''' Kind of geometry; each constructor requires or sets one value.
    ''' </summary>
    Public Enum PolygonType
        Point
        Line
        Face
    End Enum
#End Region

#Region "Source Element Type/Whats"
    ''' <summary>
    ''' Which aspect of the source element or trace the polygon represents.
    ''' </summary>
    Public Enum WhatsInSourceElementType
        ElementDrawing
        XAxis
        YAxis
        ZAxis
        TraceTieKey
    End Enum
#End Region

#Region "Band"
    ''' <summary>
    ''' How banding_step finds the two lower corners of a band: Existing uses two existing vertices,
    ''' AddLeft interpolates a new point on the edge leaving the top on the previous side, and
    ''' AddRight does the same on the next side.
    ''' </summary>
    Public Enum BandingCodeEnum
        Existing = 0
        AddLeft = 1
        AddRight = 2
    End Enum
#End Region

#Region "New (Initialization) Procedure"

    ''' <summary>
    ''' Releases the texture and whichever template is present; the vertex arrays are left as they
    ''' are.
    ''' </summary>
    Public Sub Dispose()
        If Texture IsNot Nothing Then
            Texture.Dispose()
        End If
        If CAMTemplate IsNot Nothing Then
            CAMTemplate.Dispose()
        End If
        If FibersTemplate IsNot Nothing Then
            FibersTemplate.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Face constructor; all work is in Prepare, which is public so an existing instance can be set
    ''' up again.
    ''' </summary>
    Public Sub New(ByVal type As PolygonType, ByVal m As Model, ByVal e As Element, ByVal whats As WhatsInSourceElementType,
                   ByVal N As Integer, ByVal ChStr As String, ByVal SString As Boolean, ByVal ColorFill As Color, ByVal ColorBorder As Color, Optional ByVal arw As Boolean = False)

        Prepare(type, m, e, whats, N, ChStr, SString, ColorFill, ColorBorder, arw)

    End Sub

    ''' <summary>
    ''' Sets up an N-sided face: records the source, derives the maximum and current triangle/line
    ''' counts and allocates the vertex arrays. It must run before the array-based Update, which
    ''' only writes into arrays that already exist.
    ''' </summary>
    Public Sub Prepare(ByVal type As PolygonType, ByVal m As Model, ByVal e As Element, ByVal whats As WhatsInSourceElementType,
               ByVal N As Integer, ByVal ChStr As String, ByVal SString As Boolean, ByVal ColorFill As Color, ByVal ColorBorder As Color, Optional ByVal arw As Boolean = False)

        'This procedure creates a polygon with N sides
        If type <> PolygonType.Face Then
            ' The classic VB Error statement raises run-time error 200, so the caller's handler
            ' receives it and nothing below runs.
            Error 200
        End If
        Arrow = arw

        'Initialize the fields
        model = m
        SourceElement = e
        SourceTrace = Nothing
        WhatsInSourceElement = whats
        ObjectType = type
        MaxNNodes = N
        ' Current count starts equal to the maximum; a later Update switches on NNodes to pick the
        ' triangulation.
        NNodes = N

        'Dimension the arrays for vertice storage
        Select Case MaxNNodes
            Case Is = 3
                MaxNTriangles = 1
                MaxNLines = 3
            Case Is = 4
                MaxNTriangles = 2
                MaxNLines = 4
            Case Else
                ' Example: N = 7 gives MaxNTriangles = 56 and MaxNLines = 7, so the arrays hold
                ' 168 triangle vertices and 8 line vertices.
                MaxNTriangles = 8 * NNodes
                MaxNLines = NNodes
        End Select
        Select Case NNodes
            Case Is = 3
                NTriangles = 1
                NLines = 3
            Case Is = 4
                NTriangles = 2
                NLines = 4
            Case Else
                ' Fan count (N - 2) used until Update runs; for banded faces Update replaces it
                ' with the number of triangles actually emitted.
                NTriangles = NNodes - 2
                NLines = NNodes
        End Select
        ' Arrow faces go through the retrying allocator, which sizes TriangleVerticesC and
        ' LineVertices whatever the display mode is.
        If Arrow Then
            DimensionDXObjectsArrow()
        Else
            DimensionDXObjects()
        End If

        ' -1 marks the ordinary, non-special use of the polygon.
        SubIndex = -1
        'Initialize some things for 2D drawings
        ColorFillings = ColorFill.ToArgb
        ColorLines = ColorBorder.ToArgb
        Texture = Nothing
        CAMTemplate = Nothing
        FibersTemplate = Nothing
        EnableAlpha = False
        ' Neutral starting value; Update overwrites EnableAlpha and Alpha on every call.
        Alpha = 100

    End Sub

    ''' <summary>
    ''' Face constructor for traces. The sizing rules are the same as in Prepare, but the arrays are
    ''' always sized through DimensionDXObjects, with a fixed white fill and black border.
    ''' EnableAlpha and Alpha keep their field defaults until Update sets them.
    ''' </summary>
    Public Sub New(ByVal type As PolygonType, ByVal m As Model, ByVal tr As Trace, ByVal whats As WhatsInSourceElementType, ByVal N As Integer)
        'This procedure creates a polygon
        'this constructor is used for traces
        If type <> PolygonType.Face Then
            ' The classic VB Error statement raises run-time error 200, so the caller's handler
            ' receives it and nothing below runs.
            Error 200
        End If
        Arrow = False

        'Initialize the fields
        model = m
        ' With no source element, Update skips the wall-visibility extension checks and the wall,
        ' quad and CAM-offset texture branches.
        SourceElement = Nothing
        SourceTrace = tr
        WhatsInSourceElement = whats
        ObjectType = type
        MaxNNodes = N
        NNodes = N

        'Dimension the arrays for vertice storage
        Select Case MaxNNodes
            Case Is = 3
                MaxNTriangles = 1
                MaxNLines = 3
            Case Is = 4
                MaxNTriangles = 2
                MaxNLines = 4
            Case Else
                MaxNTriangles = 8 * NNodes
                MaxNLines = NNodes
        End Select
        Select Case NNodes
            Case Is = 3
                NTriangles = 1
                NLines = 3
            Case Is = 4
                NTriangles = 2
                NLines = 4
            Case Else
                NTriangles = NNodes - 2
                NLines = NNodes
        End Select
        ' Always the non-arrow allocator, so the triangle array follows the current
        ' ShowComputationalModel.
        DimensionDXObjects()

        SubIndex = -1
        'Initialize some things for 2D drawings
        ColorFillings = Color.White.ToArgb
        ColorLines = Color.Black.ToArgb
        Texture = Nothing
        CAMTemplate = Nothing
        FibersTemplate = Nothing

    End Sub

    ''' <summary>
    ''' Single-vertex point. MaxNTriangles stays 0, so no triangle array is allocated, and
    ''' LineVertices gets one entry through the MaxNLines = 0 path of DimensionDXObjects.
    ''' </summary>
    Public Sub New(ByVal m As Model, ByVal e As Element, ByVal x As Single, ByVal y As Single, ByVal z As Single,
                   ByVal Color As Color, Optional ByVal ChStr As String = "", Optional SString As Boolean = False)
        'This is for a 1-node polygon used to draw a generic point such as the end of a line for sections

        'Initialize the fields
        model = m
        SourceElement = e
        SourceTrace = Nothing
        SubIndex = -1
        WhatsInSourceElement = WhatsInSourceElementType.ElementDrawing
        ObjectType = PolygonType.Point
        MaxNNodes = 1
        NNodes = 1
        ' Must come before Update, which writes LineVertices(0).
        DimensionDXObjects()

        'Initialize some things for 2D drawings
        ColorPoints = Color.ToArgb

        'Update
        Update(x, y, z, False)

        Sphere = False

    End Sub

    ''' <summary>
    ''' Polyline for progressive drawing. There are no triangles, and LineVertices gets MaxNNodes +
    ''' 1 entries. BeginEdit and SetNode can then change NNodes.
    ''' </summary>
    Public Sub New(ByVal type As PolygonType, ByVal m As Model, ByVal e As Element, ByVal whats As WhatsInSourceElementType,
            ByVal N As Integer, ByVal ChStr As String, ByVal SString As Boolean, ByVal ColorBorder As Color, Optional ByVal arw As Boolean = False)
        'This procedure creates a polyline with N nodes
        'This interface is for the progressive drawing of lines
        If type <> PolygonType.Line Then
            ' The classic VB Error statement raises run-time error 200, so the caller's handler
            ' receives it and nothing below runs.
            Error 200
        End If
        Arrow = arw

        'Initialize the fields
        model = m
        SourceElement = e
        SourceTrace = Nothing
        WhatsInSourceElement = whats
        ObjectType = type
        MaxNNodes = N
        NNodes = N

        'Dimension the arrays for vertice storage
        MaxNTriangles = 0
        NTriangles = 0
        MaxNLines = MaxNNodes
        NLines = NNodes
        DimensionDXObjects()

        SubIndex = -1
        'Initialize some things for 2D drawings
        ColorFillings = 0
        ColorLines = ColorBorder.ToArgb
        Texture = Nothing
        CAMTemplate = Nothing
        FibersTemplate = Nothing

    End Sub

    ''' <summary>
    ''' Point variant marked as a sphere. It stores the caller's SubIndex and radius, and DrawPoint
    ''' skips it because Sphere is True.
    ''' </summary>
    Public Sub New(ByVal m As Model, ByVal e As Element, ByVal SubIndex_ As Integer,
                   ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal sphere_radius As Single,
                   ByVal cr As Single, ByVal cg As Single, ByVal cb As Single, Optional ByVal ChStr As String = "", Optional SString As Boolean = False)

        'Initialize the fields
        model = m
        SourceElement = e
        SourceTrace = Nothing
        SubIndex = SubIndex_
        WhatsInSourceElement = WhatsInSourceElementType.ElementDrawing
        ObjectType = PolygonType.Point
        MaxNNodes = 1
        NNodes = 1
        ' Must come before Update, which writes LineVertices(0).
        DimensionDXObjects()

        'Update
        Update(x, y, z, False)

        ' Set after Update; Update does not read it.
        Sphere = True
        SphereRadius = sphere_radius

        'Initialize some things for 2D drawings
        Texture = Nothing
        CAMTemplate = Nothing
        FibersTemplate = Nothing

    End Sub

#End Region

#Region "Initialization of vertices and triangles"
    ''' <summary>
    ''' Builds the face mesh from the node arrays xi/yi/zi. It chooses the template, updates the
    ''' model extension, finds the normal, runs banding for more than four nodes, computes texture
    ''' coordinates into xa/ya, and then writes TriangleVerticesC or TriangleVerticesG and
    ''' LineVertices. The arrays must already be sized by a constructor or Prepare for the current
    ''' display mode, and xi/yi/zi must hold at least NNodes entries.
    ''' </summary>
    Public Sub Update(ByVal xi() As Single, ByVal yi() As Single, ByVal zi() As Single, ByVal B As Single, ByVal H As Single,
                      ByVal Normal As Vector3F, ByVal Texture_ As dxi.TextureWithScale, ByVal Material_ As dxi.DXiView.MaterialEnum,
                      Optional ByVal CAMTempl As CAMStripesTemplate = Nothing, Optional ByVal FaceA As Boolean = False,
                      Optional ByVal ForceIncludeInExtension As Boolean = False, Optional ByVal FibersTempl As FibersTemplate = Nothing,
                      Optional EnableAlpha_ As Boolean = False, Optional Alpha_ As Integer = 100, Optional OverrideCam As Boolean = True, Optional OverrideFiber As Boolean = True)
        ' Any exception is logged and the method returns, so the arrays may be only partly
        ' rewritten.
        Try

            'This procedure creates a DX triangle mesh for a planar polygon with N sides lying on a plane
            'of unit vector (vx,vy,vz). On input the function requires the vertices' coordinates in the arrays
            'xi(), yi() and zi(). The routine calculates the triangle mesh and:
            'a) the triangular array of vertices TriangleVerticesG() for graphical representation
            ' (using the graphical calculation engine) which contains the original vertices and the derived
            ' virtual vertices (this algorithm eliminates triangle flickering),
            'b) the triangular array of vertices TriangleVerticesC() for computational representation
            ' (using the numerical calculation engine) which contains NO virtual vertices 
            'c) the array of line vertices LineVertices()
            'The routine also contains initializations for 2D graphical output
            'The variable SourceElement references all the time the source element of the polygon (it is Nothing
            'for traces).

            If OverrideCam AndAlso CAMTempl IsNot Nothing Then
                ' A CAM template wins over a fibers template; with neither override applicable
                ' both are cleared. The three-node branch below tests the CAMTempl/FibersTempl
                ' arguments, while the four-node branch tests these fields.
                CAMTemplate = CAMTempl
                FibersTemplate = Nothing
            Else
                If OverrideFiber AndAlso FibersTempl IsNot Nothing Then
                    FibersTemplate = FibersTempl
                    CAMTemplate = Nothing
                Else
                    CAMTemplate = Nothing
                    FibersTemplate = Nothing
                End If
            End If

            ' Stored for the drawing code; nothing below in this method reads them.
            Me.EnableAlpha = EnableAlpha_
            Me.Alpha = Alpha_

            'We must avoid to see segment eleemnts when we have hidden walls or plates !!!!!
            If ForceIncludeInExtension Then
                ' The nodes' extent is added to the model extension (called with xi's upper bound)
                ' unconditionally when forced; otherwise only wall elements that pass the
                ' visibility tests below contribute.
                model.Drawer.IncludeInModelExtension(xi, yi, zi, xi.GetUpperBound(0))
            ElseIf SourceElement IsNot Nothing AndAlso SourceElement.BelongsTo = Element.BelongsToType.TheWall Then
                ' Tracks whether the frame test already added the nodes, so the wall/foundation
                ' fallback does not run for them.
                Dim included As Boolean = False
                ' The frame test applies only to frames whose wall has ModelIndex 0; AndAlso
                ' ensures the Frame cast happens only after the Type check.
                If SourceElement.Type = ElementType.Frame AndAlso CType(SourceElement, Frame).Wall.ModelIndex = 0 Then
                    Dim pf As Frame = SourceElement
                    If pf.IsInAWallToShow OrElse (pf.GeometryFrame IsNot Nothing AndAlso pf.GeometryFrame.Show) Then
                        model.Drawer.IncludeInModelExtension(xi, yi, zi, xi.GetUpperBound(0))
                        included = True
                    End If
                End If
                ' Fallback for wall elements that were not included above: a shown wall includes
                ' them, and with no wall a foundation sim beam is included when its first node's
                ' Show(True) is True.
                If Not included Then
                    ' Every element that reaches here with BelongsTo = TheWall is cast to
                    ' WallElement.
                    If CType(SourceElement, WallElement).Wall IsNot Nothing Then
                        If CType(SourceElement, WallElement).Wall.Show Then
                            'The if condition is: The wall to which the SEG belongs is shownm, or there are no visible walls at this level
                            model.Drawer.IncludeInModelExtension(xi, yi, zi, xi.GetUpperBound(0))
                        End If
                    ElseIf SourceElement.Type = ElementType.FoundationSimBeam AndAlso CType(SourceElement, PointFoundation).Node(0).Show(True) Then
                        model.Drawer.IncludeInModelExtension(xi, yi, zi, xi.GetUpperBound(0))
                    End If
                End If


            End If

            ' Per-point texture coordinates. Their length must match the points the triangulation
            ' reads: NNodes in the plain case, nBanding when banding ran.
            Dim xa(), ya() As Single
            ' Unit normal passed to TriangleCulling so that band triangles get a consistent
            ' winding around it.
            Dim xcxyz As Vector3F
            Dim nx As Single, ny As Single, nz As Single

            ' Without a given normal, it is derived from the first three nodes through
            ' RightHandTriad and normalised; this needs at least three nodes in xi/yi/zi.
            If Normal Is Nothing Then

                Dim V As Vector3F = New Vector3F(xi(0), yi(0), zi(0))

                Dim V1 As Vector3F = New Vector3F(xi(1), yi(1), zi(1)) : V1.Subtr(V)
                Dim V2 As Vector3F = New Vector3F(xi(2), yi(2), zi(2)) : V2.Subtr(V1)

                Dim VC As Vector3F = New Vector3F()

                VC = UtilBase.RightHandTriad(V1, V2)
                VC.Normalize()
                nx = VC.x
                ny = VC.y
                nz = VC.z

            Else
                ' A given normal is used as is (it is not normalised here) for the vertices, the
                ' culling test and the axis choice below.
                nx = Normal.x
                ny = Normal.y
                nz = Normal.z
            End If

            xcxyz = New Vector3F(nx, ny, nz)

            'general information on texture
            Material = Material_
            Texture = Texture_
            Dim scaleX, scaleY As Single
            If Texture IsNot Nothing Then
                scaleX = B / Texture.Dimension.Width
                scaleY = H / Texture.Dimension.Height
            End If

            'This procedure introduces a banding algorithm (bandquadrikateral algoritm) applied to the four fundamental types of elements
            'having a rectangular plane shapes (wall, bay, stair platform, stair window) to overcome the flickering of the mesh triangles 
            'Observe that a regular rectangular wall always gives a six node polygon (not a four node polygon)
            'We apply the banding method only to six node polygons; also triangles always give three node polygons
            'while other elements (belts, roof faces, pillars, etc ...) give four node polygons
            '
            'the Band method is applied anly if the constant USE_POLYGON_BANDING=true and 
            'for polygons with more than four nodes
            If USE_POLYGON_BANDING AndAlso NNodes > 4 Then
                'make bands polygons on the xy plane
                If SourceElement IsNot Nothing AndAlso CType(SourceElement, WallElement).Wall IsNot Nothing AndAlso SourceElement.BelongsTo = Element.BelongsToType.TheWall AndAlso CType(SourceElement, WallElement).Wall.ModelIndex > 0 Then
                    'we step over the BezierPath defined by the (xi0,yi0,zi0) array
                    'and generate a new array of points (xb,yb,zb) which join the bands 
                    PolygonBandingWall(NNodes, CType(CType(SourceElement, WallElement).Wall, Wall), xi, yi, zi)
                Else
                    'we step over the BezierPath defined by the (xi0,yi0,zi0) array
                    'and generate a new array of points (xb,yb,zb) which join the bands 
                    PolygonBandingXY(NNodes, xi, yi, zi)
                End If
            End If

            'Evaluate the texture coordinates of the vertices
            'xa, ya are the local coordinates of the polygon along the two texture directions

            'First texture direction is 
            '  i) for wall with modelindex !=0 taken from the reference system of the wall
            '  ii) otherwise the first texture direction is built from the first two vertices of the polygon
            'The second texture direction is the cross product of the normal and the first direction

            Dim xTranslation, yTranslation As Single

            ' Offsets that are added only to the second texture-coordinate pair of CAM and fiber
            ' vertices; they stay zero unless CAM zone offsets apply below.
            xTranslation = 0
            yTranslation = 0

            'texture is null for traces and other hybrid 2D entities
            Dim w2 As Surface
            ' Wall surface of wall elements; when its ModelIndex is above 0, the texture axes come
            ' from its reference system.
            w2 = Nothing
            If SourceElement IsNot Nothing AndAlso SourceElement.BelongsTo = Element.BelongsToType.TheWall Then
                w2 = CType(SourceElement, WallElement).Wall
            End If
            ' With a texture, xa/ya are projections onto two in-plane axes divided by the texture
            ' size, so one texture repeat spans Width × Height model units.
            If Texture IsNot Nothing Then


                ' Direct mapping on a quad stretches the whole image once: node 0 gets (1,1), node
                ' 1 (0,1), node 2 (0,0) and node 3 (1,0).
                If Texture.DirectMapping And NNodes = 4 Then
                    xa = New Single() {1, 0, 0, 1}
                    ya = New Single() {1, 1, 0, 0}
                Else
                    ' Quad built from segments: the origin is polygon node 0, the first axis runs
                    ' from quad node 0 to node 1, and the second is RightHandTriad(quad normal,
                    ' first axis). For example, a point 2.4 units along the first axis with Width
                    ' 1.2 gets u = 2.
                    If SourceElement IsNot Nothing AndAlso SourceElement.Type = ElementType.Quad Then
                        'Texture on a quad mounted by segments

                        Dim v1v2 As New Vector3F(CType(SourceElement, Quad).Node(0).GetAsVector3F, CType(SourceElement, Quad).Node(1).GetAsVector3F)
                        v1v2.Normalize()


                        Dim vd2 As Vector3F = UtilBase.RightHandTriad(CType(SourceElement, Quad).Normal, v1v2)

                        Dim v3 As New Vector3F

                        ' When banding ran, the coordinates are computed for the band points
                        ' xb/yb/zb so that xa(i) pairs with band point i in the general
                        ' triangulation.
                        If USE_POLYGON_BANDING AndAlso NNodes > 4 Then
                            'This means that the graphical polygon (TriangleVerticesG) is built on a banding algorithm dependent upon
                            'the wall elevation. We obtain from this algorith an array of planar node (xb,yb,zb) and NNodes = nBanding - 1

                            ReDim xa(nBanding - 1)
                            ReDim ya(nBanding - 1)
                            For i = 0 To nBanding - 1
                                v3.Assign(New Vector3F(xb(i), yb(i), zb(i)), New Vector3F(xi(0), yi(0), zi(0)))
                                xa(i) = v3.ScalarProduct(v1v2) / Texture.Dimension.Width
                                ya(i) = v3.ScalarProduct(vd2) / Texture.Dimension.Height
                            Next

                        Else
                            ReDim xa(NNodes - 1)
                            ReDim ya(NNodes - 1)
                            For i = 0 To NNodes - 1
                                v3.Assign(New Vector3F(xi(i), yi(i), zi(i)), New Vector3F(xi(0), yi(0), zi(0)))
                                xa(i) = v3.ScalarProduct(v1v2) / Texture.Dimension.Width
                                ya(i) = v3.ScalarProduct(vd2) / Texture.Dimension.Height
                            Next
                        End If
                    Else
                        ' Wall with ModelIndex above 0: distances are measured from the wall's
                        ' reference origin, and the choice of axes depends on how the given normal
                        ' lies in that system.
                        If w2 IsNot Nothing AndAlso w2.ModelIndex > 0 Then

                            ' if the input normal is given, we choose the two directions alligned with the other element neoghbours

                            If Normal IsNot Nothing Then
                                ' Face normal along the wall's DirY (tolerance 0.1): the texture
                                ' runs along DirX horizontally and DirZ vertically.
                                If Normal.IsParallel(w2.GetReferenceSystem.DirY, 0.1) Then
                                    Dim v3 As New Vector3F
                                    If USE_POLYGON_BANDING AndAlso NNodes > 4 Then

                                        ReDim xa(nBanding - 1)
                                        ReDim ya(nBanding - 1)
                                        For i = 0 To nBanding - 1
                                            v3.Assign(New Vector3F(xb(i), yb(i), zb(i)), w2.GetReferenceSystem.Origin)
                                            xa(i) = v3.ScalarProduct(w2.GetReferenceSystem.DirX) / Texture.Dimension.Width
                                            ya(i) = v3.ScalarProduct(w2.GetReferenceSystem.DirZ) / Texture.Dimension.Height
                                        Next

                                    Else

                                        ReDim xa(NNodes - 1)
                                        ReDim ya(NNodes - 1)
                                        For i = 0 To NNodes - 1
                                            v3.Assign(New Vector3F(xi(i), yi(i), zi(i)), w2.GetReferenceSystem.Origin)
                                            xa(i) = v3.ScalarProduct(w2.GetReferenceSystem.DirX) / Texture.Dimension.Width
                                            ya(i) = v3.ScalarProduct(w2.GetReferenceSystem.DirZ) / Texture.Dimension.Height
                                        Next

                                    End If
                                ElseIf Normal.IsParallel(w2.GetReferenceSystem.DirX, 0.1) Then
                                    ' Face normal along the wall's DirX: the texture runs along
                                    ' DirY and DirZ.
                                    Dim v3 As New Vector3F
                                    If USE_POLYGON_BANDING AndAlso NNodes > 4 Then

                                        ReDim xa(nBanding - 1)
                                        ReDim ya(nBanding - 1)
                                        For i = 0 To nBanding - 1
                                            v3.Assign(New Vector3F(xb(i), yb(i), zb(i)), w2.GetReferenceSystem.Origin)
                                            xa(i) = v3.ScalarProduct(w2.GetReferenceSystem.DirY) / Texture.Dimension.Width
                                            ya(i) = v3.ScalarProduct(w2.GetReferenceSystem.DirZ) / Texture.Dimension.Height
                                        Next

                                    Else

                                        ReDim xa(NNodes - 1)
                                        ReDim ya(NNodes - 1)
                                        For i = 0 To NNodes - 1
                                            v3.Assign(New Vector3F(xi(i), yi(i), zi(i)), w2.GetReferenceSystem.Origin)
                                            xa(i) = v3.ScalarProduct(w2.GetReferenceSystem.DirY) / Texture.Dimension.Width
                                            ya(i) = v3.ScalarProduct(w2.GetReferenceSystem.DirZ) / Texture.Dimension.Height
                                        Next

                                    End If
                                Else
                                    ' Any other normal direction: the texture runs along DirX and
                                    ' DirY.
                                    Dim v3 As New Vector3F
                                    If USE_POLYGON_BANDING AndAlso NNodes > 4 Then

                                        ReDim xa(nBanding - 1)
                                        ReDim ya(nBanding - 1)
                                        For i = 0 To nBanding - 1
                                            v3.Assign(New Vector3F(xb(i), yb(i), zb(i)), w2.GetReferenceSystem.Origin)
                                            xa(i) = v3.ScalarProduct(w2.GetReferenceSystem.DirX) / Texture.Dimension.Width
                                            ya(i) = v3.ScalarProduct(w2.GetReferenceSystem.DirY) / Texture.Dimension.Height
                                        Next

                                    Else

                                        ReDim xa(NNodes - 1)
                                        ReDim ya(NNodes - 1)
                                        For i = 0 To NNodes - 1
                                            v3.Assign(New Vector3F(xi(i), yi(i), zi(i)), w2.GetReferenceSystem.Origin)
                                            xa(i) = v3.ScalarProduct(w2.GetReferenceSystem.DirX) / Texture.Dimension.Width
                                            ya(i) = v3.ScalarProduct(w2.GetReferenceSystem.DirY) / Texture.Dimension.Height
                                        Next

                                    End If
                                End If
                            Else
                                ' No normal given: the texture again runs along DirX and DirY of
                                ' the wall.
                                Dim v3 As New Vector3F
                                If USE_POLYGON_BANDING AndAlso NNodes > 4 Then
                                    ReDim xa(nBanding - 1)
                                    ReDim ya(nBanding - 1)
                                    For i = 0 To nBanding - 1
                                        v3.Assign(New Vector3F(xb(i), yb(i), zb(i)), w2.GetReferenceSystem.Origin)
                                        xa(i) = v3.ScalarProduct(w2.GetReferenceSystem.DirX) / Texture.Dimension.Width
                                        ya(i) = v3.ScalarProduct(w2.GetReferenceSystem.DirY) / Texture.Dimension.Height
                                    Next

                                Else
                                    ReDim xa(NNodes - 1)
                                    ReDim ya(NNodes - 1)
                                    For i = 0 To NNodes - 1
                                        v3.Assign(New Vector3F(xi(i), yi(i), zi(i)), w2.GetReferenceSystem.Origin)
                                        xa(i) = v3.ScalarProduct(w2.GetReferenceSystem.DirX) / Texture.Dimension.Width
                                        ya(i) = v3.ScalarProduct(w2.GetReferenceSystem.DirY) / Texture.Dimension.Height
                                    Next

                                End If
                            End If
                        Else
                            'Plate texture
                            Dim vd1 As New Vector3F
                            ' Plate texture: the first axis is the unit edge from node 0 to node
                            ' 1, and the second is the Normal argument crossed with it. Points are
                            ' projected from the world origin, not from node 0, and this branch
                            ' reads Normal directly rather than the derived nx/ny/nz.
                            Dim v1v2 As New Vector3F(xi(1) - xi(0), yi(1) - yi(0), zi(1) - zi(0))
                            Dim vd2 As New Vector3F
                            v1v2.Normalize()
                            vd2.Normalize()
                            vd2.CrossProduct(Normal, v1v2)
                            If USE_POLYGON_BANDING AndAlso NNodes > 4 Then
                                'This means that the graphical polygon (TriangleVerticesG) is built on a banding algorithm dependent upon
                                'the wall elevation. We obtain from this algorith an array of planar node (xb,yb,zb) and NNodes = nBanding - 1
                                ReDim xa(nBanding - 1)
                                ReDim ya(nBanding - 1)
                                For i = 0 To nBanding - 1
                                    vd1.Assign(New Vector3F(xb(i), yb(i), zb(i)))
                                    xa(i) = vd1.ScalarProduct(v1v2) / Texture.Dimension.Width
                                    ya(i) = vd1.ScalarProduct(vd2) / Texture.Dimension.Height
                                Next

                            Else
                                ReDim xa(NNodes - 1)
                                ReDim ya(NNodes - 1)
                                For i = 0 To NNodes - 1
                                    vd1.Assign(New Vector3F(xi(i), yi(i), zi(i)))
                                    xa(i) = vd1.ScalarProduct(v1v2) / Texture.Dimension.Width
                                    ya(i) = vd1.ScalarProduct(vd2) / Texture.Dimension.Height
                                Next
                            End If

                        End If

                        'take care about image field of view into the plate: the image is shifted by the CAM zone offsets
                        If CAMTempl IsNot Nothing AndAlso CType(SourceElement, FaceElement).CAMZoneA IsNot Nothing Then
                            ' FaceA chooses zone A's offsets, otherwise zone B's; each is negated
                            ' and divided by the texture size, so DeltaX = 0.5 with Width 2 gives
                            ' xTranslation = -0.25.
                            If FaceA Then
                                xTranslation = -CType(SourceElement, FaceElement).CAMZoneA.DeltaX / Texture.Dimension.Width
                                yTranslation = -CType(SourceElement, FaceElement).CAMZoneA.DeltaY / Texture.Dimension.Height
                            Else
                                xTranslation = -CType(SourceElement, FaceElement).CAMZoneB.DeltaX / Texture.Dimension.Width
                                yTranslation = -CType(SourceElement, FaceElement).CAMZoneB.DeltaY / Texture.Dimension.Height
                            End If
                        End If

                    End If
                    ' The texture's own translation shifts every coordinate in xa/ya in texture
                    ' units; direct-mapped quads skip this because they are handled in the other
                    ' branch.
                    If Texture.XTranslation <> 0 Or Texture.YTranslation <> 0 Then
                        For i = 0 To xa.GetUpperBound(0)
                            xa(i) = xa(i) + Texture.XTranslation
                            ya(i) = ya(i) + Texture.YTranslation
                        Next
                    End If
                End If
            Else
                ' Without a texture, all coordinates are zero, sized to match whichever point set
                ' the triangulation will read.
                If USE_POLYGON_BANDING AndAlso NNodes > 4 Then
                    ReDim xa(nBanding - 1)
                    ReDim ya(nBanding - 1)
                    For i = 0 To nBanding - 1
                        xa(i) = 0
                        ya(i) = 0
                    Next
                Else
                    ReDim xa(NNodes - 1)
                    ReDim ya(NNodes - 1)
                    For i = 0 To NNodes - 1
                        xa(i) = 0
                        ya(i) = 0
                    Next
                End If
            End If

            'Check if triangle must be computed
            If model.ShowComputationalModel Then
                ' Leaves before anything is written when the array for the current mode was never
                ' allocated, for example when MaxNTriangles was 0 or the display mode changed
                ' after sizing; LineVertices is then also left untouched.
                If TriangleVerticesC Is Nothing Then Exit Sub
            Else
                If TriangleVerticesG Is Nothing Then Exit Sub
            End If

            Select Case NNodes
                ' Fewer than three nodes cannot form a face, so nothing is written.
                Case Is < 3
                    Exit Sub

                Case 3
                    ' One triangle in the node order 0,1,2.
                    NTriangles = 1
                    NTriangleVertices = 3
                    'A mesh triangles of a three node polygon is always constituted by the single original triangle
                    If model.ShowComputationalModel Then
                        'Coordinates and normal (same as graphical model) with 1 triangle
                        TriangleVerticesC(0) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalColored(xi(0), yi(0), zi(0), nx, ny, nz, ColorFillings)
                        TriangleVerticesC(1) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalColored(xi(1), yi(1), zi(1), nx, ny, nz, ColorFillings)
                        TriangleVerticesC(2) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalColored(xi(2), yi(2), zi(2), nx, ny, nz, ColorFillings)
                    Else
                        ' CAM and fiber vertices carry a second coordinate pair shifted by
                        ' xTranslation/yTranslation; the plain branch repeats the first pair.
                        If CAMTempl IsNot Nothing Then
                            'Particalur underlying image in the plate
                            TriangleVerticesG(0) = New dxi.DXiView.CustomVertex2(xi(0), yi(0), zi(0), nx, ny, nz, xa(0), ya(0), xa(0) + xTranslation, ya(0) + yTranslation)
                            TriangleVerticesG(1) = New dxi.DXiView.CustomVertex2(xi(1), yi(1), zi(1), nx, ny, nz, xa(1), ya(1), xa(1) + xTranslation, ya(1) + yTranslation)
                            TriangleVerticesG(2) = New dxi.DXiView.CustomVertex2(xi(2), yi(2), zi(2), nx, ny, nz, xa(2), ya(2), xa(2) + xTranslation, ya(2) + yTranslation)
                        Else
                            If FibersTempl IsNot Nothing Then
                                'fiber image in the plate
                                TriangleVerticesG(0) = New dxi.DXiView.CustomVertex2(xi(0), yi(0), zi(0), nx, ny, nz, xa(0), ya(0), xa(0) + xTranslation, ya(0) + yTranslation)
                                TriangleVerticesG(1) = New dxi.DXiView.CustomVertex2(xi(1), yi(1), zi(1), nx, ny, nz, xa(1), ya(1), xa(1) + xTranslation, ya(1) + yTranslation)
                                TriangleVerticesG(2) = New dxi.DXiView.CustomVertex2(xi(2), yi(2), zi(2), nx, ny, nz, xa(2), ya(2), xa(2) + xTranslation, ya(2) + yTranslation)
                            Else
                                'We keep any texture in account
                                'Coordinates, normal, color and texture (same as computational model) with 1 triangle
                                TriangleVerticesG(0) = New dxi.DXiView.CustomVertex2(xi(0), yi(0), zi(0), nx, ny, nz, xa(0), ya(0), xa(0), ya(0))
                                TriangleVerticesG(1) = New dxi.DXiView.CustomVertex2(xi(1), yi(1), zi(1), nx, ny, nz, xa(1), ya(1), xa(1), ya(1))
                                TriangleVerticesG(2) = New dxi.DXiView.CustomVertex2(xi(2), yi(2), zi(2), nx, ny, nz, xa(2), ya(2), xa(2), ya(2))
                            End If
                        End If
                    End If
                    NLines = 3
                    ' Three sides drawn as four vertices, closing back on node 0.
                    NLineVertices = 4
                    'for greater efficiency, the points can be markes as index references
                    LineVertices(0) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionColored(xi(0), yi(0), zi(0), ColorLines)
                    LineVertices(1) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionColored(xi(1), yi(1), zi(1), ColorLines)
                    LineVertices(2) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionColored(xi(2), yi(2), zi(2), ColorLines)
                    LineVertices(3) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionColored(xi(0), yi(0), zi(0), ColorLines)

                Case 4
                    ' Split along the diagonal from node 0 to node 2 into triangles (0,1,2) and
                    ' (0,2,3); node order around the boundary therefore matters.
                    NTriangles = 2
                    NTriangleVertices = 6
                    'A mesh triangles of a four node polygon is formed by two triangles obtained by the four original
                    'vertices. In other words, a quad is decomposed into two triangles
                    If model.ShowComputationalModel Then
                        'The computational and graphical models have the same coordinates, normal and properties
                        TriangleVerticesC(0) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalColored(xi(0), yi(0), zi(0), nx, ny, nz, ColorFillings)
                        TriangleVerticesC(1) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalColored(xi(1), yi(1), zi(1), nx, ny, nz, ColorFillings)
                        TriangleVerticesC(2) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalColored(xi(2), yi(2), zi(2), nx, ny, nz, ColorFillings)
                        TriangleVerticesC(3) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalColored(xi(0), yi(0), zi(0), nx, ny, nz, ColorFillings)
                        TriangleVerticesC(4) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalColored(xi(2), yi(2), zi(2), nx, ny, nz, ColorFillings)
                        TriangleVerticesC(5) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalColored(xi(3), yi(3), zi(3), nx, ny, nz, ColorFillings)
                    Else
                        ' Tests the CAMTemplate field chosen at the start, unlike the three-node
                        ' branch, which tests the argument.
                        If CAMTemplate IsNot Nothing Then
                            'Particalur underlying image in the plate
                            TriangleVerticesG(0) = New dxi.DXiView.CustomVertex2(xi(0), yi(0), zi(0), nx, ny, nz, xa(0), ya(0), xa(0) + xTranslation, ya(0) + yTranslation)
                            TriangleVerticesG(1) = New dxi.DXiView.CustomVertex2(xi(1), yi(1), zi(1), nx, ny, nz, xa(1), ya(1), xa(1) + xTranslation, ya(1) + yTranslation)
                            TriangleVerticesG(2) = New dxi.DXiView.CustomVertex2(xi(2), yi(2), zi(2), nx, ny, nz, xa(2), ya(2), xa(2) + xTranslation, ya(2) + yTranslation)
                            TriangleVerticesG(3) = New dxi.DXiView.CustomVertex2(xi(0), yi(0), zi(0), nx, ny, nz, xa(0), ya(0), xa(0) + xTranslation, ya(0) + yTranslation)
                            TriangleVerticesG(4) = New dxi.DXiView.CustomVertex2(xi(2), yi(2), zi(2), nx, ny, nz, xa(2), ya(2), xa(2) + xTranslation, ya(2) + yTranslation)
                            TriangleVerticesG(5) = New dxi.DXiView.CustomVertex2(xi(3), yi(3), zi(3), nx, ny, nz, xa(3), ya(3), xa(3) + xTranslation, ya(3) + yTranslation)
                        Else
                            If FibersTemplate IsNot Nothing Then
                                TriangleVerticesG(0) = New dxi.DXiView.CustomVertex2(xi(0), yi(0), zi(0), nx, ny, nz, xa(0), ya(0), xa(0) + xTranslation, ya(0) + yTranslation)
                                TriangleVerticesG(1) = New dxi.DXiView.CustomVertex2(xi(1), yi(1), zi(1), nx, ny, nz, xa(1), ya(1), xa(1) + xTranslation, ya(1) + yTranslation)
                                TriangleVerticesG(2) = New dxi.DXiView.CustomVertex2(xi(2), yi(2), zi(2), nx, ny, nz, xa(2), ya(2), xa(2) + xTranslation, ya(2) + yTranslation)
                                TriangleVerticesG(3) = New dxi.DXiView.CustomVertex2(xi(0), yi(0), zi(0), nx, ny, nz, xa(0), ya(0), xa(0) + xTranslation, ya(0) + yTranslation)
                                TriangleVerticesG(4) = New dxi.DXiView.CustomVertex2(xi(2), yi(2), zi(2), nx, ny, nz, xa(2), ya(2), xa(2) + xTranslation, ya(2) + yTranslation)
                                TriangleVerticesG(5) = New dxi.DXiView.CustomVertex2(xi(3), yi(3), zi(3), nx, ny, nz, xa(3), ya(3), xa(3) + xTranslation, ya(3) + yTranslation)
                            Else
                                'Standard without CAM image
                                TriangleVerticesG(0) = New dxi.DXiView.CustomVertex2(xi(0), yi(0), zi(0), nx, ny, nz, xa(0), ya(0), xa(0), ya(0))
                                TriangleVerticesG(1) = New dxi.DXiView.CustomVertex2(xi(1), yi(1), zi(1), nx, ny, nz, xa(1), ya(1), xa(1), ya(1))
                                TriangleVerticesG(2) = New dxi.DXiView.CustomVertex2(xi(2), yi(2), zi(2), nx, ny, nz, xa(2), ya(2), xa(2), ya(2))
                                TriangleVerticesG(3) = New dxi.DXiView.CustomVertex2(xi(0), yi(0), zi(0), nx, ny, nz, xa(0), ya(0), xa(0), ya(0))
                                TriangleVerticesG(4) = New dxi.DXiView.CustomVertex2(xi(2), yi(2), zi(2), nx, ny, nz, xa(2), ya(2), xa(2), ya(2))
                                TriangleVerticesG(5) = New dxi.DXiView.CustomVertex2(xi(3), yi(3), zi(3), nx, ny, nz, xa(3), ya(3), xa(3), ya(3))
                            End If
                        End If
                    End If
                    NLines = 4
                    ' Four sides drawn as five vertices, closing back on node 0.
                    NLineVertices = 5
                    'for greater efficiency, the points can be marked as index references
                    LineVertices(0) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionColored(xi(0), yi(0), zi(0), ColorLines)
                    LineVertices(1) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionColored(xi(1), yi(1), zi(1), ColorLines)
                    LineVertices(2) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionColored(xi(2), yi(2), zi(2), ColorLines)
                    LineVertices(3) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionColored(xi(3), yi(3), zi(3), ColorLines)
                    LineVertices(4) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionColored(xi(0), yi(0), zi(0), ColorLines)

                ' More than four nodes. It relies on the banding above having filled xb/yb/zb and
                ' nBanding: each group of four holds two top points at i and i+1, then two bottom
                ' points at i+2 and i+3, ordered around the band.
                Case Else
                    'A mesh triangles of a polygon with N sides is formed by the banding quadrilaterals
                    'For each vertex we compute its coordinates, color, local coordinates for texture (tu,tv) and the normal 
                    NTriangles = 0
                    ' Write cursor into the triangle array; it advances by three per triangle.
                    Dim m As Integer = 0

                    'create the triangles of each banding quadrilateral (4 points xb, yb, zb)
                    'a quadrilateral whose first two points coincide gives a single triangle
                    For i = 0 To nBanding - 1 Step 4
                        ' Equal top points mean the band narrows to an apex (or is the final
                        ' triangle from PolygonBandingXY), so only triangle (i, i+2, i+3) is
                        ' emitted.
                        If xb(i) = xb(i + 1) And yb(i) = yb(i + 1) And zb(i) = zb(i + 1) Then
                            'only one triangle for every unidirectional banding quadrilateral
                            If model.ShowComputationalModel Then
                                TriangleVerticesC(m) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalColored(xb(i), yb(i), zb(i), nx, ny, nz, ColorFillings)
                                TriangleVerticesC(m + 1) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalColored(xb(2 + i), yb(2 + i), zb(2 + i), nx, ny, nz, ColorFillings)
                                TriangleVerticesC(m + 2) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalColored(xb(3 + i), yb(3 + i), zb(3 + i), nx, ny, nz, ColorFillings)
                                m = m + 3
                            Else
                                'external triangle culling
                                If TriangleCulling(i, 3 + i, 2 + i, xcxyz) Then
                                    ' TriangleCulling is True when (i, i+3, i+2) is
                                    ' counter-clockwise about the normal, and the points are
                                    ' written in that order; otherwise the last two slots are
                                    ' swapped, so every graphical triangle ends up
                                    ' counter-clockwise about xcxyz.
                                    TriangleVerticesG(m) = New dxi.DXiView.CustomVertex2(xb(i), yb(i), zb(i), nx, ny, nz, xa(i), ya(i))
                                    TriangleVerticesG(m + 1) = New dxi.DXiView.CustomVertex2(xb(3 + i), yb(3 + i), zb(3 + i), nx, ny, nz, xa(3 + i), ya(3 + i))
                                    TriangleVerticesG(m + 2) = New dxi.DXiView.CustomVertex2(xb(2 + i), yb(2 + i), zb(2 + i), nx, ny, nz, xa(2 + i), ya(2 + i))
                                Else
                                    TriangleVerticesG(m) = New dxi.DXiView.CustomVertex2(xb(i), yb(i), zb(i), nx, ny, nz, xa(i), ya(i), xa(i), ya(i))
                                    TriangleVerticesG(m + 2) = New dxi.DXiView.CustomVertex2(xb(3 + i), yb(3 + i), zb(3 + i), nx, ny, nz, xa(3 + i), ya(3 + i))
                                    TriangleVerticesG(m + 1) = New dxi.DXiView.CustomVertex2(xb(2 + i), yb(2 + i), zb(2 + i), nx, ny, nz, xa(2 + i), ya(2 + i))
                                End If
                                m = m + 3
                            End If
                            ' NTriangles counts the triangles actually written, which RayPicking
                            ' and drawing rely on.
                            NTriangles += 1
                        Else
                            'two standard triangles
                            If model.ShowComputationalModel Then
                                ' Full band: the computational model writes (i, i+1, i+2) and (i,
                                ' i+3, i+2) without any winding check.
                                TriangleVerticesC(m) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalColored(xb(i), yb(i), zb(i), nx, ny, nz, ColorFillings)
                                TriangleVerticesC(m + 1) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalColored(xb(1 + i), yb(1 + i), zb(1 + i), nx, ny, nz, ColorFillings)
                                TriangleVerticesC(m + 2) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalColored(xb(2 + i), yb(2 + i), zb(2 + i), nx, ny, nz, ColorFillings)
                                m = m + 3
                                TriangleVerticesC(m) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalColored(xb(i), yb(i), zb(i), nx, ny, nz, ColorFillings)
                                TriangleVerticesC(m + 1) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalColored(xb(3 + i), yb(3 + i), zb(3 + i), nx, ny, nz, ColorFillings)
                                TriangleVerticesC(m + 2) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalColored(xb(2 + i), yb(2 + i), zb(2 + i), nx, ny, nz, ColorFillings)
                                m = m + 3
                            Else
                                'external triangle culling
                                If TriangleCulling(i, 1 + i, 2 + i, xcxyz) Then
                                    ' First graphical triangle (i, i+1, i+2), with its last two
                                    ' slots swapped when it winds clockwise about the normal.
                                    TriangleVerticesG(m) = New dxi.DXiView.CustomVertex2(xb(i), yb(i), zb(i), nx, ny, nz, xa(i), ya(i))
                                    TriangleVerticesG(m + 1) = New dxi.DXiView.CustomVertex2(xb(1 + i), yb(1 + i), zb(1 + i), nx, ny, nz, xa(1 + i), ya(1 + i))
                                    TriangleVerticesG(m + 2) = New dxi.DXiView.CustomVertex2(xb(2 + i), yb(2 + i), zb(2 + i), nx, ny, nz, xa(2 + i), ya(2 + i))
                                Else
                                    TriangleVerticesG(m) = New dxi.DXiView.CustomVertex2(xb(i), yb(i), zb(i), nx, ny, nz, xa(i), ya(i))
                                    TriangleVerticesG(m + 2) = New dxi.DXiView.CustomVertex2(xb(1 + i), yb(1 + i), zb(1 + i), nx, ny, nz, xa(1 + i), ya(1 + i))
                                    TriangleVerticesG(m + 1) = New dxi.DXiView.CustomVertex2(xb(2 + i), yb(2 + i), zb(2 + i), nx, ny, nz, xa(2 + i), ya(2 + i))
                                End If
                                m = m + 3
                                ' Second graphical triangle (i, i+2, i+3), with the same winding
                                ' rule as the first.
                                If TriangleCulling(i, 2 + i, 3 + i, xcxyz) Then
                                    TriangleVerticesG(m) = New dxi.DXiView.CustomVertex2(xb(i), yb(i), zb(i), nx, ny, nz, xa(i), ya(i))
                                    TriangleVerticesG(m + 1) = New dxi.DXiView.CustomVertex2(xb(2 + i), yb(2 + i), zb(2 + i), nx, ny, nz, xa(2 + i), ya(2 + i))
                                    TriangleVerticesG(m + 2) = New dxi.DXiView.CustomVertex2(xb(3 + i), yb(3 + i), zb(3 + i), nx, ny, nz, xa(3 + i), ya(3 + i))
                                Else
                                    TriangleVerticesG(m) = New dxi.DXiView.CustomVertex2(xb(i), yb(i), zb(i), nx, ny, nz, xa(i), ya(i))
                                    TriangleVerticesG(m + 2) = New dxi.DXiView.CustomVertex2(xb(2 + i), yb(2 + i), zb(2 + i), nx, ny, nz, xa(2 + i), ya(2 + i))
                                    TriangleVerticesG(m + 1) = New dxi.DXiView.CustomVertex2(xb(3 + i), yb(3 + i), zb(3 + i), nx, ny, nz, xa(3 + i), ya(3 + i))
                                End If
                                m = m + 3
                            End If
                            NTriangles += 2
                        End If
                    Next
                    ' For example, one full rectangular band gives NTriangles = 2 and six
                    ' vertices.
                    NTriangleVertices = NTriangles * 3
                    ' The outline follows the original nodes, not the band points, closed by
                    ' repeating node 0 at index NNodes. This needs NNodes + 1 line slots, which
                    ' MaxNLines + 1 provides while NNodes ≤ MaxNNodes.
                    NLines = NNodes
                    NLineVertices = NLines + 1
                    For i = 0 To NNodes - 1
                        LineVertices(i) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionColored(xi(i), yi(i), zi(i), ColorLines)
                    Next
                    LineVertices(NNodes) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionColored(xi(0), yi(0), zi(0), ColorLines)
            End Select
        Catch ex As Exception
            ' Errors are logged rather than rethrown, so callers see no failure.
            Logger.Log(ex, "", DebugLevel.Error, False)
        End Try
    End Sub

    ''' <summary>
    ''' Point update: writes the single vertex with ColorPoints into LineVertices(0) and sets
    ''' NLineVertices to 1. The extension is updated unless DoNotIncludeInExtension is set, and the
    ''' triangle arrays are not touched.
    ''' </summary>
    Public Sub Update(ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, Optional DoNotIncludeInExtension As Boolean = False)
        Try
            If Not (DoNotIncludeInExtension) Then
                model.Drawer.IncludeInModelExtension(x0, y0, z0)
            End If
            LineVertices(0) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionColored(x0, y0, z0, ColorPoints)
            NLineVertices = 1
        Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.Error, False)
        End Try

    End Sub

    ''' <summary>
    ''' Grows NNodes so that index i is counted; a smaller i leaves the count unchanged. For
    ''' example, after BeginEdit, SetNode(4, …) makes NNodes 5. Non-line polygons raise error 200.
    ''' </summary>
    Public Sub SetNode(ByVal i As Integer, ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single)
        If ObjectType <> PolygonType.Line Then
            ' The classic VB Error statement raises run-time error 200, so the caller's handler
            ' receives it and nothing below runs.
            Error 200
        End If
        If i > NNodes - 1 Then
            NNodes = i + 1
        End If
    End Sub

    ''' <summary>
    ''' Starts a progressive edit by zeroing the node count; MaxNNodes and the allocated arrays stay
    ''' as they are.
    ''' </summary>
    Public Sub BeginEdit()
        NNodes = 0
    End Sub

    ''' <summary>
    ''' Drops all three arrays and reallocates only the triangle array that matches the current
    ''' display mode, with MaxNTriangles * 3 slots. For example, a quad gets 6 triangle slots and 5
    ''' line slots, and a point gets no triangle array and one line slot.
    ''' </summary>
    Private Sub DimensionDXObjects()

        TriangleVerticesC = Nothing
        TriangleVerticesG = Nothing
        LineVertices = Nothing

        If MaxNTriangles > 0 Then
            If model.ShowComputationalModel Then
                ReDim TriangleVerticesC(MaxNTriangles * 3 - 1)
            Else
                ReDim TriangleVerticesG(MaxNTriangles * 3 - 1)
            End If
        End If
        If MaxNLines > 0 Then
            ' ReDim uses an upper bound, so MaxNLines + 1 entries are created, leaving room for
            ' the closing vertex.
            ReDim LineVertices(MaxNLines)
        Else
            ReDim LineVertices(0)
        End If

    End Sub

    ''' <summary>
    ''' Allocates TriangleVerticesC and LineVertices, retrying up to three times. After each failed
    ''' attempt it forces a garbage collection and waits for finalizers; after the third failure it
    ''' gives up, with the arrays as the last attempt left them.
    ''' </summary>
    Private Sub DimensionDXObjectsArrow()
        'In the case of arrow we can redimension dinamically the arrays.

        Dim goon As Boolean = True, count As Integer = 0
        Do
            count += 1
            Try
                ' An existing array is reallocated only when its length differs from the target.
                If TriangleVerticesC Is Nothing OrElse TriangleVerticesC.Length <> MaxNTriangles * 3 Then
                    ReDim TriangleVerticesC(MaxNTriangles * 3 - 1)
                End If

                If LineVertices Is Nothing OrElse LineVertices.Length <> MaxNLines Then
                    ReDim LineVertices(MaxNLines)
                End If
                goon = False
            Catch ex As Exception
                If count = 3 Then goon = False
                ' Frees memory before the next attempt when an allocation threw.
                System.GC.Collect() : System.GC.WaitForPendingFinalizers()
            End Try
        Loop While goon

    End Sub

#End Region

#Region "Polygon utilities"
    ''' <summary>
    ''' Cyclic successor of a node index: with NNodes = 5, Subs(3) = 4 and Subs(4) = 0.
    ''' </summary>
    Private Function Subs(ByVal i As Integer) As Integer
        If i < NNodes - 1 Then
            Return i + 1
        Else
            Return 0
        End If
    End Function

#End Region

    ''' <summary>
    ''' Ray test for faces. It checks each of the NTriangles triangles of the active vertex array
    ''' with Direct3D.Geometry.IntersectTri and returns True on any hit. First = True lets the first
    ''' hit overwrite Distance; with First = False, Distance carries an earlier best and is only
    ''' lowered. For example, hits at 5 and 3 with First True leave Distance at 3. Point and Line
    ''' polygons return False and leave Distance as it was.
    ''' </summary>
    Public Function RayPicking(ByVal RayPos As Vector3, ByVal RayDir As Vector3, ByVal First As Boolean, ByRef Distance As Single) As Boolean

        Select Case ObjectType
            Case PolygonType.Face
                Dim Num As Integer
                Dim VertexRef As Integer
                Dim iInfo As Direct3D.IntersectInformation
                Dim bRes As Boolean

                bRes = False
                VertexRef = 0

                If model.ShowComputationalModel Then


                    ' Reads three consecutive vertices per triangle, so it relies on Update having
                    ' written 3 * NTriangles entries.
                    For Num = 0 To NTriangles - 1
                        If Direct3D.Geometry.IntersectTri(TriangleVerticesC(VertexRef).Position, TriangleVerticesC(VertexRef + 1).Position, TriangleVerticesC(VertexRef + 2).Position, RayPos, RayDir, iInfo) Then
                            bRes = True
                            If First Then
                                Distance = iInfo.Dist
                                First = False
                            Else
                                If iInfo.Dist < Distance Then
                                    Distance = iInfo.Dist
                                End If
                            End If
                        End If
                        VertexRef = VertexRef + 3
                    Next Num

                Else
                    ' Graphical mode: the CAM and fiber branches take the vertex positions from
                    ' the p member, the plain branch from Position.
                    If CAMTemplate IsNot Nothing Then

                        For Num = 0 To NTriangles - 1
                            If Direct3D.Geometry.IntersectTri(TriangleVerticesG(VertexRef).p, TriangleVerticesG(VertexRef + 1).p, TriangleVerticesG(VertexRef + 2).p, RayPos, RayDir, iInfo) Then
                                bRes = True
                                If First Then
                                    Distance = iInfo.Dist
                                    First = False
                                Else
                                    If iInfo.Dist < Distance Then
                                        Distance = iInfo.Dist
                                    End If
                                End If
                            End If
                            VertexRef = VertexRef + 3
                        Next Num

                    Else
                        If FibersTemplate IsNot Nothing Then

                            For Num = 0 To NTriangles - 1
                                If Direct3D.Geometry.IntersectTri(TriangleVerticesG(VertexRef).p, TriangleVerticesG(VertexRef + 1).p, TriangleVerticesG(VertexRef + 2).p, RayPos, RayDir, iInfo) Then
                                    bRes = True
                                    If First Then
                                        Distance = iInfo.Dist
                                        First = False
                                    Else
                                        If iInfo.Dist < Distance Then
                                            Distance = iInfo.Dist
                                        End If
                                    End If
                                End If
                                VertexRef = VertexRef + 3
                            Next Num

                        Else

                            For Num = 0 To NTriangles - 1
                                If Direct3D.Geometry.IntersectTri(TriangleVerticesG(VertexRef).Position, TriangleVerticesG(VertexRef + 1).Position, TriangleVerticesG(VertexRef + 2).Position, RayPos, RayDir, iInfo) Then
                                    bRes = True
                                    If First Then
                                        Distance = iInfo.Dist
                                        First = False
                                    Else
                                        If iInfo.Dist < Distance Then
                                            Distance = iInfo.Dist
                                        End If
                                    End If
                                End If
                                VertexRef = VertexRef + 3
                            Next Num

                        End If


                    End If
                End If

                ' True if at least one triangle was hit, even when Distance was not lowered.
                RayPicking = bRes

            Case PolygonType.Point

            Case PolygonType.Line

        End Select


    End Function

#Region "Polygon drawing functions"

    ''' <summary>
    ''' Dispatches on ObjectType; Line polygons draw nothing through this method.
    ''' </summary>
    Public Sub Draw(ByVal dxview As DXModelView, ByVal DrawingMode As MainModelDrawer.DrawingModeType)
        Select Case ObjectType
            Case PolygonType.Point
                DrawPoint(dxview, DrawingMode)
            Case PolygonType.Line
            Case PolygonType.Face
                DrawPlaneFace(dxview, DrawingMode)
        End Select
    End Sub

    ''' <summary>
    ''' Non-sphere points go to the view's drawPoint; sphere points are skipped here.
    ''' </summary>
    Public Sub DrawPoint(ByVal DXView As DXModelView, ByVal DrawingMode As MainModelDrawer.DrawingModeType)
        If Not (Sphere) Then DXView.drawPoint(Me, DrawingMode)
    End Sub

    Public Sub DrawPlaneFace(ByVal dxview As DXModelView, ByVal DrawingMode As MainModelDrawer.DrawingModeType)
        dxview.drawPolygon(Me, DrawingMode, False)
    End Sub
#End Region

#Region "Polygon querying functions"
    Public Function GetX(ByVal i As Integer) As Single

    End Function

    Public Function GetY(ByVal i As Integer) As Single

    End Function

    Public Function GetZ(ByVal i As Integer) As Single

    End Function

    ''' <summary>
    ''' Current node count returned as Single.
    ''' </summary>
    Public Function GetNNodes() As Single
        Return NNodes
    End Function
#End Region

#Region "Extension functions"

    'Collects the information for the model coordinates extension
    Public Sub IncludeMeInExtension(ByRef XMin As Single, ByRef XMax As Single, ByRef YMin As Single, ByRef YMax As Single, ByRef ZMin As Single, ByRef ZMax As Single)
        ' Runs from 0 to NLines inclusive, so the closing vertex is read as well. The caller seeds
        ' the Min/Max values, and the loop only widens them.
        For i = 0 To NLines
            If LineVertices(i).X < XMin Then XMin = LineVertices(i).X
            If LineVertices(i).X > XMax Then XMax = LineVertices(i).X
            If LineVertices(i).Y < YMin Then YMin = LineVertices(i).Y
            If LineVertices(i).Y > YMax Then YMax = LineVertices(i).Y
            If LineVertices(i).Z < ZMin Then ZMin = LineVertices(i).Z
            If LineVertices(i).Z > ZMax Then ZMax = LineVertices(i).Z
        Next
    End Sub

#End Region

#Region "Banding procedures"
    'this routine make a banding polygon (xb,yb,zb) plugging a planar polygon (xi,yi,zi)
    Public Sub PolygonBandingXY(ByVal n As Integer, ByVal x() As Single, ByVal y() As Single, ByVal z() As Single)
        ' Bands the polygon in its own XY plane. It copies the nodes into a collection that keeps
        ' z in the data component, drops aligned vertices, and then cuts off one horizontal band
        ' per banding_step until a triangle or less remains.
        Dim i As Integer
        Dim pc As Vector2FCollection
        Dim x0 As Single

        x0 = x(0)
        ' A NaN first coordinate only produces a debug message; processing continues.
        If Single.IsNaN(x0) Then
            Debug.Print("x0=NaN")
        End If

        ' Vertices go in through AddIfNotLast with tolerance 0.1, and z travels in the third
        ' component so it can be interpolated with x.
        pc = New Vector2FCollection()
        For i = 0 To n - 1
            'the third component is used to store the original z
            pc.AddIfNotLast(New Vector2F(x(i), y(i), z(i), False), 0.1)
        Next

        'kill the aligned vertice
        For i = pc.Count - 1 To 0 Step -1
            ' Walks backwards so that Remove(i) does not shift the indices still to be visited; a
            ' vertex is dropped when IsAlignedWith returns 1 for it and its cyclic neighbours.
            If UtilBase.IsAlignedWith(pc.Vector2FCollection(i), pc.Vector2FCollection(UtilBase.next_index(i, pc.Count)), pc.Vector2FCollection(UtilBase.prev_index(i, pc.Count)), 1) = 1 Then
                pc.Remove(i)
            End If
        Next

        'Create the pointer array that will hold the results and dimension the arrays...
        nBanding = 0
        ' Room for 17 * Count + 2 points per array; each band takes four.
        ReDim xb(17 * pc.Count + 1), yb(17 * pc.Count + 1), zb(17 * pc.Count + 1)

        'now does banding steps...
        While pc.Count > 3
            ' Each step writes one band of four points and removes or lowers the top vertices, so
            ' Count falls until three or fewer remain.
            banding_step(pc)
            ' Stops once fewer than four free slots remain. nBanding then covers only the bands
            ' written so far, and the closing triangle below is skipped.
            If xb.GetUpperBound(0) <= nBanding + 3 Then
                'for debug purpose
                Dim eid = SourceElement
                Exit Sub
            End If
        End While

        'Write the last points of the array
        If pc.Count = 3 Then
            ' The final triangle is stored as a band whose two top points are both vertex 0,
            ' followed by vertices 1 and 2; Update's general case spots the equal top pair and
            ' emits one triangle.
            xb(nBanding) = pc.Vector2FCollection(0).x
            yb(nBanding) = pc.Vector2FCollection(0).y
            zb(nBanding) = pc.Vector2FCollection(0).data
            xb(nBanding + 1) = pc.Vector2FCollection(0).x
            yb(nBanding + 1) = pc.Vector2FCollection(0).y
            zb(nBanding + 1) = pc.Vector2FCollection(0).data
            xb(nBanding + 2) = pc.Vector2FCollection(1).x
            yb(nBanding + 2) = pc.Vector2FCollection(1).y
            zb(nBanding + 2) = pc.Vector2FCollection(1).data
            xb(nBanding + 3) = pc.Vector2FCollection(2).x
            yb(nBanding + 3) = pc.Vector2FCollection(2).y
            zb(nBanding + 3) = pc.Vector2FCollection(2).data
            nBanding += 4
        End If
    End Sub

    ''' <summary>
    ''' Bands a wall face in the wall's local frame: the nodes are converted to local coordinates,
    ''' banded in local XY so that the bands are horizontal in that frame, and the band points are
    ''' then converted back to global coordinates in place.
    ''' </summary>
    Public Sub PolygonBandingWall(ByVal n As Integer, ByVal w As Wall, ByVal x() As Single, ByVal y() As Single, ByVal z() As Single)
        Dim i As Integer
        Dim xi(n - 1), yi(n - 1), zi(n - 1) As Single
        For i = 0 To n - 1
            ' Fresh local arrays, so the caller's node arrays are not changed.
            w.ConvertToLocal(x(i), y(i), z(i), xi(i), yi(i), zi(i))
        Next
        PolygonBandingXY(n, xi, yi, zi)
        For i = 0 To nBanding - 1
            ' Converts only the nBanding points that were written.
            w.ConvertToGlobal(xb(i), yb(i), zb(i), xb(i), yb(i), zb(i))
        Next
    End Sub

    'this routine solves the bande quadrilaterali algorith sect 6.7 pag 312 Schaum's cmpt graphics and do oune step
    Private Sub banding_step(ByRef pc As Vector2FCollection)
        ' One band per call. Example with the vertices (0,0), (4,0), (4,3), (0,3): the top edge is
        ' vertices 2 and 3; both neighbours below lie at y = 0, so the case is Existing; the band
        ' (4,3), (0,3), (0,0), (4,0) is written, and vertices 3 and 2 are removed.
        Dim i0 As Integer = 0, i1 As Integer = 0
        Dim x0 As Single = 0, y0 As Single = 0, z0 As Single = 0
        Dim x1 As Single = 0, y1 As Single = 0, z1 As Single = 0
        Dim bandingCode As BandingCodeEnum
        Dim b As Integer = pc.Count
        Dim iUpNext, iUpPrev, i2, i3 As Integer
        ' The top vertex is the first one with the strictly greatest y; among equal heights the
        ' lower index wins.
        Dim yMax As Single = pc.Vector2FCollection(0).y
        Dim ih As Integer = 0
        Dim ihNext, ihPrev As Integer
        Dim yNext, yPrev As Single
        Dim i4, i5 As Integer

        'Determine the top most vertex
        For iv As Integer = 1 To b - 1
            If pc.Vector2FCollection(iv).y > yMax Then
                yMax = pc.Vector2FCollection(iv).y
                ih = iv
            End If
        Next
        ' Cyclic neighbours of the top vertex, used to detect a horizontal top edge.
        ihNext = UtilBase.next_index(ih, b)
        ihPrev = UtilBase.prev_index(ih, b)

        'The top of the polygon (i2, i3) is an horizontal edge or a single vertex
        If pc.Vector2FCollection(ihNext).y = yMax Then
            ' A neighbour at the same height makes the top a horizontal edge i2–i3; iUpPrev and
            ' iUpNext name the top ends facing the previous and next directions, and a single apex
            ' uses i2 = i3.
            i2 = ih
            i3 = ihNext
            iUpPrev = i2
            iUpNext = i3
        ElseIf pc.Vector2FCollection(ihPrev).y = yMax Then
            i2 = ih
            i3 = ihPrev
            iUpNext = i2
            iUpPrev = i3
        Else
            i2 = ih
            i3 = ih
            iUpNext = i2
            iUpPrev = i3
        End If

        'The lower side of the band is given by the higher of the two vertices below the top;
        'on the other side the band is closed by the intersection at the same height
        yNext = pc.Vector2FCollection(UtilBase.next_index(iUpNext, b)).y
        ' The heights of the first vertex below each end of the top decide where the band's lower
        ' edge lies.
        yPrev = pc.Vector2FCollection(UtilBase.prev_index(iUpPrev, b)).y
        ' Equal heights: both lower corners are existing vertices i0 and i1.
        If yNext = yPrev Then
            i0 = UtilBase.prev_index(iUpPrev, b)
            i1 = UtilBase.next_index(iUpNext, b)
            bandingCode = BandingCodeEnum.Existing
        ElseIf yNext > yPrev Then
            ' The next side is higher, so the band bottoms at i1's height. The left corner is
            ' interpolated on the edge from iUpPrev down to its previous vertex, and z is
            ' interpolated the same way through xIntersect.
            i1 = UtilBase.next_index(iUpNext, b)
            x0 = xIntersect(pc.Vector2FCollection(iUpPrev).x, pc.Vector2FCollection(iUpPrev).y, pc.Vector2FCollection(UtilBase.prev_index(iUpPrev, b)).x, pc.Vector2FCollection(UtilBase.prev_index(iUpPrev, b)).y, pc.Vector2FCollection(i1).y)
            y0 = pc.Vector2FCollection(i1).y
            z0 = xIntersect(pc.Vector2FCollection(iUpPrev).data, pc.Vector2FCollection(iUpPrev).y, pc.Vector2FCollection(UtilBase.prev_index(iUpPrev, b)).data, pc.Vector2FCollection(UtilBase.prev_index(iUpPrev, b)).y, pc.Vector2FCollection(i1).y)
            bandingCode = BandingCodeEnum.AddLeft
        Else
            ' The previous side is higher, so the band bottoms at i0's height, and the right
            ' corner is interpolated on the edge from iUpNext to its next vertex.
            i0 = UtilBase.prev_index(iUpPrev, b)
            x1 = xIntersect(pc.Vector2FCollection(iUpNext).x, pc.Vector2FCollection(iUpNext).y, pc.Vector2FCollection(UtilBase.next_index(iUpNext, b)).x, pc.Vector2FCollection(UtilBase.next_index(iUpNext, b)).y, pc.Vector2FCollection(i0).y)
            y1 = pc.Vector2FCollection(i0).y
            z1 = xIntersect(pc.Vector2FCollection(iUpNext).data, pc.Vector2FCollection(iUpNext).y, pc.Vector2FCollection(UtilBase.next_index(iUpNext, b)).data, pc.Vector2FCollection(UtilBase.next_index(iUpNext, b)).y, pc.Vector2FCollection(i0).y)
            bandingCode = BandingCodeEnum.AddRight
        End If

        ' Writes only when four slots are free; otherwise the step changes neither the arrays nor
        ' pc, and PolygonBandingXY's own check ends the loop.
        If xb.GetUpperBound(0) > nBanding + 3 Then
            'the two top points of the band
            xb(nBanding) = pc.Vector2FCollection(i2).x
            yb(nBanding) = pc.Vector2FCollection(i2).y
            zb(nBanding) = pc.Vector2FCollection(i2).data

            xb(nBanding + 1) = pc.Vector2FCollection(i3).x
            yb(nBanding + 1) = pc.Vector2FCollection(i3).y
            zb(nBanding + 1) = pc.Vector2FCollection(i3).data

            ' Default order: the left corner goes to the last slot and the right corner to the
            ' slot after the top pair.
            i4 = nBanding + 3
            i5 = nBanding + 2

            ' Corners that were not interpolated are taken from the existing vertices i0 and i1.
            If bandingCode <> BandingCodeEnum.AddLeft Then
                x0 = pc.Vector2FCollection(i0).x
                y0 = pc.Vector2FCollection(i0).y
                z0 = pc.Vector2FCollection(i0).data
            End If
            If bandingCode <> BandingCodeEnum.AddRight Then
                x1 = pc.Vector2FCollection(i1).x
                y1 = pc.Vector2FCollection(i1).y
                z1 = pc.Vector2FCollection(i1).data
            End If

            'the two bottom points keep the same orientation of the top points
            If (x0 < x1) = (pc.Vector2FCollection(i3).x < pc.Vector2FCollection(i2).x) Then
                i4 = nBanding + 2
                i5 = nBanding + 3
            End If

            xb(i4) = x0
            yb(i4) = y0
            zb(i4) = z0

            xb(i5) = x1
            yb(i5) = y1
            zb(i5) = z1

            ' One more complete band is available to Update.
            nBanding = nBanding + 4

            'suppress the top points of the polygon, or move them down to the new point
            Select Case bandingCode
                ' AddLeft: the top vertex i2 moves down to the interpolated point, so the
                ' remaining polygon starts at the band's lower edge; a separate i3 is removed.
                Case BandingCodeEnum.AddLeft
                    pc.Vector2FCollection(i2).x = x0
                    pc.Vector2FCollection(i2).y = y0
                    pc.Vector2FCollection(i2).data = z0
                    If i2 <> i3 Then
                        pc.Remove(i3)
                    End If
                Case BandingCodeEnum.AddRight
                    ' AddRight: the mirror case, in which i3 moves down to the interpolated point
                    ' and a separate i2 is removed.
                    pc.Vector2FCollection(i3).x = x1
                    pc.Vector2FCollection(i3).y = y1
                    pc.Vector2FCollection(i3).data = z1
                    If i2 <> i3 Then
                        pc.Remove(i2)
                    End If
                Case Else
                    ' Existing: the top vertices are removed, the higher index first so that the
                    ' lower index still names the right vertex (i2 = 2 and i3 = 3 removes 3, then
                    ' 2).
                    If i3 = i2 Then
                        pc.Remove(i2)
                    ElseIf i3 > i2 Then
                        pc.Remove(i3)
                        pc.Remove(i2)
                    Else
                        pc.Remove(i2)
                        pc.Remove(i3)
                    End If
            End Select
        End If

    End Sub

    'internal functiond
    Private Function xIntersect(ByVal xi As Single, ByVal yi As Single, ByVal xj As Single, ByVal yj As Single, ByVal c As Single) As Single
        ' Linear interpolation of the x at which the segment (xi,yi)–(xj,yj) reaches height c:
        ' (0,0)–(4,2) at c = 1 gives 2. Equal yi and yj divide by zero, which for Single gives
        ' infinity or NaN rather than an exception.
        Return xi + (xj - xi) * (c - yi) / (yj - yi)
    End Function

    ''' <summary>
    ''' Winding test on band points (indices into xb/yb/zb, not node indices). For example, points
    ''' (0,0,0), (1,0,0) and (0,1,0) with n = (0,0,1) give 1, so the result is True; a zero
    ''' projection, as for a degenerate triangle, gives False.
    ''' </summary>
    Public Function TriangleCulling(ByVal i0 As Integer, ByVal i1 As Integer, ByVal i2 As Integer, ByVal n As Vector3F) As Boolean
        'Supppose we have a triangle with points p0 p1 p2
        ' v1=p1-p0
        ' v2=p2-p0
        'if DOT((v1xv2),n) > 0 this means that the trialngle has counter-colckwise order, otherwise
        'it has clockwise order

        Dim v1 As New Vector3F(xb(i1) - xb(i0), yb(i1) - yb(i0), zb(i1) - zb(i0))
        Dim v2 As New Vector3F(xb(i2) - xb(i0), yb(i2) - yb(i0), zb(i2) - zb(i0))

        'projection of v1xv2 on the normal
        Dim zz = v1.CrossProduct(v2).ScalarProduct(n)
        If zz > 0 Then
            Return True
        End If
        Return False
    End Function

#End Region

#Region "2D helper funcitons"

    ''' <summary>
    ''' Opacity for 2D output. Trace polygons get 90, while polygons without a source element or
    ''' with a selected element get 255. Body and Panel elements use the view's masonry alpha when
    ''' it is enabled, and all others get 255. The Nothing check comes before any use of
    ''' SourceElement.Type.
    ''' </summary>
    Public Function GetAlpha() As Byte

        If Me.SourceTrace IsNot Nothing Then
            Return 90
        End If

        If SourceElement Is Nothing Then
            Return 255
        Else
            If SourceElement.Selected Then
                Return 255
            End If
        End If

        If SourceElement.Type = ElementType.Body Or SourceElement.Type = ElementType.Panel Then
            If model.ViewOptions.ApplyMasonryAlpha Then
                Return model.ViewOptions.MasonryAlpha
            Else
                Return 255
            End If
        Else
            Return 255
        End If
    End Function

    ''' <summary>
    ''' True only for trace polygons that represent the drawing itself.
    ''' </summary>
    Public Function IsTracePlane() As Boolean
        If Me.SourceTrace Is Nothing Then
            Return False
        End If
        If Me.WhatsInSourceElement = WhatsInSourceElementType.ElementDrawing Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' True only for trace polygons that represent a tie key.
    ''' </summary>
    Public Function IsTraceTieKey() As Boolean
        If Me.SourceTrace Is Nothing Then
            Return False
        End If
        If Me.WhatsInSourceElement = WhatsInSourceElementType.TraceTieKey Then
            Return True
        End If
        Return False
    End Function

#End Region

End Class
