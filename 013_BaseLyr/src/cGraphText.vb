''' <summary>
''' Holds one text item: a name, the text, two coordinate pairs kept as given, a brush index and an
''' optional StringFormat that stays Nothing when omitted. The constructor only assigns the fields;
''' nothing here draws or checks them.
''' </summary>
Public Class cGraphText


    Public Name As String
    Public PositionX As Single
    Public PositionY As Single
    Public PositionXNoScale As Single
    Public PositionYNoScale As Single
    Public Text As String
    Public BrushIndex As Integer
    Public StringFormat As System.Drawing.StringFormat


    Public Sub New(ByVal name_ As String, ByVal x As Single, ByVal y As Single, ByVal xnoscale As Single, ByVal ynoscale As Single, ByVal text_ As String, ByVal BrushIndex_ As Integer, Optional StringFormat_ As System.Drawing.StringFormat = Nothing)
        Name = name_
        Text = text_
        PositionX = x
        PositionY = y
        PositionXNoScale = xnoscale
        PositionYNoScale = ynoscale
        StringFormat = StringFormat_
        BrushIndex = BrushIndex_
    End Sub

End Class
