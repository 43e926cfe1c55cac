' Models three pieces of a structural model: segments along a restraint axis, preset stirrup sets
' for a section shape, and the PMM response history of a contact spring. A RestraintSegment
' projects two computational nodes onto the axis of a LineFoundation to get two abscissas; its
' getters then choose between the two ends by comparing those abscissas. A SectionShapeStirrupSet
' holds corner points, bar diameters, stirrup counts and step, and uses them to draw itself and to
' compute bar areas. It also saves itself as tagged records between bracket markers and reads them
' back. SpringResponsePMM extends SpringResponse with thirteen NumericLists that must be allocated
' by id before steps are appended to them or rewound.
Imports System.IO
Imports BaseLyr
Imports BaseLyr.FileUtilities
Imports ThemeManagementUI
Imports lang3dm

#Region "RestraintSegmentCollection"

''' <summary>
''' A stretch of a restraint axis given by two abscissas and up to four nodes. The ends are not
''' ordered, so x0 may be larger than x1; the Min/Max getters resolve which end is which.
''' </summary>
Public Class RestraintSegment
    Public x0 As Single   'Ascissa assoluta sull'asse del vincolo
    Public x1 As Single   'Ascissa assoluta sull'asse del vincolo

    Public ComputationalNode0 As Node
    Public ComputationalNode1 As Node
    Public Node0 As Node
    Public Node1 As Node

    Public marked As Boolean  'Viene utilizzata per marcare dei segmenti

    ''' <summary>
    ''' Coordinate-only segment. All four nodes stay Nothing, so the node getters return Nothing for
    ''' a segment built this way.
    ''' </summary>
    Public Sub New(ByVal x0_ As Single, ByVal x1_ As Single)
        x0 = x0_
        x1 = x1_
        ComputationalNode0 = Nothing
        ComputationalNode1 = Nothing
        Node0 = Nothing
        Node1 = Nothing
        marked = False
    End Sub
    ''' <summary>
    ''' x0 and x1 are signed distances of cn0 and cn1 along a unit direction d, measured from the
    ''' first computational node of gres. For example, with the axis running along +x from (0,0), a
    ''' node at (3,4) gets 3. Only the x and y of cn0 and cn1 are used.
    ''' </summary>
    Public Sub New(ByVal gres As LineFoundation, ByVal cn0 As Node, ByVal cn1 As Node, ByVal n0 As Node, ByVal n1 As Node)
        ComputationalNode0 = cn0
        ComputationalNode1 = cn1
        Node0 = n0
        Node1 = n1
        Dim p As New Vector2F(cn0.x, cn0.y)
        Dim q As New Vector2F(cn1.x, cn1.y)
        Dim c As New Vector2F(gres.ComputationalNode(0).GetAsVector3F())
        Dim d As New Vector2F(gres.ComputationalNode(1).GetAsVector3F(), gres.ComputationalNode(0).GetAsVector3F())
        ' Normalizing makes the dot products below real lengths along the axis, not lengths scaled
        ' by the length of the foundation.
        d.Normalize()
        ' p is turned into its offset from the axis origin c, so the projection is measured from
        ' the first foundation node.
        p.Subtr(c)
        x0 = p.Dot(d)
        q.Subtr(c)
        x1 = q.Dot(d)
        marked = False
    End Sub
    ''' <summary>
    ''' When x0 equals x1, both GetMinX and GetMaxX return x1. The node getters use the same
    ''' comparisons, so on a tie every getter picks end 1.
    ''' </summary>
    Public Function GetMinX() As Single
        If x0 < x1 Then
            Return x0
        Else
            Return x1
        End If
    End Function
    Public Function GetMaxX() As Single
        If x0 > x1 Then
            Return x0
        Else
            Return x1
        End If
    End Function
    ''' <summary>
    ''' Uses the same test as GetMinX, so the returned node sits at the abscissa GetMinX reports.
    ''' </summary>
    Public Function GetMinXComputationalNode() As Node
        If x0 < x1 Then
            Return ComputationalNode0
        Else
            Return ComputationalNode1
        End If
    End Function
    Public Function GetMaxXComputationalNode() As Node
        If x0 > x1 Then
            Return ComputationalNode0
        Else
            Return ComputationalNode1
        End If
    End Function
    Public Function GetMinXNode() As Node
        If x0 < x1 Then
            Return Node0
        Else
            Return Node1
        End If
    End Function
    Public Function GetMaxXNode() As Node
        If x0 > x1 Then
            Return Node0
        Else
            Return Node1
        End If
    End Function
End Class

Public Class RestraintSegmentCollection
    Inherits CollectionBase

    Public Sub Add(ByVal RestraintSegment As RestraintSegment)
        List.Add(RestraintSegment)
    End Sub

    ''' <summary>
    ''' An index outside 0..Count-1 shows a localized message box instead of throwing, and nothing
    ''' is removed.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is a RestraintSegment at the supplied index.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("RestraintSegmentCollection", "RestraintSegmentCollection_Msg001") _
             , "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' Unlike Remove, the indexer does no range check of its own, so a bad index is left to the
    ''' underlying list.
    ''' </summary>
    Default Public Property RestraintSegmentCollection(ByVal index As Integer) As RestraintSegment
        Get
            Return CType(List.Item(index), RestraintSegment)
        End Get
        Set(ByVal Value As RestraintSegment)
            List.Item(index) = Value
        End Set
    End Property

End Class

#End Region

#Region "SectionShape"

''' <summary>
''' Classe che gestisce un insieme di staffe pre-caricate. Da non confondere con la classe StirrupCustomReinforcement che gestisce 
''' le staffe caricate sull'elemento resistente custom
''' </summary>
''' <remarks></remarks>
Public Class SectionShapeStirrupSet

#Region "File record codes"
    ''' <summary>
    ''' Tag bytes written before each field by Serialize and matched by inSerialize. Each tag must
    ''' stay unique and keep its value, or saved files will be read into the wrong fields.
    ''' </summary>
    Private Const BFILE_DESCRIPTION As Byte = 1
    Private Const BFILE_DIAMETER0 As Byte = 2
    Private Const BFILE_STIRRUPNRH As Byte = 3
    Private Const BFILE_STIRRUPNRV As Byte = 4
    Private Const BFILE_STIRRUPNRSTEP As Byte = 5
    Private Const BFILE_P0 As Byte = 6
    Private Const BFILE_P1 As Byte = 7
    Private Const BFILE_STIRRUPNRYES As Byte = 8
    Private Const BFILE_DIAMETER1 As Byte = 9
    Private Const BFILE_DIAMETER2 As Byte = 10
    Private Const BFILE_TIPO As Byte = 11
#End Region

    Public Description As String   'descrizione

    ''' <summary>
    ''' Draw computes the rectangle height as p0.y - p1.y and places the shape at the y-negated p0.
    ''' </summary>
    Public p0 As Vector2F   'Punto estremo inferiore sinistro
    Public p1 As Vector2F    'Punto estremo superiore destro
    ''' <summary>
    ''' p2 and p3 are y-negated copies of p0 and p1 for drawing. Draw refreshes p2 only; SetPosition
    ''' and CopyFrom set neither.
    ''' </summary>
    Public p2 As Vector2F   'Punto estremo inferiore (Transformed) 
    Public p3 As Vector2F    'Punto estremo superiore (Transformed) 

    Public tipo As SetTypeEnum

    ''' <summary>
    ''' Indexed by bar angle. GetAreaH and GetAreaV take the index, while the Hollow variants add
    ''' indices 0 and 1.
    ''' </summary>
    Public Diameter(2) As Integer    'Diametro della barra a 0=90 gradi, 1=0 gradi, 2=45 gradi 

    Public StirrupNrH As Integer    'Numero di staffe parallele all'asse x
    Public StirrupNrV As Integer    'Numero di staffe parallele all'asse y
    Public StirrupStep As Single    'Passo
    Public StirrupYes As Boolean    'Se va utilizzata o meno

    Public TransformedPoints(1) As PointF   'lista di punti trasformati durante le fasi di draw

    ''' <summary>
    ''' Defaults: diameter 8 at every angle, 2 by 2 stirrups, step 15, and not in use. p2 and p3 are
    ''' derived here from the given corners.
    ''' </summary>
    Public Sub New(ByVal descr As String, ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal type As SetTypeEnum)
        Description = descr
        p0 = New Vector2F(x0, y0)
        p1 = New Vector2F(x1, y1)
        p2 = New Vector2F(p0.x, -p0.y)
        p3 = New Vector2F(p1.x, -p1.y)
        Diameter(0) = 8
        Diameter(1) = 8
        Diameter(2) = 8
        StirrupNrH = 2
        StirrupNrV = 2
        StirrupStep = 15.0F
        StirrupYes = False
        tipo = type
    End Sub
    ''' <summary>
    ''' Only p0 and p1 change; p2 is recomputed at the next Draw, while p3 keeps its earlier value.
    ''' </summary>
    Public Sub SetPosition(ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single)
        p0 = New Vector2F(x0, y0)
        p1 = New Vector2F(x1, y1)
    End Sub
    ''' <summary>
    ''' Diameter is a per-instance array and CopyFrom copies its elements, so the new set does not
    ''' share the diameter array with PF. p2 and p3 are not set by this constructor.
    ''' </summary>
    Public Sub New(ByVal PF As SectionShapeStirrupSet)
        CopyFrom(PF)
    End Sub
    ''' <summary>
    ''' For Line, draws the outline plus StirrupNrV-2 inner vertical legs and StirrupNrH-2 inner
    ''' horizontal legs, evenly spaced. For example, a width of 30 with StirrupNrV = 4 gives a
    ''' spacing of 10 and inner lines at 10 and 20 from the left edge. With counts of 2 or less,
    ''' only the outline is drawn.
    ''' </summary>
    Public Sub Draw(ByVal gr As System.Drawing.Graphics, ByVal pen As Pen)
        Select Case tipo
            Case SetTypeEnum.Line
                p2 = New Vector2F(p0.x, -p0.y)
                gr.DrawRectangle(pen, p2.x, p2.y, p1.x - p0.x, p0.y - p1.y)
                If StirrupNrV > 2 Then   'Disegna elementi verticali
                    ' Dividing by StirrupNrV-1 counts both outer edges as legs; this branch runs
                    ' only when StirrupNrV is above 2, so the divisor is never zero.
                    Dim Distance As Single = (p1.x - p0.x) / (StirrupNrV - 1)
                    For i As Integer = 1 To StirrupNrV - 2
                        gr.DrawLine(pen, p0.x + Distance * i, p0.y, p2.x + Distance * i, p2.y)
                    Next
                End If
                If StirrupNrH > 2 Then     'disegna gli elementi orizzontali
                    Dim Distance As Single = (p0.y - p1.y) / (StirrupNrH - 1)
                    For i As Integer = 1 To StirrupNrH - 2
                        gr.DrawLine(pen, p1.x, p2.y + Distance * i, p2.x, p2.y + Distance * i)
                    Next
                End If
            Case SetTypeEnum.Circular
                p2 = New Vector2F(p0.x, -p0.y)
                gr.DrawEllipse(pen, p2.x, p2.y, p1.x - p0.x, p0.y - p1.y)
            ' Any other type, including base, raises runtime error 200.
            Case Else
                Error 200
        End Select
    End Sub
    ''' <summary>
    ''' p2, p3 and TransformedPoints are not copied.
    ''' </summary>
    Public Sub CopyFrom(ByVal PF As SectionShapeStirrupSet)
        Description = PF.Description
        Diameter(0) = PF.Diameter(0)
        Diameter(1) = PF.Diameter(1)
        Diameter(2) = PF.Diameter(2)
        StirrupNrH = PF.StirrupNrH
        StirrupNrV = PF.StirrupNrV
        StirrupStep = PF.StirrupStep
        p0 = PF.p0
        p1 = PF.p1
        StirrupYes = PF.StirrupYes
        tipo = PF.tipo
    End Sub

    Public Enum SetTypeEnum
        [base] = -1
        Line = 0                  'Cerchiatura o lamiera anche non rettangolare - cioè definibile linearmente.
        Circular = 1            'Elemento di forma circolare: tubolare o pila circolare 
    End Enum

    ''' <summary>
    ''' The diameter is divided by 10 before applying π·d²/4, so diameters in mm give areas in cm².
    ''' For example, 2 stirrups of 8 give 2·π·0.64/4 ≈ 1.005. An index above 2 is out of the
    ''' Diameter bounds.
    ''' </summary>
    Public Function GetAreaH(Optional ByVal i As Integer = 0) As Single
        GetAreaH = StirrupNrH * Math.PI * (Diameter(i) / 10) ^ 2 / 4
    End Function

    Public Function GetAreaV(Optional ByVal i As Integer = 0) As Single
        GetAreaV = StirrupNrV * Math.PI * (Diameter(i) / 10) ^ 2 / 4
    End Function

    ''' <summary>
    ''' Counts bars of diameter 0 and diameter 1, each StirrupNrV times. For example, StirrupNrV 2
    ''' with diameters 8 and 10 gives 2·π·(0.64+1)/4 ≈ 2.58.
    ''' </summary>
    Public Function GetAreaVHollow() As Single
        GetAreaVHollow = StirrupNrV * Math.PI * (Diameter(0) / 10) ^ 2 / 4 + _
        StirrupNrV * Math.PI * (Diameter(1) / 10) ^ 2 / 4
    End Function
    Public Function GetAreaHHollow() As Single
        GetAreaHHollow = StirrupNrH * Math.PI * (Diameter(0) / 10) ^ 2 / 4 + _
        StirrupNrH * Math.PI * (Diameter(1) / 10) ^ 2 / 4
    End Function

    ''' <summary>
    ''' Writes an opening bracket, then each field as a tag and value, then a closing bracket.
    ''' inSerialize dispatches on the tag, so the field order here does not have to match the
    ''' reader.
    ''' </summary>
    Public Sub Serialize(ByVal nfile As FileStream)
        BDataFileBracketAdd(nfile)
        BinaryWrite(nfile, BFILE_DESCRIPTION, Description)
        BinaryWrite(nfile, BFILE_DIAMETER0, Diameter(0))
        BinaryWrite(nfile, BFILE_DIAMETER1, Diameter(1))
        BinaryWrite(nfile, BFILE_DIAMETER2, Diameter(2))
        BinaryWrite(nfile, BFILE_STIRRUPNRH, StirrupNrH)
        BinaryWrite(nfile, BFILE_STIRRUPNRV, StirrupNrV)
        BinaryWrite(nfile, BFILE_STIRRUPNRSTEP, StirrupStep)
        BinaryWrite(nfile, BFILE_P0, p0)
        BinaryWrite(nfile, BFILE_P1, p1)
        BinaryWrite(nfile, BFILE_STIRRUPNRYES, StirrupYes)
        BinaryWrite(nfile, BFILE_TIPO, CInt(tipo))
        BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Reads tagged records until the closing bracket code. Fields missing from the stream keep
    ''' their current values. An unknown tag raises error 200 rather than being skipped. The
    ''' function assigns no return value, so it yields 0.
    ''' </summary>
    Public Function inSerialize(ByVal nfile As FileStream) As Byte
        BFileCheckAdd(nfile)
        Dim cd As Byte = BinRead.GetCode(nfile)
        While True
            Select Case cd
                Case BFILE_DESCRIPTION
                    Description = BinRead.GetString(nfile)
                Case BFILE_DIAMETER0
                    Diameter(0) = BinRead.GetInteger(nfile)
                Case BFILE_DIAMETER1
                    Diameter(1) = BinRead.GetInteger(nfile)
                Case BFILE_DIAMETER2
                    Diameter(2) = BinRead.GetInteger(nfile)
                Case BFILE_STIRRUPNRH
                    StirrupNrH = BinRead.GetInteger(nfile)
                Case BFILE_STIRRUPNRV
                    StirrupNrV = BinRead.GetInteger(nfile)
                Case BFILE_STIRRUPNRSTEP
                    StirrupStep = BinRead.GetSingle(nfile)
                Case BFILE_P0
                    p0 = BinRead.GetTDBPoint(nfile)
                Case BFILE_P1
                    p1 = BinRead.GetTDBPoint(nfile)
                Case BFILE_STIRRUPNRYES
                    StirrupYes = BinRead.GetBoolean(nfile)
                Case BFILE_TIPO
                    tipo = CType(BinRead.GetInteger(nfile), SetTypeEnum)
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    ' One more code is read after the close tag before leaving the loop, so the
                    ' stream is left past it.
                    BinRead.GetCode(nfile)
                    Exit While
                Case Else
                    Error 200
            End Select
            cd = BinRead.GetCode(nfile)
        End While
    End Function

    ''' <summary>
    ''' fraction 0 joins both parts, 1 gives only diameter/step, and 2 gives only the count text;
    ''' any other value returns Nothing. For example, diameter 8 with step 15 gives "8/15 cm". Trim
    ''' removes the leading space Str adds to positive numbers.
    ''' </summary>
    Public Function GetStirrupDescription(Optional ByVal fraction As Integer = 0) As String
        Dim sDiameters As String
        Dim sNrStaffe As String

        sDiameters = Trim(Str(Diameter(0))) & "/" & Trim(Str(StirrupStep)) & " cm"
        sNrStaffe = Language.GetFromDictionary("SectionShapeStirrupSet", "SectionShapeStirrupSet_Msg001") & Trim(Str(StirrupNrH)) & Language.GetFromDictionary("SectionShapeStirrupSet", "SectionShapeStirrupSet_Msg002") & Trim(Str(StirrupNrV)) & Language.GetFromDictionary("SectionShapeStirrupSet", "SectionShapeStirrupSet_Msg003")

        Select Case fraction
            Case 0
                GetStirrupDescription = sDiameters & " " & sNrStaffe
            Case 1
                GetStirrupDescription = sDiameters
            Case 2
                GetStirrupDescription = sNrStaffe
        End Select
    End Function

    ''' <summary>
    ''' Imposta i dati a partire dai dati delle staffature custom
    ''' </summary>
    ''' <param name="i"></param>
    ''' <param name="x"></param>
    ''' <param name="scrCollection"></param>
    ''' <remarks></remarks>
    Public Sub SetFromCustom(ByVal i As Integer, ByVal x As Single, ByVal scrCollection As StirrupCustomReinforcementCollection)
        ' Takes the i-th set from the first custom reinforcement whose range contains x. CopyFrom
        ' brings its corners and description too. A null collection or no match leaves this set
        ' unchanged.
        If Not scrCollection Is Nothing Then
            For Each scr As StirrupCustomReinforcement In scrCollection
                If scr.ContainsAbscissa(x) Then
                    CopyFrom(scr.StirrupSets.SectionShapeStirrupSetCollection(i))
                    Return
                End If
            Next
        End If
    End Sub
End Class

Public Class SectionShapeStirrupSetCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal SectionShapeStirrupSet As SectionShapeStirrupSet)
        List.Add(SectionShapeStirrupSet)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is a SectionShapeStirrupSet at the supplied index.
        If (index > Count - 1) Or (index < 0) Then
            ShowMessage.MessageBox(Language.GetFromDictionary("SectionShapeStirrupSetCollection", "SectionShapeStirrupSetCollection_Msg001") _
             , "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property SectionShapeStirrupSetCollection(ByVal index As Integer) As SectionShapeStirrupSet
        Get
            Return CType(List.Item(index), SectionShapeStirrupSet)
        End Get
        Set(ByVal Value As SectionShapeStirrupSet)
            List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' The position in the list is passed as the diameter index, so the first set uses Diameter(0),
    ''' the second Diameter(1) and the third Diameter(2). A fourth set would go past the Diameter
    ''' bounds.
    ''' </summary>
    Public Function GetAreaHTot() As Single
        GetAreaHTot = 0
        Dim i As Integer = 0
        For Each s As SectionShapeStirrupSet In List
            GetAreaHTot += s.GetAreaH(i)
            i += 1
        Next
    End Function

    ''' <summary>
    ''' Same position-as-diameter-index rule as GetAreaHTot.
    ''' </summary>
    Public Function GetAreaVTot() As Single
        GetAreaVTot = 0
        Dim i As Integer = 0
        For Each s As SectionShapeStirrupSet In List
            GetAreaVTot += s.GetAreaV(i)
            i += 1
        Next
    End Function

    ''' <summary>
    ''' Uses only Diameter(0). Returns True for the first set with a non-zero stirrup count and a
    ''' non-zero diameter, and False for an empty list.
    ''' </summary>
    Public Function SomeRebar() As Boolean
        For Each SectionShapeStirrupSet As SectionShapeStirrupSet In List
            If SectionShapeStirrupSet.GetAreaH() > 0 Or SectionShapeStirrupSet.GetAreaV() > 0 Then Return True
        Next
        Return False
    End Function

End Class
#End Region

#Region "ContactSpring"

''' <summary>
''' Questa classe contiene l'insieme delle risposte della molla (Spring) PMM
''' </summary>
''' <remarks></remarks>
Public Class SpringResponsePMM
    Inherits SpringResponse

    ''' <summary>
    ''' Ids start at 3 because lower ids are sent to the base SpringResponse by Alloc and
    ''' GetDataListFromID. The members that follow number on implicitly, from Rot2 = 4 up to
    ''' UltimateRotation2neg = 15.
    ''' </summary>
    Public Enum ThisSpringResponseParameterId
        Rot3 = 3                'Ramo PMM
        Rot2                    'Ramo PMM
        Epsilon                 'Ramo PMM
        M3                      'Ramo PMM
        M2                      'Ramo PMM
        N                       'Ramo PMM
        Rot3Plastic
        Rot2Plastic
        EpsilonPlastic
        UltimateRotation3pos
        UltimateRotation3neg
        UltimateRotation2pos
        UltimateRotation2neg
    End Enum

#Region "Questo codice va riportato in ogni elemento resistente"
    ''' <summary>
    ''' The base position is set first, then every list here. Each list must already exist (see
    ''' AllocExtraParameters), or SetPos is called on Nothing.
    ''' </summary>
    Public Overrides Sub Rewind(ByVal pos As Integer)
        MyBase.Rewind(pos)
        Rot3.SetPos(pos)
        Rot2.SetPos(pos)
        Epsilon.SetPos(pos)
        Rot3Plastic.SetPos(pos)
        Rot2Plastic.SetPos(pos)
        EpsilonPlastic.SetPos(pos)
        M3.SetPos(pos)
        M2.SetPos(pos)
        N.SetPos(pos)
        UltimateRotation3pos.SetPos(pos)
        UltimateRotation3neg.SetPos(pos)
        UltimateRotation2pos.SetPos(pos)
        UltimateRotation2neg.SetPos(pos)
    End Sub
    Public Sub New(ByVal n As Integer)
        MyBase.New(n)
    End Sub
    ''' <summary>
    ''' Each list is created with the base nStep. An id of 3 or more that matches no member below
    ''' allocates nothing and raises no error.
    ''' </summary>
    Public Overrides Sub Alloc(ByVal id As Integer, Optional ByVal subid As Integer = -1, Optional ByVal m As Model = Nothing)
        If id < 3 Then
            MyBase.Alloc(id, subid, m)
        Else
            Select Case id
                Case ThisSpringResponseParameterId.Rot3
                    Rot3 = New NumericList("Chi3", 0, 0, nStep)
                Case ThisSpringResponseParameterId.Rot2
                    Rot2 = New NumericList("Chi2", 0, 0, nStep)
                Case ThisSpringResponseParameterId.Rot2Plastic
                    Rot2Plastic = New NumericList("Chi2Plastic", 0, 0, nStep)
                Case ThisSpringResponseParameterId.Rot3Plastic
                    Rot3Plastic = New NumericList("Chi3Plastic", 0, 0, nStep)
                Case ThisSpringResponseParameterId.Epsilon
                    Epsilon = New NumericList("Epsilon", 0, 0, nStep)
                Case ThisSpringResponseParameterId.EpsilonPlastic
                    EpsilonPlastic = New NumericList("EpsilonPlastic", 0, 0, nStep)
                Case ThisSpringResponseParameterId.M3
                    M3 = New NumericList("M3", 0, 0, nStep)
                Case ThisSpringResponseParameterId.M2
                    M2 = New NumericList("M2", 0, 0, nStep)
                Case ThisSpringResponseParameterId.N
                    N = New NumericList("N", 0, 0, nStep)
                Case ThisSpringResponseParameterId.UltimateRotation3pos
                    UltimateRotation3pos = New NumericList("UR3Pos", 0, 0, nStep)
                Case ThisSpringResponseParameterId.UltimateRotation3neg
                    UltimateRotation3neg = New NumericList("UR3Neg", 0, 0, nStep)
                Case ThisSpringResponseParameterId.UltimateRotation2pos
                    UltimateRotation2pos = New NumericList("UR2Pos", 0, 0, nStep)
                Case ThisSpringResponseParameterId.UltimateRotation2neg
                    UltimateRotation2neg = New NumericList("UR2Neg", 0, 0, nStep)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Must run before AddPMMParameters or Rewind, since both call into every one of these lists.
    ''' </summary>
    Public Overrides Sub AllocExtraParameters()
        'inserire qui le allocazioni per il modello non lineare specifico dl legame costitutivo
        Alloc(ThisSpringResponseParameterId.Rot3)
        Alloc(ThisSpringResponseParameterId.Rot2)
        Alloc(ThisSpringResponseParameterId.Rot3Plastic)
        Alloc(ThisSpringResponseParameterId.Rot2Plastic)
        Alloc(ThisSpringResponseParameterId.Epsilon)
        Alloc(ThisSpringResponseParameterId.EpsilonPlastic)
        Alloc(ThisSpringResponseParameterId.M3)
        Alloc(ThisSpringResponseParameterId.M2)
        Alloc(ThisSpringResponseParameterId.N)
        Alloc(ThisSpringResponseParameterId.UltimateRotation3pos)
        Alloc(ThisSpringResponseParameterId.UltimateRotation3neg)
        Alloc(ThisSpringResponseParameterId.UltimateRotation2pos)
        Alloc(ThisSpringResponseParameterId.UltimateRotation2neg)
    End Sub

    ''' <summary>
    ''' param(k) goes to the list whose id is k+3, so the array must have at least 13 items in enum
    ''' order: rotations and strain, then forces, then plastic values, then ultimate rotations. Each
    ''' call appends one step to every list.
    ''' </summary>
    Public Sub AddPMMParameters(ByVal param() As Single)
        Rot3.Add(param(0))
        Rot2.Add(param(1))
        Epsilon.Add(param(2))
        M3.Add(param(3))
        M2.Add(param(4))
        N.Add(param(5))
        Rot3Plastic.Add(param(6))
        Rot2Plastic.Add(param(7))
        EpsilonPlastic.Add(param(8))
        UltimateRotation3pos.Add(param(9))
        UltimateRotation3neg.Add(param(10))
        UltimateRotation2pos.Add(param(11))
        UltimateRotation2neg.Add(param(12))
    End Sub

    ''' <summary>
    ''' Ids below 3 go to the base class; an id of 3 or more with no matching list raises error 200.
    ''' </summary>
    Public Overrides Function GetDataListFromID(ByVal id As Integer, ByVal subid As Integer) As DataList
        If id < 3 Then
            Return MyBase.GetDataListFromID(id, subid)
        Else
            Select Case id
                Case ThisSpringResponseParameterId.Rot3
                    Return Rot3
                Case ThisSpringResponseParameterId.Rot2
                    Return Rot2
                Case ThisSpringResponseParameterId.Rot2Plastic
                    Return Rot2Plastic
                Case ThisSpringResponseParameterId.Rot3Plastic
                    Return Rot3Plastic
                Case ThisSpringResponseParameterId.Epsilon
                    Return Epsilon
                Case ThisSpringResponseParameterId.EpsilonPlastic
                    Return EpsilonPlastic
                Case ThisSpringResponseParameterId.M3
                    Return M3
                Case ThisSpringResponseParameterId.M2
                    Return M2
                Case ThisSpringResponseParameterId.N
                    Return N
                Case ThisSpringResponseParameterId.UltimateRotation3pos
                    Return UltimateRotation3pos
                Case ThisSpringResponseParameterId.UltimateRotation3neg
                    Return UltimateRotation3neg
                Case ThisSpringResponseParameterId.UltimateRotation2pos
                    Return UltimateRotation2pos
                Case ThisSpringResponseParameterId.UltimateRotation2neg
                    Return UltimateRotation2neg
                Case Else
                    Error 200
            End Select
        End If
    End Function
#End Region

    'Parametri relativi al comportamento pressoflessionale
    Public Rot3 As NumericList                  'Ramo PMM
    ''' <summary>
    ''' Each list holds one value per step, filled by AddPMMParameters. The name given in Alloc can
    ''' differ from the field name, for example Chi2 for Rot2.
    ''' </summary>
    Public Rot2 As NumericList
    Public Epsilon As NumericList               'Ramo PMM (non lineare0
    Public Rot3Plastic As NumericList           'Ramo PMM (non lineare0
    Public Rot2Plastic As NumericList           'Ramo PMM (non lineare0
    Public EpsilonPlastic As NumericList        'Ramo PMM (non lineare0
    Public M3 As NumericList                    'Ramo PMM
    Public M2 As NumericList                    'Ramo PMM
    Public N As NumericList                     'Ramo PMM
    ''' <summary>
    ''' Alloc names the ultimate rotation lists UR3Pos, UR3Neg, UR2Pos and UR2Neg; they take the
    ''' last four values of each AddPMMParameters array.
    ''' </summary>
    Public UltimateRotation3pos As NumericList  'Ramo PMM valore ultimo rotazione positiva per rotura da trazione in PMM e buckling inelastico
    Public UltimateRotation3neg As NumericList
    Public UltimateRotation2pos As NumericList
    Public UltimateRotation2neg As NumericList
End Class

#End Region
