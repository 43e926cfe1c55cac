' Holds the 3D database's load objects and a few drawing and selection helpers, each with a typed
' collection. TDBPointLoad keeps a load position (p0, p1) and a direction Dir in the coordinates
' of its wall. It draws itself as arrows and reads and writes its fields as tagged binary values
' between bracket markers. Once UpdateGlobal has filled GlobalPoint and GlobalDir, it attaches
' PointLoad objects to the frame, panel or body node that its point coincides with. TDBLateralLoad
' links a floor load area to an optional height-dependent multiplier and uses the same tagged file
' format. SelectableObject, TDBSimpleLine and TDBSprite are plain holders for hit rectangles,
' point pairs and filled polygons.
Imports BaseLyr
Imports System.IO
Imports System.Windows.Forms
Imports ThemeManagementUI

'IN QUESTO MODULO E RACCOLTA LA DEFINIZIONE DELLE CLASSI DEL DATABASE 3D
'       LE CLASSI HANNO UN TIPO TDB--XXXX E POSSONO AVERE DEI METODI DI ACCESSO
'       TDB  (TRIDimDatabase)

'definizione degli Objects necessari al database

Public Class TDBPointLoad
    Inherits TDBObjectLine

    ''' <summary>
    ''' Each tag is written before its value by Serialize and matched by inSerialize, so a tag's
    ''' number must stay fixed for saved files to load. The read loop stops at the first code equal
    ''' to FileUtilities.BDATAFILE_BRACKET_CLOSE, so a tag with that value would end the read early.
    ''' </summary>
    Private Const BFILE_POINT0_X As Byte = 1
    Private Const BFILE_POINT0_Y As Byte = 2
    Private Const BFILE_POINT1_X As Byte = 3
    Private Const BFILE_POINT1_Y As Byte = 4
    Private Const BFILE_FORMAT As Byte = 5

    Private Const BFILE_DIRX As Byte = 6
    Private Const BFILE_DIRY As Byte = 7
    Private Const BFILE_DIRZ As Byte = 8
    Private Const BFILE_TRACTION As Byte = 9
    Private Const BFILE_GLOBALPOINT As Byte = 10
    Private Const BFILE_GLOBALDIR As Byte = 11
    Private Const BFILE_WALL As Byte = 12
    Private Const BFILE_LoadCondition As Byte = 13 'Condizione di Carico passata dall'utente
    Private Const BFILE_Value As Byte = 14

    ''' <summary>
    ''' Direction of the load: a normalized in-plane vector from p0 toward p1, or (0,0,1) when the
    ''' two points coincide. The sign of z and the x/y parts decide which arrows Draw paints.
    ''' </summary>
    Public Dir As Vector3F
    ''' <summary>
    ''' The constructors store a Wall here. Positions in p0 and p1 are in this surface's reference
    ''' system, and FindPanel and UpdateGlobal convert through it.
    ''' </summary>
    Public Wall As Surface

    ''' <summary>
    ''' When True, Draw points the arrow away from the load point rather than toward it.
    ''' </summary>
    Public TractionLoad As Boolean
    ''' <summary>
    ''' Global-frame copies of p0 and Dir, filled by UpdateGlobal. LoadFrame and the body branch of
    ''' LoadPanel read them, and IsInWall rebuilds p0 from GlobalPoint.
    ''' </summary>
    Public GlobalPoint As Vector3F
    Public GlobalDir As Vector3F

    Public Index As Integer 'questa deve essere settata nel database prima di caricare il datasource

    ''' <summary>
    ''' Set by the second constructor or read from file. When it is set and Format is Nothing,
    ''' IsDisp is True and Draw uses green shades.
    ''' </summary>
    Public LoadCondition As LoadCondition
    Public Value As Single

    'Load dal database
    Public Sub New(ByVal w As Wall, ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal _format As LoadPoint)
        ' If the model has no load point formats, Format is not assigned. Otherwise the given
        ' format is used, or the first one in the collection when none is passed.
        MyBase.New(w.Model, x0, y0, x1, y1)



        If Model.Elements.LoadPoints.Count > 0 Then
            If _format Is Nothing Then
                Me.Format = Me.Model.Elements.LoadPoints.LoadPointCollection(0)
            Else
                Me.Format = _format
            End If
        End If

        ' Points within tolerance 1 of each other mean a vertical load. Otherwise, for p0 (0,0)
        ' and p1 (30,40), the raw direction (30,40,0) is normalized before storing.
        If p0.IsCoincidentWith(p1, 1) Then
            Dir = New Vector3F(0, 0, 1)
        Else
            Dir = New Vector3F(p1.x - p0.x, p1.y - p0.y, 0)
            Dir.Normalize()
        End If


        Wall = w

    End Sub

    ''' <summary>
    ''' Used for loads tied to a user load condition and value. It does not touch Format, so IsDisp
    ''' depends on whatever Format the base class holds.
    ''' </summary>
    Public Sub New(ByVal w As Wall, ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal LCond As LoadCondition, ByVal _value As Single)
        MyBase.New(w.Model, x0, y0, x1, y1)
        Me.LoadCondition = LCond
        Me.Value = _value

        If p0.IsCoincidentWith(p1, 1) Then
            Dir = New Vector3F(0, 0, 1)
        Else
            Dir = New Vector3F(p1.x - p0.x, p1.y - p0.y, 0)
            Dir.Normalize()
        End If
        Wall = w

    End Sub


    ''' <summary>
    ''' Used before inSerialize. Wall, points and direction all come from the stream afterwards;
    ''' here only a new TDB is made the Parent.
    ''' </summary>
    Public Sub New(ByVal model_ As Model)
        MyBase.New(model_)
        Parent = New TDB
    End Sub


    Public Overrides Function Type() As TDBObject.TDBObjectType
        Return TDBObject.TDBObjectType.RefLine
    End Function


    ''' <summary>
    ''' Chooses a brush by selection state, then paints a Z arrow for the vertical part and a
    ''' 100-unit arrow for the in-plane part. A load with both parts shows both arrows.
    ''' </summary>
    Public Sub Draw(ByVal gr As System.Drawing.Graphics, Optional ByVal OnlyArrow As Boolean = False)
        If Me.Model Is Nothing Then Exit Sub

        Dim x0 As Single = p0.x
        Dim y0 As Single = p0.y
        Dim length As Single = 100

        ' Each branch first adopts the plain load colour, then replaces it with a green shade when
        ' IsDisp is True.
        If Selected Then
            Me.Adopt(New System.Drawing.SolidBrush(System.Drawing.Color.Brown))

            ' For double load 
            If (IsDisp()) Then Me.Adopt(New System.Drawing.SolidBrush(System.Drawing.Color.DarkGreen))

        ElseIf Highlighted Then
            Me.Adopt(New System.Drawing.SolidBrush(System.Drawing.Color.Orange))

            ' For double load 
            If (IsDisp()) Then Me.Adopt(New System.Drawing.SolidBrush(System.Drawing.Color.YellowGreen))
        Else
            Me.Adopt(New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(100, System.Drawing.Color.Red)))

            ' For double load 
            If (IsDisp()) Then Me.Adopt(New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(100, System.Drawing.Color.Green)))
        End If

        ' Per proiezioni di carichi puntuali Dir è già settato
        If Dir.z <> 0 Then
            ' The arrow is 20 units long and points up or down by the sign of Dir.z.
            UtilDrawing.DrawZArrow(gr, New TDBPoint(x0, y0, 0, False).Point, 20, Math.Sign(Dir.z), Me.Brush)
        End If

        ' Revisione per Carichi Puntuali
        If Dir.x <> 0 Or Dir.y <> 0 Then
            If Not TractionLoad Then
                UtilDrawing.DrawArrow(gr, New Vector2F(x0, y0, 0, False).Summed(New Vector2F(-Dir.x, -Dir.y, 0, False).MultipliedBy(length)), New Vector2F(x0, y0, 0, False), 0.2, -0.2, -0.12, Me.Brush, System.Drawing.Pens.White)


            Else
                ' Traction Load
                UtilDrawing.DrawArrow(gr, New Vector2F(x0, y0, 0, False), New TDBPoint(x0, y0, 0, False).Point.Summed(New Vector2F(Dir.x, Dir.y, 0, False).MultipliedBy(length)), 0.2, -0.2, -0.12, Me.Brush, System.Drawing.Pens.White)

            End If
        End If


    End Sub


    ''' <summary>
    ''' Fields go between a bracket-open and bracket-close marker. Format and LoadCondition are
    ''' written only when set, so reading a file that lacks them leaves those members as they were.
    ''' </summary>
    Public Sub Serialize(ByVal nfile As FileStream, ByVal binary As Boolean)

        FileUtilities.BDataFileBracketAdd(nfile)

        ' The wall is stored by its ModelIndex, and inSerialize uses the value as an index into
        ' Model.Elements.Walls.WallCollection.
        FileUtilities.BinaryWrite(nfile, BFILE_WALL, Wall.ModelIndex)
        FileUtilities.BinaryWrite(nfile, BFILE_POINT0_X, p0.x)
        FileUtilities.BinaryWrite(nfile, BFILE_POINT0_Y, p0.y)
        FileUtilities.BinaryWrite(nfile, BFILE_POINT1_X, p1.x)
        FileUtilities.BinaryWrite(nfile, BFILE_POINT1_Y, p1.y)
        If Not Format Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_FORMAT, Format.Index)
        End If

        FileUtilities.BinaryWrite(nfile, BFILE_DIRX, Dir.x)
        FileUtilities.BinaryWrite(nfile, BFILE_DIRY, Dir.y)
        FileUtilities.BinaryWrite(nfile, BFILE_DIRZ, Dir.z)
        FileUtilities.BinaryWrite(nfile, BFILE_TRACTION, TractionLoad)
        FileUtilities.BinaryWrite(nfile, BFILE_GLOBALPOINT, GlobalPoint)
        FileUtilities.BinaryWrite(nfile, BFILE_GLOBALDIR, GlobalDir)
        'For user selection of Load Condition 
        If Not LoadCondition Is Nothing Then
            Dim idx As Integer = Me.Model.Finder.FindLoadConditionIndex(LoadCondition)
            ' A load condition that the finder cannot locate (negative index, e.g. -1) is saved as
            ' index 1.
            idx = If(idx < 0, 1, idx)
            FileUtilities.BinaryWrite(nfile, BFILE_LoadCondition, idx)
        End If
        FileUtilities.BinaryWrite(nfile, BFILE_Value, Value)

        FileUtilities.BDataFileBracketClose(nfile)

    End Sub

    ''' <summary>
    ''' Reads tagged values in any order until the bracket-close code; an unknown tag raises error
    ''' 200. Fields absent from the file keep their current values, and missing Dir components
    ''' default to 0.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As FileStream)

        FileUtilities.BFileCheckAdd(nfile)

        Dim q As Byte
        Dim x0, y0, x1, y1, dirx, diry, dirz As Single

        Do
            q = BinRead.GetCode(nfile)
            If q = FileUtilities.BDATAFILE_BRACKET_CLOSE Then Exit Do

            Select Case q

                Case BFILE_WALL
                    Wall = Model.Elements.Walls.WallCollection(BinRead.GetInteger(nfile))

                Case BFILE_POINT0_X
                    x0 = BinRead.GetSingle(nfile)

                Case BFILE_POINT0_Y
                    y0 = BinRead.GetSingle(nfile)
                    ' p0 is built when the Y tag arrives, using the last X read. X must therefore
                    ' precede Y in the stream, as Serialize writes them; p1 follows the same rule.
                    p0 = New TDBPoint(x0, y0, 0, False)

                Case BFILE_POINT1_X
                    x1 = BinRead.GetSingle(nfile)

                Case BFILE_POINT1_Y
                    y1 = BinRead.GetSingle(nfile)
                    p1 = New TDBPoint(x1, y1, 0, False)

                Case BFILE_FORMAT
                    Format = Model.Elements.LoadPoints.LoadPointCollection(BinRead.GetInteger(nfile))
                Case BFILE_DIRX
                    dirx = BinRead.GetSingle(nfile)

                Case BFILE_DIRY
                    diry = BinRead.GetSingle(nfile)

                Case BFILE_DIRZ
                    dirz = BinRead.GetSingle(nfile)

                Case BFILE_TRACTION
                    TractionLoad = BinRead.GetBoolean(nfile)

                Case BFILE_GLOBALPOINT
                    GlobalPoint = BinRead.GetVector3F(nfile)

                Case BFILE_GLOBALDIR
                    GlobalDir = BinRead.GetVector3F(nfile)

                Case BFILE_LoadCondition
                    Me.LoadCondition = Me.Model.Elements.LoadConditions.LoadConditionCollection(BinRead.GetInteger(nfile))

                Case BFILE_Value
                    Value = BinRead.GetSingle(nfile)

                Case Else
                    Error 200

            End Select

        Loop

        ' Reads and discards one more code after the close marker.
        q = BinRead.GetCode(nfile)

        ' Dir is assembled only after the loop, because its three components arrive as separate
        ' tags.
        Dir = New Vector3F(dirx, diry, dirz)


    End Sub

    ''' <summary>
    ''' Searches the frames of the first wall in the model's collection, not Me.Wall, for a node at
    ''' GlobalPoint, so UpdateGlobal must have run first. On a match it places a coefficient-1
    ''' PointLoad on that node and returns True; otherwise it returns False and changes nothing.
    ''' </summary>
    Public Function LoadFrame() As Boolean
        Dim nodeIndex As Integer
        Dim f As Frame = Me.FindFrame(Model.Elements.Walls.WallCollection(0), GlobalPoint, nodeIndex)
        If f Is Nothing Then Return False
        Dim pl As New PointLoad(Me, 1, Nothing)
        f.PointLoad(nodeIndex) = pl
        Return True
    End Function

    ''' <summary>
    ''' Finds the panel or body having a node at p0 (wall coordinates) and attaches loads to it. It
    ''' records this object as a source of the element's forces and returns True; it returns False
    ''' when no element matches.
    ''' </summary>
    Public Function LoadPanel() As Boolean
        Dim nodeIndex As Integer
        Dim f As FaceElement = Me.FindPanel(nodeIndex)
        Dim pl As PointLoad

        If f Is Nothing Then Return False

        If TypeOf (f) Is Panel Then
            ' Every panel node gets a new PointLoad, with argument 1 for the matched node and 0
            ' for the rest. The load goes into AppliedForces or AppliedDisps according to its
            ' Displacement flag. An existing entry is replaced only when the new load's
            ' FormatCoefficient is positive, so zero-coefficient loads fill only empty slots.
            For n As Integer = 0 To f.Node.Count - 1
                pl = New PointLoad(Me, If(nodeIndex = n, 1, 0), Nothing)

                If f.AppliedForces(n) Is Nothing OrElse pl.FormatCoefficient > 0 Then
                    If Not pl.Displacement Then f.AppliedForces(n) = pl
                End If

                If f.AppliedDisps(n) Is Nothing OrElse pl.FormatCoefficient > 0 Then
                    If pl.Displacement Then f.AppliedDisps(n) = pl
                End If

            Next
        ElseIf TypeOf f Is Body AndAlso Me.LoadCondition Is Nothing Then
            'gestione dei carichi di volume assegnati come carichi puntuali sulla geometria
            'che per ora lo forziamo a systemelements 

            'Carico puntale formato da un vettore di solo momento
            Dim pl1 As PointLoad
            ' Slot 0 gets the load itself. A body matched while LoadCondition is set goes through
            ' neither branch but is still recorded as a source below.
            pl1 = New PointLoad(Me, 1, Nothing)
            f.AppliedForces(0) = pl1

            'Vettore dal baricentro al punto di applicazione
            Dim vm As Vector3F = New Vector3F(New Vector3F(CType(f, Body).xG, CType(f, Body).yG, CType(f, Body).zG), Me.GlobalPoint)
            ' The second load comes from GlobalDir crossed with the vector between the body's
            ' centroid (xG,yG,zG) and GlobalPoint. For GlobalDir (0,0,1) and that vector (2,0,0),
            ' the product is (0,2,0) with magnitude 2.
            Dim v As Vector3F = Me.GlobalDir.CrossProduct(vm)
            Dim pl2 As PointLoad = New PointLoad(Me, v.Abs, v.Normalize)


            f.AppliedForces(1) = pl2
        End If

        ' AppliedForcesSource keeps only the latest load, while AppliedForcesSources accumulates
        ' every load applied. A second call on the same load therefore adds it twice.
        f.AppliedForcesSource = Me
        f.AppliedForcesSources.Add(Me)

        Return True

    End Function


    ''' <summary>
    ''' Returns the first frame, in collection order, with a node within 0.01 of p0. It writes that
    ''' node's position to nodeindex and leaves nodeindex untouched when nothing matches.
    ''' </summary>
    Public Function FindFrame(ByVal wall As Wall, ByVal p0 As Vector3F, ByRef nodeindex As Integer) As Frame
        Dim f As Frame
        For Each f In wall.Elements.Frames
            For n As Integer = 0 To f.Node.Count - 1
                If p0.IsCoincidentWith(f.Node(n).GetAsVector3F(), 0.01F) Then
                    nodeindex = n
                    Return f
                End If
            Next
        Next
        Return Nothing
    End Function


    ''' <summary>
    ''' Panels are searched before bodies, so a point shared by both returns the panel. Each node is
    ''' converted from global to wall coordinates before comparing with p0 at tolerance 0.01, and
    ''' nodeindex is left unchanged on a miss.
    ''' </summary>
    Public Function FindPanel(ByRef nodeindex As Integer) As FaceElement
        Dim p As Panel
        Dim b As Body

        '1) check Panel
        For Each p In Me.Wall.Elements.Panels
            For n As Integer = 0 To p.Node.Count - 1
                If p0.IsCoincidentWith(Me.Wall.ConvertFromGlobalToWB(p.Node(n).GetAsVector3F()), 0.01F) Then

                    nodeindex = n
                    Return p
                End If
            Next

        Next

        '2) checkBody
        For Each b In Me.Wall.Elements.Bodies
            For n As Integer = 0 To b.Node.Count - 1
                If p0.IsCoincidentWith(Me.Wall.ConvertFromGlobalToWB(b.Node(n).GetAsVector3F()), 0.01F) Then

                    nodeindex = n
                    Return b
                End If
            Next
        Next

        Return Nothing
    End Function

    Public Sub UpdateGlobal()
        ' Only p0 is converted, at z = 0. Dir goes through ConvertDispToGlobal because it is a
        ' direction, not a location.
        GlobalPoint = Wall.GetReferenceSystem.ConvertToGlobal(New Vector3F(p0.x, p0.y, 0))
        GlobalDir = Wall.GetReferenceSystem.ConvertDispToGlobal(Dir)
    End Sub

    ''' <summary>
    ''' Accepts the wall when GlobalPoint lies within 1 unit of its plane. On success p0 is
    ''' overwritten with the local coordinates, while the Wall field is not changed.
    ''' </summary>
    Public Function IsInWall(ByVal w As Surface) As Boolean
        Dim res As Vector3F = w.ConvertToLocal(GlobalPoint)
        If Math.Abs(res.z) > 1 Then Return False
        p0.SetFromVector3F(res)
        Return True
    End Function

    Public Function IsDisp() As Boolean
        ' Format Nothing with a LoadCondition set marks the second kind of load that Draw colours
        ' green.
        Return (Format Is Nothing) AndAlso (LoadCondition IsNot Nothing)
    End Function

End Class

''' <summary>
''' Typed wrapper that casts list entries to TDBPointLoad on read.
''' </summary>
Public Class TDBPointLoadCollection
    Inherits TDBObjectLineCollection


    Public Sub Add(ByVal TDBPointLoad As TDBPointLoad)
        Me.List.Add(TDBPointLoad)
    End Sub

    Default Public Property TDBPointLoadCollection(ByVal index As Integer) As TDBPointLoad
        Get
            Return CType(Me.List(index), TDBPointLoad)
        End Get
        Set(ByVal Value As TDBPointLoad)
            Me.List(index) = Value
        End Set
    End Property

    Public Function Contains(ByRef e As Object) As Boolean
        Return List.Contains(e)
    End Function

    Public Sub RemoveObject(ByVal e As Object)
        List.Remove(e)
    End Sub

End Class


''' <summary>
''' Lateral load that points at a floor load area and carries an optional linear height multiplier
''' and an optional height interval.
''' </summary>
Public Class TDBLateralLoad
    Private Const BFILE_LOAD As Byte = 1
    Private Const BFILE_Z1 As Byte = 2
    Private Const BFILE_Z2 As Byte = 3
    Private Const BFILE_MULT1 As Byte = 4
    Private Const BFILE_MULT2 As Byte = 5
    Private Const BFILE_ONLYINTERVAL As Byte = 6
    Private Const BFILE_ZINTERVAL1 As Byte = 7
    Private Const BFILE_ZINTERVAL2 As Byte = 8
    Private Const BFILE_LINEAR As Byte = 9
    Private Const BFILE_VERSE As Byte = 10

    Public model As Model

    ''' <summary>
    ''' Saved by its Index and resolved back through model.Elements.FloorLoadAreas.
    ''' </summary>
    Public Load As FLArea
    Public Linear As Boolean
    Public Z1, Z2 As Single
    Public Mult1, Mult2 As Single
    Public OnlyInterval As Boolean
    Public ZInterval1, ZInterval2 As Single
    Public Verse As Boolean 'se è true i carichi vengono automaticamente caricati secondo il Local Z del pannello con un verso contrario

    ''' <summary>
    ''' Used before inSerialize; every other field keeps its type default until read.
    ''' </summary>
    Public Sub New(ByVal m As Model)
        model = m
    End Sub

    ''' <summary>
    ''' Defaults: constant multiplier (Linear False, pairs (0,1) and (1,1)), interval 0 to 300 with
    ''' OnlyInterval off, and Verse off.
    ''' </summary>
    Public Sub New(ByVal m As Model, ByVal load_ As FLArea)
        model = m
        Me.Load = load_
        Linear = False
        Z1 = 0
        Z2 = 1
        Mult1 = 1
        Mult2 = 1
        OnlyInterval = False
        ZInterval1 = 0
        ZInterval2 = 300
        Verse = False
    End Sub

    ''' <summary>
    ''' Note the argument order z1, mult1, z2, mult2. It turns Linear on and leaves the interval
    ''' off.
    ''' </summary>
    Public Sub New(ByVal m As Model, ByVal load_ As FLArea, ByVal z1_ As Single, ByVal mult1_ As Single, ByVal z2_ As Single, ByVal mult2_ As Single)
        model = m
        Me.Load = load_
        Linear = True
        Z1 = z1_
        Z2 = z2_
        Mult1 = mult1_
        Mult2 = mult2_
        OnlyInterval = False
        ZInterval1 = 0
        ZInterval2 = 300
        Verse = False
    End Sub


    Public Sub New(ByVal other As TDBLateralLoad)

        CopyFrom(other)

    End Sub

    ''' <summary>
    ''' Assigns every field from other, including model and Load.
    ''' </summary>
    Public Sub CopyFrom(ByVal other As TDBLateralLoad)
        model = other.model

        Me.Load = other.Load
        Me.Linear = other.Linear
        Me.Z1 = other.Z1
        Me.Z2 = other.Z2
        Me.Mult1 = other.Mult1
        Me.Mult2 = other.Mult2
        Me.OnlyInterval = other.OnlyInterval
        Me.ZInterval1 = other.ZInterval1
        Me.ZInterval2 = other.ZInterval2
        Me.Verse = other.Verse
    End Sub


    ''' <summary>
    ''' Load is written only when set; every other field is always written.
    ''' </summary>
    Public Sub Serialize(ByVal nfile As FileStream)

        FileUtilities.BDataFileBracketAdd(nfile)

        If Not Load Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_LOAD, Load.Index)
        End If
        FileUtilities.BinaryWrite(nfile, BFILE_LINEAR, Linear)
        FileUtilities.BinaryWrite(nfile, BFILE_Z1, Z1)
        FileUtilities.BinaryWrite(nfile, BFILE_Z2, Z2)
        FileUtilities.BinaryWrite(nfile, BFILE_MULT1, Mult1)
        FileUtilities.BinaryWrite(nfile, BFILE_MULT2, Mult2)
        FileUtilities.BinaryWrite(nfile, BFILE_ONLYINTERVAL, OnlyInterval)
        FileUtilities.BinaryWrite(nfile, BFILE_ZINTERVAL1, ZInterval1)
        FileUtilities.BinaryWrite(nfile, BFILE_ZINTERVAL2, ZInterval2)
        FileUtilities.BinaryWrite(nfile, BFILE_VERSE, Verse)

        FileUtilities.BDataFileBracketClose(nfile)

    End Sub



    ''' <summary>
    ''' Uses the same tagged-loop format as TDBPointLoad.inSerialize. model must already be set
    ''' because the BFILE_LOAD case looks up its floor load areas.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As FileStream)

        FileUtilities.BFileCheckAdd(nfile)

        Dim q As Byte
        Do
            q = BinRead.GetCode(nfile)
            If q = FileUtilities.BDATAFILE_BRACKET_CLOSE Then Exit Do

            Select Case q
                Case BFILE_LOAD
                    Load = model.Elements.FloorLoadAreas.FLAreaCollection(BinRead.GetInteger(nfile))
                Case BFILE_LINEAR
                    Linear = BinRead.GetBoolean(nfile)
                Case BFILE_Z1
                    Z1 = BinRead.GetSingle(nfile)
                Case BFILE_Z2
                    Z2 = BinRead.GetSingle(nfile)
                Case BFILE_MULT1
                    Mult1 = BinRead.GetSingle(nfile)
                Case BFILE_MULT2
                    Mult2 = BinRead.GetSingle(nfile)
                Case BFILE_ONLYINTERVAL
                    OnlyInterval = BinRead.GetBoolean(nfile)
                Case BFILE_ZINTERVAL1
                    ZInterval1 = BinRead.GetSingle(nfile)
                Case BFILE_ZINTERVAL2
                    ZInterval2 = BinRead.GetSingle(nfile)
                Case BFILE_VERSE
                    Verse = BinRead.GetBoolean(nfile)


                Case Else
                    Error 200

            End Select

        Loop

        ' Reads and discards one more code after the close marker.
        q = BinRead.GetCode(nfile)

    End Sub


    ''' <summary>
    ''' When Linear is False the multiplier is always 1. Otherwise UtilBase.LinearY computes it
    ''' from the (Z1,Mult1) and (Z2,Mult2) pairs.
    ''' </summary>
    Public Function GetZMultiplier(ByVal z As Single) As Single
        If Linear = False Then Return 1
        Return UtilBase.LinearY(Z1, Mult1, Z2, Mult2, z)
    End Function

    Public Function IsEqual(ByVal other As TDBLateralLoad) As Boolean

        ' Load is compared by reference and the Single fields by exact equality, so 1.0 and 0.9999
        ' count as different.
        If Not Me.Load Is other.Load Then Return False

        If Not Me.Linear = other.Linear Then Return False

        ' The Z/Mult pairs matter only when Linear is True, matching GetZMultiplier. Likewise
        ' the interval bounds are compared only when OnlyInterval is True.
        If Me.Linear Then
            If Not Me.Z1 = other.Z1 Then Return False
            If Not Me.Z2 = other.Z2 Then Return False
            If Not Me.Mult1 = other.Mult1 Then Return False
            If Not Me.Mult2 = other.Mult2 Then Return False
        End If


        If Not Me.OnlyInterval = other.OnlyInterval Then Return False

        If Me.OnlyInterval Then
            If Not Me.ZInterval1 = other.ZInterval1 Then Return False
            If Not Me.ZInterval2 = other.ZInterval2 Then Return False
        End If

        ' Verse is always compared, whatever the Linear and OnlyInterval settings are.
        If Not Me.Verse = other.Verse Then Return False

        Return True

    End Function

End Class


Public Class TDBLateralLoadCollection
    Inherits TDBObjectLineCollection

    Public Sub Add(ByVal TDBWindLoad As TDBLateralLoad)
        Me.List.Add(TDBWindLoad)
    End Sub

    Default Public Property TDBLateralLoadCollection(ByVal index As Integer) As TDBLateralLoad
        Get
            Return CType(Me.List(index), TDBLateralLoad)
        End Get
        Set(ByVal Value As TDBLateralLoad)
            Me.List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns True at the first entry with a Load, and False for an empty collection or one where
    ''' every Load is Nothing.
    ''' </summary>
    Public Function SomeNotNothing() As Boolean
        Dim t As TDBLateralLoad
        For Each t In Me.List
            If Not t.Load Is Nothing Then Return True
        Next
        Return False
    End Function
End Class


'definizione di classi di servizio quali oggetti di selezione e polilinee 3d

Public Class SelectableObject
    ''' <summary>
    ''' Screen rectangle used for hit testing, plus the object it stands for.
    ''' </summary>
    Public Location As System.Drawing.RectangleF
    Public LinkedTo As Object

    Public Sub New(ByVal x As Single, ByVal y As Single, ByVal w As Single, ByVal h As Single, ByVal obj As Object)
        Me.Location = New System.Drawing.RectangleF(x, y, w, h)
        Me.LinkedTo = obj
    End Sub

    ''' <summary>
    ''' RectangleF.Contains counts the left and top edges but not the right and bottom ones. For
    ''' (0,0,10,10), the point (0,0) is inside and (10,5) is not.
    ''' </summary>
    Public Function IsInterior(ByVal p As Vector2F) As Boolean
        Return Location.Contains(p.x, p.y)
    End Function

    ''' <summary>
    ''' When nothing is linked, it returns a localized default text instead of calling ToString.
    ''' </summary>
    Public Function GetDescription() As String
        If LinkedTo Is Nothing Then
            Return lang3dm.Language.GetFromDictionary("SelectableObject", "SelectableObject_Msg001")
        Else
            Return LinkedTo.ToString
        End If

    End Function

End Class

Public Class SelectableObjectCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal SelectableObject As SelectableObject)
        Me.List.Add(SelectableObject)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a message box and returns without removing anything, rather
        ' than throwing.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("SelectableObjectCollection", "SelectableObjectCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Return
        End If
        List.RemoveAt(index)
    End Sub

    Default Public Property SelectableObjectCollection(ByVal index As Integer) As SelectableObject
        Get
            Return CType(Me.List(index), SelectableObject)
        End Get
        Set(ByVal Value As SelectableObject)
            Me.List(index) = Value
        End Set
    End Property

End Class


Public Class TDBSimpleLine
    Public p0 As TDBPoint
    Public p1 As TDBPoint

    ''' <summary>
    ''' Stores new TDBPoint objects built from the arguments rather than the argument references
    ''' themselves.
    ''' </summary>
    Public Sub New(ByVal p0_ As TDBPoint, ByVal p1_ As TDBPoint)
        p0 = New TDBPoint(p0_)
        p1 = New TDBPoint(p1_)
    End Sub
End Class

Public Class TDBSimpleLineCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal gl As TDBSimpleLine)
        Me.List.Add(gl)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Same guard as SelectableObjectCollection.Remove: a message is shown instead of an
        ' exception.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("TDBSimpleLineCollection", "TDBSimpleLineCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Return
        End If
        List.RemoveAt(index)
    End Sub

    Default Public Property TDBSimpleLineCollection(ByVal index As Integer) As TDBSimpleLine
        Get
            Return CType(Me.List(index), TDBSimpleLine)
        End Get
        Set(ByVal Value As TDBSimpleLine)
            Me.List(index) = Value
        End Set
    End Property

End Class

''' <summary>
''' Polygon with its own pen and optional brush, plus two untyped slots for caller data.
''' </summary>
Public Class TDBSprite

    Public Pen As System.Drawing.Pen
    Public Brush As System.Drawing.Brush
    Public nPoints As Integer
    Public Points() As System.Drawing.PointF
    Public Data1 As Object
    Public Data2 As Object

    Public Sub New(ByVal pen_ As System.Drawing.Pen, ByVal brush_ As System.Drawing.Brush, ByVal n As Integer, ByVal points_() As System.Drawing.PointF)
        Pen = pen_
        Brush = brush_
        nPoints = n
        ' Takes the first n points of points_, which must hold at least n entries.
        ReDim Points(nPoints - 1)
        For i As Integer = 0 To n - 1
            Points(i) = points_(i)
        Next
    End Sub

    Public Sub New(ByVal pen_ As System.Drawing.Pen, ByVal brush_ As System.Drawing.Brush, ByVal points_ As Vector2FCollection, ByVal deltaX As Single, ByVal deltaY As Single, Optional ByVal Data1_ As Object = Nothing, Optional ByVal Data2_ As Object = Nothing)
        Me.Pen = pen_
        Me.Brush = brush_
        If points_ Is Nothing Then
            Me.nPoints = 0
            Me.Points = Nothing
        Else
            ' Each point is shifted by deltaX and deltaY, so (10,20) with deltas (5,-5) becomes
            ' (15,15). A Nothing collection leaves Points as Nothing, which Draw skips.
            Me.nPoints = points_.Count
            ReDim Me.Points(Me.nPoints - 1)
            For i As Integer = 0 To Me.nPoints - 1
                Me.Points(i) = New System.Drawing.PointF(points_.Vector2FCollection(i).x + deltaX, points_.Vector2FCollection(i).y + deltaY)
            Next
        End If
        Me.Data1 = Data1_
        Me.Data2 = Data2_
    End Sub

    Public Sub Draw(ByVal gr As System.Drawing.Graphics)
        If Me.Points Is Nothing Then
            Exit Sub
        End If
        ' The fill is drawn before the outline so the outline stays visible. A Nothing brush gives
        ' an outline only, while Pen is always used.
        If Not Me.Brush Is Nothing Then
            gr.FillPolygon(Me.Brush, Me.Points)
        End If
        gr.DrawPolygon(Me.Pen, Me.Points)
    End Sub

End Class

Public Class TDBSpriteCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal TDBSprite As TDBSprite)
        Me.List.Add(TDBSprite)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Same guard as the other Remove methods: a message is shown for an invalid index.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("TDBSpriteCollection", "TDBSpriteCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Return
        End If
        List.RemoveAt(index)
    End Sub

    Default Public Property TDBSpriteCollection(ByVal index As Integer) As TDBSprite
        Get
            Return CType(Me.List(index), TDBSprite)
        End Get
        Set(ByVal Value As TDBSprite)
            Me.List(index) = Value
        End Set
    End Property

End Class
