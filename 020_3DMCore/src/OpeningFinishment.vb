' Holds how an opening in the model is finished (no finishment, architrave, surrounding frame or
' arch on top) together with the values for each kind, and saves and restores them as a tagged
' binary block. Serialize writes the geometry frames as frame ids. inSerialize only collects those
' ids into gfFrameId. ReadGframes must run afterwards, once the model's frames exist, to turn the
' ids back into geometry frames in gframes. The Set methods switch the kind and keep the values of
' the other kinds, so switching back restores earlier settings.
Imports BaseLyr.BinRead
Imports BaseLyr.FileUtilities
Imports Res3dm

Public Class OpeningFinishment

    ''' <summary>
    ''' Serialize writes the finishment as its integer position and inSerialize reads it back the
    ''' same way, so reordering these members changes the meaning of files already saved.
    ''' </summary>
    Enum FinishmentEnum
        None
        Architrave
        Surrounding
        ArchOnTop
        ' Read by 001_3DMacroUI (frmSetFastReinforcement)
        External
    End Enum

    ''' <summary>
    ''' Each tag is written before its value and matched in inSerialize; changing a value breaks the
    ''' reading of existing files.
    ''' </summary>
    Public Const BFILE_FINISHMENT As Byte = 1
    Public Const BFILE_ARCHITRAVESAMEAMMORS As Byte = 2
    Public Const BFILE_ARCHITRAVEAMMORSLEFT As Byte = 3
    Public Const BFILE_ARCHITRAVEAMMORSRIGHT As Byte = 4
    Public Const BFILE_SURROUNDINGDOOR As Byte = 5
    Public Const BFILE_ARCHTHICKNESS As Byte = 6
    Public Const BFILE_FRAMEFORMAT As Byte = 7
    Public Const BFILE_GFRAMES As Byte = 8
    Public Const BFILE_ARCH As Byte = 9

    Public model As Model

    Public Finishment As FinishmentEnum

    Public ArchitraveSameAmmors As Boolean
    Public ArchitraveAmmorsLeft As Single
    Public ArchitraveAmmorsRight As Single

    Public SurroundingDoor As Boolean

    Public ArchThickness As Single
    Public ArchOnRegionTop As Boolean

    Public FrameFormat As FrameTemplate

    Public ToApply As Boolean

    ''' <summary>
    ''' Runtime links to geometry frames, filled by callers or by ReadGframes.
    ''' </summary>
    Public gframes As List(Of TDBGeometryFrame)
    ''' <summary>
    ''' Frame ids collected while reading and consumed by ReadGframes.
    ''' </summary>
    Public gfFrameId As List(Of Integer)

    Public Arch As TDBGeometryRegion
    Public ArchIndexInTrace As Integer

    Public Sub New(m As Model)
        model = m
        Finishment = FinishmentEnum.None
        ArchitraveSameAmmors = True
        ArchitraveAmmorsLeft = 30
        ArchitraveAmmorsRight = 30
        SurroundingDoor = False
        ArchThickness = 30
        ' With no templates the format stays Nothing, which Serialize handles by omitting its tag.
        If model.Elements.FrameTemplates.Count > 0 Then FrameFormat = model.Elements.FrameTemplates.PastableFormatCollection(0)
        ToApply = False
    End Sub
    Public Sub New(other As OpeningFinishment)
        CopyFrom(other)
    End Sub

    Public Sub CopyFrom(other As OpeningFinishment)
        model = other.model
        Finishment = other.Finishment
        ArchitraveSameAmmors = other.ArchitraveSameAmmors
        ArchitraveAmmorsLeft = other.ArchitraveAmmorsLeft
        ArchitraveAmmorsRight = other.ArchitraveAmmorsRight
        SurroundingDoor = other.SurroundingDoor
        ArchThickness = other.ArchThickness
        ArchOnRegionTop = other.ArchOnRegionTop
        FrameFormat = other.FrameFormat
        ' A copy never inherits the pending-apply flag.
        ToApply = False
        gframes = New List(Of TDBGeometryFrame)
        ' Assigning the list reference makes the copy and the source share one list, so changes
        ' through either are seen by both; gfFrameId is not copied.
        gframes = other.gframes
        Arch = other.Arch
        ArchIndexInTrace = other.ArchIndexInTrace
    End Sub

    ''' <summary>
    ''' ArchitraveSameAmmors is left unchanged, so callers set it separately.
    ''' </summary>
    Public Sub SetArchitrave(AmmLeft As Single, AmmRight As Single, Format As FrameTemplate)
        Finishment = FinishmentEnum.Architrave
        ArchitraveAmmorsLeft = AmmLeft
        ArchitraveAmmorsRight = AmmRight
        FrameFormat = Format
    End Sub
    Public Sub SetSurrounding(door As Boolean, Format As FrameTemplate)
        Finishment = FinishmentEnum.Surrounding
        SurroundingDoor = door
        FrameFormat = Format
    End Sub
    ''' <summary>
    ''' FrameFormat is kept, since this kind does not use it.
    ''' </summary>
    Public Sub SetArchOnTop(thickness_ As Single, regions_top As Boolean)
        Finishment = FinishmentEnum.ArchOnTop
        ArchThickness = thickness_
        ArchOnRegionTop = regions_top
    End Sub

    Public Function IsNone() As Boolean
        Return Finishment = FinishmentEnum.None
    End Function
    Public Function IsArchitrave() As Boolean
        Return Finishment = FinishmentEnum.Architrave
    End Function
    Public Function IsSurrounding() As Boolean
        Return Finishment = FinishmentEnum.Surrounding
    End Function
    Public Function IsArchOnTop() As Boolean
        Return Finishment = FinishmentEnum.ArchOnTop
    End Function

    Public Sub Serialize(nfile As IO.FileStream)
        BDataFileBracketAdd(nfile)

        ' The architrave and surrounding values are written whatever the finishment, so a later
        ' switch of kind after reading still finds them.
        BinaryWrite(nfile, BFILE_FINISHMENT, CInt(Finishment))
        'Architrave
        BinaryWrite(nfile, BFILE_ARCHITRAVEAMMORSLEFT, ArchitraveAmmorsLeft)
        BinaryWrite(nfile, BFILE_ARCHITRAVEAMMORSRIGHT, ArchitraveAmmorsRight)
        BinaryWrite(nfile, BFILE_ARCHITRAVESAMEAMMORS, ArchitraveSameAmmors)
        BinaryWrite(nfile, BFILE_ARCHTHICKNESS, ArchThickness)
        'Surrounding
        BinaryWrite(nfile, BFILE_SURROUNDINGDOOR, SurroundingDoor)

        If FrameFormat IsNot Nothing Then BinaryWrite(nfile, BFILE_FRAMEFORMAT, FrameFormat.Index)

        If gframes IsNot Nothing AndAlso gframes.Count > 0 Then
            For Each gf As TDBGeometryFrame In gframes
                ' Each geometry frame is stored as the id of the frame in the first entry of its
                ' mesh frame collection, which ReadGframes matches against Frame.Id.
                BinaryWrite(nfile, BFILE_GFRAMES, gf.Mesh.TDBMeshFrameCollection(0).Frame.Id)
            Next
        End If

        ' Only the index is written, and inSerialize restores only ArchIndexInTrace, leaving Arch
        ' as it was.
        If Arch IsNot Nothing Then BinaryWrite(nfile, BFILE_ARCH, ArchIndexInTrace)

        BDataFileBracketClose(nfile)
    End Sub
    Public Sub inSerialize(nfile As IO.FileStream)
        BFileCheckAdd(nfile)

        Dim fileCode As Byte
        ' Tags may come in any order, and a missing tag leaves the field at its current value, for
        ' example the constructor default of 30.
        While True
            fileCode = GetCode(nfile)
            If fileCode = BaseLyr.FileUtilities.BDATAFILE_BRACKET_CLOSE Then Exit While
            Select Case fileCode
                Case BFILE_FINISHMENT
                    Finishment = GetInteger(nfile)
                Case BFILE_ARCHITRAVEAMMORSLEFT
                    ArchitraveAmmorsLeft = GetSingle(nfile)
                Case BFILE_ARCHITRAVEAMMORSRIGHT
                    ArchitraveAmmorsRight = GetSingle(nfile)
                Case BFILE_ARCHITRAVESAMEAMMORS
                    ArchitraveSameAmmors = GetBoolean(nfile)
                Case BFILE_ARCHTHICKNESS
                    ArchThickness = GetSingle(nfile)
                Case BFILE_SURROUNDINGDOOR
                    SurroundingDoor = GetBoolean(nfile)
                Case BFILE_FRAMEFORMAT
                    ' The stored Index is used as a position in PastableFormatCollection.
                    FrameFormat = model.Elements.FrameTemplates.PastableFormatCollection(GetInteger(nfile))
                Case BFILE_GFRAMES
                    Dim gf As Integer = GetInteger(nfile)
                    If gfFrameId Is Nothing Then gfFrameId = New List(Of Integer)
                    gfFrameId.Add(gf)
                Case BFILE_ARCH
                    ArchIndexInTrace = GetInteger(nfile)
                Case Else
                    ' An unknown tag raises run-time error 200 and stops reading, since its value
                    ' length is unknown.
                    Error 200
            End Select
        End While

        GetCode(nfile) 	  'legge elemento nullo 254
    End Sub
    Public Overrides Function ToString() As String
        Select Case Finishment
            Case FinishmentEnum.None
                Return lang3dm.Language.GetFromDictionary("OpeningFinishment", "OpeningFinishment_Msg001")
            Case FinishmentEnum.Architrave
                Dim str As String = "architrave"
                ' With equal ammors only the left value is shown, e.g. 30 gives a single "30 cm".
                If ArchitraveSameAmmors Then
                    str += lang3dm.Language.GetFromDictionary("OpeningFinishment", "OpeningFinishment_Msg002") & BaseLyr.UtilBase.FormatStd(ArchitraveAmmorsLeft) & " cm"
                Else
                    str += ", ammorsamenti " & BaseLyr.UtilBase.FormatStd(ArchitraveAmmorsLeft) & " cm e " & BaseLyr.UtilBase.FormatStd(ArchitraveAmmorsRight) & " cm"
                End If
                str += ", " & FrameFormat.Name
                Return str
            Case FinishmentEnum.Surrounding
                Return lang3dm.Language.GetFromDictionary("OpeningFinishment", "OpeningFinishment_Msg003") & FrameFormat.Name
            Case FinishmentEnum.ArchOnTop
                Return lang3dm.Language.GetFromDictionary("OpeningFinishment", "OpeningFinishment_Msg004") & BaseLyr.UtilBase.FormatStd(ArchThickness) & " cm"
            Case Else
                Return lang3dm.Language.GetFromDictionary("OpeningFinishment", "OpeningFinishment_Msg005")
        End Select
    End Function

    'Legge i geometryframe in gfFrameId e li inserisce in gframes 
    Public Sub ReadGframes()
        ' Nothing to resolve when no frame ids were read.
        If gfFrameId Is Nothing OrElse gfFrameId.Count = 0 Then
            Exit Sub
        End If

        If gframes Is Nothing Then gframes = New List(Of TDBGeometryFrame)

        For Each gfId As Integer In gfFrameId
            ' Only the frames of the first wall in WallCollection are searched, and ids with no
            ' matching frame are skipped without notice.
            For Each f As Frame In model.Elements.Walls.WallCollection(0).Elements.Frames
                ' Contains keeps gframes free of duplicates even if an id appears twice or the
                ' list already held the frame.
                If f.Id = gfId AndAlso Not gframes.Contains(f.GeometryFrame) Then gframes.Add(f.GeometryFrame)
            Next
        Next
    End Sub


    ''' <summary>
    ''' A selection can be in several states at once, so Multiple sits alongside the single-kind
    ''' states and None.
    ''' </summary>
    Public Enum SelectionStateEnum
        Multiple
        None
        Architrave
        Surround
        Arch
    End Enum

End Class

''' <summary>
''' Pairs the door flag with a frame format, the same two values SetSurrounding takes.
''' </summary>
Public Class SurroundingData
    Public Door As Boolean
    Public SurroundingFormat As FrameTemplate
End Class
