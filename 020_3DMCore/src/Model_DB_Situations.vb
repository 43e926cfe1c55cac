' Supplies two drawing tools, a mesh divider line that can draw and persist itself, and a grouping
' of tympanum lines by alignment. The divider line writes its two endpoints as tagged Single
' values between bracket markers, and inSerialize reads codes until the closing bracket. It
' rebuilds each endpoint when that point's Y code arrives. TympanumGroupCollection.AddLine offers
' a line to each group in turn and opens a new group when none accepts it; Find then returns the
' first group whose span holds both endpoints of a line. ArchData and ArchitraveData only hold
' values.
Imports BaseLyr
Imports BaseLyr.BaseMain
Imports lang3dm
Imports ThemeManagementUI

Public Class TDBDrawingToolWBMeshLine
    Inherits TDBDrawingToolLine

    Public Sub New(ByVal obj_ As TDB, ByVal button_ As ToolStripButton, ByVal menuitem_ As ToolStripMenuItem, ByVal term_ As ToolStripMenuItem, ByVal close_ As ToolStripMenuItem)
        MyBase.New(obj_, button_, menuitem_, term_, close_)
    End Sub
    '30102019
    Public Overrides Sub Completed()
        ' Unlike the one-click region tool, completion here still runs the base class behaviour.
        MyBase.Completed()
    End Sub

    Public Overrides Function GetString() As String
        Return Language.GetFromDictionary("TDBDrawingToolWBMeshLine", "TDBDrawingToolWBMeshLine_Msg001")
    End Function

    Public Overrides Function GetFormatFilter() As formatType
        Return formatType.Frame
    End Function

End Class

Public Class TDBDrawingToolWBRegionOneClick
    Inherits TDBDrawingToolPoints
    Public Sub New(ByVal obj_ As TDB, ByVal button_ As ToolStripButton, ByVal menuitem_ As ToolStripMenuItem, ByVal term_ As ToolStripMenuItem, ByVal close_ As ToolStripMenuItem)
        MyBase.New(obj_, button_, menuitem_, term_, close_)
    End Sub
    ''' <summary>
    ''' Empty override: the base Completed is not called, so finishing a pick with this tool runs
    ''' nothing at this level.
    ''' </summary>
    Public Overrides Sub Completed()
    End Sub

    Public Overrides Function GetString() As String
        Return Language.GetFromDictionary("TDBDrawingToolWBRegionOneClick", "TDBDrawingToolWBRegionOneClick_Msg002")
    End Function

    Public Overrides Function GetFormatFilter() As formatType
        Return formatType.MasonryPanel
    End Function
    Public Overrides Function HasDefaultFormat() As Boolean 'aggiunto 030810
        Return True
    End Function

    Public Overrides Function AllowBothPages() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' One point is enough input, so a single click completes the region pick.
    ''' </summary>
    Public Overrides Function MinPointsInput() As Integer
        Return 1
    End Function
    Public Overrides Function Cursor() As Windows.Forms.Cursor
        Return CustomCursors.CursorDrawFloorPick
    End Function


    ''' <summary>
    ''' Together with DisableSnaps, the clicked point is taken as is, with no snapping applied or
    ''' required.
    ''' </summary>
    Public Overrides Function NoMandatorySnap() As Boolean
        Return True
    End Function
    Public Overrides Function DisableSnaps() As Boolean
        Return True
    End Function
End Class

Public Class TDBMeshDividerLine
    Inherits TDBObjectLine
#Region "Control vars"
    ''' <summary>
    ''' Each code tags one coordinate in the binary stream; inSerialize uses the same codes to route
    ''' each value read back to its field.
    ''' </summary>
    Const BFILE_POINT0_X As Byte = 1
    Const BFILE_POINT0_Y As Byte = 2
    Const BFILE_POINT1_X As Byte = 3
    Const BFILE_POINT1_Y As Byte = 4
#End Region
    Sub New(ByVal parent_ As TDB, ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single)
        'allows manage line variation as normal lines
        MyBase.New(parent_, x0, y0, x1, y1)
    End Sub
    'refactoring 12022019
    Sub New(model_ As Model)
        MyBase.New(model_)
    End Sub
#Region "Meshing"
    'FD SORTED Point Left-Bottom->Top-Right
    Private _nodiKeys() As Integer
    Public Property NodiKeys() As Integer()
        ' di ogni linea edge creata tengo traccia di chi sono i nodi ad estremo linea
        Get
            Return _nodiKeys
        End Get
        Set(ByVal Value As Integer())
            _nodiKeys = Value
        End Set
    End Property
    Private _nodiSorted() As Vector3F
    Public Property NodiSorted() As Vector3F()
        ' di ogni linea edge creata tengo traccia di chi sono i nodi ad estremo linea
        Get
            Return _nodiSorted
        End Get
        Set(ByVal Value As Vector3F())
            _nodiSorted = Value
        End Set
    End Property
#End Region

    Public ErrorState As Boolean
    Public Overridable Overloads Sub Draw(ByVal gr As Graphics, Optional ByVal par As TDB = Nothing)
        If Me.Visible Then
            ' Passing a parent re-points the line before the parent's pens are read below.
            If par IsNot Nothing Then Me.Parent = par

            ' A highlighted line is stroked twice: first with the highlight pen, then with the
            ' selected or normal pen drawn over that first stroke.
            If Me.Highlighted Then
                'outline contorno fa vedere bordo quando e' selected
                Me.Adopt(Parent.MeshDividerLineHighlightedPen, Parent.MeshDividerLineHighlightedPenRW)
                gr.DrawLine(Me.Pen, p0.x, p0.y, p1.x, p1.y)
            End If
            If Me.Selected Then
                Me.Adopt(Parent.MeshDividerLineSelectedPen, Parent.MeshDividerLineSelectedPenRW)
            Else
                Me.Adopt(Parent.MeshDividerLineNormalPen, Parent.MeshDividerLineNormalPenRW)
            End If
            ' Only this second stroke checks for a missing pen; the highlight stroke above draws
            ' with whatever pen Adopt left.
            If Me.Pen IsNot Nothing Then gr.DrawLine(Me.Pen, p0.x, p0.y, p1.x, p1.y)
        End If
    End Sub

    ''' <summary>
    ''' X is written before Y for each point, which inSerialize depends on because it builds each
    ''' point when the Y code arrives.
    ''' </summary>
    Public Sub Serialize(ByVal nfile As System.IO.FileStream, ByVal binary As Boolean)
        Call BDataFileBracketAdd(nfile)
        Call BinaryWrite(nfile, BFILE_POINT0_X, p0.x)
        Call BinaryWrite(nfile, BFILE_POINT0_Y, p0.y)

        Call BinaryWrite(nfile, BFILE_POINT1_X, p1.x)
        Call BinaryWrite(nfile, BFILE_POINT1_Y, p1.y)

        Call BDataFileBracketClose(nfile)
    End Sub
    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
        Dim x0, y0, x1, y1 As Single
        Call BFileCheckAdd(nfile)
        ' Codes are read in a loop until the closing bracket code, so field order within the block
        ' matters only for X before Y.
        Do
            Select Case GetCode(nfile)
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE : Exit Do
                Case BFILE_POINT0_X : x0 = GetSingle(nfile)
                Case BFILE_POINT0_Y : y0 = GetSingle(nfile)
                    ' The point uses the X read last; if its X code never came, X keeps its
                    ' default of 0.
                    p0 = New TDBPoint(x0, y0)
                Case BFILE_POINT1_X : x1 = GetSingle(nfile)
                Case BFILE_POINT1_Y : y1 = GetSingle(nfile)
                    p1 = New TDBPoint(x1, y1)
                ' Any code not listed here raises error 200 and stops the load.
                Case Else : Error 200
            End Select
        Loop
        ' Reads one more code after the closing bracket before returning.
        Call GetCode(nfile)
    End Sub


    ''' <summary>
    ''' Returns the same fixed label whatever the context.
    ''' </summary>
    Public Overloads Function GetUndoInfo(ByVal PreFilteringContext As PreFilterContextEnum) As String
        Return "Linee di taglio"
    End Function
End Class

Public Class TDBMeshDividerLineCollection
    Inherits TDBObjectLineCollection
    Sub Add(ByVal TDBMeshDividerLine As TDBMeshDividerLine)
        MyBase.List.Add(TDBMeshDividerLine)
    End Sub
    Default Public Property TDBMeshDividerLineCollection(ByVal index As Integer) As TDBMeshDividerLine
        Get
            Return MyBase.List(index)
        End Get
        Set(ByVal Value As TDBMeshDividerLine)
            MyBase.List(index) = Value
        End Set
    End Property
    Function Contains(ByRef e As Object) As Boolean
        Return MyBase.List.Contains(e)
    End Function
    Sub RemoveObject(e As Object)
        MyBase.List.Remove(e)
    End Sub
End Class

Public Class TympanumGroup
    ''' <summary>
    ''' Tolerance passed to UtilBase.IsAlignedWith for every alignment test in this group.
    ''' </summary>
    Public Const tol As Single = 1.0!
    Public p0 As Vector2F = Nothing
    Public p1 As Vector2F = Nothing
    Sub New()

    End Sub
    '27022019 refac uso vector
    Overloads Function Add(ty As TDBTympanumLine) As Boolean
        If p0 Is Nothing Then
            If ty.p0.x < ty.p1.x Then
                p0 = New Vector2F(ty.p0.Point) : p1 = New Vector2F(ty.p2.Point)
            Else
                p0 = New Vector2F(ty.p2.Point) : p1 = New Vector2F(ty.p0.Point)
            End If
            Return True
        Else
            Dim _add As Boolean = False
            ' Result codes as the code uses them: 0 rejects the line, 1 accepts it with the span
            ' unchanged, and 2 accepts it and moves one span end to that point.
            Dim is0 As Integer = UtilBase.IsAlignedWith(ty.p0.Point, p0, p1, tol)
            Dim is1 As Integer = UtilBase.IsAlignedWith(ty.p2.Point, p0, p1, tol)
            ' Both points must pass; a single 0 rejects the line even when the other point aligns.
            If is0 = 0 Or is1 = 0 Then Return False 'si approva SE almeno un punto deve intersecare le estremita'
            If is0 = 1 Then
                _add = True
            ElseIf is0 = 2 Then
                ' The span end that moves depends on x. For example, with a span from x=0 to
                ' x=100, a code-2 point at x=150 replaces p1, and one at x=-20 replaces p0.
                If ty.p0.x < p0.x Then p0.Assign(ty.p0.Point) Else p1.Assign(ty.p0.Point)
                _add = True
            End If
            If is1 = 1 Then
                _add = True
            ElseIf is1 = 2 Then
                If ty.p2.x < p0.x Then p0.Assign(ty.p2.Point) Else p1.Assign(ty.p2.Point)
                _add = True
            End If
            Return _add '06022019
        End If
    End Function
    Function Contains(tyLine As TDBTympanumLine) As Boolean
        ' Unlike Add, this tests the line's p0 and p1, and both must return code 1.
        If UtilBase.IsAlignedWith(tyLine.p0.Point, p0, p1, tol) = 1 And UtilBase.IsAlignedWith(tyLine.p1.Point, p0, p1, tol) = 1 Then
            Return True
        Else
            Return False
        End If
    End Function
End Class

Public Class TympanumGroupCollection
    Inherits CollectionBase
    Sub Add(ByVal TympanumGroup As TympanumGroup)
        MyBase.List.Add(TympanumGroup)
    End Sub
    Default Public Property TympanumGroupCollection(ByVal index As Integer) As TympanumGroup
        Get
            Return MyBase.List(index)
        End Get
        Set(ByVal Value As TympanumGroup)
            MyBase.List(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' The first group whose Add accepts the line keeps it, and that group may widen its span in
    ''' the process. Only a line that every group rejects starts a new group.
    ''' </summary>
    Sub AddLine(tyline As TDBTympanumLine)
        For Each tyG As TympanumGroup In MyBase.List
            If tyG.Add(tyline) Then
                Return
            End If
        Next
        Dim tg As New TympanumGroup
        tg.Add(tyline)
        Add(tg)
    End Sub
    ''' <summary>
    ''' Returns the first matching group in list order, or Nothing when no group contains the line.
    ''' </summary>
    Function Find(tyLine As TDBTympanumLine) As TympanumGroup
        For Each ty As TympanumGroup In MyBase.List
            If ty.Contains(tyLine) Then
                Return ty
            End If
        Next
        Return Nothing
    End Function
End Class

Public Class ArchData
    ''' <summary>
    ''' Default thickness used when no other value is assigned.
    ''' </summary>
    Public Thickness As Single = 30
    Public ForceOnRegionTop As Boolean = False
End Class

Public Class ArchitraveData
    Public ArchLeft, ArchRight As Single
    Public ArchFormat As FrameTemplate
End Class
