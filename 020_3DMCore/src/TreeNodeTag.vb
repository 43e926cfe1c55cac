''' <summary>
''' Holds data attached to a tree node: any object as the tag, plus an XML file name, an XML node
''' name, a prefix and a suffix. The first constructor needs the file and node names and makes the
''' rest optional, with empty strings and a Nothing tag as defaults. The second sets only the tag
''' and suffix and sets the other three strings to empty, so none of them is Nothing. Each property
''' reads and writes its backing field without checks.
''' </summary>
Public Class TreeNodeTag
    Dim _tag As Object
    Dim _fileXML As String
    Dim _nodeXML As String
    Dim _suffix As String
    Dim _prefix As String

    Public Property Tag As Object
        Get
            Return _tag
        End Get
        Set(value As Object)
            _tag = value
        End Set
    End Property

    Public Property FileXML As String
        Get
            Return _fileXML
        End Get
        Set(value As String)
            _fileXML = value
        End Set
    End Property

    Public Property NodeXML As String
        Get
            Return _nodeXML
        End Get
        Set(value As String)
            _nodeXML = value
        End Set
    End Property

    Public Property Prefix As String
        Get
            Return _prefix
        End Get
        Set(value As String)
            _prefix = value
        End Set
    End Property

    Public Property Suffix As String
        Get
            Return _suffix
        End Get
        Set(value As String)
            _suffix = value
        End Set
    End Property

    Public Sub New(FileXML As String, NodeXML As String, Optional Suffix As String = "", Optional Tag As Object = Nothing, Optional Prefix As String = "")
        Me.Tag = Tag
        Me.FileXML = FileXML
        Me.NodeXML = NodeXML
        Me.Prefix = Prefix
        Me.Suffix = Suffix
    End Sub
    Public Sub New(Tag As Object, suffix As String)
        Me.Tag = Tag
        Me.FileXML = ""
        Me.NodeXML = ""
        Me.Prefix = ""
        Me.Suffix = suffix
    End Sub
End Class
