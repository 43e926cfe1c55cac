Imports System.IO

''' <summary>
''' provides a logging functionality
''' </summary>
Public Class SolverLog
    ''' <summary>
    ''' stores all the records of the log
    ''' </summary>
    Public Records As New SolverLogRecordCollection

    ''' <summary>
    ''' enumeration for the type of message for each record
    ''' </summary>
    Public Enum LogRecordTypeEnum
        AfterAnalysis
    End Enum


    ''' <summary>
    ''' serializes a log to disk
    ''' </summary>
    ''' <param name="filename">file name of the serialization</param>
    Public Sub Serialize(ByVal filename As String)
        ' The writer creates or overwrites the file. Each record writes its type, then its
        ' parameter count, then one line per parameter.
        Using fs As New StreamWriter(filename)
            For Each srlr As SolverLogRecord In Records
                srlr.Serialize(fs)
            Next
        End Using
    End Sub

End Class

Public Class SolverLogRecord
    Public Type As SolverLog.LogRecordTypeEnum
    Public Params() As Object
    Public Sub New(ByVal type_ As SolverLog.LogRecordTypeEnum, ByVal params_() As Object)
        Type = type_
        Params = params_
    End Sub
    Public Sub Serialize(ByVal fs As StreamWriter)
        ' Each record is stored as a number, not a name, so reordering the enum members changes
        ' what existing log files mean.
        fs.WriteLine(CInt(Type))
        ' The count line tells a reader how many parameter lines follow. A parameter whose text
        ' holds a line break would throw that count off.
        fs.WriteLine(Params.Count.ToString)
        For Each param In Params
            ' A Nothing entry in Params throws here. A Nothing Params array already fails on the
            ' count line above.
            fs.WriteLine(param.ToString)
        Next
    End Sub
End Class

Public Class SolverLogRecordCollection
    Inherits CollectionBase

    Public Sub Add(ByVal SolverLogRecord As SolverLogRecord)
        List.Add(SolverLogRecord)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is a record at the supplied index.
        If index > Count - 1 Or index < 0 Then

            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("SolverLogRecordCollection", "SolverLogRecordCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As SolverLogRecord
        Get
            ' Unlike Remove, an index outside the list throws here.
            Return List.Item(index)
        End Get
    End Property

    Public Property SolverLogRecordCollection(ByVal index As Integer) As SolverLogRecord
        Get
            Return List.Item(index)
        End Get
        Set(ByVal Value As SolverLogRecord)
            List.Item(index) = Value
        End Set
    End Property

End Class
