' Reads an ASCII DXF file through the Visual Basic file-number API and turns its entities into
' program data: LWPOLYLINE and CIRCLE entities become shapes and rebars in a section builder, LINE
' entities become reference lines for a TDB block or a column reference collection, and a separate
' pass only collects layer names. FileOpenIn has to run first and FileClose last, and every reader
' pulls two-line group-code/value pairs through ReadCouple. Each Do* loop skips to the first
' code-0 pair, then hands the entity name to a dispatcher. The dispatcher's scanner consumes that
' entity and returns the next entity's name, until EOF or ENDSEC comes up. Line coordinates are
' shifted by CADOriginX/CADOriginY and multiplied by ScaleFactor, and the layer lists decide which
' lines are kept.
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing
Imports BaseLyr
Imports ThemeManagementUI
Imports lang3dm

Public Class DXF_IO
    Private model As Model

    ''' <summary>
    ''' fileNo is the file number that every LineInput and FileClose call uses, while fileName is
    ''' passed only to the open call.
    ''' </summary>
    Private fileNo As Integer, fileName As String ' File reference
    Public ToGroup As ElementGroup
    Private Nodes As New NodeCollection
    ''' <summary>
    ''' Filled by DoScanForLayers with each distinct value found under DXF group code 8, in the
    ''' order first met.
    ''' </summary>
    Public Layers As StringCollection
    ''' <summary>
    ''' ScanLine and ScanLineTDB keep a LINE entity only when its layer name is found in this list.
    ''' </summary>
    Public LayersToImport As StringCollection
    ''' <summary>
    ''' Consulted only by IsFloor.
    ''' </summary>
    Public LayersToImportFloor As StringCollection
    Public LayerForRestraints As String
    ''' <summary>
    ''' Counts the pairs read by ReadCouple; only DoScanForLayers resets it, so the other scans keep
    ''' adding to the previous total.
    ''' </summary>
    Public ctCouples As Integer
    ' Internal counters
    Private ctPan As Integer
    ''' <summary>
    ''' These counters are zeroed together by ResetCT.
    ''' </summary>
    Private ctFrm As Integer
    Private ctRes As Integer

    Private ReadingPolyline As Boolean
    Private frmNodeCorrection As frmNodeCorrection

    ' static config
    Public Const CoordinateSnapping As Single = 100000
    ''' <summary>
    ''' The constant above is passed to UtilBase.ValSnap for every coordinate and radius read. The
    ''' line scanners map a coordinate as (value - origin) * ScaleFactor, so the defaults of 1, 0
    ''' and 0 leave it unchanged.
    ''' </summary>
    Public ScaleFactor As Single, CADOriginX As Single, CADOriginY As Single

    '   Contatori degli elementi
    Private IDNode As Integer = 1, IDPanel As Integer = 1, IDFrame As Integer = 1

    ''' <summary>
    ''' Node count taken by PreAddNode and compared by PostAddNode.
    ''' </summary>
    Private tempNNodes As Integer

    'dxf Reading
    Private PLineLayer As String = ""

    ''' <summary>
    ''' The model is dereferenced by CatchGroup, PreAddNode and PostAddNode, so those need this
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal m As Model)
        model = m

        Layers = New StringCollection
        LayersToImport = New StringCollection
        LayersToImportFloor = New StringCollection

        ScaleFactor = 1
        CADOriginX = 0
        CADOriginY = 0
    End Sub

    ''' <summary>
    ''' With no model, only the readers that never touch it can be used: the layer scan, the section
    ''' shapes and the reference lines.
    ''' </summary>
    Public Sub New()
        model = Nothing
        Layers = New StringCollection
        LayersToImport = New StringCollection

        ScaleFactor = 1
        CADOriginX = 0
        CADOriginY = 0
    End Sub


    ' file subs
    ' --------------------------------------------------------------------------------------------------------------------------------- 
    ' inizializza I/O
    Function FileOpenIn(ByVal fn As Integer, ByVal file_name As String) As Integer

        ' Returns -1 (the Visual Basic True value) when the file opened, or 0 after logging and
        ' showing a message. On success the file stays open under number fn until FileClose.
        fileNo = fn
        fileName = file_name   'File must be closed with FileClose function
        Try
            FileOpen(fileNo, fileName, OpenMode.Input)
        Catch ex As Exception
            Logger.Log(ex)
            ShowMessage.CustomBoxMsgs("DXF_IO", MsgBoxStyle.Exclamation, _
                                      "3DMacro", _
                                       file_name)
            Return 0
        End Try

        Return -1
    End Function

    Public Sub ResetCT()
        ctPan = 0
        ctFrm = 0
        ctRes = 0
    End Sub

    Public Sub FileClose()
        FileSystem.FileClose(fileNo)
    End Sub

    ' ---------------------------------------------------------------------------------------------------------------------------------
    Private Sub ReadCouple(ByRef code As Integer, ByRef arg As String)
        ' Each call consumes exactly two lines, the code and then the value, so every reader stays
        ' aligned on pairs. Val takes the leading number of the code line, so "  10" gives 10. A
        ' code that fails conversion becomes 0, which every scanner treats as an entity boundary.
        Dim str As String

        ' code
        str = LineInput(fileNo)
        Try
            code = CInt(Val(str))
        Catch ex As Exception
            Logger.Log(ex)
            code = 0
        End Try

        ' argument
        arg = LineInput(fileNo)
        ctCouples += 1

    End Sub

    ' search for section
    Public Function FindSection() As Boolean
        ' Returns True at a code-0 pair whose value matches the dictionary entry, and False at a
        ' code-0 "EOF" pair. After a True return, the next pair is left for SectionName.
        Dim fnd As Boolean = False
        Dim eof As Boolean = False
        Dim code As Integer
        Dim arg As String

        While Not (fnd Or eof)
            ReadCouple(code, arg)
            If code = 0 And arg = Language.GetFromDictionary("DXF_IO", "DXF_IO_Msg001") Then
                fnd = True
            End If
            If code = 0 And arg = "EOF" Then
                eof = True
            End If
        End While
        Return fnd
    End Function

    ' name section
    Public Function SectionName() As String
        ' The pair read right after a section start has to carry group code 2; any other code
        ' raises runtime error 200.
        Dim cod As Integer
        Dim section As String

        ReadCouple(cod, section)
        If cod <> 2 Then
            Error 200
        End If
        Return section
    End Function

    ' search for ENTITIES section
    Public Sub FindEntities()

        ' Repeats FindSection and SectionName until the name matches the second dictionary entry,
        ' which leaves the reader just past that name. DoEvents keeps the window responsive
        ' between sections.
        Dim fnd As Boolean = False

        While Not fnd
            FindSection()
            If SectionName() = Language.GetFromDictionary("DXF_IO", "DXF_IO_Msg002") Then
                fnd = True
            End If
            Application.DoEvents()
        End While

    End Sub
    ' ---------------------------------------------------------------------------------------------------------------------------------
    Public Function DoScanForLayers() As Boolean
        ' Layers and ctCouples are cleared first. Pairs before the first code 0 are skipped, and
        ' from then on each call reads one entity and yields the next entity's name.
        Dim code As Integer
        Dim arg As String, action As String
        Dim prefaceSkipped As Boolean = False
        Dim cont As Boolean = True

        Layers.Clear()
        ctCouples = 0

        ' skip preface
        While Not prefaceSkipped
            ReadCouple(code, arg)

            If code = 0 Then
                prefaceSkipped = True
            End If
        End While

        ' do action
        action = arg
        If action = "EOF" Or action = "ENDSEC" Then
            cont = False
        End If
        While cont
            action = DoActionForLayers(action)
            If action = "EOF" Or action = "ENDSEC" Then
                cont = False
            End If
        End While
    End Function

    ' execute action
    Public Function DoActionForLayers(ByVal arg As String) As String

        ' The entity name in arg is ignored, because every entity type is scanned for layers in
        ' the same way.
        DoActionForLayers = ScanLayerToArg()

    End Function

    ' skip block to next item
    Public Function ScanToArg() As String

        ' Skips the rest of an entity by reading up to the next code-0 pair and returns its value,
        ' the name of the following entity, so a dispatcher can pass it straight back in.
        Dim code As Integer
        Dim arg As String

        Do
            ReadCouple(code, arg)
        Loop Until code = 0

        ScanToArg = arg

    End Function

    ''' <summary>
    ''' Works like ScanToArg, but each group-8 value met on the way is offered to AddLayer.
    ''' </summary>
    Public Function ScanLayerToArg() As String

        Dim code As Integer
        Dim arg As String

        Do
            ReadCouple(code, arg)
            If code = 8 Then
                AddLayer(arg)
            End If
        Loop Until code = 0

        ScanLayerToArg = arg

    End Function

    ' load vertex
    Public Function ScanVertex(ByRef x As Single, ByRef y As Single, ByRef z As Single) As String

        ' Only the coordinates whose groups 10, 20 or 30 appear are updated; missing ones keep the
        ' caller's values because they are passed ByRef. The layer goes to PLineLayer, and the
        ' next entity name is returned at code 0.
        Dim cod As Integer
        Dim arg As String
        Dim closed As Boolean = False

        While Not closed
            ReadCouple(cod, arg)
            Select Case cod
                Case 8
                    PLineLayer = arg
                Case 10
                    x = UtilBase.ValSnap(arg, CoordinateSnapping)
                Case 20
                    y = UtilBase.ValSnap(arg, CoordinateSnapping)
                Case 30
                    z = UtilBase.ValSnap(arg, CoordinateSnapping)
                Case 0
                    ScanVertex = arg
                    Exit While
            End Select
        End While

    End Function

    ''' <summary>
    ''' Returns the group with this name if the model has one, else a newly added one, so repeated
    ''' calls with one name share a group.
    ''' </summary>
    Private Function CatchGroup(ByVal name As String) As ElementGroup

        CatchGroup = model.Finder.FindGroup(name)

        If CatchGroup Is Nothing Then
            CatchGroup = model.Elements.AddElementGroup(name)
        End If

    End Function

    ''' <summary>
    ''' Call this before adding a node and PostAddNode after it.
    ''' </summary>
    Private Sub PreAddNode()
        tempNNodes = model.Elements.Nodes.Count
    End Sub

    ''' <summary>
    ''' IDNode moves only when the count grew: 12 before and 13 after gives a new ID, while 12 and
    ''' 12 keeps the same ID.
    ''' </summary>
    Private Sub PostAddNode()

        ' Avanza contatore dei nodi.
        If model.Elements.Nodes.Count > tempNNodes Then IDNode += 1

    End Sub

    ''' <summary>
    ''' A linear search keeps the names unique, so offering a name already in Layers returns without
    ''' adding it.
    ''' </summary>
    Public Sub AddLayer(ByVal layer As String)
        Dim elem As Object
        For Each elem In Layers
            If CStr(elem) = layer Then Exit Sub
        Next
        Layers.Add(layer)
    End Sub

    'searching for floor name
    Public Function IsFloor(ByVal layer As String) As Boolean
        ' Find gives a negative index for an absent name, so any index of 0 or above marks a floor
        ' layer.
        Dim found As Integer

        found = LayersToImportFloor.Find(layer)

        If found >= 0 Then Return True

        Return False
    End Function

    ' For importing section shapes
#Region "IMPORT SECTION SHAPES"
    ''' <summary>
    ''' Follows the same loop as DoScanForLayers but dispatches through DoActionSB and leaves Layers
    ''' and ctCouples as they are.
    ''' </summary>
    Public Function DoScanSB(ByVal sec As frmSectionBuilder) As Boolean

        Dim code As Integer
        Dim arg As String, action As String
        Dim prefaceSkipped As Boolean = False
        Dim cont As Boolean = True

        ' skip preface
        While Not prefaceSkipped
            ReadCouple(code, arg)
            Application.DoEvents()
            If code = 0 Then
                prefaceSkipped = True
            End If
        End While

        ReadingPolyline = False

        ' do action
        action = arg
        If action = "EOF" Or action = "ENDSEC" Then
            cont = False
        End If
        While cont
            action = DoActionSB(action, sec)
            Application.DoEvents()
            If action = "EOF" Or action = "ENDSEC" Then
                cont = False
            End If
        End While

    End Function

    ' execute action
    Public Function DoActionSB(ByVal arg As String, ByVal sec As frmSectionBuilder) As String

        ' Only LWPOLYLINE and CIRCLE entities produce output; every other entity is skipped whole.
        Select Case arg
            Case "LWPOLYLINE"
                DoActionSB = ScanLWPolylineSB(sec)
            Case "CIRCLE"
                DoActionSB = ScanCircleSB(sec)
            Case Else
                DoActionSB = ScanToArg()
        End Select

    End Function

    ''' <summary>
    ''' Vertices arrive as 10/20 pairs, and i advances on the y value, so it counts complete
    ''' vertices. Both arrays grow on the x value, so the y that follows always has a slot.
    ''' </summary>
    Public Function ScanLWPolylineSB(ByVal sec As frmSectionBuilder) As String

        Dim cod As Integer
        Dim arg As String
        Dim closed As Boolean = False

        Nodes.Clear()
        ' Indices 0 to 4 give room for five vertices, and the arrays grow for more. Slots the
        ' polyline does not fill stay 0 and are passed to AddQuad as they are.
        Dim x(4) As Single, y(4) As Single

        Dim i As Integer = 0 ' contatore elementi letti

        While Not closed
            ReadCouple(cod, arg)
            Select Case cod
                Case 10
                    ' For a sixth vertex, i = 5 exceeds UBound 4, and both arrays become 0..5 with
                    ' their earlier values kept.
                    If i > UBound(x) Then
                        ReDim Preserve x(i)
                        ReDim Preserve y(i)
                    End If
                    x(i) = UtilBase.ValSnap(arg, CoordinateSnapping)
                Case 20
                    y(i) = UtilBase.ValSnap(arg, CoordinateSnapping)
                    i += 1
                Case 0
                    ' The quad is handed over only once the next entity starts, so it holds the
                    ' polyline's full vertex list.
                    sec.AddQuad(x, y)
                    ScanLWPolylineSB = arg
                    closed = True
            End Select
        End While

    End Function

    ''' <summary>
    ''' Takes the centre from groups 10/20 and the radius from 40, with no origin shift or scaling.
    ''' AddRebar receives the diameter, so a radius of 8 gives 16.
    ''' </summary>
    Public Function ScanCircleSB(ByVal sec As frmSectionBuilder) As String

        Dim cod As Integer
        Dim arg As String
        Dim closed As Boolean = False

        Nodes.Clear()
        Dim x As Single, y As Single, r As Single

        While Not closed
            ReadCouple(cod, arg)
            Select Case cod
                Case 10
                    x = UtilBase.ValSnap(arg, CoordinateSnapping)
                Case 20
                    y = UtilBase.ValSnap(arg, CoordinateSnapping)
                Case 40
                    r = UtilBase.ValSnap(arg, CoordinateSnapping)
                Case 0
                    sec.AddRebar(x, y, 2 * r)
                    ScanCircleSB = arg
                    closed = True
            End Select
        End While

    End Function
#End Region

    'TDB BLOCK IMPORTATION
#Region "IMPORT DXF REFERENCES LINES FOR TDB BLOCK"
    ''' <summary>
    ''' Uses the same loop as the other scans, and here only LINE entities are acted on.
    ''' </summary>
    Public Function DoScanTDB(ByVal TDB As TDB) As Boolean

        Dim code As Integer
        Dim arg As String, action As String
        Dim prefaceSkipped As Boolean = False
        Dim cont As Boolean = True

        ' skip preface
        While Not prefaceSkipped
            ReadCouple(code, arg)
            Application.DoEvents()
            If code = 0 Then
                prefaceSkipped = True
            End If
        End While

        ReadingPolyline = False

        ' do action
        action = arg
        If action = "EOF" Or action = "ENDSEC" Then
            cont = False
        End If
        While cont
            action = DoActionTDB(action, TDB)
            Application.DoEvents()
            If action = "EOF" Or action = "ENDSEC" Then
                cont = False
            End If
        End While

    End Function

    ' execute action
    Public Function DoActionTDB(ByVal arg As String, ByVal TDB As TDB) As String

        Select Case arg
            Case "LINE"
                DoActionTDB = ScanLineTDB(TDB)
            Case Else
                DoActionTDB = ScanToArg()
        End Select

    End Function

    ' load a line 
    Public Function ScanLineTDB(ByVal tdb As TDB) As String

        ' Each point is appended when its y arrives, 20 for the start and 21 for the end, paired
        ' with the last x read. For a snapped start of (1500, 700) with origin (500, 200) and
        ' ScaleFactor 0.001, the point becomes (1.0, 0.5).
        Dim x As Single, y As Single
        Dim cod As Integer
        Dim arg As String
        Dim layer As String
        Dim closed As Boolean = False

        Dim RefLine As New BaseLyr.Vector2FCollection

        Dim isBefore As Boolean = False 'variable to bypass DXF entity

        While Not closed
            ReadCouple(cod, arg)
            Select Case cod
                Case 8
                    layer = arg
                Case 10
                    x = (UtilBase.ValSnap(arg, CoordinateSnapping) - Me.CADOriginX) * Me.ScaleFactor
                Case 20
                    y = (UtilBase.ValSnap(arg, CoordinateSnapping) - Me.CADOriginY) * Me.ScaleFactor
                    If Not isBefore Then RefLine.Add(New BaseLyr.Vector2F(x, y, 0, False))
                Case 11
                    x = (UtilBase.ValSnap(arg, CoordinateSnapping) - Me.CADOriginX) * Me.ScaleFactor
                Case 21
                    y = (UtilBase.ValSnap(arg, CoordinateSnapping) - Me.CADOriginY) * Me.ScaleFactor
                    If Not isBefore Then RefLine.Add(New BaseLyr.Vector2F(x, y, 0, False))
                Case 0
                    ' The line is passed on only if its layer is listed. A Plan block is cast to
                    ' TDBPlan, and any other type is called late-bound through Object, so
                    ' AddRefLine is resolved at run time.
                    If LayersToImport.Find(layer) > -1 Then
                        If tdb.Type = TDB.TDBType.Plan Then
                            CType(tdb, TDBPlan).AddRefLine("dxf", RefLine, True, True)
                        Else
                            CObj(tdb).AddRefLine("dxf", RefLine, True, True)
                        End If
                    End If

                    ScanLineTDB = arg
                    closed = True
            End Select
        End While


    End Function

#End Region

    'COLUMN REF LINES
#Region "IMPORT DXF REFERENCES LINES FOR COLUMNS"
    ''' <summary>
    ''' Same loop again, with LINE entities turned into segments of refCollection.
    ''' </summary>
    Public Function DoScan(ByRef refCollection As TDBReferenceLineCollection) As Boolean

        Dim code As Integer
        Dim arg As String, action As String
        Dim prefaceSkipped As Boolean = False
        Dim cont As Boolean = True

        ' skip preface
        While Not prefaceSkipped
            ReadCouple(code, arg)
            Application.DoEvents()
            If code = 0 Then
                prefaceSkipped = True
            End If
        End While

        ReadingPolyline = False

        ' do action
        action = arg
        If action = "EOF" Or action = "ENDSEC" Then
            cont = False
        End If
        While cont
            action = DoAction(action, refCollection)
            Application.DoEvents()
            If action = "EOF" Or action = "ENDSEC" Then
                cont = False
            End If
        End While

    End Function

    ' execute action
    Public Function DoAction(ByVal arg As String, ByRef refCollection As TDBReferenceLineCollection) As String

        Select Case arg
            Case "LINE"
                DoAction = ScanLine(refCollection)
            Case Else
                DoAction = ScanToArg()
        End Select

    End Function

    ' load a line 
    Public Function ScanLine(ByRef refCollection As TDBReferenceLineCollection) As String

        ' Reads a LINE the same way as ScanLineTDB, but the points are split into collection
        ' entries by AddRefLine.
        Dim x As Single, y As Single
        Dim cod As Integer
        Dim arg As String
        Dim layer As String
        Dim closed As Boolean = False

        Dim RefLine As New BaseLyr.Vector2FCollection

        Dim isBefore As Boolean = False 'variable to bypass DXF entity

        While Not closed
            ReadCouple(cod, arg)
            Select Case cod
                Case 8
                    layer = arg
                Case 10
                    x = (UtilBase.ValSnap(arg, CoordinateSnapping) - Me.CADOriginX) * Me.ScaleFactor
                Case 20
                    y = (UtilBase.ValSnap(arg, CoordinateSnapping) - Me.CADOriginY) * Me.ScaleFactor
                    If Not isBefore Then RefLine.Add(New BaseLyr.Vector2F(x, y, 0, False))
                Case 11
                    x = (UtilBase.ValSnap(arg, CoordinateSnapping) - Me.CADOriginX) * Me.ScaleFactor
                Case 21
                    y = (UtilBase.ValSnap(arg, CoordinateSnapping) - Me.CADOriginY) * Me.ScaleFactor
                    If Not isBefore Then RefLine.Add(New BaseLyr.Vector2F(x, y, 0, False))
                Case 0
                    If LayersToImport.Find(layer) > -1 Then
                        AddRefLine(refCollection, RefLine)
                    End If

                    ScanLine = arg
                    closed = True
            End Select
        End While

    End Function

    ''' <summary>
    ''' Joins consecutive points, so n points give n-1 TDBReferenceLine entries. A LINE with two
    ''' points gives one segment, and fewer than two points give none.
    ''' </summary>
    Public Sub AddRefLine(ByRef refCollection As TDBReferenceLineCollection, ByVal points As BaseLyr.Vector2FCollection)

        For i As Integer = 0 To points.Count - 2
            Dim RefLine = New TDBReferenceLine(Nothing, points.Vector2FCollection(i).x, points.Vector2FCollection(i).y, points.Vector2FCollection(i + 1).x, points.Vector2FCollection(i + 1).y)
            refCollection.Add(RefLine)
        Next

    End Sub
#End Region

End Class
