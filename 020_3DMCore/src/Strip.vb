' Represents a strip: a set of traces on one wall surface, tagged with a group number and a user
' label, plus a mark flag and positions used for ordering at the collection level. Traces are
' added through AddTrace, which also sets the wall, and GetXMean gives the strip's horizontal
' position from its first trace. Serialize and inSerialize write and read a bracketed record of
' byte-tagged fields. The wall and traces are stored as indices into the model's wall collection
' and that wall's trace collection, so the model's walls must be loaded before a strip is read
' back.
Option Strict Off
Option Explicit On

Imports System.IO
Imports BaseLyr

Public Class Strip

    ''' <summary>
    ''' Tag bytes that come before each field in the serialized record; inSerialize chooses what to
    ''' read by these values.
    ''' </summary>
    Const BFILE_WALL As Byte = 1
    Const BFILE_TRACES As Byte = 2
    Const BFILE_GROUP As Byte = 3

    Public model As Model

    Public Wall As Surface

    Public Traces As TraceCollection

    Public _GroupID As Integer

    Public UserID As String

    Public Property GroupID() As Integer
        Get
            Return _GroupID
        End Get
        Set(ByVal Value As Integer)
            _GroupID = Value
        End Set
    End Property


    Public DrawingX1 As Integer
    Public DrawingX2 As Integer

    Public Index As Integer

    Public Marked As Boolean

    Public AnalysesToCheck As AUStaticCollection

    '----------------------------------------------------------
    'strip creation
    Public Sub New(ByVal m As Model)

        model = m
        Traces = New TraceCollection
        GroupID = 0
        UserID = ""

    End Sub

    Public Sub AddTrace(ByVal tr As Trace)

        ' The strip's wall follows the most recently added trace, so if traces from different
        ' walls are added, only the last one's wall is kept.
        Wall = tr.wall
        Traces.Add(tr)

    End Sub

    '----------------------------------------------------------
    'Wall3D serialization
    Public Sub Serialize(ByVal nfile As FileStream)

        Dim i As Trace

        BaseLyr.FileUtilities.BDataFileBracketAdd(nfile)
        If Not (Wall Is Nothing) Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_WALL, Wall.ModelIndex)
        If Not (Traces Is Nothing) Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_TRACES, Traces.Count)
            For Each i In Traces
                ' Only trace indices are written; on reading they are looked up again in the
                ' wall's own trace collection.
                BaseLyr.FileUtilities.BinaryWrite(nfile, i.Index)
            Next i
        End If
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_GROUP, GroupID)
        BaseLyr.FileUtilities.BDataFileBracketClose(nfile)

    End Sub

    Public Sub inSerialize(ByVal nfile As FileStream)
        Dim bcode As Byte
        Dim i, n As Integer

        BaseLyr.FileUtilities.BFileCheckAdd(nfile)

        Do
            bcode = BinRead.GetCode(nfile)
            Select Case bcode
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    Exit Do
                Case BFILE_WALL
                    Wall = model.Elements.Walls.WallCollection(BinRead.GetInteger(nfile))
                Case BFILE_TRACES
                    n = BinRead.GetInteger(nfile)
                    For i = 1 To n
                        ' When no wall tag came before the traces, each index is still read so the
                        ' stream stays aligned for the next tag.
                        If Not (Wall Is Nothing) Then

                            Dim j As Integer = BinRead.GetInteger(nfile)

                            ' Indices at or above the wall's trace count are read but dropped, so
                            ' a strip can come back with fewer traces than were saved.
                            If j < Wall.Traces.Count Then
                                AddTrace(Wall.Traces.TraceCollection(j))
                            End If

                        Else
                            BinRead.GetInteger(nfile)
                        End If
                    Next i
                Case BFILE_GROUP
                    GroupID = BinRead.GetInteger(nfile)
                Case Else
                    Throw New Exception(lang3dm.Language.GetFromDictionary("Strip", "Strip_Msg001"))
            End Select
        Loop
        ' Reads one further code after the close marker before returning.
        BinRead.GetCode(nfile)

    End Sub

    Public Function GetXMean() As Single
        ' An empty strip reports 0; otherwise the result is the midpoint of the first trace's end
        ' x values, so 2 and 6 give 4; later traces are ignored.
        If Traces.Count = 0 Then Return 0.0
        Return CSng(0.5 * (Traces.TraceCollection(0).pt1.x + Traces.TraceCollection(0).pt2.x))
    End Function
End Class
