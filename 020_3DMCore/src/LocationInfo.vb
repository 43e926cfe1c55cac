''' <summary>
''' A town's seismic data as the older regulations read it from the zone file: its zone code and
''' its name (the town's index).
''' </summary>
Public Class LocationInfo
    Public Zona As Integer
    Public Name As String
End Class
