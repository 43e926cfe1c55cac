' Models a line load as a two-point segment that draws itself as a filled band beside the line. It
' stores itself as a bracketed run of tagged binary values, and a typed collection holds these
' loads. Draw takes its pens and brushes from ParentWall, which is taken from Parent when the
' object is built. Serialize and inSerialize share the tag codes 1 to 5, so a change to one must
' be matched in the other.
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Image
Imports System.Drawing.Drawing2D
Imports System.IO
Imports BaseLyr

Public Class TDBLineLoad
    Inherits TDBObjectLine

    'File format
    Private Const BFILE_POINT0_X As Byte = 1
    ''' <summary>
    ''' On reading, a point is built when its Y tag arrives, using the X read before it, so each X
    ''' must be written ahead of its Y.
    ''' </summary>
    Private Const BFILE_POINT0_Y As Byte = 2
    Private Const BFILE_POINT1_X As Byte = 3
    Private Const BFILE_POINT1_Y As Byte = 4
    Private Const BFILE_FORMAT As Byte = 5
    Public ToBeRemoved As Boolean
    ''' <summary>
    ''' Declared as Object, so the pen and brush members Draw reads from it are resolved late, at
    ''' run time.
    ''' </summary>
    Public ParentWall As Object
    ''' <summary>Tipologia del carico.</summary>
    Public LoadCombo As LoadCombo
    ''' <summary>Carico posto in un macroelemento con ${Macro.TypeName} equals "LineLoad".</summary>
    Public LineLoad As LineLoad

    ''' <summary>Pannelli moderni.</summary>
    Public MeshPanels As TDBMeshLineCollection

    Public Sub New(ByVal parent_ As TDB, ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single)
        MyBase.New(parent_, x0, y0, x1, y1)
        ' ParentWall is copied from Parent once, here, and is not refreshed if Parent changes
        ' later.
        ParentWall = Me.Parent
        Me.LoadCombo = Nothing
        MeshPanels = New TDBMeshLineCollection
    End Sub

    Public Sub New(ByVal model_ As Model)
        MyBase.New(model_)
        ParentWall = Me.Parent
        Me.LoadCombo = Nothing
        MeshPanels = New TDBMeshLineCollection
    End Sub

    Public Overrides Function Type() As TDBObjectType
        Return TDBObjectType.LineLoad
    End Function

    Public Sub Draw(ByVal gr As Graphics)
        Const ARROW As Single = 50
        Dim uRotated0, uYellow1, uYellow0, cRotationAxis As Vector3F
        Dim pp() As Point
        If Visible = True Then

            ' The offset direction comes from the Z unit vector and the segment vector, and is
            ' then scaled to ARROW (50 units). For example, with p0=(0,0), p1=(100,0) and an
            ' offset of (0,50), the polygon is (0,0),(100,0),(100,50),(0,50).
            cRotationAxis = New Vector3F(p1.Point, p0.Point)
            uRotated0 = UtilBase.RightHandTriad(New Vector3F(0, 0, 1), cRotationAxis)
            uRotated0.ScaleTo(ARROW)
            uYellow1 = New Vector3F(p1.Point, 0)
            uYellow1.Sum(uRotated0)
            uYellow0 = New Vector3F(p0.Point, 0)
            uYellow0.Sum(uRotated0)

            ReDim pp(3)

            pp(0) = New Point(p0.x, p0.y)
            pp(1) = New Point(p1.x, p1.y)
            pp(2) = New Point(uYellow1.x, uYellow1.y)
            pp(3) = New Point(uYellow0.x, uYellow0.y)

            ' A highlighted load gets an extra line drawn first with the highlighted pen. The
            ' selection branch below then replaces the pen, so the final outline uses the selected
            ' or normal pen.
            If Highlighted Then
                Adopt(ParentWall.LineLoadHighlightedPen, ParentWall.LineLoadHighlightedPenrw, False, -1.0F)

                gr.DrawLine(Me.Pen, p0.x, p0.y, p1.x, p1.y)
            End If
            If Selected = True Then
                Adopt(ParentWall.LineLoadSelectedPen, ParentWall.LineLoadSelectedPenRW, False, -1.0F)
                Adopt(ParentWall.LineLoadSelectedBrush)
            Else
                ' The pen is the same in both branches; only the fill changes, taken from the
                ' format's brush when a format is set.
                If Format IsNot Nothing Then
                    Adopt(ParentWall.LineLoadNormalPen, ParentWall.LineLoadNormalPenRW, False, -1.0F)
                    Adopt(Format.ObjectBrush)
                Else
                    Adopt(ParentWall.LineLoadNormalPen, ParentWall.LineLoadNormalPenRW, False, -1.0F)
                    Adopt(ParentWall.LineLoadNormalBrush)
                End If
            End If

            ' This runs after the selection choice, so the highlighted brush wins over both the
            ' selected fill and the format fill.
            If Highlighted Then Adopt(ParentWall.LineLoadHighlightedBrush)

            ' When no pen has been adopted, neither the fill nor the outline is drawn.
            If Pen IsNot Nothing Then
                gr.FillPolygon(Me.Brush, pp)
                gr.DrawLine(Pen, p0.x, p0.y, p1.x, p1.y)
            End If
        End If
    End Sub

    Public Function IsDiffer() As Boolean
        Return False
    End Function

    Public Sub Serialize(ByVal nfile As FileStream, ByVal binary As Boolean)
        FileUtilities.BDataFileBracketAdd(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_POINT0_X, p0.x)
        FileUtilities.BinaryWrite(nfile, BFILE_POINT0_Y, p0.y)
        FileUtilities.BinaryWrite(nfile, BFILE_POINT1_X, p1.x)
        FileUtilities.BinaryWrite(nfile, BFILE_POINT1_Y, p1.y)
        If Format IsNot Nothing Then
            ' The format is written as its index only when one is set, so a record may end right
            ' after the four coordinates.
            FileUtilities.BinaryWrite(nfile, BFILE_FORMAT, Format.Index)
        End If
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Reads tagged values until the closing bracket. An unknown tag raises error 200, and a format
    ''' index is resolved through the model's PastableFormatCollection.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As FileStream)
        Dim c As Byte
        Dim x0 As Single
        Dim y0 As Single
        Dim x1 As Single
        Dim y1 As Single

        FileUtilities.BFileCheckAdd(nfile)
        Do
            c = BinRead.GetCode(nfile)
            Select Case c

                Case FileUtilities.BDATAFILE_BRACKET_CLOSE : Exit Do

                Case BFILE_POINT0_X : x0 = BinRead.GetSingle(nfile)

                Case BFILE_POINT0_Y
                    y0 = BinRead.GetSingle(nfile)
                    p0 = New TDBPoint(x0, y0, 0, False)

                Case BFILE_POINT1_X : x1 = BinRead.GetSingle(nfile)

                Case BFILE_POINT1_Y
                    y1 = BinRead.GetSingle(nfile)
                    p1 = New TDBPoint(x1, y1, 0, False)

                Case BFILE_FORMAT
                    Format = model.Elements.FrameTemplates.PastableFormatCollection(BinRead.GetInteger(nfile))

                Case Else
                    Error 200

            End Select
        Loop
        ' Reads one more code after the closing bracket, so the stream ends up positioned past it.
        c = BinRead.GetCode(nfile)
    End Sub
End Class

Public Class TDBLineLoadCollection
    Inherits TDBObjectLineCollection

    Public Sub Add(ByVal TDBLineLoad As TDBLineLoad)
        List.Add(TDBLineLoad)
    End Sub

    ''' <summary>
    ''' Casts the stored entry back to TDBLineLoad, so an entry of any other type added through the
    ''' base list fails here.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As TDBLineLoad
        Get
            Return CType(List(index), TDBLineLoad)
        End Get
    End Property

    ''' <summary>
    ''' Indexed access that can also replace an entry; the getter goes through Item.
    ''' </summary>
    Public Property TDBLineLoadCollection(ByVal index As Integer) As TDBLineLoad
        Get
            Return Item(index)
        End Get
        Set(ByVal Value As TDBLineLoad)
            List(index) = Value
        End Set
    End Property

End Class
