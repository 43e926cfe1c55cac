' Defines a reference record that names an analysis step, plus typed collections for those records
' and for steps. A reference is either plain (analysis name, step number, limit-state name) or an
' envelope that holds a name and an array of plain references. AnStepRef writes itself to a binary
' stream as a bracketed block of tagged fields. It reads the same layout back and recurses into
' nested references for envelopes. The collections wrap CollectionBase and cast on indexed access.
' An out-of-range Remove shows a localized message box.
Option Strict Off
Option Explicit On

Imports lang3dm
Imports dxi.TagType
Imports lang3dm.Language
Imports ThemeManagementUI.ShowMessage
Imports BaseLyr.BinRead
Imports BaseLyr.FileUtilities
Imports System.IO.FileStream
Imports System.Math

Public Class AnStepCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal AnStep As AnStep)
        List.Add(AnStep)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item at the supplied index.
        If index > Count - 1 Or index < 0 Then
            ' An index outside 0..Count-1, including a negative one, only shows a message and
            ' leaves the list unchanged.
            MessageBox(Language.GetFromDictionary("AnStepCollection", "AnStepCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            ' Otherwise, remove the item.
            List.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' The getter gets no range check of its own, so a bad index fails in the underlying list
    ''' instead of showing the message that Remove shows.
    ''' </summary>
    Default Public Property AnStepCollection(ByVal index As Integer) As AnStep
        Get
            ' The appropriate item is retrieved from the List object and
            ' explicitly cast to the AnStep type, then returned to the 
            ' caller.
            Return CType(List.Item(index), AnStep)
        End Get
        Set(ByVal Value As AnStep)
            List.Item(index) = Value
        End Set
    End Property

End Class

Public Class AnStepRef
    ''' <summary>
    ''' These tag bytes precede each field in Serialize, and inSerialize switches on the same
    ''' values, so both methods must stay in step with stored files. Values 1 to 3 mark a plain
    ''' reference and 10 to 12 mark an envelope.
    ''' </summary>
    Const BFILE_ANNAME As Byte = 1
    Const BFILE_STEP As Byte = 2
    Const BFILE_LSNAME As Byte = 3
    Const BFILE_ENVELOPE As Byte = 10
    Const BFILE_ENVELOPENAME As Byte = 11
    Const BFILE_ENVELOPEREF As Byte = 12
    Public AnName As String
    Public AnStep As Integer
    Public lsName As String
    Public Envelope As Boolean
    Public EnvelopeName As String
    ''' <summary>
    ''' Used only when Envelope is True; nEnvelope holds its length and is the bound that Serialize
    ''' loops over.
    ''' </summary>
    Public EnvelopeRef() As AnStepRef
    Public nEnvelope As Integer

    ''' <summary>
    ''' Leaves every string Nothing; inSerialize uses this constructor for nested references before
    ''' it reads their fields.
    ''' </summary>
    Public Sub New()
        Envelope = False
    End Sub

    Public Sub New(ByVal name As String, ByVal step_ As Integer, ByVal lsname_ As String)
        SetTo(name, step_, lsname_)
    End Sub

    Public Sub New(ByVal name As String, ByVal envList As Collection)
        SetTo(name, envList)
    End Sub

    Public Sub SetTo(ByVal name As String, ByVal step_ As Integer, ByVal lsname_ As String)
        Envelope = False
        AnName = name
        AnStep = step_
        lsName = lsname_
    End Sub

    ''' <summary>
    ''' envList is a 1-based Collection whose items are indexed late-bound: element 1 is cast to
    ''' AUStatic for the name, element 3 is the step and element 2 may supply a limit state.
    ''' Example: two items fill EnvelopeRef(0) and (1) and set nEnvelope to 2, while an empty
    ''' collection gives a zero-length array. Every child built here is a plain reference.
    ''' </summary>
    Public Sub SetTo(ByVal name As String, ByVal envList As Collection)
        Envelope = True
        EnvelopeName = name
        AnName = ""
        AnStep = 0
        ReDim EnvelopeRef(envList.Count - 1)
        nEnvelope = envList.Count
        Dim adenStatic As Object
        For i As Integer = 1 To nEnvelope
            adenStatic = envList.Item(i)
            Dim aname As String = CType(adenStatic(1), AUStatic).Name
            Dim j As Integer = adenStatic(3)
            Dim lsname As String
            ' A missing item, or one of another type, leaves the child's limit-state name empty.
            If Not (adenStatic(2) Is Nothing) AndAlso TypeOf adenStatic(2) Is AnalysisLimitStateStep Then
                lsname = DirectCast(adenStatic(2), AnalysisLimitStateStep).LimitState.Name
            Else
                lsname = ""
            End If
            EnvelopeRef(i - 1) = New AnStepRef(aname, j, lsname)
        Next
    End Sub

    Sub Serialize(ByVal nfile As System.IO.FileStream)
        Dim i As Integer
        BDataFileBracketAdd(nfile)
        If Envelope = False Then
            BinaryWrite(nfile, BFILE_ANNAME, AnName)
            BinaryWrite(nfile, BFILE_STEP, AnStep)
            BinaryWrite(nfile, BFILE_LSNAME, lsName)
        Else
            BinaryWrite(nfile, BFILE_ENVELOPE, True)
            BinaryWrite(nfile, BFILE_ENVELOPENAME, EnvelopeName)
            ' The count is written before the children so the reader can size EnvelopeRef before
            ' it reads them.
            BinaryWrite(nfile, BFILE_ENVELOPEREF, nEnvelope)
            For i = 0 To nEnvelope - 1
                EnvelopeRef(i).Serialize(nfile)
            Next
        End If

        BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Expects the stream to be just past the block's opening bracket, which is why the envelope
    ''' case calls BFileCheckAdd before each child. Fields are read in any order until the end
    ''' bracket.
    ''' </summary>
    Sub inSerialize(ByVal nfile As System.IO.FileStream)
        Dim code As Byte
        Dim i As Integer
        Do
            code = GetCode(nfile)
            Select Case code
                Case BFILE_ENDBRACKET
                    Exit Do
                Case BFILE_ANNAME
                    AnName = BaseLyr.BinRead.GetString(nfile, False)
                    ' A name tag resets Envelope, so a plain block never leaves the instance
                    ' flagged as an envelope.
                    Envelope = False
                Case BFILE_STEP
                    AnStep = GetInteger(nfile)
                Case BFILE_LSNAME
                    lsName = BaseLyr.BinRead.GetString(nfile, False)
                Case BFILE_ENVELOPE
                    Envelope = GetBoolean(nfile)
                Case BFILE_ENVELOPENAME
                    EnvelopeName = BaseLyr.BinRead.GetString(nfile, False)
                Case BFILE_ENVELOPEREF
                    nEnvelope = GetInteger(nfile)
                    ReDim EnvelopeRef(nEnvelope - 1)
                    For i = 0 To nEnvelope - 1
                        BFileCheckAdd(nfile)
                        EnvelopeRef(i) = New AnStepRef
                        EnvelopeRef(i).inSerialize(nfile)
                    Next
                Case Else
                    ' An unknown tag raises runtime error 200 and aborts the read.
                    Error 200
            End Select
        Loop

        ' One more code after the end bracket is read and discarded before returning.
        code = GetCode(nfile)
    End Sub
End Class

Public Class AnStepRefCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal AnStepRef As AnStepRef)
        List.Add(AnStepRef)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item at the supplied index.
        If index > Count - 1 Or index < 0 Then
            MessageBox(Language.GetFromDictionary("AnStepRefCollection", "AnStepRefCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            ' Otherwise, remove the item.
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property AnStepCollection(ByVal index As Integer) As AnStepRef
        Get
            ' The appropriate item is retrieved from the List object and
            ' explicitly cast to the AnStepRef type, then returned to the 
            ' caller.
            Return CType(List.Item(index), AnStepRef)
        End Get
        Set(ByVal Value As AnStepRef)
            List.Item(index) = Value
        End Set
    End Property

End Class
