' Typed lists for body edges and corner stones, plus the corner stone itself: a point that can be
' tested for closeness, written to and read from a binary stream, and checked for use in a model.
' A corner stone writes its X and Y as tagged fields inside a bracketed block, and reads them back
' in any order until the close code. It is in use while any trace of any wall in the model refers
' to that exact object as cs1 or cs2. ClearNotUsed uses that test to drop stones no trace refers
' to.
Imports System.IO
Imports System.Windows.Forms
Imports BaseLyr
Imports ThemeManagementUI


'**********************************************
' Edge di un body
'**********************************************
Public Class SimpleBodyEdgeCollection
    Inherits CollectionBase

    Public Sub Add(ByVal BodyEdge As SimpleBodyEdge)
        List.Add(BodyEdge)
    End Sub

    ''' <summary>
    ''' Any index outside 0 to Count-1, including every index on an empty list, shows a localized
    ''' message and leaves the list as it was.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item at the supplied index.
        If (index > Count - 1 Or index < 0) Then
            ' If no item exists, a messagebox is shown and the operation is 
            ' cancelled.
            Call ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("SimpleBodyEdgeCollection", "SimpleBodyEdgeCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property BodyEdgeCollection(ByVal index As Integer) As SimpleBodyEdge
        Get
            Return CType(List.Item(index), SimpleBodyEdge)
        End Get
        Set(ByVal Value As SimpleBodyEdge)
            List.Item(index) = Value
        End Set
    End Property
End Class


Public Class CornerStone
    ''' <summary>
    ''' Field tags written before each coordinate; inSerialize matches on the same values, so
    ''' changing one breaks reading existing files.
    ''' </summary>
    Private Const BFILE_X As Byte = 1
    Private Const BFILE_Y As Byte = 2
    Public Point As TDBPoint
    Public Index As Integer
    Public Sub New(ByVal p As TDBPoint)
        Point = New TDBPoint(p)
    End Sub
    Public Sub New()
        Point = New TDBPoint()
    End Sub
    ''' <summary>
    ''' The bound is inclusive: with the default tol of 5, a point exactly 5 away counts as near.
    ''' </summary>
    Public Function IsNear(ByVal p As TDBPoint, Optional ByVal tol As Single = 5) As Boolean
        If UtilBase.DistanceBetween(p.Point, Point.Point) <= tol Then
            IsNear = True
        Else
            IsNear = False
        End If
    End Function

    Sub Serialize(ByVal nfile As FileStream)
        FileUtilities.BDataFileBracketAdd(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_X, Point.x)
        FileUtilities.BinaryWrite(nfile, BFILE_Y, Point.y)
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Fields may come in any order; an unknown tag raises error 200, so a file carrying extra
    ''' fields can't be read here.
    ''' </summary>
    Sub inSerialize(ByVal nfile As FileStream)
        Dim nTipo As Byte
        FileUtilities.BFileCheckAdd(nfile)
        Do
            nTipo = BinRead.GetCode(nfile)
            Select Case nTipo
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE : Exit Do
                Case BFILE_X : Point.x = BinRead.GetSingle(nfile)
                Case BFILE_Y : Point.y = BinRead.GetSingle(nfile)
                Case Else : Error 200
            End Select
        Loop

        BinRead.GetCode(nfile)
    End Sub

    ''' <summary>
    ''' The match is by reference with Is, so another CornerStone at the same coordinates does not
    ''' count as use. A model with no walls leaves every stone unused.
    ''' </summary>
    Public Function IsNotUsed(ByVal model As Model) As Boolean
        Dim w As Surface
        Dim tra As Trace

        For Each w In model.Elements.Walls
            For Each tra In w.Traces
                If tra.cs1 Is Me Then Return False
                If tra.cs2 Is Me Then Return False
            Next
        Next


        Return True
    End Function


End Class
Public Class CornerStoneCollection
    Inherits CollectionBase

    Public Sub Add(ByVal CornerStone As CornerStone)
        List.Add(CornerStone)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item at the supplied index.
        If (index > Count - 1 Or index < 0) Then
            ' If no item exists, a messagebox is shown and the operation is 
            ' cancelled.
            Call ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("CornerStoneCollection", "CornerStoneCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property CornerStoneCollection(ByVal index As Integer) As CornerStone
        Get
            Return CType(List.Item(index), CornerStone)
        End Get
        Set(ByVal Value As CornerStone)
            List.Item(index) = Value
        End Set
    End Property
    Public Sub ClearNotUsed(ByVal model As Model)
        'Corner Stones
        For i As Integer = List.Count - 1 To 0 Step -1
            If List(i).IsNotUsed(model) Then List.RemoveAt(i)
        Next
    End Sub
End Class
