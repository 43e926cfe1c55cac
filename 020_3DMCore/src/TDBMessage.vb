' Holds timestamped messages in a collection that keeps a status-bar label in step with its count,
' and shows one message as a control. Messages come in through TDBMsgCollection.Add, which
' refreshes the label, and TDBMessage.Prepare fills its two labels from a single message.
Imports lang3dm

Public Class TDBMessage

    Public Sub Prepare(ByVal msg As TDBMsg)
        Label2.Text = msg.Time.ToString & ": " & msg.Title
        Label1.Text = msg.Message
    End Sub

End Class

Public Class TDBMsg
	Public Title As String
	Public Message As String
	Public Time As Date
    Public Sub New(ByVal tit As String, ByVal msg As String)
		Title = tit
		Message = msg
		' The time is taken once, when the message is created, and TDBMessage shows it before the
		' title.
		Time = My.Computer.Clock.LocalTime
    End Sub
End Class

Public Class TDBMsgCollection
    Inherits CollectionBase
    Public LinkLabel As ToolStripStatusLabel
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub SetLinkLabel(ByVal link As ToolStripStatusLabel)
        Me.LinkLabel = link
        UpdateLinkLabel()
    End Sub
    Public Sub UpdateLinkLabel()
        If LinkLabel IsNot Nothing Then
            If Me.List.Count = 0 Then
                LinkLabel.Visible = False
            ElseIf Me.List.Count = 1 Then
                LinkLabel.Text = Language.GetFromDictionary("TDBMsgCollection", "TDBMsgCollection_Msg001")
                LinkLabel.Visible = True
            Else
                ' Str puts a leading space before a positive number, so Trim removes it; with 3
                ' messages the text is "3" followed by the dictionary text.
                LinkLabel.Text = Trim(Str(Me.List.Count)) & Language.GetFromDictionary("TDBMsgCollection", "TDBMsgCollection_Msg002")
                LinkLabel.Visible = True
            End If
        End If
    End Sub
    Public Sub Add(ByVal TDBMsg As TDBMsg)
        Me.List.Add(TDBMsg)
		UpdateLinkLabel()
	End Sub
	Default Public Property TDBMsgCollection(ByVal index As Integer) As TDBMsg
		Get
			Return CType(Me.List.Item(index), TDBMsg)
		End Get
		Set(ByVal Value As TDBMsg)
			Me.List.Item(index) = Value
		End Set
	End Property

    ''' <summary>
    ''' Clearing hides the label here, because Clear does not pass through Add or UpdateLinkLabel.
    ''' </summary>
    Protected Overrides Sub OnClear()
        MyBase.OnClear()
        If LinkLabel IsNot Nothing Then
            LinkLabel.Visible = False
        End If
	End Sub

End Class
