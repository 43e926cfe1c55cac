' Describes a physical quantity by its exponents of length, force and time, plus an overall
' multiplier for percent and per-mill values, and turns it into unit text for a given UnitSet.
' UnitText first handles dimensionless figures, then returns a fixed multiplier suffix for percent
' or per-mill, then prefers a registered synonym whose unit set matches. Only when none of these
' apply does it assemble symbols: positive exponents in the numerator and negative ones after a
' slash, each in force, length, time order. Plain, HTML and RTF output share this layout and
' differ only in how powers are marked.
Imports lang3dm
Imports ThemeManagementUI
Imports BaseLyr.ScreenCapture


Public Class DimensionalFigure
    ''' <summary>
    ''' Exponents of length, force and time. They are Single, so fractional powers are possible, and
    ''' the text shows their absolute value.
    ''' </summary>
    Public Len As Single
    Public Force As Single
    Public Time As Single
    Public Enum OverallMultiplierEnum
        Unit = 1
        PerCent = 100
        PerMill = 1000
    End Enum
    ''' <summary>
    ''' Alternative names searched by UnitText. A figure starts with an empty collection and gains
    ''' entries only through AddSynonym.
    ''' </summary>
    Public UnitsSynonyms As UnitsSynonymCollection
    Public OverallMultiplier As OverallMultiplierEnum

    Public Sub New(ByVal l As Single, ByVal f As Single, ByVal t As Single, Optional ByVal OverallMultiplier_ As OverallMultiplierEnum = OverallMultiplierEnum.Unit)
        Len = l
        Force = f
        Time = t
        OverallMultiplier = OverallMultiplier_
        UnitsSynonyms = New UnitsSynonymCollection()
    End Sub

    ''' <summary>
    ''' Registers a synonym tied to named units; note that the string arguments here come in name,
    ''' force, length, time order.
    ''' </summary>
    Public Sub AddSynonym(ByVal name As String, ByVal force As String, ByVal len As String, ByVal time As String)
        UnitsSynonyms.Add(New UnitsSynonym(name, force, len, time))
    End Sub
    ''' <summary>
    ''' Registers a synonym defined by a name and a numeric factor instead of unit names.
    ''' </summary>
    Public Sub AddSynonym(ByVal name As String, ByVal factor As Single)
        UnitsSynonyms.Add(New UnitsSynonym(name, factor))
    End Sub

    'Controlla se la grandezza passata è equivalente a quella dell'istanza
    Public Function IsEqual(ByVal df As DimensionalFigure) As Boolean
        ' Compares only the three exponents, exactly. The multiplier and synonyms are ignored, so
        ' percent, per-mill and pure figures all compare equal.
        If Len = df.Len And Time = df.Time And Force = df.Force Then
            IsEqual = True
        Else
            IsEqual = False
        End If
    End Function

    'Ricerca se il set di unità di misura richiesto si trova tra i sinotimi
    Private Function FindSynonym(ByVal units As UnitSet) As Integer
        Dim found As Integer
        ' Linear scan that returns the first synonym whose CheckSet accepts the units, or -1 if
        ' none does, so the earliest registration wins when several match.
        For found = 0 To UnitsSynonyms.Count - 1
            If UnitsSynonyms.UnitSetCollection(found).CheckSet(units) Then
                FindSynonym = found
                Return FindSynonym
            End If
        Next
        FindSynonym = -1
    End Function

    'Restituisce il testo con l'unità di misura nel set indicato
    Public Function UnitText(ByVal units As UnitSet, Optional ByVal NoSpaces As Boolean = False, Optional ByVal html As Boolean = False, _
                              Optional ByVal Rtf As Boolean = False, Optional ByVal FontSize As Integer = 1) As String
        Dim result As String = ""
        Dim sep As String = " "
        ' NoSpaces removes the separator placed before each symbol and before the slash. With
        ' symbols m and s, a velocity then prints as m/s instead of m / s.
        If NoSpaces Then
            sep = ""
        End If
        ' Dimensionless case: a pure figure yields no text, while percent and per-mill yield only
        ' their sign in the requested format. The HTML pieces come from the dictionary with the
        ' font size spliced in.
        If (Force = 0) And (Len = 0) And (Time = 0) Then
            Select Case OverallMultiplier
                Case OverallMultiplierEnum.Unit
                    Return ""
                Case OverallMultiplierEnum.PerCent
                    If html Then
                        Return Language.GetFromDictionary("DimensionalFigure", "DimensionalFigure_Msg001") & CStr(FontSize) & " FACE=""Arial"">" & Language.GetFromDictionary("DimensionalFigure", "DimensionalFigure_Msg002")
                    ElseIf Rtf Then
                        Return "{\f49 %}"
                    Else
                        Return " %"
                    End If
                Case OverallMultiplierEnum.PerMill
                    If html Then
                        Return Language.GetFromDictionary("DimensionalFigure", "DimensionalFigure_Msg003") & CStr(FontSize) & " FACE=""Arial""" & Language.GetFromDictionary("DimensionalFigure", "DimensionalFigure_Msg004")
                    ElseIf Rtf Then
                        Return "{\f49 %{\sub o}}"
                    Else
                        Return Language.GetFromDictionary("DimensionalFigure", "DimensionalFigure_Msg005")
                    End If
            End Select
        End If
        Dim text_ As String = ""
        ' Percent and per-mill figures with non-zero exponents print only a multiplier suffix and
        ' ignore the units and synonyms entirely.
        Select Case OverallMultiplier
            Case OverallMultiplierEnum.PerCent
                Return " x 100"
            Case OverallMultiplierEnum.PerMill
                Return " x 1000"
            Case Else
                'Ricerca il Sinonimo ed usa quello
                Dim idx As Integer = FindSynonym(units)
                ' A matching synonym replaces the whole symbol expression and is prefixed by the
                ' separator.
                If idx > -1 Then
                    result = sep & UnitsSynonyms.UnitSetCollection(idx).Name
                Else
                    Dim sSupOpen As String = ""
                    Dim sSupClose As String = ""
                    Dim FText As String
                    Dim LText As String
                    Dim TText As String
                    ' HTML always writes the absolute exponent as digits inside superscript tags,
                    ' and RTF writes digits inside a superscript group. Plain text has no markup,
                    ' so powers 2 and 3 use single character codes and power 4 a literal
                    ' superscript character; any other power falls back to plain digits.
                    If html Then
                        sSupOpen = Language.GetFromDictionary("DimensionalFigure", "DimensionalFigure_Msg006")
                        sSupClose = Language.GetFromDictionary("DimensionalFigure", "DimensionalFigure_Msg007")
                        ' Str puts a leading space before non-negative numbers, hence the Trim.
                        FText = Trim(Str(Math.Abs(Force)))
                        TText = Trim(Str(Math.Abs(Time)))
                        LText = Trim(Str(Math.Abs(Len)))
                    ElseIf Rtf Then
                        sSupOpen = "{\super "
                        sSupClose = "}"
                        If Force = 2 Or Force = -2 Then
                            FText = "2"
                        ElseIf Force = 3 Or Force = -3 Then
                            FText = "3"
                        Else
                            FText = Trim(Str(Math.Abs(Force)))
                        End If
                        If Time = 2 Or Time = -2 Then
                            TText = "2"
                        ElseIf Time = 3 Or Time = -3 Then
                            TText = "3"
                        Else
                            TText = Trim(Str(Math.Abs(Time)))
                        End If
                        If Len = 2 Or Len = -2 Then
                            LText = "2"
                        ElseIf Len = 3 Or Len = -3 Then
                            LText = "3"
                        Else
                            LText = Trim(Str(Math.Abs(Len)))
                        End If
                    Else
                        If Force = 2 Or Force = -2 Then
                            FText = Chr(178)
                        ElseIf Force = 3 Or Force = -3 Then
                            FText = Chr(179)
                        ElseIf Math.Abs(Force) = 4 Then
                            FText = "⁴"
                        Else
                            FText = Trim(Str(Math.Abs(Force)))
                        End If
                        If Time = 2 Or Time = -2 Then
                            TText = Chr(178)
                        ElseIf Time = 3 Or Time = -3 Then
                            TText = Chr(179)
                        ElseIf Math.Abs(Time) = 4 Then
                            TText = "⁴"
                        Else
                            TText = Trim(Str(Math.Abs(Time)))
                        End If
                        If Len = 2 Or Len = -2 Then
                            LText = Chr(178)
                        ElseIf Len = 3 Or Len = -3 Then
                            LText = Chr(179)
                        ElseIf Math.Abs(Len) = 4 Then
                            LText = "⁴"
                        Else
                            LText = Trim(Str(Math.Abs(Len)))
                        End If
                    End If
                    'Positivi
                    If Len > 0 Or Force > 0 Or Time > 0 Then
                        If Force > 0 Then
                            If Force = 1 Then
                                result = result & sep & units.Force.Symbol
                            Else
                                result = result & sep & units.Force.Symbol & sSupOpen & FText & sSupClose
                            End If
                        End If
                        If Len > 0 Then
                            If Len = 1 Then
                                result = result & sep & units.Len.Symbol
                            Else
                                result = result & sep & units.Len.Symbol & sSupOpen & LText & sSupClose
                            End If
                        End If
                        If Time > 0 Then
                            If Time = 1 Then
                                result = result & sep & units.Time.Symbol
                            Else
                                result = result & sep & units.Time.Symbol & sSupOpen & TText & sSupClose
                            End If
                        End If
                    Else
                        ' With no positive exponent the numerator is the literal " 1", with a
                        ' leading space even when NoSpaces is set. For example, Len = -1 with
                        ' length symbol m gives " 1 / m".
                        result = " 1"
                    End If
                    'NEGATIVI
                    If Len < 0 Or Force < 0 Or Time < 0 Then
                        result = result & sep & "/"
                        If Force < 0 Then
                            If Force = -1 Then
                                result = result & sep & units.Force.Symbol
                            Else
                                result = result & sep & units.Force.Symbol & sSupOpen & FText & sSupClose
                            End If
                        End If
                        If Len < 0 Then
                            If Len = -1 Then
                                result = result & sep & units.Len.Symbol
                            Else
                                result = result & sep & units.Len.Symbol & sSupOpen & LText & sSupClose
                            End If
                        End If
                        If Time < 0 Then
                            If Time = -1 Then
                                result = result & sep & units.Time.Symbol
                            Else
                                result = result & sep & units.Time.Symbol & sSupOpen & TText & sSupClose
                            End If
                        End If
                    End If

                End If

                ' Only the unit-multiplier path reaches this assignment, because every other case
                ' has already returned.
                UnitText = result & text_
        End Select
    End Function

End Class
