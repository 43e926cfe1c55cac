' Describes a stretch of a frame or geometry frame, given as start and end abscissas, with its own
' copy of stirrup sets that replaces the section's stirrups there. The class also saves and loads
' this data as a bracketed binary record. The collection class keeps these pieces, sorts them by
' start abscissa using the Marked flag, finds the piece covering an abscissa and drops zero-length
' pieces. Reset must run before a series of GetMinimum calls, which is what Sort does.
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI
Imports System.Windows.Forms

Public Class StirrupCustomReinforcement

    ''' <summary>
    ''' Field codes in the binary record; Serialize and inSerialize must use the same values for
    ''' each field.
    ''' </summary>
    Const BFILE_SEGMENTSTART As Byte = 1 'matricola ed inizio
    Const BFILE_SEGMENTEND As Byte = 2 'fine Custom Reinforcement
    Const BFILE_STIRRUPS As Byte = 3


    Public model As Model

    Public Frame As Frame
    Public GeometryFrame As TDBGeometryFrame

    Public SegmentStart As Single
    Public SegmentEnd As Single


    ''' <summary>
    ''' Stirrup sets that apply on this segment; every constructor gives it a new collection, so it
    ''' is never Nothing after construction.
    ''' </summary>
    Public StirrupSets As SectionShapeStirrupSetCollection

    ''' <summary>
    ''' Scratch flag used only by the collection's Reset and GetMinimum while sorting.
    ''' </summary>
    Public Marked As Boolean

    ''' <summary>
    ''' The segment spans the whole frame, from 0 to f.Len, and starts with a new stirrup set built
    ''' from each set of the frame's section, unless Void asks for an empty list.
    ''' </summary>
    Public Sub New(ByVal f As Frame, Optional ByVal Void As Boolean = False)


        SegmentStart = 0
        SegmentEnd = f.Len
        Frame = f
        GeometryFrame = Nothing
        model = f.model

        Dim s As Section = f.GetSection()

        StirrupSets = New SectionShapeStirrupSetCollection

        If Void = False Then

            For Each Stir As SectionShapeStirrupSet In s.StirrupSets
                Dim nStir As New SectionShapeStirrupSet(Stir)
                StirrupSets.Add(nStir)
            Next

        End If
    End Sub

    ''' <summary>
    ''' Sections come from the first mesh frame: sf is its span section and sn its node section.
    ''' When sn exists, GetNodeLen acts as a fraction of the length. Example with length 300 and
    ''' node fraction 0.1: Node 0 gives 0–30, Node 1 gives 270–300, and any other value gives
    ''' 30–270.
    ''' </summary>
    Public Sub New(ByVal fg As TDBGeometryFrame, Optional ByVal Void As Boolean = False, Optional ByVal Node As Integer = -1)


        Frame = Nothing
        GeometryFrame = fg
        model = fg.model

        Dim s As Section = Nothing, sf As Section = Nothing, sn As Section = Nothing
        If Not fg.Mesh Is Nothing Then

            If fg.Mesh.Count > 0 Then

                If Not fg.Mesh.TDBMeshFrameCollection(0).Frame Is Nothing Then
                    sf = fg.Mesh.TDBMeshFrameCollection(0).Frame.GetSection()
                    sn = fg.Mesh.TDBMeshFrameCollection(0).Frame.GetSectionNode()
                End If

            End If
        End If


        If Node = 0 Then
            s = sn
            ' With no node section, a node segment covers the whole length and is forced empty.
            If sn Is Nothing Then
                SegmentStart = 0
                SegmentEnd = fg.GetLength
                Void = True
            Else
                Dim NodeLen As Single = fg.GetNodeLen

                SegmentStart = 0
                SegmentEnd = NodeLen * fg.GetLength
            End If

        ElseIf Node = 1 Then
            s = sn
            If sn Is Nothing Then
                SegmentStart = 0
                SegmentEnd = fg.GetLength
                Void = True
            Else
                Dim NodeLen As Single = fg.GetNodeLen

                SegmentStart = fg.GetLength - NodeLen * fg.GetLength
                SegmentEnd = fg.GetLength
            End If
        Else
            ' The span segment copies stirrups from the span section, but its bounds depend on
            ' whether a node section exists.
            s = sf

            If sn Is Nothing Then
                SegmentStart = 0
                SegmentEnd = fg.GetLength
            Else
                Dim NodeLen As Single = fg.GetNodeLen

                SegmentStart = NodeLen * fg.GetLength
                SegmentEnd = (1 - NodeLen) * fg.GetLength
            End If
        End If

        StirrupSets = New SectionShapeStirrupSetCollection

        If Void = False AndAlso Not s Is Nothing Then

            For Each Stir As SectionShapeStirrupSet In s.StirrupSets
                Dim nStir As New SectionShapeStirrupSet(Stir)
                StirrupSets.Add(nStir)
            Next

        End If
    End Sub

    ''' <summary>
    ''' Keeps the source's frame links and builds new stirrup sets from its sets, but sets the given
    ''' bounds, for example when splitting a segment in two.
    ''' </summary>
    Public Sub New(ByVal cr As StirrupCustomReinforcement, start_ As Single, end_ As Single)

        SegmentStart = start_
        SegmentEnd = end_
        Frame = cr.Frame
        GeometryFrame = cr.GeometryFrame
        model = cr.model

        StirrupSets = New SectionShapeStirrupSetCollection

        For Each Stir As SectionShapeStirrupSet In cr.StirrupSets
            Dim nStir As New SectionShapeStirrupSet(Stir)
            StirrupSets.Add(nStir)
        Next

    End Sub

    ''' <summary>
    ''' Empty segment with no frame link, used as a target before inSerialize fills it.
    ''' </summary>
    Public Sub New(ByVal m As Model)
        model = m
        SegmentStart = 0
        SegmentEnd = 0
        Frame = Nothing
        GeometryFrame = Nothing
        StirrupSets = New SectionShapeStirrupSetCollection
    End Sub

    ''' <summary>
    ''' Builds a new stirrup set from each of the source's sets, so editing the sets of the new
    ''' object leaves the source's sets untouched.
    ''' </summary>
    Public Sub New(ByVal cr As StirrupCustomReinforcement)
        SegmentStart = cr.SegmentStart
        SegmentEnd = cr.SegmentEnd
        model = cr.model
        Frame = cr.Frame
        GeometryFrame = cr.GeometryFrame

        Dim s As Section = Nothing
        If Not GeometryFrame Is Nothing Then
            If Not GeometryFrame.Mesh Is Nothing Then
                If GeometryFrame.Mesh.Count > 0 AndAlso Not GeometryFrame.Mesh.TDBMeshFrameCollection(0).Frame Is Nothing Then
                    s = GeometryFrame.Mesh.TDBMeshFrameCollection(0).Frame.GetSection()
                End If
            End If
        Else
            If Not Frame Is Nothing Then
                s = Frame.GetSection()
            End If
        End If


        StirrupSets = New SectionShapeStirrupSetCollection
        For Each Stir As SectionShapeStirrupSet In cr.StirrupSets
            Dim nStir As New SectionShapeStirrupSet(Stir)
            StirrupSets.Add(nStir)
        Next
    End Sub


    ''' <summary>
    ''' Bounds and stirrups are written only when there is at least one stirrup set. Otherwise only
    ''' the bracket pair is stored, and on reading the bounds keep the constructor's values.
    ''' </summary>
    Public Sub Serialize(ByVal nfile As System.IO.FileStream)

        FileUtilities.BDataFileBracketAdd(nfile)

        If Not StirrupSets Is Nothing Then
            If StirrupSets.Count > 0 Then

                FileUtilities.BinaryWrite(nfile, BFILE_SEGMENTSTART, SegmentStart)
                FileUtilities.BinaryWrite(nfile, BFILE_SEGMENTEND, SegmentEnd)

                ' The count comes before the sets so that inSerialize knows how many nested
                ' records to read.
                FileUtilities.BinaryWrite(nfile, BFILE_STIRRUPS, StirrupSets.Count)
                For ip As Integer = 0 To StirrupSets.Count - 1
                    StirrupSets.SectionShapeStirrupSetCollection(ip).Serialize(nfile)
                Next

            End If
        End If

        FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
        'legge una custom Reinforcement

        FileUtilities.BFileCheckAdd(nfile)

        Dim COD As Byte
        Dim nperm As Integer
        ' Reads coded fields in any order until the close-bracket code.
        While True
            COD = BinRead.GetCode(nfile)
            Select Case COD

                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    Exit While
                Case BFILE_SEGMENTSTART
                    SegmentStart = BinRead.GetSingle(nfile)
                Case BFILE_SEGMENTEND
                    SegmentEnd = BinRead.GetSingle(nfile)
                Case BFILE_STIRRUPS
                    nperm = BinRead.GetInteger(nfile)

                    For ip As Integer = 1 To nperm

                        ' Each set starts with placeholder values and is added before its own
                        ' inSerialize overwrites them from the stream.
                        Dim si As New SectionShapeStirrupSet("", 0, 0, 100, 0, SectionShapeStirrupSet.SetTypeEnum.Line)
                        StirrupSets.Add(si)
                        si.inSerialize(nfile)

                    Next

                Case Else
                    ' An unknown code raises runtime error 200 and aborts the read.
                    Error 200

            End Select
        End While
        ' Consumes one more code after the close marker, before returning.
        COD = BinRead.GetCode(nfile)

    End Sub

    Public Overrides Function ToString() As String
        ' Text built from two dictionary entries and both bounds with two decimals, ending with a
        ' cm unit.
        Return Language.GetFromDictionary("StirrupCustomReinforcement", "StirrupCustomReinforcement_Msg001") & UtilBase.FormatStd(SegmentStart, 2, False, False) & Language.GetFromDictionary("StirrupCustomReinforcement", "StirrupCustomReinforcement_Msg002") & UtilBase.FormatStd(SegmentEnd, 2, False, False) & " cm"
    End Function

    Public Function Length() As Single
        Return SegmentEnd - SegmentStart
    End Function
    Public Function MidPoint() As Single
        Return 0.5 * (SegmentEnd + SegmentStart)
    End Function

    ''' <summary>
    ''' Both ends count as inside. A segment of zero or negative length never contains any abscissa.
    ''' </summary>
    Public Function ContainsAbscissa(ByVal x As Single) As Boolean
        If SegmentEnd - SegmentStart > 0 Then
            If SegmentStart <= x And SegmentEnd >= x Then Return True
        End If
        Return False
    End Function


End Class

Public Class StirrupCustomReinforcementCollection
    Inherits CollectionBase

    Public Sub New()
    End Sub

    Public Sub Add(ByVal CustomReinforcement As StirrupCustomReinforcement)
        MyBase.List.Add(CustomReinforcement)
    End Sub

    ''' <summary>
    ''' An out-of-range index shows a message box and leaves the list unchanged instead of throwing.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)

        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("StirrupCustomReinforcementCollection", "StirrupCustomReinforcementCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        End If
        MyBase.List.RemoveAt(index)
    End Sub

    Default Public Property StirrupCustomReinforcementCollection(ByVal index As Integer) As StirrupCustomReinforcement
        Get
            ' Indexes past the end return Nothing.
            If index > MyBase.List.Count - 1 Then
                Return Nothing
            Else
                Return CType(MyBase.List.Item(index), StirrupCustomReinforcement)
            End If
        End Get
        Set(ByVal Value As StirrupCustomReinforcement)
            MyBase.List.Item(index) = Value
        End Set
    End Property


    Public Sub Reset()
        'segna tutte le custom come non trovate
        For Each elem As StirrupCustomReinforcement In MyBase.List
            elem.Marked = False
        Next
    End Sub

    ''' <summary>
    ''' Returns the unmarked item with the smallest SegmentStart and marks it, so repeated calls
    ''' walk the items in order. Because the comparison is strict, ties go to the item that comes
    ''' first in the list. The result is Nothing once every item is marked.
    ''' </summary>
    Public Function GetMinimum() As StirrupCustomReinforcement
        Dim Min As StirrupCustomReinforcement
        Dim MinX As Single
        Dim bf As Boolean = True
        For Each elem As StirrupCustomReinforcement In MyBase.List
            If Not elem.Marked Then
                If bf Then
                    MinX = elem.SegmentStart
                    Min = elem
                    bf = False
                Else
                    If elem.SegmentStart < MinX Then
                        MinX = elem.SegmentStart
                        Min = elem
                    End If
                End If
            End If
        Next
        If bf Then
            GetMinimum = Nothing
        Else
            Min.Marked = True
            GetMinimum = Min
        End If

    End Function


    ''' <summary>
    ''' Returns a new collection holding the same objects, ordered by SegmentStart. Example: starts
    ''' 120, 0 and 30 come out as 0, 30, 120. Every item stays Marked afterward.
    ''' </summary>
    Public Function Sort() As StirrupCustomReinforcementCollection

        Dim ris As New StirrupCustomReinforcementCollection

        Reset()

        For n As Integer = 0 To List.Count - 1
            ris.Add(GetMinimum())
        Next

        Return ris

    End Function

    ''' <summary>
    ''' Returns the first segment in list order whose bounds, widened by 0.1 on each side, include
    ''' x. For example, 30–270 matches x = 270.05. Zero-length segments are skipped.
    ''' </summary>
    Public Function FindAbscissaG(ByVal x As Single) As StirrupCustomReinforcement
        For Each ssx As StirrupCustomReinforcement In List
            If ssx.SegmentEnd - ssx.SegmentStart > 0 Then
                If ssx.SegmentStart <= x + 0.1 And ssx.SegmentEnd >= x - 0.1 Then Return ssx
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Appends copies made with the copy constructor, so the stirrup sets are new while the frame
    ''' links are shared.
    ''' </summary>
    Public Sub CopyFrom(ByVal source As StirrupCustomReinforcementCollection)
        For Each c As StirrupCustomReinforcement In source
            List.Add(New StirrupCustomReinforcement(c))
        Next
    End Sub

    Public Sub RemoveNullSegment()
        ' Walks backwards so that a removal does not shift the items still to be checked. A
        ' segment counts as null when its length is under 0.001.
        For n As Integer = List.Count - 1 To 0 Step -1
            If Math.Abs(CType(List.Item(n), StirrupCustomReinforcement).SegmentEnd - CType(List.Item(n), StirrupCustomReinforcement).SegmentStart) < 0.001 Then
                List.Remove(List.Item(n))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uses the same 0.001 test as RemoveNullSegment. When no null segment is found, the function
    ''' ends without a Return and gives False, the default Boolean value.
    ''' </summary>
    Public Function DetectNullSegment() As Boolean
        For n As Integer = List.Count - 1 To 0 Step -1
            If Math.Abs(CType(List.Item(n), StirrupCustomReinforcement).SegmentEnd - CType(List.Item(n), StirrupCustomReinforcement).SegmentStart) < 0.001 Then
                Return True
            End If
        Next
    End Function

End Class
