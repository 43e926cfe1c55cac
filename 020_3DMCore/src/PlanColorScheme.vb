' Keeps, for one named scheme, a main and an alternate colour for each trace, plus a value and an
' executed flag. Entries come in either with explicit colours or through the overload that turns a
' result into a colour. Lookups match traces by reference and fall back to dark gray or light
' gray. Assign copies another scheme's entries, and Envelope merges one in position by position,
' so both schemes must hold the same traces in the same order.
Imports System.Drawing
Imports BaseLyr

Public Class PlanColorScheme
    Public Name As String
    Public TraceColor As TraceColorCollection
    Public AUStatic As AUStatic
    Dim first As Boolean = True

    Public Sub New(ByVal name_ As String)
        Name = name_
        TraceColor = New TraceColorCollection
    End Sub

    Public Function Image() As Image
        Return Nothing
    End Function

    Sub Add(ByVal AUStatic_ As AUStatic, ByVal tr As Trace, ByVal col As Color, ByVal altcol As Color, Optional ByVal data As Single = 0, Optional ByVal executed As Boolean = True)
        TraceColor.Add(New TraceColor(tr, col, altcol, data, executed))
        ' Each Add overwrites AUStatic, so the scheme keeps the one from the last call.
        Me.AUStatic = AUStatic_
    End Sub

    Sub Add(ByVal AUStatic_ As AUStatic, ByVal tr As Trace, ByVal executed As Boolean, ByVal TypeError As Boolean, ByVal Fs As Single)
        Dim col, altcol As Color
        If executed Then
            ' An infinite Fs counts as passing, the same as Fs >= 1. For example, Fs = 1 gives
            ' green and light green, while Fs = 0.8 gives red and pink.
            If Single.IsInfinity(Fs) Then
                col = Color.Green
                altcol = Color.LightGreen
            ElseIf Fs >= 1 Then
                col = Color.Green
                altcol = Color.LightGreen
            Else
                col = Color.Red
                altcol = Color.Pink
            End If
        Else
            If TypeError Then
                col = Color.Yellow
                altcol = Color.LightYellow
            Else
                col = Color.Gray
                altcol = Color.LightGray
            End If
        End If
        ' Fs becomes the entry's data, which is the value Envelope compares.
        Add(AUStatic_, tr, col, altcol, Fs, executed)
    End Sub

    Function GetColor(ByVal trace As Trace) As Color
        For Each tc As TraceColor In TraceColor
            ' Matching is by reference, so with duplicate traces the first entry wins.
            If tc.Trace Is trace Then
                Return tc.Color
            End If
        Next
        Return Color.DarkGray
    End Function

    Function GetAltColor(ByVal trace As Trace) As Color
        For Each tc As TraceColor In TraceColor
            If tc.Trace Is trace Then
                Return tc.AltColor
            End If
        Next
        Return Color.LightGray
    End Function

    Sub Assign(ByVal cs As PlanColorScheme)
        ' Only the entries are replaced; Name and AUStatic stay as they were.
        TraceColor = New TraceColorCollection
        For Each tc As TraceColor In cs.TraceColor
            TraceColor.Add(New TraceColor(tc))
        Next
    End Sub

    Sub SetColorDarkGray()
        For i As Integer = 0 To TraceColor.Count - 1
            TraceColor(i).Color = Color.DarkGray
            TraceColor(i).AltColor = Color.LightGray
        Next
    End Sub

    Sub Envelope(ByVal cs As PlanColorScheme)
        ' If the counts differ, a warning is logged and the scheme is left unchanged.
        If TraceColor.Count <> cs.TraceColor.Count Then
            Logger.Log(lang3dm.Language.GetFromDictionary("PlanColorScheme", "PlanColorScheme_Msg001"), DebugLevel.Warning)
            Return
        End If
        For i As Integer = 0 To TraceColor.Count - 1
            ' Only executed entries with a smaller value win. For example, a local value of 1.4
            ' against an executed 0.9 takes 0.9 and its colours, but the local executed flag is
            ' not changed.
            If cs.TraceColor(i).executed AndAlso TraceColor(i).data > cs.TraceColor(i).data Then
                TraceColor(i).data = cs.TraceColor(i).data
                TraceColor(i).Color = cs.TraceColor(i).Color
                TraceColor(i).AltColor = cs.TraceColor(i).AltColor
            End If
        Next
    End Sub
End Class
