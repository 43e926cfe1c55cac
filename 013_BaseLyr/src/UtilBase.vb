Imports System.Drawing
Imports System.Globalization
Imports System.Windows.Forms
Imports ArchiveBase
Imports EgtGeometry
Imports lang3dm
Imports NumericXmlDataType
Imports NxaModel
Imports BelleLio
Imports VB = Microsoft.VisualBasic

''' <summary>
''' Members are module-level, so callers use them unqualified; names such as Min, Max, Format, Area
''' and GCentre are overloaded by argument types and counts, and the overload is chosen from the
''' argument types at the call.
''' </summary>
Public Module UtilBase
    ''' <summary>
    ''' Default tolerance, in the millimetres its unit note gives, for IsCornerNode and
    ''' IsPointInPlane; MaximumRightHandTriad squares its tol before comparing, so the default 2
    ''' becomes 4 there.
    ''' </summary>
    Public Const TolCornerNode As Single = 2  '[mm]
    ''' <summary>
    ''' CR is the two-character carriage return plus line feed pair, not a lone carriage return; CR2
    ''' doubles it to leave a blank line in built-up text.
    ''' </summary>
    Public Const CR As String = vbCrLf
    Public Const CR2 As String = vbCrLf & vbCrLf

    Public Enum AnalysisStatusStringType
        InBrakett
        NoBrackett
        WithoutCompletion
        [Short]
        ' The three wordings UtilModel.StatusString gives for a state.
        Validity
        Execution
        Result
    End Enum

    Public Enum EdgeMappingOrientation
        NegativeY
        PositiveY
        NegativeX
        PositiveX
    End Enum

    ''' <summary>
    ''' Masculine and Feminine are aliases with the same values as Male and Female, so GenderString,
    ''' which tests only for Male, treats Masculine identically.
    ''' </summary>
    Public Enum GenderEnum
        Male
        Female
        Masculine = Male
        Feminine = Female
    End Enum

    ''' <summary>
    ''' IntersectionCase returns None when the two lines are parallel and distinct, and Undefined
    ''' when the segments overlap along a common line or the lines coincide. The aliases below share
    ''' values, so a Select Case on any alias also matches its base name.
    ''' </summary>
    Public Enum IntersectionCaseEnum
        None = -2
        Undefined = -1
        Internal = 0
        External = 1
        ExtendFirst = 2
        ExtendSecond = 3
        ' Other names callers use: the crossing lies within both segments (Internal), on the first
        ' segment only (ExtendSecond), on the second only (ExtendFirst) or on neither (External).
        Intersect = Internal
        LineIntersection = Internal
        Ok = Internal
        GoodAndParallelCoincident = Internal
        IntersectAndOverlap = ExtendSecond
        IntersectionAndOverlap = ExtendSecond
        OverlapAndIntersection = ExtendFirst
        Coaxial = ExtendFirst
        ParallelNotCoincident = ExtendFirst
        OverlapAndOverlap = External
    End Enum

    Public Enum LinesSuperpositionCode
        NoSuperposition
        ToBeRemovedLine1
        ToBeRemovedLine2
        ToBeReplaced00
        ToBeReplaced01
        ToBeReplaced10
        ToBeReplaced11
        ' Names TDBObjectLine and TDBPlan use: no overlap, line 1 or line 2 to drop, and the four
        ' partial overlaps TDBPlan merges into line 1.
        NF = NoSuperposition
        SameLineNode0 = ToBeRemovedLine1
        SameLineNode1 = ToBeRemovedLine2
        SameSlope0n1p = ToBeReplaced00
        SameSlope0n1n = ToBeReplaced10
        SameSlope0p1p = ToBeReplaced01
        SameSlope0p1n = ToBeReplaced11
    End Enum

    ''' <summary>
    ''' The results of IsAlignedWith.
    ''' </summary>
    Public Enum PointAlignment
        ''' <summary>
        ''' The values equal the integers IsAlignedWith returns. IsAlignedWithEx can also return 3
        ''' and 4, for coincidence with the first or second end, and these have no member here.
        ''' </summary>
        NotAligned = 0
        Inside = 1
        Outside = 2
    End Enum

    Public Enum MappingRotation
        None
        CounterClockWise
        ClockWise
        Complete
        ' Other names callers use. VectorialDrawingMappedElement.Sett turns a drawing by a
        ' quarter counterclockwise for Rot90, a quarter clockwise for Rot180 and by half a turn
        ' for Rot270.
        Rot0 = None
        NoRotation = None
        Rot90 = CounterClockWise
        Rotate90Degree = CounterClockWise
        Rot180 = ClockWise
        Rotate270Degree = ClockWise
        Rot270 = Complete
        OneEighty = Complete
    End Enum

#Region "Swap"
    ''' <summary>
    ''' Exchanges the two ByRef arguments through a temporary. The overloads cover Integer and
    ''' Single.
    ''' </summary>
    Public Sub Swap(ByRef a As Integer, ByRef b As Integer)
        Dim Temp As Integer
        Temp = a
        a = b
        b = Temp
    End Sub

    Public Sub Swap(ByRef a As Single, ByRef b As Single)
        Dim Temp As Single
        Temp = a
        a = b
        b = Temp
    End Sub
#End Region

#Region "Color Function"
    ''' <summary>
    ''' Maps v linearly from [min, max] onto a gray level and packs it with RGB. VB.Int floors, so v
    ''' = 5 with min 0 and max 10 gives 127.5, floored to 127, which is RGB(127, 127, 127). v = min
    ''' gives black and v = max gives white.
    ''' </summary>
    Public Function ColorScale(ByVal v As Single, ByVal min As Single, ByVal max As Single) As Integer
        Dim c As Integer
        c = VB.Int(255 * (v - min) / (max - min))
        Return RGB(c, c, c)
    End Function

#End Region

#Region "Check used to speed-up code analysis: stop calc execution if errors occur"

#Region "File e Path"

    ''' <summary>
    ''' Both checks go through My.Computer.FileSystem. FileExists is true only for an existing file
    ''' and PathValid only for an existing directory, so a folder path gives False from the first
    ''' and a file path gives False from the second.
    ''' </summary>
    Public Function FileExists(ByVal filename As String) As Boolean
        Return My.Computer.FileSystem.FileExists(filename)
    End Function

    Public Function PathValid(ByVal path As String) As Boolean
        Return My.Computer.FileSystem.DirectoryExists(path)
    End Function

#End Region

#Region "Valid Name"
    ''' <summary>
    ''' Scans s from the first character and stops at the first one that is not an ASCII letter,
    ''' digit or underscore. Dots, spaces and accented letters, which IsSafeChar accepts, fail here.
    ''' No return type is declared, so callers receive the Boolean as Object.
    ''' </summary>
    Public Function CheckValidName(ByVal s As String)
        Dim nretta As Integer
        Dim c As Char
        Dim ValidName As Boolean = True
        Dim Exit_ As Boolean
        Exit_ = False
        nretta = 1
        ' nretta is the 1-based position for Mid. The loop ends after the last character or once
        ' ValidName turns false; for example, "ab-c" stops at position 3.
        While Not Exit_
            c = Mid(s, nretta, 1)
            If Not (c >= "A"c And c <= "Z"c Or c >= "a"c And c <= "z"c Or c >= "0"c And c <= "9"c Or c = "_"c) Then
                ValidName = False
            End If
            nretta = nretta + 1
            If Not ValidName Or nretta > Len(s) Then
                Exit_ = True
            End If
        End While
        Return ValidName
    End Function
#End Region

#End Region

#Region "Nome file, senza path e senza estensione "

    ''' <summary>
    ''' Strips the folder with FileNameWithExt, then cuts at the last dot so only the final
    ''' extension goes: "C:\d\a.b.txt" gives "a.b". A name with no dot comes back whole. A name
    ''' whose only dot is its first character, such as ".cfg", comes back empty.
    ''' </summary>
    Public Function FileNameOnly(ByVal s As String) As String
        s = FileNameWithExt(s)
        Dim n As Integer = InStr(1, s, ".")
        Dim nr As Integer = 0
        ' InStr is 1-based and returns 0 when no further dot exists, so the loop leaves nr on the
        ' position of the last dot.
        Do While n <> 0
            nr = n
            n = InStr(n + 1, s, ".")
        Loop
        If nr = 0 Then
            Return s
        Else
            s = Left(s, nr - 1)
            Return s
        End If
    End Function

#End Region

#Region "Path + Filename: Levo il path e restituisco il filename"

    ''' <summary>
    ''' Returns everything after the last separator. For "a\b.txt", LastIndexOfAny gives 1, nr
    ''' becomes 2, and Mid from position 3 yields "b.txt". With no separator, the index -1 makes nr
    ''' 0 and Mid from position 1 returns the whole string.
    ''' </summary>
    Public Function FileNameWithExt(ByVal s As String) As String
        ' the last separator, "\" or "/" (a path as Mono's file dialogs give it)
        Dim nr As Integer = s.LastIndexOfAny({"\"c, "/"c}) + 1
        s = Mid(s, nr + 1)
        Return s
    End Function

#End Region

#Region "Path + Filename: Levo il filename e resistuisco il path"

    ''' <summary>
    ''' Returns the part before the last "\" or "/", without that separator: "C:\d\f.txt" gives
    ''' "C:\d". When there is no separator the input is returned unchanged rather than as an empty
    ''' string. Slashed can add a trailing backslash back.
    ''' </summary>
    Public Function FilePathOnly(ByVal s As String) As String
        ' the last separator, "\" or "/" (a path as Mono's file dialogs give it)
        Dim nr As Integer = s.LastIndexOfAny({"\"c, "/"c}) + 1
        If nr = 0 Then
            Return s
        Else
            Return Left(s, nr - 1)
        End If
    End Function
#End Region

#Region "Aggiunge \ alla fine del path"

    ''' <summary>
    ''' Appends a backslash unless one is already last. Only "\" is checked, so a path ending in "/"
    ''' still gets "\" added, and an empty path becomes "\".
    ''' </summary>
    Public Function Slashed(ByVal path As String) As String
        If Right(path, 1) = "\" Then
            Return path
        Else
            Return path & "\"
        End If
    End Function

#End Region

#Region "Min and Max of two or more values"

    ''' <summary>
    ''' On a tie, the two-value Min and Max overloads return b. The value is the same either way,
    ''' but MinEx reports First = False on a tie.
    ''' </summary>
    Public Function Min(ByVal a As Integer, ByVal b As Integer) As Integer
        If a < b Then Return a Else Return b
    End Function

    Public Function Min(ByVal a As Double, ByVal b As Double) As Double
        If a < b Then Return a Else Return b
    End Function

    Public Function Min(ByVal a As Single, ByVal b As Single) As Single
        If a < b Then Return a Else Return b
    End Function

    ''' <summary>
    ''' Like Min, but also reports which argument won: First is True only when a is strictly
    ''' smaller, so MinEx(2, 2, f) returns 2 with f set to False.
    ''' </summary>
    Public Function MinEx(ByVal a As Single, ByVal b As Single, ByRef First As Boolean) As Single
        If a < b Then
            First = True
            Return a
        Else
            First = False
            Return b
        End If
    End Function

    ''' <summary>
    ''' Compares a with b, then takes the smaller of that pair against c, so two comparisons settle
    ''' three values. The four- to six-value overloads reduce the same way through these.
    ''' </summary>
    Public Function Min(ByVal a As Single, ByVal b As Single, ByVal c As Single) As Single
        If a < b Then Return Min(a, c)
        Return Min(b, c)
    End Function

    Public Function Min(ByVal a As Single, ByVal b As Single, ByVal c As Single, ByVal d As Single) As Single
        If a < b Then Return Min(a, c, d)
        Return Min(b, c, d)
    End Function

    Public Function Min(ByVal a As Single, ByVal b As Single, ByVal c As Single, ByVal d As Single, ByVal e As Single) As Single
        Return Min(Min(a, b, c), d, e)
    End Function

    Public Function Min(ByVal a As Single, ByVal b As Single, ByVal c As Single, ByVal d As Single, ByVal e As Single, ByVal f As Single) As Single
        Return Min(Min(a, b, c), Min(d, e, f))
    End Function

    ''' <summary>
    ''' jf is the last index examined, inclusive, not a count: Min(arr, 2) looks at arr(0), arr(1)
    ''' and arr(2). jf = 0 returns arr(0) without comparing anything. The array must hold at least
    ''' jf + 1 elements.
    ''' </summary>
    Public Function Min(ByVal array() As Single, ByVal jf As Integer) As Single
        ' Seleziona il minimo in array
        Dim mymin As Single = 0
        mymin = array(0)
        Dim j As Integer
        For j = 1 To jf
            If array(j) < mymin Then mymin = array(j)
        Next j
        Return mymin
    End Function

    Public Function Max(ByVal a As Integer, ByVal b As Integer) As Integer
        If a > b Then Return a Else Return b
    End Function

    Public Function Max(ByVal a As Single, ByVal b As Single) As Single
        If a > b Then Return a Else Return b
    End Function

    Public Function Max(ByVal a As Double, ByVal b As Double) As Double
        If a > b Then Return a Else Return b
    End Function
    Public Function Max(ByVal a As Single, ByVal b As Single, ByVal c As Single) As Single
        If a > b Then Return Max(a, c)
        Return Max(b, c)
    End Function

    Public Function Max(ByVal a As Single, ByVal b As Single, ByVal c As Single, ByVal d As Single) As Single
        If a > b Then Return Max(a, c, d)
        Return Max(b, c, d)
    End Function

    Public Function Max(ByVal a As Single, ByVal b As Single, ByVal c As Single, ByVal d As Single, ByVal e As Single) As Single
        If a > b Then Return Max(a, c, d, e)
        Return Max(b, c, d, e)
    End Function

    Public Function Max(ByVal a As Single, ByVal b As Single, ByVal c As Single, ByVal d As Single, ByVal e As Single, ByVal f As Single) As Single
        If a > b Then Return Max(a, c, d, e, f)
        Return Max(b, c, d, e, f)
    End Function

    ''' <summary>
    ''' Same contract as the array Min: jf is the last index inspected, inclusive.
    ''' </summary>
    Public Function Max(ByVal array() As Single, ByVal jf As Integer) As Single
        Dim mymax As Single = 0
        mymax = array(0)
        Dim j As Integer
        For j = 1 To jf
            If array(j) > mymax Then mymax = array(j)
        Next j
        Return mymax
    End Function

#End Region

#Region "Si-No in testi formattati e non"

    ''' <summary>
    ''' The yes/no wording comes from the language dictionary, so the text follows the current
    ''' language. SiONoStringa reads a second pair of entries.
    ''' </summary>
    Public Function YesOrNoString(ByVal b As Boolean) As String
        If b Then Return Language.GetFromDictionary("UtilBase", "UtilBase_Msg002") Else Return Language.GetFromDictionary("UtilBase", "UtilBase_Msg003")
    End Function
    Public Function SiONoStringa(ByVal b As Boolean) As String
        If b Then Return Language.GetFromDictionary("UtilBase", "UtilBase_Msg004") Else Return Language.GetFromDictionary("UtilBase", "UtilBase_Msg005")
    End Function

    ''' <summary>
    ''' Upper-cases s and compares it with one dictionary entry, so a match is possible only if that
    ''' entry is stored in upper case. Every other input, including an empty string, gives False.
    ''' </summary>
    Public Function YesOrNoBool(ByVal s As String) As Boolean
        If UCase(s) = Language.GetFromDictionary("UtilBase", "UtilBase_Msg006") Then Return True Else Return False
    End Function

    ''' <summary>
    ''' Inverse of BoolToInt: True gives index 0 and False gives 1. No return type is declared, so
    ''' the value reaches callers as Object holding an Integer.
    ''' </summary>
    Public Function BoolToIndex(ByVal b As Boolean)
        If b Then Return 0
        Return 1
    End Function

    ''' <summary>
    ''' Labels a direction by its 2D dot product with the unit axes; a product within 0.1 of +1 or
    ''' -1 counts as that axis. For a unit vector this accepts about 25 degrees of deviation, so
    ''' (0.95, 0.31) gives "+X". The test depends on length, so a vector of length 2 along X gets no
    ''' label. Unmatched vectors fall back to GetString2D.
    ''' </summary>
    Public Function GetDirectionString(ByVal dir As Vector3F) As String
        Dim x As New Vector3F(1, 0, 0)
        Dim y As New Vector3F(0, 1, 0)
        If Math.Abs(dir.ScalarProduct2D(x) - 1) < 0.1 Then
            Return "+X"
        ElseIf Math.Abs(dir.ScalarProduct2D(y) - 1) < 0.1 Then
            Return "+Y"
        ElseIf Math.Abs(dir.ScalarProduct2D(x) + 1) < 0.1 Then
            Return "-X"
        ElseIf Math.Abs(dir.ScalarProduct2D(y) + 1) < 0.1 Then
            Return "-Y"
        End If
        Return dir.GetString2D
    End Function

#End Region

#Region "Deteminazione carattere sicuro come parte di stringa sicura e processo di sostituzione"

#Region "costanti di carattere sicuro"

    ''' <summary>
    ''' An empty string is rejected; otherwise every character must pass IsSafeChar with the same
    ''' flags. Strings produced by SubIfUnsafe contain "%", so they pass only when AcceptCodes is
    ''' True.
    ''' </summary>
    Public Function IsSafeString(ByVal s As String,
                                 Optional ByVal AcceptComma As Boolean = False,
                                 Optional ByVal AcceptCodes As Boolean = False) As Boolean
        If s = "" Then Return False
        Dim i As Integer
        For i = 1 To Len(s)
            If Not IsSafeChar(Mid(s, i, 1), AcceptComma, AcceptCodes) Then Return False
        Next i
        Return True
    End Function
    ''' <summary>
    ''' Whitelist of characters: ASCII letters and digits, the marks _ . : + - # ( ) @ ', and six
    ''' lower-case accented vowels. AcceptCodes adds "%", the escape that SubIfUnsafeChar writes.
    ''' AcceptComma adds both "," and "\", so allowing commas also allows backslashes.
    ''' </summary>
    Public Function IsSafeChar(ByVal c As Char,
                               Optional ByVal AcceptComma As Boolean = False,
                               Optional ByVal AcceptCodes As Boolean = False) As Boolean
        'usato per files, nomi di unita e degli elementi, nomi delle variabili
        If c >= "A" And c <= "Z" Then Return True
        If c >= "a" And c <= "z" Then Return True
        If c >= "0" And c <= "9" Then Return True
        If c = "_" Then Return True
        If c = "." Then Return True
        If c = ":" Then Return True
        If c = "+" Then Return True
        If c = "-" Then Return True
        If c = "#" Then Return True
        If c = "à" Then Return True
        If c = "è" Then Return True
        If c = "é" Then Return True
        If c = "ì" Then Return True
        If c = "ò" Then Return True
        If c = "ù" Then Return True
        If c = "(" Then Return True
        If c = ")" Then Return True
        If c = "@" Then Return True
        If c = "'" Then Return True
        If AcceptCodes Then
            If c = "%" Then Return True
        End If
        If AcceptComma Then
            If c = "," Then Return True
            If c = "\" Then Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Stricter than IsSafeString: at most 20 characters, using only letters, digits, underscore
    ''' and the six accented vowels, with no punctuation. An empty string is rejected; "Row_1"
    ''' passes and "Row.1" fails on the dot.
    ''' </summary>
    Public Function IsSafeStringForTemplate(ByVal s As String,
                                           Optional ByVal AcceptComma As Boolean = False,
                                           Optional ByVal AcceptCodes As Boolean = False) As Boolean
        If s = "" Then Return False
        If Len(s) > 20 Then Return False
        Dim i As Integer
        For i = 1 To Len(s)
            If Not IsSafeCharForTemplate(Mid(s, i, 1)) Then Return False
        Next i
        Return True
    End Function
    Public Function IsSafeCharForTemplate(ByVal c As Char) As Boolean
        If c >= "A" And c <= "Z" Then Return True
        If c >= "a" And c <= "z" Then Return True
        If c >= "0" And c <= "9" Then Return True
        If c = "_" Then Return True
        If c = "à" Then Return True
        If c = "è" Then Return True
        If c = "é" Then Return True
        If c = "ì" Then Return True
        If c = "ò" Then Return True
        If c = "ù" Then Return True
        Return False
    End Function

#End Region

#Region "sostituzione di charset non consentiti"

    ''' <summary>
    ''' Safe characters pass through. Any other character becomes "%" plus its Asc code in decimal,
    ''' taken as the last three characters after prefixing "0": a space (32) gives "%032" and "{"
    ''' (123) gives "%123".
    ''' </summary>
    Public Function SubIfUnsafeChar(ByVal c As Char) As String
        'usato per files, nomi di unita e degli elementi, nomi delle variabili
        If IsSafeChar(c) Then Return c
        Return "%" & Right("0" & Trim$(Str(Asc(c))), 3)  'codice del carattere in decimale
    End Function

    ''' <summary>
    ''' Escapes each character of s with SubIfUnsafeChar and joins the pieces, so "a b" becomes
    ''' "a%032b". s2 starts as Nothing, which VB string concatenation treats as empty.
    ''' </summary>
    Public Function SubIfUnsafe(ByVal s As String) As String
        'usato per files, nomi di unita e degli elementi, nomi delle variabili
        If s = "" Then Return ""
        Dim i As Integer, s1 As String, s2 As String
        For i = 1 To Len(s)
            s1 = SubIfUnsafeChar(Mid(s, i, 1))
            s2 = s2 & s1
        Next i
        Return s2
    End Function

#End Region

#End Region

#Region "Numeric String validation"

    ''' <summary>
    ''' A lexical check, not a parse. It accepts a leading sign, digits, at most one ".", at most
    ''' one each of the degree, prime (') and double-prime (") marks, and one exponent letter E or e
    ''' that is not first, not last and not directly after a leading sign. "-1.5E+3" passes, "1.2.3"
    ''' fails on the second dot and "-E5" fails on the E.
    ''' </summary>
    Public Function IsNumericString(ByVal s As String) As Boolean
        If s = "" Then Return False
        Dim i As Integer
        Dim c As Char
        Dim segno As Boolean = False
        Dim currred As Integer = 0
        Dim countpt As Integer = 0
        Dim countdeg As Integer = 0
        Dim countpri As Integer = 0
        Dim countsec As Integer = 0
        For i = 1 To Len(s)
            c = Mid(s, i, 1)
            If i = 1 And c = "-" Then segno = True
            If i = 1 And c = "+" Then segno = True
            ' A sign after the first position is allowed only right after E and not as the final
            ' character, so both "1E-" and "5-3" fail.
            If i > 1 And c = "-" Then
                If Not (UCase(Mid(s, i - 1, 1)) = "E" And i < Len(s)) _
                    Then Return False
            End If
            If i > 1 And c = "+" Then
                If Not (UCase(Mid(s, i - 1, 1)) = "E" And i < Len(s)) _
                    Then Return False
            End If
            'per cad: supporto per i gradi
            If Not is_Numeric_Char(c) Then
                ' A character outside is_Numeric_Char fails unless it is the exponent letter;
                ' currred counts exponent letters so that a second one fails.
                If UCase(c) = "E" Then
                    currred = currred + 1
                    If currred > 1 Then Return False
                    'se siamo primi o ultimi
                    If i = 1 Or i = Len(s) Then Return False
                    'c'e' il segno
                    If segno And i = 2 Then Return False
                    Continue For
                End If
                Return False
            End If

            If c = "." Then
                countpt = countpt + 1
                If countpt > 1 Then Return False
            End If
            If c = "°" Then
                countdeg = countdeg + 1
                If countdeg > 1 Then Return False
            End If
            If c = "'" Then
                countpri = countpri + 1
                If countpri > 1 Then Return False
            End If
            If c = """" Then
                countsec = countsec + 1
                If countsec > 1 Then Return False
            End If
        Next i
        Return True
    End Function
    ''' <summary>
    ''' Characters allowed anywhere by IsNumericString: digits, signs, the dot, the apostrophe, the
    ''' double quote and one character taken from the language dictionary. The exponent letter is
    ''' handled by the caller.
    ''' </summary>
    Private Function is_Numeric_Char(ByVal c As Char) As Boolean
        If c >= "0" And c <= "9" Then Return True
        If c = "-" Then Return True
        If c = "+" Then Return True
        If c = "." Then Return True
        If c = Language.GetFromDictionary("UtilBase", "UtilBase_Msg022") Then Return True
        If c = "'" Then Return True
        If c = """" Then Return True
        Return False
    End Function

#End Region

#Region "No Spaces"

    ''' <summary>
    ''' Rewrites s in place, turning every space into "#" with the Mid statement. An empty string
    ''' becomes "#", so the result is never empty and never contains spaces.
    ''' </summary>
    Public Sub NoSpaces(ByRef s As String)
        If s = "" Then s = "#"
        Dim i As Integer
        For i = 1 To Len(s)
            If Mid(s, i, 1) = " " Then Mid(s, i, 1) = "#"
        Next i
    End Sub

    ''' <summary>
    ''' Returns a copy with spaces replaced by "_". An empty input gives "_", so the result is never
    ''' empty.
    ''' </summary>
    Public Function SubSpacesWithUnderscore(ByVal s As String) As String
        If s = "" Then
            s = "_"
            Return s
        End If
        Dim i As Integer
        Dim r = s
        For i = 1 To Len(r)
            If Mid(r, i, 1) = " " Then Mid(r, i, 1) = "_"
        Next i
        Return r
    End Function

    ''' <summary>
    ''' SubSpacesWithAt and SubAtWithSpaces form a round trip only for text without "@": "a b" goes
    ''' to "a@b" and back again, but an original "a@b" comes back as "a b". An empty input is
    ''' returned unchanged.
    ''' </summary>
    Public Function SubSpacesWithAt(ByVal s As String) As String
        If s = "" Then
            Return s
        End If
        Dim i As Integer
        Dim r = ""
        For i = 1 To Len(s)
            If Mid(s, i, 1) = " " Then
                r = r & "@"
            Else
                r = r & Mid(s, i, 1)
            End If
        Next i
        Return r
    End Function

    Public Function SubAtWithSpaces(ByVal s As String) As String
        If s = "" Then Return s
        Dim i As Integer
        Dim r = s
        For i = 1 To Len(r)
            If Mid(r, i, 1) = "@" Then Mid(r, i, 1) = " "
        Next i
        Return r
    End Function

    ''' <summary>
    ''' Like SubSpacesWithUnderscore but also maps "=" to "_", so "x = 1" becomes "x___1".
    ''' </summary>
    Public Function SubSpacesAndEqualsWithUnderscore(ByVal s As String) As String
        If s = "" Then
            s = "_"
            Return s
        End If
        Dim i As Integer
        Dim r = s
        For i = 1 To Len(r)
            If Mid(r, i, 1) = " " Or Mid(r, i, 1) = "=" Then Mid(r, i, 1) = "_"
        Next i
        Return r
    End Function

#End Region

#Region "Stringa: modifica la stringa eliminando l'elemento prima del primo '.' "

    ''' <summary>
    ''' Pops the first dot-separated component off s: for "A.B.C" it returns "A" and leaves "B.C" in
    ''' s. Without a dot it returns the trimmed remainder and empties s, so calling it in a loop
    ''' until s = "" visits every component in order.
    ''' </summary>
    Public Function StringExtract(ByRef s As String) As String
        Dim p As Integer
        p = InStr(s, ".")
        If p = 0 Then
            Dim v As String = Trim$(s)
            s = ""
            Return v
        End If
        Dim sext As String = Trim$(Left(s, p - 1))
        s = Mid(s, p + 1)
        Return sext
    End Function

#End Region

#Region "Double: modifica la stringa eliminando l'elemento prima del primo '.' "

    ''' <summary>
    ''' Turns every character with code 20 or below, including CR and LF, into a tab in place, so
    ''' DoubleExtractTab sees a single kind of separator. Spaces (32) are left alone. It returns no
    ''' value although it is declared as a Function.
    ''' </summary>
    Public Function PrepareForExtractTab(ByRef s As String)
        Dim i As Integer
        For i = 1 To Len(s)
            If Asc(Mid(s, i, 1)) <= 20 Then Mid(s, i, 1) = Chr(9)
        Next i
    End Function

    ''' <summary>
    ''' Reads the first tab-separated field of s into d with Val, then removes that field and the
    ''' run of tabs after it: "1.5&lt;tab&gt;&lt;tab&gt;2" gives d = 1.5 and leaves "2". It returns
    ''' False only when s is empty after trimming. Trim$ removes spaces but not tabs, so a leading
    ''' tab yields an empty first field, which is read as 0.
    ''' </summary>
    Public Function DoubleExtractTab(ByRef s As String, ByRef d As Single) As Boolean
        s = Trim$(s)
        If s = "" Then Return False
        Dim p As Integer
        p = InStr(s, Chr(9))
        If p = 0 Then
            d = ValSingle(s)
            s = ""
            Return True
        Else
            d = ValSingle(Left(s, p - 1))
            s = Mid(s, p + 1)
            Do While Left(s, 1) = Chr(9)
                s = Mid(s, 2)
            Loop
        End If
        Return True
    End Function

    ''' <summary>
    ''' Comma-separated counterpart of DoubleExtractTab: "3, 4.5" gives d = 3 and leaves " 4.5",
    ''' which the next call trims. Consecutive commas are not collapsed, so "1,,2" yields 1, then 0
    ''' for the empty field, then 2.
    ''' </summary>
    Public Function DoubleExtract(ByRef s As String, ByRef d As Single) As Boolean
        s = Trim$(s)
        If s = "" Then Return False
        Dim p As Integer
        p = InStr(s, ",")
        If p = 0 Then
            d = ValSingle(s)
            s = ""
        Else
            d = ValSingle(Left(s, p - 1))
            s = Mid(s, p + 1)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Fills ds from index 0 with the comma fields of s and returns how many were read; "1, 2.5,3"
    ''' gives {1, 2.5, 3} and returns 3. ds must already have room for every field. s is passed
    ''' ByVal, so the caller's string is not consumed.
    ''' </summary>
    Public Function ArrayExtract(ByVal s As String, ByVal ds() As Single) As Integer
        Dim i As Integer = 0
        Dim d As Single
        Do While (DoubleExtract(s, d))
            ds(i) = d
            i = i + 1
        Loop
        Return i
    End Function

    ''' <summary>
    ''' Returns the index of the first ComboBox item equal to s, or -1 if none matches. Each Object
    ''' item is compared with the string through late binding.
    ''' </summary>
    Public Function FindString(ByVal s As String, ByVal cb As ComboBox) As Integer
        Dim i As Integer
        For i = 0 To cb.Items.Count - 1

            If cb.Items(i) = s Then Return i

        Next i
        Return -1
    End Function

    ''' <summary>
    ''' Array version of the same search. No return type is declared, so the index or -1 comes back
    ''' as Object.
    ''' </summary>
    Public Function FindString(ByVal s As String, ByVal arr() As String)
        Dim i As Integer
        For i = 0 To arr.GetUpperBound(0)
            If arr(i) = s Then Return i
        Next i
        Return -1
    End Function

#End Region

#Region "Identificazione del tipo di carattere numerico / non numerico"

    ''' <summary>
    ''' True only for the ASCII digits "0" to "9"; signs, dots and other Unicode digits give False.
    ''' </summary>
    Public Function IsNumber(ByVal ch As Char) As Boolean
        If ch >= "0" And ch <= "9" Then Return True Else Return False
    End Function
#End Region

#Region "Stringhe A-G: applica la declinazione in genere"

    ''' <summary>
    ''' Male, or its alias Masculine, returns s untouched. For Female the word is matched against
    ''' two dictionary entries and replaced by the paired entry; any other word is returned as it
    ''' came.
    ''' </summary>
    Public Function GenderString(ByVal s As String, ByVal gender As GenderEnum) As String
        If gender = GenderEnum.Male Then Return s
        Select Case s
            Case Language.GetFromDictionary("UtilBase", "UtilBase_Msg023")
                Return Language.GetFromDictionary("UtilBase", "UtilBase_Msg024")
            Case Language.GetFromDictionary("UtilBase", "UtilBase_Msg025")
                Return Language.GetFromDictionary("UtilBase", "UtilBase_Msg026")
            Case Else
                Return s
        End Select
    End Function
#End Region

#Region "Codice casuale"
    ''' <summary>
    ''' Joins nchars independent picks from the single-character overload. A count of zero or less
    ''' gives an empty string.
    ''' </summary>
    Public Function RandomCode(ByVal nchars As Integer) As String
        Dim i As Integer
        Dim s As String
        s = ""
        For i = 1 To nchars
            s = s & RandomCode()
        Next i
        Return s
    End Function

    ''' <summary>
    ''' Draws r in 0..35 with Rnd. Values 0..25 map to "a".."z" and 26..35 map to "0".."9"; for
    ''' example, r = 27 gives Chr(48 + 27 - 26) = "1". The results follow Rnd's seed state, which
    ''' Randomize sets.
    ''' </summary>
    Public Function RandomCode() As String
        Dim risp As String

        Dim alfa1 = Asc("a")
        Dim alfa2 = Asc("z")
        Dim num1 = Asc("0")
        Dim nums = (Asc("9") - num1 + 1) + (alfa2 - alfa1 + 1)

        Dim r As Integer = Int(Rnd() * nums)
        If alfa1 + r <= alfa2 Then
            risp = Chr(alfa1 + r)
        Else
            risp = Chr(num1 + r - (alfa2 - alfa1 + 1))
        End If
        Return risp
    End Function
#End Region

#Region "Dalla collezione alla stringa"

    ''' <summary>
    ''' Joins the items into a phrase. No items give voidName. One item gives singularName, a space
    ''' and the item. Two or more give pluralName followed by the items separated by Comma, with
    ''' Conjunction before the last. No space is added after pluralName, so callers supply it. With
    ''' items A, B and C the result is pluralName &amp; "A, B" &amp; Conjunction &amp; "C".
    ''' </summary>
    Public Function GetCollectionAsString(ByVal Collection As StringCollection,
                                          ByVal singularName As String,
                                          ByVal pluralName As String,
                                          ByVal voidName As String,
                                          Optional ByVal Comma As String = ", ",
                                          Optional ByVal Conjunction As String = " e ") As String
        ' The literal default " e " acts as a marker: when the caller leaves it, the localized
        ' conjunction from the dictionary replaces it. Any other value is used as given.
        If Conjunction = " e " Then Conjunction = Language.GetFromDictionary("UtilBase", "UtilBase_Msg028")
        If Collection.Count = 0 Then Return voidName
        If Collection.Count = 1 Then Return singularName & " " & Collection.StringCollection(0)
        Dim s As String = pluralName
        Dim i As Integer, str As String
        For i = 0 To Collection.Count - 1
            str = Collection.StringCollection(i)
            If i < Collection.Count - 2 Then
                s = s & str & Comma
            ElseIf i = Collection.Count - 2 Then
                s = s & str & Conjunction
            Else
                s = s & str
            End If
        Next i
        Return s
    End Function

#End Region

#Region "Add  zeros to value fo fill the length "
    ''' <summary>
    ''' Pads the decimal text of value on the left with zeros to width n, so 7 with n = 3 gives
    ''' "007". Text already longer than n is returned unpadded, so 1234 stays "1234". Trim removes
    ''' the leading space that Str adds to non-negative numbers.
    ''' </summary>
    Public Function AddLeadingZeros(ByVal value As Integer, ByVal n As Integer) As String
        Dim sval As String = Trim(Str(value))
        If Len(sval) > n Then Return sval
        Dim s As String = ""
        Dim i As Integer
        For i = 1 To n - Len(sval)
            s = s & "0"
        Next i
        Return s & sval


    End Function
    ''' <summary>
    ''' The width comes from the digit count of max, so numbers up to max line up: value 7 with max
    ''' 120 gives "007".
    ''' </summary>
    Public Function AddLeadingZerosUpTo(ByVal value As Integer, ByVal max As Integer) As String
        Dim n As Integer
        n = Len(Trim(Str(max)))
        Return AddLeadingZeros(value, n)
    End Function

#End Region

#Region "Functions Hermite"

    ''' <summary>
    ''' Cubic Hermite basis on [0, 1], selected by func 0 to 3. Bases 2 and 3 are built from 0 and 1
    ''' by the mirror x -&gt; 1 - x. At x = 0.5 the four values are 0.5, 0.125, 0.5 and -0.125. Any
    ''' other func gives 0.
    ''' </summary>
    Public Function Hermite(ByVal func As Integer, ByVal x As Single) As Single
        Select Case func
            Case 0  'H0 = 2x3-3x2+1
                Return 2 * x ^ 3 - 3 * x ^ 2 + 1
            Case 1  'H1 = x3-2x2+x
                Return x ^ 3 - 2 * x ^ 2 + x
            Case 2  'H10 =-2x3+3x2
                Return Hermite(0, 1 - x)
            Case 3  'H11 = x3-x2
                Return -Hermite(1, 1 - x)
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' Derivatives of the Hermite bases. For the mirrored cases the chain rule flips the sign in
    ''' case 2 and cancels the minus in case 3. At x = 0, DHermite(1, 0) = 1 is the unit start
    ''' tangent and DHermite(0, 0) = 0.
    ''' </summary>
    Public Function DHermite(ByVal func As Integer, ByVal x As Single) As Single
        Select Case func
            Case 0  '6x2-6x
                Return 6 * x ^ 2 - 6 * x
            Case 1  '3x2-4x+1
                Return 3 * x ^ 2 - 4 * x + 1
            Case 2
                Return -DHermite(0, 1 - x)
            Case 3
                Return DHermite(1, 1 - x)
            Case Else
                Return 0
        End Select
    End Function

#End Region

#Region "Conversioni del Bool"

    ''' <summary>
    ''' BoolToString always writes the invariant "True" or "False", and StringToBool reads these
    ''' back case-insensitively. Any other text, including a localized word, reads as False.
    ''' </summary>
    Public Function BoolToString(ByVal b As Boolean) As String
        If b Then Return "True" Else Return "False"
    End Function
    Public Function BoolToInt(ByVal b As Boolean) As Integer
        If b Then Return 1 Else Return 0
    End Function
    Public Function StringToBool(ByVal s As String) As Boolean
        If UCase(s) = "TRUE" Then Return True Else Return False
    End Function

    ''' <summary>
    ''' Uses ValSingle, so only the leading numeric part matters: "0" and "abc" give False, while
    ''' "2" and "0.5x" give True.
    ''' </summary>
    Public Function ValToBool(ByVal s As String) As Boolean
        If ValSingle(s) = 0 Then Return False Else Return True
    End Function

#End Region

#Region "Array: Index Finding"

    ''' <summary>
    ''' Returns the index of the first element equal to Value. There is no bounds check, so Value
    ''' must be present; otherwise the scan runs past the end and the array access throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Function FindInArray(ByVal Value As Integer, ByVal Array() As Integer) As Integer
        Dim n As Integer = 0
        While Not Array(n) = Value
            n = n + 1
        End While
        Return n
    End Function
#End Region

#Region "Array: Selezione del numero massimo e ritorno"

    ''' <summary>
    ''' Returns the largest of array(0) to array(n - 1), keeping the first occurrence on ties, and
    ''' overwrites that slot with -1000 so the next call finds the next largest. With {3, 9, 5} and
    ''' n = 3 it returns 9 and leaves {3, -1000, 5}; a second call returns 5. The caller's array is
    ''' modified.
    ''' </summary>
    Function GetMax(ByRef array() As Integer, ByVal n As Integer) As Integer
        Dim j As Integer
        Dim ipos As Integer
        Dim mymax As Integer
        mymax = array(0)
        ipos = 0
        For j = 1 To n - 1
            If array(j) > mymax Then
                mymax = array(j)
                ipos = j
            End If
        Next j
        array(ipos) = -1000
        Return mymax
    End Function
#End Region

#Region "Rounding"

    ''' <summary>
    ''' Math.Round rounds halves to even, so 7 with Snap 5 gives 5 (1.4 rounds to 1) and 12.5 gives
    ''' 10 (2.5 rounds to 2).
    ''' </summary>
    Public Function ValueSnap(ByVal Value As Single, ByVal Snap As Single) As Single
        'Restituisce un valore solo multiplo di Snap 
        Return Math.Round(Value / Snap) * Snap

    End Function
#End Region


#Region "PolarTheta: measures the angle of a 2D segment starting from the x axis"

    ''' <summary>
    ''' Returns the direction angle of (DeltaX, DeltaY) in degrees. Atan alone gives -90..90, so the
    ''' quadrant fixes add 180 for a negative DeltaX and 360 in the fourth quadrant: (-1, 1) gives
    ''' -45 + 180 = 135 and (1, -1) gives 315. When DeltaX is zero the result is 90, -90 or 0,
    ''' following the sign of DeltaY.
    ''' </summary>
    Public Function PolarTheta(ByVal DeltaX As Single, ByVal DeltaY As Single) As Single
        Dim Angle As Single      'Working variables
        Dim Theta As Single      'pi greco
        Theta = 4 * Math.Atan(1)

        If DeltaX = 0 Then       'Is DeltaX undefined? If so, I
            Return 90 * Math.Sign(DeltaY) 'return 90 or -90 on the basis
        End If                   'of DeltaY.
        'DeltaX must be ok, so calc
        'Calculate the Angle with math
        'lib Atan function.
        Angle = Math.Atan(DeltaY / DeltaX) * 180 / Theta
        'Now fix the Angle dependent
        'on the quadrant and return it.
        If DeltaX < 0 Then Angle = Angle + 180
        If DeltaX > 0 And DeltaY < 0 Then Angle = Angle + 360
        Return Angle

    End Function

#End Region

#Region "Righe in R^3"
    ''' <summary>
    ''' Cross product z = x × y written out per component. With x = (1, 0, 0) and y = (0, 1, 0) it
    ''' gives (0, 0, 1), completing a right-handed triad.
    ''' </summary>
    Public Sub RightHandTriad(ByVal x0 As Single, ByVal x1 As Single, ByVal x2 As Single,
                   ByVal y0 As Single, ByVal y1 As Single, ByVal y2 As Single,
                   ByRef z0 As Single, ByRef z1 As Single, ByRef z2 As Single)
        z0 = x1 * y2 - x2 * y1
        z1 = x2 * y0 - x0 * y2
        z2 = x0 * y1 - x1 * y0
    End Sub

    ''' <summary>
    ''' Vector3F wrapper: creates a new z and lets the component overload fill its fields through
    ''' ByRef.
    ''' </summary>
    Public Function RightHandTriad(ByVal x As Vector3F, ByVal y As Vector3F) As Vector3F
        Dim z As New Vector3F(0, 0, 0)
        RightHandTriad(x.x, x.y, x.z,
                       y.x, y.y, y.z,
                       z.x, z.y, z.z)
        Return z
    End Function

    'Function MaximumRightHandTriad
    'Funzione che restituisce la terna destrorsa generata dai segmenti che formano il più ampio
    'angolo nella polilinea formata dai vertici di un 2Dprim.
    Public Function MaximumRightHandTriad(ByVal n As Integer, ByVal x() As Single, ByVal y() As Single, Optional ByVal tol As Single = TolCornerNode) As Vector3F

        ' The turn at each vertex i is measured from the edges k->j and j->i. Both edges are
        ' normalized, so only the angle between them, not their lengths, sets the size of the
        ' cross product. tolspec is tol squared and serves as the threshold for stopping early.
        Dim v As Vector3F 'vettore
        Dim v1 As Vector3F 'vettore
        Dim i As Integer 'index
        Dim j As Integer ' Indici dei Vertici
        Dim k As Integer ' Indici dei Vertici
        Dim ti As Integer 'indice valore massimo
        Dim s0 As Single ' Valore massimo
        Dim s As Single
        Dim m As New Vector3F 'prodotto vettoriale
        Dim tolspec As Single = tol ^ 2

        ' j and k are the two vertices before i, with wrap-around: vertex 0 pairs with n - 1 and n
        ' - 2, and vertex 1 with 0 and n - 1. n must be at least 3. The scan keeps a running
        ' maximum in s0, with its vertex in ti, and leaves once s0 passes tolspec.
        For i = 0 To n - 1
            If i = 0 Then
                j = n - 1 : k = n - 2
            ElseIf i = 1 Then
                j = 0 : k = n - 1
            Else
                j = i - 1 : k = i - 2
            End If

            v = New Vector3F(x(j) - x(k), y(j) - y(k), 0)
            v1 = New Vector3F(x(i) - x(j), y(i) - y(j), 0)
            v.Normalize()
            v1.Normalize()

            m.CrossProduct(v, v1)
            s = m.Abs2
            If i = 2 Then
                s0 = s
                ti = i
                If s0 > tolspec Then Exit For
            Else
                If s > s0 Then
                    s0 = s
                    ti = i
                    If s0 > tolspec Then Exit For
                End If
            End If

        Next i


        ' The chosen vertex's edges are rebuilt without normalization, so the returned vector is
        ' the raw cross product, whose length is the product of the two edge lengths and the sine
        ' of the turn. For the counterclockwise square (0,0), (1,0), (1,1), (0,1) the scan settles
        ' on vertex 2, whose edges (1, 0) and (0, 1) give (0, 0, 1).
        i = ti

        If i = 0 Then
            j = n - 1 : k = n - 2
        ElseIf i = 1 Then
            j = 0 : k = n - 1
        Else
            j = i - 1 : k = i - 2
        End If

        v = New Vector3F(x(j) - x(k), y(j) - y(k), 0)
        v1 = New Vector3F(x(i) - x(j), y(i) - y(j), 0)

        Return RightHandTriad(v, v1)

    End Function

#End Region


#Region "Operazioni per singolo vettore in R^3"

    Public Function Norm(ByVal v1 As Single, ByVal v2 As Single, ByVal v3 As Single) As Single
        Return Math.Sqrt(v1 ^ 2 + v2 ^ 2 + v3 ^ 2)
    End Function

    ''' <summary>
    ''' Scales the three components to unit length in place. A zero vector divides 0 by 0, which for
    ''' Single gives NaN components rather than an error.
    ''' </summary>
    Public Sub Normalize(ByRef v1 As Single, ByRef v2 As Single, ByRef v3 As Single)
        Dim norma As Single = Norm(v1, v2, v3)
        v1 = v1 / norma
        v2 = v2 / norma
        v3 = v3 / norma
    End Sub

#End Region

#Region "Somma di due vettori in R^3"

    ''' <summary>
    ''' Component sum a = v + w, written through the ByRef outputs. It is declared as a Function but
    ''' returns no value; callers read the outputs.
    ''' </summary>
    Public Function Sum(ByVal v1 As Single, ByVal v2 As Single, ByVal v3 As Single,
            ByVal w1 As Single, ByVal w2 As Single, ByVal w3 As Single,
            ByRef a1 As Single, ByRef a2 As Single, ByRef a3 As Single)
        a1 = v1 + w1
        a2 = v2 + w2
        a3 = v3 + w3
    End Function
#End Region

#Region "Prodotto Scalare e con uno scalare in R^3"

    ''' <summary>
    ''' Dot product v·w. Project uses it with a unit w to get the signed length of v along w.
    ''' </summary>
    Public Function Scalar(ByVal v1 As Single, ByVal v2 As Single, ByVal v3 As Single,
                           ByVal w1 As Single, ByVal w2 As Single, ByVal w3 As Single) As Single
        Return v1 * w1 + v2 * w2 + v3 * w3
    End Function

    Public Sub Multiply(ByVal s As Single, ByVal v1 As Single, ByVal v2 As Single, ByVal v3 As Single,
                        ByRef sv1 As Single, ByRef sv2 As Single, ByRef sv3 As Single)
        sv1 = s * v1
        sv2 = s * v2
        sv3 = s * v3
    End Sub

#End Region

#Region "Proiezione di v1 su w1: (w/||w||.v/||w||)*w/||w||"

    ''' <summary>
    ''' Normalizes w, a local copy since w arrives ByVal, and scales it by v·ŵ, so the result is v's
    ''' component along w whatever w's length. v = (3, 4, 0) projected on w = (2, 0, 0) gives (3, 0,
    ''' 0).
    ''' </summary>
    Public Sub Project(ByVal v1 As Single, ByVal v2 As Single, ByVal v3 As Single,
                       ByVal w1 As Single, ByVal w2 As Single, ByVal w3 As Single,
                       ByRef vp1 As Single, ByRef vp2 As Single, ByRef vp3 As Single)
        Normalize(w1, w2, w3)
        Multiply(Scalar(v1, v2, v3, w1, w2, w3), w1, w2, w3, vp1, vp2, vp3)
    End Sub
    ''' <summary>
    ''' Adds the projections on a and on b. This equals the projection onto the plane of a and b
    ''' only when a and b are perpendicular. With a along X and b along Y, v = (3, 4, 5) gives (3,
    ''' 4, 0).
    ''' </summary>
    Public Sub Project(ByVal v1 As Single, ByVal v2 As Single, ByVal v3 As Single,
                       ByVal a1 As Single, ByVal a2 As Single, ByVal a3 As Single,
                       ByVal b1 As Single, ByVal b2 As Single, ByVal b3 As Single,
                       ByRef vp1 As Single, ByRef vp2 As Single, ByRef vp3 As Single)
        Dim vpa1 As Single, vpa2 As Single, vpa3 As Single
        Project(v1, v2, v3, a1, a2, a3, vpa1, vpa2, vpa3)
        Dim vpb1 As Single, vpb2 As Single, vpb3 As Single
        Project(v1, v2, v3, b1, b2, b3, vpb1, vpb2, vpb3)
        Sum(vpa1, vpa2, vpa3, vpb1, vpb2, vpb3, vp1, vp2, vp3)
    End Sub

#End Region

#Region "Angolo tra vettore v e l'asse x in R^2: orientamento positivo antiorario, [Rad] e [Deg]"

    ''' <summary>
    ''' Points on the axes are assigned as follows: (1, 0) and (0, 1) are quadrant 1, (-1, 0) is
    ''' quadrant 2, (0, -1) is quadrant 4, and the origin is quadrant 1.
    ''' </summary>
    Public Function Quadrant(ByVal v1 As Single, ByVal v2 As Single) As Integer
        If v1 >= 0 Then
            If v2 >= 0 Then Return 1
            Return 4
        End If
        If v2 >= 0 Then Return 2
        Return 3
    End Function

    ''' <summary>
    ''' Acos of the normalized x component gives 0..pi, which cannot tell up from down. Below the x
    ''' axis (quadrants 3 and 4) the angle is mirrored to 2pi - a, so results lie in [0, 2pi): (0,
    ''' -1) gives 3pi/2 and (-1, 0) gives pi. A zero vector yields NaN.
    ''' </summary>
    Public Function AngleWithXRad(ByVal v1 As Single, ByVal v2 As Single) As Single
        Dim a As Single = Math.Acos(v1 / Norm(v1, v2, 0))
        Select Case Quadrant(v1, v2)
            Case 1
                Return a
            Case 2
                Return a
            Case 3
                Return 2 * Math.PI - a
            Case 4
                Return 2 * Math.PI - a
        End Select
    End Function
    Public Function AngleWithXDeg(ByVal v1 As Single, ByVal v2 As Single) As Single
        Return AngleWithXRad(v1, v2) * 180 / Math.PI
    End Function

    ''' <summary>
    ''' Angle of the vector from w to v, that is of v - w, measured counterclockwise from +x in
    ''' degrees.
    ''' </summary>
    Public Function AngleWithXDeg(ByVal v As Vector2F, ByVal w As Vector2F) As Single
        Return AngleWithXDeg(v.x - w.x, v.y - w.y)
    End Function

#End Region

#Region "Angolo tra due vettori v e w in R^2: positivo antiorario, [Rad] e [Deg]"

    ''' <summary>
    ''' Difference of the two absolute angles, not reduced to any range, so it can lie anywhere in
    ''' (-2pi, 2pi). v = (0, -1) and w = (1, 0) give 0 - 3pi/2, which is -270 degrees, for what is a
    ''' +90 degree turn.
    ''' </summary>
    Public Function AngleRad(ByVal v1 As Single, ByVal v2 As Single, ByVal w1 As Single, ByVal w2 As Single) As Single
        Dim a1 As Single = AngleWithXRad(v1, v2)
        Dim a2 As Single = AngleWithXRad(w1, w2)
        Return a2 - a1
    End Function

    Public Function AngleDeg(ByVal v1 As Single, ByVal v2 As Single, ByVal w1 As Single, ByVal w2 As Single) As Single
        Return AngleRad(v1, v2, w1, w2) * 180 / Math.PI
    End Function

#End Region

#Region "SameVerse"

    'Two vectors have the same verse if the cos of the angle between them is positive.
    'PtA1 primo estremo dello spostamento 1, PtA2 secondo estremo dello spostamento 1, PtB1 primo estremo dello spostamento 2, PtB2 secondo estremo dello spostamento 2.
    Public Function SameVerse(ByVal v1 As Vector3F, ByVal v2 As Vector3F, ByVal v3 As Vector3F, ByVal v4 As Vector3F) As Boolean
        ' Builds the two displacement vectors from the point pairs and compares their dot product
        ' with zero. Only a strictly positive product means the same verse; perpendicular or
        ' zero-length displacements give False.
        Dim Dx As New Vector3F(v2, v1)
        Dim Dy As New Vector3F(v4, v3)
        If Dx.ScalarProduct(Dy) > 0 Then Return True Else Return False
    End Function

#End Region

#Region "Versore di un punto rispetto a un'origine"

    ''' <summary>
    ''' The displacement between Origin and Point, scaled to unit length by Normalize; the distance
    ''' itself is discarded.
    ''' </summary>
    Public Function Versor(ByVal Origin As Vector3F, ByVal Point As Vector3F) As Vector3F
        Dim V As New Vector3F(Point, Origin)
        V.Normalize()
        Return V
    End Function

#End Region

#Region "Intersection of two rays"
    ''' <summary>
    ''' Turns each start point and direction into a second point and passes the pairs to
    ''' IntersectionEx, which works on the unbounded lines. The result may therefore lie behind
    ''' either start point, and parallel directions return Nothing.
    ''' </summary>
    Public Function VectorIntersection(ByVal p As Vector2F, ByVal q As Vector2F, ByVal dir1 As Vector2F, ByVal dir2 As Vector2F) As Vector2F
        Dim p1 As New Vector2F(p)
        p1.Sum(dir1)
        Dim p2 As New Vector2F(q)
        p2.Sum(dir2)
        Return IntersectionEx(p, p1, q, p2)
    End Function
#End Region

#Region "Midpoint"

    Public Function Midpoint(ByVal v1 As Vector3F, ByVal v2 As Vector3F) As Vector3F
        Return New Vector3F(0.5 * (v1.x + v2.x), 0.5 * (v1.y + v2.y), 0.5 * (v1.z + v2.z))
    End Function
    Public Function Midpoint(ByVal v1 As Vector2F, ByVal v2 As Vector2F) As Vector2F
        Return New Vector2F(0.5 * (v1.x + v2.x), 0.5 * (v1.y + v2.y), 0, False)
    End Function
#End Region

#Region "Distanza tra punti"
    Public Function DistanceBetween(ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single,
                                    ByVal x2 As Single, ByVal y2 As Single, ByVal z2 As Single) As Single
        Return Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2 + (z1 - z2) ^ 2)
    End Function

    Public Function DistanceBetween2D(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single) As Single
        Return Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2)
    End Function

    Public Function DistanceBetween(ByVal p1 As Vector3F, ByVal p2 As Vector3F) As Single
        Return DistanceBetween(p1.x, p1.y, p1.z, p2.x, p2.y, p2.z)
    End Function

    Public Function DistanceBetween2D(ByVal p1 As Vector3F, ByVal p2 As Vector3F) As Single
        Return DistanceBetween2D(p1.x, p1.y, p2.x, p2.y)
    End Function

    'latitude e longitude deve essere espresso in grad
    Public Function DistanceBetweenGeoPoint_SphericalLawCosines(ByVal lat1_ As Single,
                                                                ByVal lon1_ As Single,
                                                                ByVal lat2_ As Single,
                                                                ByVal lon2_ As Single) As Single
        ' Great-circle distance from degrees. It converts to radians, forms the cosine of the
        ' central angle, clamps it to [-1, 1] so rounding cannot push Acos out of its domain, and
        ' scales the angle by 6371.01. The Decimal locals are converted to Double for each Math
        ' call. From (0, 0) to (0, 90) the angle is pi/2 and the result is about 10007.6.
        Dim _Rad As Decimal = 6371.01
        Dim lat1 As Decimal = lat1_ * Math.PI / 180
        Dim lat2 As Decimal = lat2_ * Math.PI / 180
        Dim lon1 As Decimal = lon1_ * Math.PI / 180
        Dim lon2 As Decimal = lon2_ * Math.PI / 180

        Dim temp1 As Decimal = Math.Sin(lat1) * Math.Sin(lat2)
        Dim temp2 As Decimal = Math.Cos(lat1) * Math.Cos(lat2) * Math.Cos(Math.Abs(lon1 - lon2))
        Dim temp3 As Decimal = Math.Acos(Math.Min(1D, Math.Max(-1D, temp1 + temp2)))
        Return _Rad * temp3

    End Function

    'http://www.faqs.org/faqs/geo-faq/part6/section-1.html
    'latitude e longitude deve essere espresso in grad
    Public Function DistanceBetweenGeoPoint_Haversine(ByVal lat1_ As Single,
        ByVal lon1_ As Single, ByVal lat2_ As Single, ByVal lon2_ As Single) As Single
        ' Same distance by the haversine formula, which keeps precision for short distances where
        ' the cosine form loses it. For (0, 0) to (0, 90): i = sin²(pi/4) = 0.5 and dec =
        ' 2·atan2(√0.5, √0.5) = pi/2, matching the other method.
        Dim Rm As Decimal = 6371.01
        Dim lat1 As Decimal = lat1_ * Math.PI / 180
        Dim lat2 As Decimal = lat2_ * Math.PI / 180
        Dim dlat As Decimal = Math.Abs(lat1_ - lat2_) * Math.PI / 180
        Dim dlon As Decimal = Math.Abs(lon1_ - lon2_) * Math.PI / 180
        'Haversine Formula
        Dim i As Decimal = Math.Pow(Math.Sin(dlat / 2), 2) + Math.Cos(lat1) * Math.Cos(lat2) * Math.Pow(Math.Sin(dlon / 2), 2)
        Dim dec As Decimal = 2 * Math.Atan2(Math.Sqrt(i), Math.Sqrt(1 - i))
        Return Rm * dec

    End Function

    Public Function DistanceBetween(ByVal p1 As Vector2F, ByVal p2 As Vector2F) As Single
        Return Math.Sqrt((p1.x - p2.x) ^ 2 + (p1.y - p2.y) ^ 2)
    End Function

    Public Function DistanceBetween(ByVal p1 As PointF, ByVal p2 As PointF) As Single
        Return Math.Sqrt((p1.X - p2.X) ^ 2 + (p1.Y - p2.Y) ^ 2)
    End Function

    ''' <summary>
    ''' Squared distances skip the square root. Comparing them against a squared tolerance gives the
    ''' same order as comparing true distances.
    ''' </summary>
    Public Function SquaredDistanceBetween(ByVal p1 As Vector2F, ByVal p2 As Vector2F) As Single
        Return (p1.x - p2.x) ^ 2 + (p1.y - p2.y) ^ 2
    End Function

    Public Function SquaredDistanceBetween(ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single) As Single
        Return (x1 - x0) ^ 2 + (y1 - y0) ^ 2
    End Function
    Public Function SquaredDistanceBetween(ByVal p1 As Vector3F, ByVal p2 As Vector3F) As Single
        Return (p1.x - p2.x) ^ 2 + (p1.y - p2.y) ^ 2 + (p1.z - p2.z) ^ 2
    End Function
#End Region

#Region "ParallelLinesDistance"

    ''' <summary>
    ''' Signed perpendicular distance from q to the line through p1 and p2. It is positive when q
    ''' lies to the right of the direction p1-&gt;p2 (with y pointing up) and negative on the left.
    ''' Horizontal and vertical lines take the short paths below; otherwise the foot of the
    ''' perpendicular (h, k) is found and the sign comes from a 2D cross product.
    ''' </summary>
    Function ParallelLinesDistance(ByVal p1 As Vector2F, ByVal p2 As Vector2F, ByVal q As Vector2F) As Single 'serve ai Connectors
        If p1.y = p2.y Then
            If p1.x > p2.x Then Return q.y - p1.y
            Return -q.y + p1.y
        End If
        If p1.x = p2.x Then
            If p1.y < p2.y Then Return q.x - p1.x
            Return -q.x + p1.x
        End If
        Dim m As Single
        Dim h As Single, k As Single
        ' The slope is taken along the longer axis, so its magnitude is at most 1 and, with the
        ' axis cases already handled, never zero, which keeps 1/m finite. The expression is the
        ' standard foot of the perpendicular from q, divided through by m.
        If Math.Abs(p2.y - p1.y) < Math.Abs(p2.x - p1.x) Then
            m = (p2.y - p1.y) / (p2.x - p1.x)
            h = (m * p1.x + q.x / m - p1.y + q.y) / (m + 1 / m)
            k = m * (h - p1.x) + p1.y
        Else
            m = (p2.x - p1.x) / (p2.y - p1.y)
            k = (m * p1.y + q.y / m - p1.x + q.x) / (m + 1 / m)
            h = m * (k - p1.y) + p1.x
        End If
        Dim d As Single = UtilBase.DistanceBetween(q.x, q.y, 0, h, k, 0)
        Dim dx As Single = p2.x - p1.x
        Dim dy As Single = p2.y - p1.y
        Dim v As Single = dy
        Dim px As Single = q.x - h
        Dim py As Single = q.y - k
        ' Example: p1 (0, 0), p2 (2, 1), q (0, 5). Then m = 0.5, the foot is (2, 1) and d = √20 ≈
        ' 4.47. px·dy - py·dx = -2 - 8 < 0, so the result is -4.47, with q on the left.
        If px * v - py * dx >= 0 Then Return d Else Return -d

    End Function

#End Region

#Region "Approximation and formatting"

    ''' <summary>
    ''' Rounds to nd decimals, with halves to even. A negative nd rounds to the left of the point,
    ''' so ApproxD(1234, -2) gives 1200.
    ''' </summary>
    Public Function ApproxD(ByVal d As Single, ByVal nd As Integer) As Single
        Return Math.Round(d * 10 ^ nd) / 10 ^ nd
    End Function

    ''' <summary>
    ''' Rounds to ns significant digits by converting them into a count of decimals. 1234.5 with ns
    ''' = 3 has 4 integer digits, so nd = -1 and the result is 1230. 0.012345 has IntDigits -1, so
    ''' nd = 4 and the result is 0.0123.
    ''' </summary>
    Public Function ApproxS(ByVal d As Single, ByVal ns As Integer) As Single
        Return ApproxD(d, ns - IntDigits(d))
    End Function

    ''' <summary>
    ''' Counts digits before the point as floor(log10|d|) + 1, so 1234.5 gives 4. Values below 1
    ''' give zero or negative counts: 0.5 gives 0 and 0.0123 gives -1. Zero, infinity and NaN give
    ''' 0.
    ''' </summary>
    Public Function IntDigits(ByVal d As Single) As Integer
        If d = 0 Then Return 0
        If Single.IsInfinity(d) Then Return 0
        If Single.IsNaN(d) Then Return 0
        Return CInt(Int(Math.Log10(Math.Abs(d))) + 1)
    End Function

    ''' <summary>
    ''' Divides d by 10^exp, where Exponent picks exp when AutoExp is set. It then rounds to ns
    ''' significant digits, prints with just enough decimals in the invariant culture, strips
    ''' trailing zeros, and appends "x10^exp" when ShowExp is set, exp is non-zero and HideExp is
    ''' off. 12345.678 with ns = 4, AutoExp and ShowExp gives "1.235x10^4"; with exp 0 and no
    ''' AutoExp it gives "12350".
    ''' </summary>
    Public Function Format(ByVal d As Single, ByVal ns As Integer, ByVal exp As Integer, ByVal ShowExp As Boolean,
                           Optional ByVal AutoExp As Boolean = False, Optional ByVal HideExp As Boolean = False) As String
        If Single.IsInfinity(d) Then Return "Inf"
        If Single.IsNaN(d) Then Return "NaN"
        If AutoExp Then exp = Exponent(d)
        Dim sexp As String = ""
        d = d / 10 ^ exp
        d = ApproxS(d, ns)
        Dim s As String
        ' Zero has no logarithm, so it is printed with ns decimals, which NoZeros later trims to
        ' "0".
        If d = 0 Then
            s = d.ToString("F" & Trim(Str(ns)), CultureInfo.InvariantCulture)
        Else
            Dim nint As Integer = CInt(Int(Math.Log10(Math.Abs(d))) + 1)
            Dim ndec As Integer = ns - nint
            If ndec < 0 Then ndec = 0
            s = d.ToString("F" & Trim(Str(ndec)), CultureInfo.InvariantCulture)
        End If
        If Not HideExp Then
            If ShowExp AndAlso exp <> 0 Then sexp = "x10^" & Trim(Str(exp))
        End If
        Return NoZeros(s) & sexp
    End Function

    ''' <summary>
    ''' Strips trailing zeros after a decimal point, then the point itself if nothing follows:
    ''' "12.500" becomes "12.5" and "3.000" becomes "3". Text with no "." keeps its zeros, so "100"
    ''' stays "100". The loop reads s(i) zero-based and writes with Mid at i + 1, which is the same
    ''' character counted one-based.
    ''' </summary>
    Public Function NoZeros(ByVal s As String) As String
        s = Trim(s)
        If InStr(s, ".") = 0 Then Return Trim(s)
        Dim i As Integer
        For i = Len(s) - 1 To 1 Step -1
            If s(i) = "0" Then
                Mid(s, i + 1) = " "
            ElseIf s(i) = "." Then
                Mid(s, i + 1) = " "
                Exit For
            Else
                Exit For
            End If
        Next i
        Return Trim(s)
    End Function

    ''' <summary>
    ''' Default display: six significant digits and no exponent.
    ''' </summary>
    Public Function FormatStd(ByVal d As Single) As String
        Return Format(d, 6, 0, False)
    End Function

    ''' <summary>
    ''' A negative ns switches to a fixed number of decimals, so FormatStd(3.14159, -2) gives "3.14"
    ''' through FormatDecimal.
    ''' </summary>
    Public Function FormatStd(ByVal d As Single, ByVal ns As Integer, Optional ByVal showexp As Boolean = False, Optional ByVal autoexp As Boolean = False) As String
        If ns < 0 Then Return FormatDecimal(d, -ns)
        Return Format(d, ns, 0, showexp, autoexp)
    End Function

    ''' <summary>
    ''' Fixed-decimal text. It rounds with ApproxD, writes the magnitude with Str (which always uses
    ''' "."), pads with zeros to nd decimals unless trimZeroRight is set, and drops a trailing ".".
    ''' The sign is added separately, and s0 supplies a leading "0" for values between -1 and 1
    ''' unless Str already wrote one. 2.5 with nd = 3 gives "2.500"; with nd = 0 it rounds to even
    ''' and gives "2".
    ''' </summary>
    Public Function FormatDecimal(ByVal d As Single, ByVal nd As Integer, Optional ByVal trimZeroRight As Boolean = False) As String
        If Single.IsInfinity(d) Then Return "Inf"
        If Single.IsNaN(d) Then Return "NaN"
        Dim s0 As String = ""
        Dim sgn As String = ""
        d = ApproxD(d, nd)
        If d < 1 And d > 0 Then s0 = "0"
        If d > -1 And d < 0 Then s0 = "0"
        If d < 0 Then sgn = "-"
        Dim s As String = Trim(Str(Math.Abs(d)))
        If Not trimZeroRight Then
            Dim p As Integer = InStr(s, ".")
            If p = 0 Then
                s = s & "." & StrDup(nd, "0")
            ElseIf Len(s) - p < nd Then
                s = s & StrDup(nd - Len(s) + p, "0")
            End If
        End If
        If Left(s, 1) = "0" Then s0 = ""
        If Right(s, 1) = "." Then s = Left(s, Len(s) - 1)
        Return sgn & s0 & s
    End Function

    ''' <summary>
    ''' Shows d as a common fraction when it is within 0.01 of one of the listed values, so 0.33
    ''' gives "1/3". The windows do not overlap, so the order of the tests does not matter. Anything
    ''' else falls back to two significant digits through FormatStd.
    ''' </summary>
    Public Function FormatFraction(ByVal d As Single) As String
        Dim tol As Single = 0.01
        If Math.Abs(d - 0.5) < tol Then Return "1/2"
        If Math.Abs(d - 1.0F / 3) < tol Then Return "1/3"
        If Math.Abs(d - 0.25F) < tol Then Return "1/4"
        If Math.Abs(d - 0.2F) < tol Then Return "1/5"
        If Math.Abs(d - 1.0F / 6) < tol Then Return "1/6"
        If Math.Abs(d - 2.0F / 3) < tol Then Return "2/3"
        If Math.Abs(d - 4.0F / 3) < tol Then Return "4/3"
        If Math.Abs(d - 0.75F) < tol Then Return "3/4"
        If Math.Abs(d - 0.4F) < tol Then Return "2/5"
        If Math.Abs(d - 0.6F) < tol Then Return "3/5"
        If Math.Abs(d - 0.8F) < tol Then Return "4/5"
        Return FormatStd(d, 2)
    End Function

    Public Function FormatTab(ByVal d As Single, ByVal nd As Integer, Optional ByVal trimZeroRight As Boolean = False) As String
        Return FormatDecimal(d, nd, trimZeroRight)
    End Function

    Public Function FormatTab(ByVal d As Double, ByVal nd As Integer, Optional ByVal trimZeroRight As Boolean = False) As String
        Return FormatDecimal(CSng(d), nd, trimZeroRight)
    End Function

    Public Function FormatTab(ByVal value As Single, ByVal figure As DimensionalFigure, ByVal Units As UnitSet, ByVal nd As Integer) As String
        Return FormatTab(Units.ConvertFromBase(value, figure), nd)
    End Function

    Public Function FormatPoint(ByVal x As Single, ByVal y As Single, ByVal z As Single) As String
        Return "(" & Format(x, 4, 0, False) & ", " & Format(y, 4, 0, False) & ", " & Format(z, 4, 0, False) & ")"
    End Function

    Public Function FormatPointUnits(ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal figure As DimensionalFigure, ByVal Units As UnitSet) As String
        Dim ux As Single = Units.ConvertFromBase(x, figure)
        Dim uy As Single = Units.ConvertFromBase(y, figure)
        Dim uz As Single = Units.ConvertFromBase(z, figure)
        Return "(" & FormatStd(ux) & ", " & FormatStd(uy) & ", " & FormatStd(uz) & ") " & figure.UnitText(Units, False, False, False, 1)
    End Function

    Public Function FormatPointUnits(ByVal pt As Vector3F, ByVal figure As DimensionalFigure, ByVal Units As UnitSet) As String
        If pt Is Nothing Then Return "---"
        Return FormatPointUnits(pt.x, pt.y, pt.z, figure, Units)
    End Function

    Public Function Format(ByVal le As Integer, ByVal n As Integer) As String
        Return RSet(Trim(Str(n)), le)
    End Function

    Public Function FormatNormalized(ByVal d As Single, ByVal Q As Single) As String
        If Q = 0 Then Return "    "
        Dim r As Single = d / Q
        If r < 0 Then Return Language.GetFromDictionary("UtilBase", "UtilBase_Msg031")
        If r > 1 Then Return Left(Trim(Str(r)), 4)
        If r = 1 Then Return "  1 "
        If r = 0 Then Return "  0 "
        Return Mid(Trim(Str(r)) & "0000", 1, 4)
    End Function

    Public Function FormatUnits(ByVal value As Single, ByVal figure As DimensionalFigure, ByVal Units As UnitSet) As String
        Return FormatStd(Units.ConvertFromBase(value, figure)) & figure.UnitText(Units, False, False, False, 1)
    End Function

    Public Function FormatUnits(ByVal value As Single, ByVal figure As DimensionalFigure, ByVal Units As UnitSet, ByVal ns As Integer) As String
        Return FormatStd(Units.ConvertFromBase(value, figure), ns) & figure.UnitText(Units, False, False, False, 1)
    End Function

    Public Function FormatUnits(ByVal value As Single, ByVal figure As DimensionalFigure, ByVal Syn As UnitsSynonym) As String
        Return FormatStd(Syn.ConvertFromBase(value, figure)) & Syn.Name
    End Function

    Public Function FormatLatitude(ByVal lat As Single, Optional ByVal Rtf As Boolean = False) As String
        Dim ns As String
        If lat < 0 Then
            ns = "S"
            lat = -lat
        Else
            ns = "N"
        End If
        Dim deg As Integer = CInt(Int(lat))
        Dim fmin As Single = (lat - deg) * 60
        Dim mins As Integer = CInt(Int(fmin))
        Dim secs As Integer = CInt(Int((fmin - mins) * 60))
        If Not Rtf Then
            ' &ordm; is an HTML entity; the Rtf form writes the character directly.
            Return Trim(Str(deg)) & "&ordm; " & Trim(Str(mins)) & "' " & Trim(Str(secs)) & """ " & ns
        Else
            Return Trim(Str(deg)) & "° " & Trim(Str(mins)) & "' " & Trim(Str(secs)) & """ " & ns
        End If
    End Function

    Public Function FormatLongitude(ByVal lon As Single, Optional ByVal Rtf As Boolean = False) As String
        Dim ew As String
        If lon < 0 Then
            ew = "O"
            lon = -lon
        Else
            ew = "E"
        End If
        Dim deg As Integer = CInt(Int(lon))
        Dim fmin As Single = (lon - deg) * 60
        Dim mins As Integer = CInt(Int(fmin))
        Dim secs As Integer = CInt(Int((fmin - mins) * 60))
        If Not Rtf Then
            Return Trim(Str(deg)) & "&ordm; " & Trim(Str(mins)) & "' " & Trim(Str(secs)) & """ " & ew
        Else
            Return Trim(Str(deg)) & "° " & Trim(Str(mins)) & "' " & Trim(Str(secs)) & """ " & ew
        End If
    End Function

    Public Function Exponent(ByVal d As Single) As Integer
        If d = 0 Then Return 0
        Return CInt(Int(Math.Log10(Math.Abs(d))))
    End Function

    Public Function StringExp(ByVal exp As Integer)
        If exp = 0 Then Return ""
        If exp > 0 Then Return " / " & Trim(Str(10 ^ exp))
        Return " x " & Trim(Str(10 ^ (-exp)))
    End Function

#End Region

#Region "Alignment of points"

    '0: non allineato, 1: interno al segmento, 2: esterno al segmento
    Public Function IsAlignedWith(ByVal p As Vector3F, ByVal p1 As Vector3F, ByVal p2 As Vector3F, Optional ByVal tol As Single = 1) As Integer
        If DistanceBetween(p, p1) <= tol Then Return 1
        If DistanceBetween(p, p2) <= tol Then Return 1
        Dim lx As Single = p2.x - p1.x
        Dim ly As Single = p2.y - p1.y
        Dim lz As Single = p2.z - p1.z
        Dim px As Single = p.x - p1.x
        Dim py As Single = p.y - p1.y
        Dim pz As Single = p.z - p1.z
        Dim ll As Single = Math.Sqrt(lx ^ 2 + ly ^ 2 + lz ^ 2)
        Dim lp As Single = Math.Sqrt(px ^ 2 + py ^ 2 + pz ^ 2)
        Dim cosa As Single = (lx * px + ly * py + lz * pz) / (ll * lp)
        If cosa > 1 Then cosa = 1
        If cosa < -1 Then cosa = -1
        If Math.Abs(CSng(Math.Sqrt(1 - cosa ^ 2) * lp)) > tol Then Return 0
        If cosa > 0 And lp <= ll Then Return 1
        Return 2
    End Function

    Public Function oldIsAlignedWith(ByVal p As Vector3F, ByVal p1 As Vector3F, ByVal p2 As Vector3F) As Integer
        Dim tol As Single = 0.1
        Dim lx As Single = p2.x - p1.x
        Dim ly As Single = p2.y - p1.y
        Dim lz As Single = p2.z - p1.z
        Dim px As Single = p.x - p1.x
        Dim py As Single = p.y - p1.y
        Dim pz As Single = p.z - p1.z
        Dim cz As Single = lx * py - px * ly
        Dim cy As Single = pz * lx - px * lz
        Dim cx As Single = py * lz - pz * ly
        Dim special As Boolean = False
        If lx = 0 Then
            special = True
            If Math.Abs(px) > tol Then Return 0
            If Not (cx < tol And cx > -tol) Then Return 0
        End If
        If ly = 0 Then
            special = True
            If Math.Abs(py) > tol Then Return 0
            If Not (cy < tol And cy > -tol) Then Return 0
        End If
        If lz = 0 Then
            special = True
            If Math.Abs(pz) > tol Then Return 0
            If Not (cz < tol And cz > -tol) Then Return 0
        End If
        If Not special AndAlso Not (cz < tol And cz > -tol And cy < tol And cy > -tol) Then Return 0
        Dim apx As Single = Math.Abs(px)
        Dim apy As Single = Math.Abs(py)
        Dim apz As Single = Math.Abs(pz)
        Dim alx As Single = Math.Abs(lx)
        Dim aly As Single = Math.Abs(ly)
        Dim alz As Single = Math.Abs(lz)
        If px * lx >= 0 And apx <= alx And py * ly >= 0 And apy <= aly And pz * lz >= 0 And apz <= alz Then Return 1
        Return 2
    End Function

    Public Function AlignError(ByVal p As Vector3F, ByVal p1 As Vector3F, ByVal p2 As Vector3F) As Integer
        Dim result As Integer
        Dim scale As Single = 1
        Do
            Dim lx As Single = (p2.x - p1.x) / scale
            Dim ly As Single = (p2.y - p1.y) / scale
            Dim lz As Single = (p2.z - p1.z) / scale
            Dim px As Single = (p.x - p1.x) / scale
            Dim py As Single = (p.y - p1.y) / scale
            Dim pz As Single = (p.z - p1.z) / scale
            Try
                Dim cz As Single = lx * py - px * ly
                Dim cy As Single = pz * lx - px * lz
                Dim cx As Single = py * lz - pz * ly
                result = CInt((Math.Abs(cz) + Math.Abs(cy) + Math.Abs(cx)) * scale ^ 2)
            Catch ex As OverflowException
                If scale >= 1.0E+20 Then
                    result = Integer.MaxValue
                    Exit Do
                End If
                scale = scale * 1000.0
                Continue Do
            End Try
            Exit Do
        Loop
        Return result
    End Function

    '3: coincide con p1, 4: coincide con p2
    Public Function IsAlignedWithEx(ByVal p As Vector2F, ByVal p1 As Vector2F, ByVal p2 As Vector2F, Optional ByVal tol As Single = 1) As Integer
        If p1.IsCoincidentWith(p, tol) Then Return 3
        If p2.IsCoincidentWith(p, tol) Then Return 4
        Return IsAlignedWith(p, p1, p2, tol)
    End Function

    Public Function IsAlignedWithEx(ByVal p As Vector3F, ByVal p1 As Vector3F, ByVal p2 As Vector3F, Optional ByVal tol As Single = 1) As Integer
        If p1.IsCoincidentWith(p, tol) Then Return 3
        If p2.IsCoincidentWith(p, tol) Then Return 4
        Return IsAlignedWith(p, p1, p2, tol)
    End Function

    Public Function ValueInRange(ByVal value As Integer, ByVal min As Integer, ByVal max As Integer)
        Return (value >= min) AndAlso (value <= max)
    End Function

    Public Function RectangleCollision(ByVal A() As PointF, ByVal B() As PointF) As Integer
        Dim xOverlap As Boolean = ValueInRange(A(0).X, B(0).X, B(0).X + (B(1).X - B(0).X)) Or ValueInRange(B(0).X, A(0).X, A(0).X + (A(1).X - A(0).X))
        Dim yOverlap As Boolean = ValueInRange(A(0).Y, B(0).Y, B(0).Y + (B(3).Y - B(0).Y)) Or ValueInRange(B(0).Y, A(0).Y, A(0).Y + (A(3).Y - A(0).Y))
        Return xOverlap And yOverlap
    End Function

    Public Function IsAlignedWith(ByVal p As Vector2F, ByVal p1 As Vector2F, ByVal p2 As Vector2F, Optional ByVal tol As Single = 1) As Integer
        Return IsAlignedWith(New Vector3F(p.x, p.y, 0), New Vector3F(p1.x, p1.y, 0), New Vector3F(p2.x, p2.y, 0), tol)
    End Function

    Public Function IsAlignedWithData(ByVal p As Vector2F, ByVal p1 As Vector2F, ByVal p2 As Vector2F, Optional ByVal tol As Single = 1) As Integer
        Return IsAlignedWith(New Vector3F(p.x, p.y, p.data), New Vector3F(p1.x, p1.y, p1.data), New Vector3F(p2.x, p2.y, p2.data), tol)
    End Function

    Public Sub OffsetPoint(ByVal offset As Single, ByVal a As Single, ByRef Dx As Single, ByRef Dy As Single)
        Dx = offset * Math.Cos(a)
        Dy = offset * Math.Sin(a)
    End Sub

#End Region

#Region "Lines superposition"

    Public Function LinesSuperposition(ByVal lp0 As Vector2F, ByVal lp1 As Vector2F, ByVal p0 As Vector2F, ByVal p1 As Vector2F, Optional ByVal tol As Single = 1) As LinesSuperpositionCode
        If IsAlignedWith(lp0, p0, p1, tol) = 0 Then Return LinesSuperpositionCode.NoSuperposition
        If IsAlignedWith(lp1, p0, p1, tol) = 0 Then Return LinesSuperpositionCode.NoSuperposition
        Dim np As Integer = 0
        Dim pts(3) As Vector2F
        Dim code As Integer = 0
        Dim cLp0 As Integer = 1
        Dim cLp1 As Integer = 2
        Dim cP0 As Integer = 4
        Dim cP1 As Integer = 8
        If IsAlignedWith(lp0, p0, p1, tol) = 1 Then
            pts(np) = lp0
            code = code + cLp0
            np = np + 1
        End If
        If IsAlignedWith(lp1, p0, p1, tol) = 1 Then
            pts(np) = lp1
            code = code + cLp1
            np = np + 1
        End If
        If IsAlignedWith(p0, lp0, lp1, tol) = 1 Then
            pts(np) = p0
            code = code + cP0
            np = np + 1
        End If
        If IsAlignedWith(p1, lp0, lp1, tol) = 1 Then
            pts(np) = p1
            code = code + cP1
            np = np + 1
        End If
        If np > 1 Then
            Dim len1 As Single = DistanceBetween(lp0, lp1)
            Dim len2 As Single = DistanceBetween(p0, p1)
            Select Case np
                Case 2
                    If DistanceBetween(pts(0), pts(1)) > tol Then
                        Select Case code
                            Case cLp0 + cP0
                                Return LinesSuperpositionCode.ToBeReplaced11
                            Case cLp0 + cP1
                                Return LinesSuperpositionCode.ToBeReplaced01
                            Case cLp1 + cP0
                                Return LinesSuperpositionCode.ToBeReplaced10
                            Case cLp1 + cP1
                                Return LinesSuperpositionCode.ToBeReplaced00
                            Case cLp0 + cLp1
                                Return LinesSuperpositionCode.ToBeRemovedLine1
                            Case cP0 + cP1
                                Return LinesSuperpositionCode.ToBeRemovedLine2
                            Case Else
                                Error 200
                        End Select
                    End If
                Case 3
                    If DistanceBetween(pts(0), pts(1)) > tol Or DistanceBetween(pts(1), pts(2)) > tol Or DistanceBetween(pts(2), pts(0)) > tol Then
                        If len1 > len2 Then Return LinesSuperpositionCode.ToBeRemovedLine2
                        Return LinesSuperpositionCode.ToBeRemovedLine1
                    End If
                Case 4
                    If DistanceBetween(pts(0), pts(1)) > tol Or DistanceBetween(pts(1), pts(2)) > tol Or DistanceBetween(pts(2), pts(3)) > tol Or DistanceBetween(pts(3), pts(0)) > tol Then
                        Return LinesSuperpositionCode.ToBeRemovedLine2
                    End If
            End Select
        End If
        Return LinesSuperpositionCode.NoSuperposition
    End Function

    Public Function LinesSuperposition(ByVal q0 As Vector3F, ByVal q1 As Vector3F, ByVal p0 As Vector3F, ByVal p1 As Vector3F, Optional ByVal tol As Single = 1) As LinesSuperpositionCode
        Return LinesSuperposition(q0.GetAsVector2F, q1.GetAsVector2F, p0.GetAsVector2F, p1.GetAsVector2F, tol)
    End Function

#End Region

#Region "Interval intersection"

    Public Function IntervalIntersection(ByVal a0_ As Single, ByVal a1_ As Single, ByVal b0_ As Single, ByVal b1_ As Single) As Single
        Dim a0 As Single = Min(a0_, a1_)
        Dim a1 As Single = Max(a0_, a1_)
        Dim b0 As Single = Min(b0_, b1_)
        Dim b1 As Single = Max(b0_, b1_)
        If a1 <= b0 Then Return 0
        If b1 <= a0 Then Return 0
        If b0 <= a0 And b1 >= a1 Then Return a1 - a0
        If a0 <= b0 And a1 >= b1 Then Return b1 - b0
        If b0 <= a1 And b0 >= a0 Then Return a1 - b0
        If b1 <= a1 And b1 >= a0 Then Return b1 - a0
        If a0 <= b1 And a0 >= b0 Then Return b1 - a0
        If a1 <= b1 And a1 >= b0 Then Return a1 - b0
        Error 200
    End Function

    Public Function IntervalIntersection(ByVal a0_ As Single, ByVal a1_ As Single, ByVal b0_ As Single, ByVal b1_ As Single, ByRef Int0 As Single, ByRef Int1 As Single) As Boolean
        Dim a0 As Single = Min(a0_, a1_)
        Dim a1 As Single = Max(a0_, a1_)
        Dim b0 As Single = Min(b0_, b1_)
        Dim b1 As Single = Max(b0_, b1_)
        If a1 <= b0 Then Return False
        If b1 <= a0 Then Return False
        If b0 <= a0 And b1 >= a1 Then
            Int1 = a1
            Int0 = a0
            Return True
        End If
        If a0 <= b0 And a1 >= b1 Then
            Int1 = b1
            Int0 = b0
            Return True
        End If
        If b0 <= a1 And b0 >= a0 Then
            Int1 = a1
            Int0 = b0
            Return True
        End If
        If b1 <= a1 And b1 >= a0 Then
            Int1 = b1
            Int0 = a0
            Return True
        End If
        If a0 <= b1 And a0 >= b0 Then
            Int1 = b1
            Int0 = a0
            Return True
        End If
        If a1 <= b1 And a1 >= b0 Then
            Int1 = a1
            Int0 = b0
            Return True
        End If
        Error 200
    End Function

    Public Function IntervalIntersection(ByVal int1 As AbscissaInterval, ByVal int2 As AbscissaInterval) As AbscissaInterval
        Dim i0 As Single, i1 As Single
        If IntervalIntersection(int1.x0, int1.x1, int2.x0, int2.x1, i0, i1) Then
            Return New AbscissaInterval(i0, i1)
        End If
        Return Nothing
    End Function

#End Region

#Region "Intersection of segments"

    Public Function Intersection(ByVal p1_ As Vector2F, ByVal p2_ As Vector2F, ByVal s1_ As Vector2F, ByVal s2_ As Vector2F, ByRef Undefined As Boolean, Optional ByVal tol As Single = 0.001) As Vector2F
        Dim p1 As New Vector2F(p1_)
        p1.Subtr(p1_)
        Dim p2 As New Vector2F(p2_)
        p2.Subtr(p1_)
        Dim s1 As New Vector2F(s1_)
        s1.Subtr(p1_)
        Dim s2 As New Vector2F(s2_)
        s2.Subtr(p1_)
        If p1.x < s1.x - tol And p2.x < s1.x - tol And p1.x < s2.x - tol And p2.x < s2.x - tol Then Return Nothing
        If p1.x > s1.x + tol And p2.x > s1.x + tol And p1.x > s2.x + tol And p2.x > s2.x + tol Then Return Nothing
        If p1.y < s1.y - tol And p2.y < s1.y - tol And p1.y < s2.y - tol And p2.y < s2.y - tol Then Return Nothing
        If p1.y > s1.y + tol And p2.y > s1.y + tol And p1.y > s2.y + tol And p2.y > s2.y + tol Then Return Nothing
        Dim x As Single, y As Single
        Dim mp As Single = m(p1, p2)
        Dim qp As Single = q(p1, p2)
        Dim ms As Single = m(s1, s2)
        Dim qs As Single = q(s1, s2)
        Undefined = False
        If p1.IsCoincidentWith(s1, tol) Then Return New Vector2F(p1).Summed(p1_)
        If p1.IsCoincidentWith(s2, tol) Then Return New Vector2F(p1).Summed(p1_)
        If p2.IsCoincidentWith(s1, tol) Then Return New Vector2F(p2).Summed(p1_)
        If p2.IsCoincidentWith(s2, tol) Then Return New Vector2F(p2).Summed(p1_)
        If Math.Abs(p1.x - p2.x) <= tol Then
            If Math.Abs(s1.x - s2.x) <= tol Then
                If Math.Abs(p1.x - s1.x) <= tol Then
                    x = p1.x
                    If p1.y <= Max(s1.y, s2.y) + tol And p1.y >= Min(s1.y, s2.y) - tol Then
                        y = p1.y
                        Undefined = True
                        Return New Vector2F(x, y, 0, False).Summed(p1_)
                    End If
                    If p2.y <= Max(s1.y, s2.y) + tol And p2.y >= Min(s1.y, s2.y) - tol Then
                        y = p2.y
                        Undefined = True
                        Return New Vector2F(x, y, 0, False).Summed(p1_)
                    End If
                    If s1.y <= Max(p1.y, p2.y) + tol And s1.y >= Min(p1.y, p2.y) - tol Then
                        y = s1.y
                        Undefined = True
                        Return New Vector2F(x, y, 0, False).Summed(p1_)
                    End If
                End If
                Return Nothing
            End If
            x = p1.x
            If s2.x <= x + tol And s1.x >= x - tol Or s1.x <= x + tol And s2.x >= x - tol Then
                y = ms * x + qs
                If y <= p2.y + tol And y >= p1.y - tol Or y <= p1.y + tol And y >= p2.y - tol Then
                    Return New Vector2F(x, y, 0, False).Summed(p1_)
                End If
            End If
            Return Nothing
        End If
        If Math.Abs(s1.x - s2.x) <= tol Then
            x = s1.x
            If p2.x <= x + tol And p1.x >= x - tol Or p1.x <= x + tol And p2.x >= x - tol Then
                y = mp * x + qp
                If y <= s2.y + tol And y >= s1.y - tol Or y <= s1.y + tol And y >= s2.y - tol Then
                    Return New Vector2F(x, y, 0, False).Summed(p1_)
                End If
            End If
            Return Nothing
        End If
        If Math.Abs(mp - ms) < 0.001 AndAlso Math.Abs(qp - qs) < 0.001 Then
            y = p1.y
            If p1.x <= s1.x + tol And p1.x >= s2.x - tol Then
                x = p1.x
                Undefined = True
                Return New Vector2F(x, y, 0, False).Summed(p1_)
            ElseIf p2.x <= s1.x + tol And p2.x >= s2.x - tol Then
                x = p2.x
                y = p2.y
                Undefined = True
                Return New Vector2F(x, y, 0, False).Summed(p1_)
            End If
            Return Nothing
        End If
        x = (qs - qp) / (mp - ms)
        If (x < p2.x + tol And x > p1.x - tol Or x < p1.x + tol And x > p2.x - tol) And (x < s2.x + tol And x > s1.x - tol Or x < s1.x + tol And x > s2.x - tol) Then
            If Math.Abs(mp) < Math.Abs(ms) Then
                y = mp * x + qp
            Else
                y = ms * x + qs
            End If
            Return New Vector2F(x, y, 0, False).Summed(p1_)
        End If
        Return Nothing
    End Function

    Public Function IntersectionExFict(ByVal p1 As Vector2F, ByVal p2 As Vector2F, ByVal s1 As Vector2F, ByVal s2 As Vector2F) As Vector2F
        Dim x As Single, y As Single
        Dim mp As Single = m(p1, p2)
        Dim qp As Single = q(p1, p2)
        Dim ms As Single = m(s1, s2)
        Dim qs As Single = q(s1, s2)
        If p1.x = p2.x Then
            If s1.x = s2.x Then
                If p1.x = s1.x Then
                    x = p1.x
                    Return New Vector2F(x, y, 0, False)
                End If
                Return Nothing
            End If
            x = p1.x
            y = ms * x + qs
            Return New Vector2F(x, y, 0, False)
        ElseIf s1.x = s2.x Then
            x = s1.x
            y = mp * x + qp
            Return New Vector2F(x, y, 0, False)
        ElseIf mp = ms Then
            If qp = qs Then Return New Vector2F(x, y, 0, False)
            Return Nothing
        End If
        x = (qs - qp) / (mp - ms)
        If Math.Abs(mp) < Math.Abs(ms) Then
            y = mp * x + qp
        Else
            y = ms * x + qs
        End If
        Return New Vector2F(x, y, 0, False)
    End Function

    Public Function TheyIntersect(ByVal p1 As Vector3F, ByVal p2 As Vector3F, ByVal q1 As Vector3F, ByVal q2 As Vector3F, Optional ByVal tol As Single = 1) As Boolean
        If IsAlignedWith(q1, p1, p2, tol) = 0 Then Return False
        If IsAlignedWith(q2, p1, p2, tol) = 0 Then Return False
        Dim n As Integer = 0
        If IsAlignedWith(q1, p1, p2, tol) = 1 Then n = n + 1
        If IsAlignedWith(q2, p1, p2, tol) = 1 Then n = n + 1
        If IsAlignedWith(p1, q1, q2, tol) = 1 Then n = n + 1
        If IsAlignedWith(p2, q1, q2, tol) = 1 Then n = n + 1
        If n > 1 Then Return True Else Return False
    End Function

    Public Function TheyIntersect(ByVal p1 As Vector2F, ByVal p2 As Vector2F, ByVal q1 As Vector2F, ByVal q2 As Vector2F, Optional ByVal tol As Single = 1) As Boolean
        If IsAlignedWith(q1, p1, p2, tol) = 0 Then Return False
        If IsAlignedWith(q2, p1, p2, tol) = 0 Then Return False
        Dim n As Integer = 0
        If IsAlignedWith(q1, p1, p2, tol) = 1 Then n = n + 1
        If IsAlignedWith(q2, p1, p2, tol) = 1 Then n = n + 1
        If IsAlignedWith(p1, q1, q2, tol) = 1 Then n = n + 1
        If IsAlignedWith(p2, q1, q2, tol) = 1 Then n = n + 1
        If n > 1 Then Return True Else Return False
    End Function

    Public Function TheyIntersectWithThickness(ByVal p1 As Vector2F, ByVal p2 As Vector2F, ByVal offp1 As Single, ByVal offp2 As Single,
                                               ByVal q1 As Vector2F, ByVal q2 As Vector2F, ByVal offq1 As Single, ByVal offq2 As Single,
                                               Optional ByVal tol As Single = 1) As Boolean
        Dim dir As New Vector2F(p2, p1)
        dir.Normalize()
        Dim v1 As New Vector2F(q1, p1)
        Dim pq1 As New Vector2F(p1)
        pq1.Sum(dir.MultipliedBy(v1.Dot(dir)))
        Dim v2 As New Vector2F(q2, p1)
        Dim pq2 As New Vector2F(p1)
        pq2.Sum(dir.MultipliedBy(v2.Dot(dir)))
        If Not TheyIntersect(p1, p2, pq1, pq2, tol) Then Return False
        Dim perp As New Vector2F(-dir.y, dir.x, 0, False)
        Dim dist As Single = Math.Abs(v1.Dot(perp))
        Dim dq As New Vector2F(q2, q1)
        dq.Normalize()
        Dim sameDir As Boolean
        If dq.Dot(dir) > 0 Then sameDir = True Else sameDir = False
        Dim leftSide As Boolean
        If v1.Dot(perp) > 0 Then leftSide = True Else leftSide = False
        Dim thick As Single
        If sameDir Then
            If leftSide Then
                thick = offp2 + offq1
            Else
                thick = offp1 + offq2
            End If
        ElseIf leftSide Then
            thick = offp2 + offq2
        Else
            thick = offp1 + offq1
        End If
        If dist <= Math.Abs(thick) Then Return True Else Return False
    End Function

    Public Function IntersectionEx(ByVal p1_ As Vector2F, ByVal p2_ As Vector2F, ByVal s1_ As Vector2F, ByVal s2_ As Vector2F) As Vector2F
        Dim p1 As New Vector2F(p1_)
        Dim p2 As New Vector2F(p2_)
        Dim s1 As New Vector2F(s1_)
        Dim s2 As New Vector2F(s2_)
        Dim origin As New Vector2F(p1.x, p1.y, 0, False)
        p1.x -= origin.x
        p1.y -= origin.y
        p2.x -= origin.x
        p2.y -= origin.y
        s1.x -= origin.x
        s1.y -= origin.y
        s2.x -= origin.x
        s2.y -= origin.y
        Dim x As Single, y As Single
        Dim mp As Single = m(p1, p2)
        Dim qp As Single = q(p1, p2)
        Dim ms As Single = m(s1, s2)
        Dim qs As Single = q(s1, s2)
        If p1.IsCoincidentWith(s1, 0.0001) Then Return New Vector2F(p1).Summed(origin)
        If p1.IsCoincidentWith(s2, 0.0001) Then Return New Vector2F(p1).Summed(origin)
        If p2.IsCoincidentWith(s1, 0.0001) Then Return New Vector2F(p2).Summed(origin)
        If p2.IsCoincidentWith(s2, 0.0001) Then Return New Vector2F(p2).Summed(origin)
        If p1.x = p2.x Then
            If s1.x = s2.x Then Return Nothing
            x = p1.x
            y = ms * x + qs
            Return New Vector2F(x, y, 0, False).Summed(origin)
        ElseIf s1.x = s2.x Then
            x = s1.x
            y = mp * x + qp
            Return New Vector2F(x, y, 0, False).Summed(origin)
        ElseIf mp = ms Then
            Return Nothing
        End If
        x = (qs - qp) / (mp - ms)
        If Math.Abs(mp) < Math.Abs(ms) Then
            y = mp * x + qp
        Else
            y = ms * x + qs
        End If
        Return New Vector2F(x, y, 0, False).Summed(origin)
    End Function

    Public Function IntersectionCase(ByVal p1 As Vector2F, ByVal p2 As Vector2F, ByVal s1 As Vector2F, ByVal s2 As Vector2F, ByRef IntCase As IntersectionCaseEnum) As Vector2F
        Dim undef As Boolean
        Dim pt As Vector2F = Intersection(p1, p2, s1, s2, undef, 0.001)
        If undef Then
            IntCase = IntersectionCaseEnum.Undefined
            Return Nothing
        End If
        If Not pt Is Nothing Then
            IntCase = IntersectionCaseEnum.Internal
            Return pt
        End If
        pt = IntersectionEx(p1, p2, s1, s2)
        If pt Is Nothing Then
            pt = IntersectionExFict(p1, p2, s1, s2)
            If pt Is Nothing Then
                IntCase = IntersectionCaseEnum.None
                Return Nothing
            Else
                IntCase = IntersectionCaseEnum.Undefined
                Return Nothing
            End If
        End If
        Dim tol As Single = 1
        Do
            If pt.IsOn(p1, p2, tol) Then
                If tol > 0.01 AndAlso pt.IsOn(s1, s2, tol) Then
                    tol = tol / 2
                    Continue Do
                End If
                IntCase = IntersectionCaseEnum.ExtendSecond
                Return pt
            End If
            If Not pt.IsOn(s1, s2, tol) Then
                IntCase = IntersectionCaseEnum.External
                Return pt
            End If
            If tol > 0.01 AndAlso pt.IsOn(p1, p2, tol) Then
                tol = tol / 2
            Else
                IntCase = IntersectionCaseEnum.ExtendFirst
                Return pt
            End If
        Loop
    End Function

    Public Function Intersection(ByVal Position As Single, ByVal horizontal As Boolean, ByVal p1 As Vector2F, ByVal p2 As Vector2F) As Vector2F
        If p1 Is Nothing Then Return Nothing
        If p2 Is Nothing Then Return Nothing
        Dim deltaX As Single = p2.x - p1.x
        Dim deltaY As Single = p2.y - p1.y
        If horizontal Then
            If deltaY = 0 Then Return Nothing
            If Position > p1.y And Position < p2.y Or Position > p2.y And Position < p1.y Then
                Return New Vector2F(p1.x + (Position - p1.y) * deltaX / deltaY, Position, 0, False)
            End If
            Return Nothing
        End If
        If deltaX = 0 Then Return Nothing
        If Position > p1.x And Position < p2.x Or Position > p2.x And Position < p1.x Then
            Return New Vector2F(Position, p1.y + (Position - p1.x) * deltaY / deltaX, 0, False)
        End If
        Return Nothing
    End Function

    Public Function AreAligned(ByVal p0 As Vector2F, ByVal p1 As Vector2F, ByVal q0 As Vector2F, ByVal q1 As Vector2F) As Boolean
        If IsAlignedWith(q0, p0, p1, 1) > 0 AndAlso IsAlignedWith(q1, p0, p1, 1) > 0 Then Return True Else Return False
    End Function

#End Region

#Region "Rectangle"

    Public Function IsRectangle(ByVal Points As Vector2FCollection, Optional ByVal tol As Single = 0) As Boolean
        If Not Points.Count = 4 And Not Points.Count = 5 Then Return False
        Dim pmin As Vector2F = Points.GetMinMin
        If pmin Is Nothing Then Return False
        Dim pmax As Vector2F = Points.GetMaxMax
        If pmax Is Nothing Then Return False
        Dim x0 As Single = pmin.x
        Dim y0 As Single = pmin.y
        Dim x1 As Single = pmax.x
        Dim y1 As Single = pmax.y
        Dim n As Integer = 0
        For i As Integer = 0 To 3
            If Math.Abs(Points.Vector2FCollection(i).x - x0) <= tol Then n = n + 1
        Next i
        If n <> 2 Then Return False
        n = 0
        For i As Integer = 0 To 3
            If Math.Abs(Points.Vector2FCollection(i).x - x1) <= tol Then n = n + 1
        Next i
        If n <> 2 Then Return False
        n = 0
        For i As Integer = 0 To 3
            If Math.Abs(Points.Vector2FCollection(i).y - y0) <= tol Then n = n + 1
        Next i
        If n <> 2 Then Return False
        n = 0
        For i As Integer = 0 To 3
            If Math.Abs(Points.Vector2FCollection(i).y - y1) <= tol Then n = n + 1
        Next i
        If n <> 2 Then Return False
        If Points.Count = 5 Then
            If Math.Abs(Points.Vector2FCollection(0).x - Points.Vector2FCollection(4).x) > tol Or Math.Abs(Points.Vector2FCollection(0).y - Points.Vector2FCollection(4).y) > tol Then Return False
        End If
        Return True
    End Function

#End Region

#Region "Change of reference system"

    Public Function ConvertDispTo(ByVal ADirX As Vector3F, ByVal ADirY As Vector3F, ByVal ADirZ As Vector3F, ByVal BPoint As Vector3F) As Vector3F
        Dim x As Single = -((ADirY.z * ADirZ.y * BPoint.x - ADirY.y * ADirZ.z * BPoint.x - ADirY.z * ADirZ.x * BPoint.y + ADirY.x * ADirZ.z * BPoint.y + ADirY.y * ADirZ.x * BPoint.z - ADirY.x * ADirZ.y * BPoint.z) /
            (-(ADirX.z * ADirY.y * ADirZ.x) + ADirX.y * ADirY.z * ADirZ.x + ADirX.z * ADirY.x * ADirZ.y - ADirX.x * ADirY.z * ADirZ.y - ADirX.y * ADirY.x * ADirZ.z + ADirX.x * ADirY.y * ADirZ.z))
        Dim y As Single = -((ADirX.z * ADirZ.y * BPoint.x - ADirX.y * ADirZ.z * BPoint.x - ADirX.z * ADirZ.x * BPoint.y + ADirX.x * ADirZ.z * BPoint.y + ADirX.y * ADirZ.x * BPoint.z - ADirX.x * ADirZ.y * BPoint.z) /
            (ADirX.z * ADirY.y * ADirZ.x - ADirX.y * ADirY.z * ADirZ.x - ADirX.z * ADirY.x * ADirZ.y + ADirX.x * ADirY.z * ADirZ.y + ADirX.y * ADirY.x * ADirZ.z - ADirX.x * ADirY.y * ADirZ.z))
        Dim z As Single = -((ADirX.z * ADirY.y * BPoint.x - ADirX.y * ADirY.z * BPoint.x - ADirX.z * ADirY.x * BPoint.y + ADirX.x * ADirY.z * BPoint.y + ADirX.y * ADirY.x * BPoint.z - ADirX.x * ADirY.y * BPoint.z) /
            (-(ADirX.z * ADirY.y * ADirZ.x) + ADirX.y * ADirY.z * ADirZ.x + ADirX.z * ADirY.x * ADirZ.y - ADirX.x * ADirY.z * ADirZ.y - ADirX.y * ADirY.x * ADirZ.z + ADirX.x * ADirY.y * ADirZ.z))
        Return New Vector3F(x, y, z)
    End Function

    Public Function ConvertDispFrom(ByVal ADirX As Vector3F, ByVal ADirY As Vector3F, ByVal ADirZ As Vector3F, ByVal BPoint As Vector3F) As Vector3F
        Dim x As Single = ADirX.x * BPoint.x + ADirY.x * BPoint.y + ADirZ.x * BPoint.z
        Dim y As Single = ADirX.y * BPoint.x + ADirY.y * BPoint.y + ADirZ.y * BPoint.z
        Dim z As Single = ADirX.z * BPoint.x + ADirY.z * BPoint.y + ADirZ.z * BPoint.z
        Return New Vector3F(x, y, z)
    End Function

    Public Function ConvertFrom(ByVal AOrigin As Vector3F, ByVal ADirX As Vector3F, ByVal ADirY As Vector3F, ByVal ADirZ As Vector3F, ByVal BPoint As Vector3F) As Vector3F
        Dim x As Single = ADirX.x * BPoint.x + ADirY.x * BPoint.y + ADirZ.x * BPoint.z + AOrigin.x
        Dim y As Single = ADirX.y * BPoint.x + ADirY.y * BPoint.y + ADirZ.y * BPoint.z + AOrigin.y
        Dim z As Single = ADirX.z * BPoint.x + ADirY.z * BPoint.y + ADirZ.z * BPoint.z + AOrigin.z
        Return New Vector3F(x, y, z)
    End Function

    Public Function ConvertTo(ByVal AOrigin As Vector3F, ByVal ADirX As Vector3F, ByVal ADirY As Vector3F, ByVal ADirZ As Vector3F, ByVal BPoint As Vector3F) As Vector3F
        Dim x As Single = -((ADirY.z * ADirZ.y * (BPoint.x - AOrigin.x) - ADirY.y * ADirZ.z * (BPoint.x - AOrigin.x) - ADirY.z * ADirZ.x * (BPoint.y - AOrigin.y) + ADirY.x * ADirZ.z * (BPoint.y - AOrigin.y) + ADirY.y * ADirZ.x * (BPoint.z - AOrigin.z) - ADirY.x * ADirZ.y * (BPoint.z - AOrigin.z)) /
            (-(ADirX.z * ADirY.y * ADirZ.x) + ADirX.y * ADirY.z * ADirZ.x + ADirX.z * ADirY.x * ADirZ.y - ADirX.x * ADirY.z * ADirZ.y - ADirX.y * ADirY.x * ADirZ.z + ADirX.x * ADirY.y * ADirZ.z))
        Dim y As Single = -((ADirX.z * ADirZ.y * (BPoint.x - AOrigin.x) - ADirX.y * ADirZ.z * (BPoint.x - AOrigin.x) - ADirX.z * ADirZ.x * (BPoint.y - AOrigin.y) + ADirX.x * ADirZ.z * (BPoint.y - AOrigin.y) + ADirX.y * ADirZ.x * (BPoint.z - AOrigin.z) - ADirX.x * ADirZ.y * (BPoint.z - AOrigin.z)) /
            (ADirX.z * ADirY.y * ADirZ.x - ADirX.y * ADirY.z * ADirZ.x - ADirX.z * ADirY.x * ADirZ.y + ADirX.x * ADirY.z * ADirZ.y + ADirX.y * ADirY.x * ADirZ.z - ADirX.x * ADirY.y * ADirZ.z))
        Dim z As Single = -((ADirX.z * ADirY.y * (BPoint.x - AOrigin.x) - ADirX.y * ADirY.z * (BPoint.x - AOrigin.x) - ADirX.z * ADirY.x * (BPoint.y - AOrigin.y) + ADirX.x * ADirY.z * (BPoint.y - AOrigin.y) + ADirX.y * ADirY.x * (BPoint.z - AOrigin.z) - ADirX.x * ADirY.y * (BPoint.z - AOrigin.z)) /
            (-(ADirX.z * ADirY.y * ADirZ.x) + ADirX.y * ADirY.z * ADirZ.x + ADirX.z * ADirY.x * ADirZ.y - ADirX.x * ADirY.z * ADirZ.y - ADirX.y * ADirY.x * ADirZ.z + ADirX.x * ADirY.y * ADirZ.z))
        Return New Vector3F(x, y, z)
    End Function

    Public Function ToDeg(ByVal r As Single) As Single
        Return r * 180 / Math.PI
    End Function

    Public Function ToRad(ByVal d As Single) As Single
        Return d * Math.PI / 180
    End Function

    Public Function ValSnap(ByVal s As String, ByVal snap As Single) As Single
        Dim v As Single = ValSingle(s)
        Return CLng(v * snap) / snap
    End Function

    Public Function GetNodeID(ByVal s As String) As Integer
        If UCase(Left(s, 4)) <> Language.GetFromDictionary("UtilBase", "UtilBase_Msg036") Then Error 200
        Return CInt(Val(Mid(s, 5)))
    End Function

#End Region

#Region "Areas"

    Public Function Area(ByVal p1 As Vector3F, ByVal p2 As Vector3F, ByVal p3 As Vector3F) As Single
        Dim a As Single = DistanceBetween(p1, p2)
        Dim b As Single = DistanceBetween(p2, p3)
        Dim c As Single = DistanceBetween(p3, p1)
        Dim s As Single = 0.5 * (a + b + c)
        Return Math.Sqrt(s * (s - a) * (s - b) * (s - c))
    End Function

    Public Function Area(ByVal p1 As Vector3F, ByVal p2 As Vector3F, ByVal p3 As Vector3F, ByVal p4 As Vector3F) As Single
        Return Area(p1, p2, p3) + Area(p1, p3, p4)
    End Function

    Public Function Area(ByVal n As Integer, ByVal p() As Vector3F) As Single
        If n < 3 Then Return 0
        If n = 3 Then Return Area(p(0), p(1), p(2))
        If n = 4 Then Return Area(p(0), p(1), p(2), p(3))
        Dim tot As Single = 0
        Dim i As Integer
        For i = 1 To n - 2
            tot = tot + Area(p(0), p(i), p(i + 1))
        Next i
        Return tot
    End Function

    Public Function Area2D(ByVal p1 As Vector3F, ByVal p2 As Vector3F, ByVal p3 As Vector3F) As Single
        Dim a As Single = DistanceBetween2D(p1, p2)
        Dim b As Single = DistanceBetween2D(p2, p3)
        Dim c As Single = DistanceBetween2D(p3, p1)
        Dim s As Single = 0.5 * (a + b + c)
        Return Math.Sqrt(s * (s - a) * (s - b) * (s - c))
    End Function

    Public Function Area(ByVal p1 As Vector2F, ByVal p2 As Vector2F, ByVal p3 As Vector2F) As Single
        Dim a As Single = DistanceBetween(p1, p2)
        Dim b As Single = DistanceBetween(p2, p3)
        Dim c As Single = DistanceBetween(p3, p1)
        Dim s As Single = 0.5 * (a + b + c)
        Return Math.Sqrt(s * (s - a) * (s - b) * (s - c))
    End Function

    Public Function Area(ByVal p1 As Vector2F, ByVal p2 As Vector2F, ByVal p3 As Vector2F, ByVal p4 As Vector2F) As Single
        Return Area(p1, p2, p3) + Area(p1, p3, p4)
    End Function

    Public Function Area2D(ByVal n As Integer, ByVal p() As Vector3F) As Single
        If n < 3 Then Return 0
        If n = 3 Then Return Area2D(p(0), p(1), p(2))
        Dim tot As Single = 0
        Dim j As Integer = n - 1
        For i As Integer = 0 To n - 1
            tot = tot + p(j).x * p(i).y - p(i).x * p(j).y
            j = i
        Next i
        Return 0.5 * Math.Abs(tot)
    End Function

    Public Function Area(ByVal p As Vector2FCollection, Optional ByRef sign As Integer = 1) As Single
        Dim ordX = From pt In p Order By pt.x
        Dim ordY = From pt In p Order By pt.y
        Dim minx As Single = ordX(0).x
        Dim miny As Single = ordY(0).y
        Dim pts As New Vector2FCollection
        Dim n As Integer
        Dim tot As Single
        Dim j As Integer
        For Each v As Vector2F In p
            pts.Add(v.x - minx, v.y - miny)
        Next
        n = pts.Count
        If n < 3 Then Return 0
        If n = 3 Then Return Area(pts.Vector2FCollection(0), pts.Vector2FCollection(1), pts.Vector2FCollection(2))
        tot = 0
        j = n - 1
        For i As Integer = 0 To n - 1
            tot = tot + pts.Vector2FCollection(j).x * pts.Vector2FCollection(i).y - pts.Vector2FCollection(i).x * pts.Vector2FCollection(j).y
            j = i
        Next i
        Try
            sign = Math.Sign(tot)
            Return 0.5 * Math.Abs(tot)
        Catch ex As Exception
            Logger.Log(ex.ToString, DebugLevel.CRITICAL, False)
            Return 1
        End Try
    End Function

#End Region

#Region "Centres of gravity"

    Public Function GCentre(ByVal p1 As Vector3F, ByVal p2 As Vector3F, ByVal p3 As Vector3F) As Vector3F
        Return New Vector3F((p1.x + p2.x + p3.x) / 3, (p1.y + p2.y + p3.y) / 3, (p1.z + p2.z + p3.z) / 3)
    End Function

    Public Function GCentre(ByVal p1 As Vector3F, ByVal p2 As Vector3F, ByVal p3 As Vector3F, ByVal p4 As Vector3F) As Vector3F
        Dim g1 As New Vector3F(GCentre(p1, p2, p3))
        Dim g2 As New Vector3F(GCentre(p1, p3, p4))
        Dim a1 As Single = Area(p1, p2, p3)
        Dim a2 As Single = Area(p1, p3, p4)
        Dim g As New Vector3F
        g.AssignToMidPoint(g1, g2, a2 / (a1 + a2))
        Return g
    End Function

    Public Function GCentre(ByVal n As Integer, ByVal p() As Vector3F) As Vector3F
        If n = 1 Then Return New Vector3F(p(0))
        If n = 2 Then Return New Vector3F(0.5 * (p(0).x + p(1).x), 0.5 * (p(0).y + p(1).y), 0.5 * (p(0).z + p(1).z))
        If n = 3 Then Return GCentre(p(0), p(1), p(2))
        If n = 4 Then Return GCentre(p(0), p(1), p(2), p(3))
        Dim gi As New Vector3F
        Dim wg As New Vector3F
        Dim tot As New Vector3F
        Dim g As New Vector3F
        Dim i As Integer
        For i = 1 To n - 2
            gi.Assign(GCentre(p(0), p(i), p(i + 1)))
            gi.Subtr(p(0))
            wg = gi.MultipliedBy(Area(p(0), p(i), p(i + 1)))
            tot.Sum(wg)
        Next i
        g.Assign(tot.MultipliedBy(1 / Area(n, p)))
        If p.Length > 0 Then g.Sum(p(0))
        Return g
    End Function

    Public Function GCentre(ByVal p1 As Vector2F, ByVal p2 As Vector2F, ByVal p3 As Vector2F) As Vector2F
        Return New Vector2F((p1.x + p2.x + p3.x) / 3, (p1.y + p2.y + p3.y) / 3, 0, False)
    End Function

    Public Function GCentre(ByVal p1 As Vector2F, ByVal p2 As Vector2F, ByVal p3 As Vector2F, ByVal p4 As Vector2F) As Vector2F
        Dim g1 As New Vector2F(GCentre(p1, p2, p3))
        Dim g2 As New Vector2F(GCentre(p1, p3, p4))
        Dim a1 As Single = Area(p1, p2, p3)
        Dim a2 As Single = Area(p1, p3, p4)
        Dim g As New Vector2F
        g.AssignToMidPoint(g1, g2, a2 / (a1 + a2))
        Return g
    End Function

    Public Function GCentre2D(ByVal n As Integer, ByVal p() As Vector3F) As Vector3F
        Dim z As Single = p(0).z
        Dim pts As New Vector2FCollection
        Dim g As Vector2F
        For i As Integer = 0 To n - 1
            pts.Add(New Vector2F(p(i)))
        Next i
        g = GCentre(pts)
        Return New Vector3F(g.x, g.y, z)
    End Function

    Public Function GCentre(ByVal p As Vector2FCollection) As Vector2F
        Dim n As Integer = p.Count
        If n = 0 Then Return New Vector2F
        If n = 1 Then Return p.Vector2FCollection(0)
        If n = 2 Then Return New Vector2F(0.5 * (p.Vector2FCollection(0).x + p.Vector2FCollection(1).x), 0.5 * (p.Vector2FCollection(0).y + p.Vector2FCollection(1).y), 0, False)
        If n = 3 Then Return GCentre(p.Vector2FCollection(0), p.Vector2FCollection(1), p.Vector2FCollection(2))
        If IsConvex(p) Then Return GCentreConvex(p)
        Return GCentreConcave(p)
    End Function

    Private Function GCentreConvex(ByVal pts As Vector2FCollection) As Vector2F
        Dim rel As New Vector2FCollection
        Dim n As Integer
        Dim gi, wg, tot, g As Vector2F
        Dim i As Integer
        For Each pt As Vector2F In pts
            rel.Add(New Vector2F(pt.x - pts.Vector2FCollection(0).x, pt.y - pts.Vector2FCollection(0).y, 0, False))
        Next
        n = rel.Count
        If n = 0 Then Return New Vector2F
        If n = 1 Then Return rel.Vector2FCollection(0)
        If n = 2 Then Return New Vector2F(0.5 * (pts.Vector2FCollection(0).x + pts.Vector2FCollection(1).x), 0.5 * (pts.Vector2FCollection(0).y + pts.Vector2FCollection(1).y), 0, False)
        If n = 3 Then Return GCentre(rel.Vector2FCollection(0), rel.Vector2FCollection(1), rel.Vector2FCollection(2)).Summed(pts.Vector2FCollection(0))
        If n = 4 Then Return GCentre(rel.Vector2FCollection(0), rel.Vector2FCollection(1), rel.Vector2FCollection(2), rel.Vector2FCollection(3)).Summed(pts.Vector2FCollection(0))
        gi = New Vector2F
        wg = New Vector2F
        tot = New Vector2F
        g = New Vector2F
        For i = 1 To n - 2
            gi.Assign(GCentre(rel.Vector2FCollection(0), rel.Vector2FCollection(i), rel.Vector2FCollection(i + 1)))
            wg = gi.MultipliedBy(Area(rel.Vector2FCollection(0), rel.Vector2FCollection(i), rel.Vector2FCollection(i + 1)))
            tot.Sum(wg)
        Next i
        g.Assign(tot.MultipliedBy(1 / Area(rel)))
        g.Sum(pts.Vector2FCollection(0))
        Return g
    End Function

    Private Function GCentreConcave(ByVal pts As Vector2FCollection) As Vector2F
        Dim rel As New Vector2FCollection
        Dim cx As Single, cy As Single
        Dim j As Integer, sign As Integer
        Dim a As Single
        For i As Integer = 0 To pts.Count - 1
            Dim pt As Vector2F = pts.Vector2FCollection(i)
            rel.Add(New Vector2F(pt.x - pts.Vector2FCollection(0).x, pt.y - pts.Vector2FCollection(0).y, 0, False))
        Next i
        Dim n As Integer = rel.Count
        cx = 0
        cy = 0
        j = n - 1
        For i As Integer = 0 To n - 1
            cx = cx + (rel.Vector2FCollection(j).x + rel.Vector2FCollection(i).x) * (rel.Vector2FCollection(j).x * rel.Vector2FCollection(i).y - rel.Vector2FCollection(i).x * rel.Vector2FCollection(j).y)
            cy = cy + (rel.Vector2FCollection(j).y + rel.Vector2FCollection(i).y) * (rel.Vector2FCollection(j).x * rel.Vector2FCollection(i).y - rel.Vector2FCollection(i).x * rel.Vector2FCollection(j).y)
            j = i
        Next i
        a = Area(rel, sign)
        Return New Vector2F(sign * cx / (6 * a) + pts.Vector2FCollection(0).x, sign * cy / (6 * a) + pts.Vector2FCollection(0).y, 0, False)
    End Function

#End Region

#Region "Polygons"

    Public Function IsConvex(ByVal points As Vector2FCollection) As Boolean
        If points.Count < 4 Then Return True
        Dim i As Integer
        Dim s0 As Single = PolygonEdgeVector(points, 0).PerpDot(PolygonEdgeVector(points, points.Count - 1))
        For i = 0 To points.Count - 2
            If PolygonEdgeVector(points, i + 1).PerpDot(PolygonEdgeVector(points, i)) * s0 < 0 Then Return False
        Next i
        Return True
    End Function

    Public Function IsInterlaced(ByVal points As Vector2FCollection) As Boolean
        Dim undef As Boolean
        If points.Count < 4 Then Return False
        Dim n As Integer = points.Count
        Dim pt As Vector2F
        Dim iprev As Integer = n - 1
        Dim jprev As Integer
        For i As Integer = 0 To n - 1
            jprev = n - 1
            For j As Integer = 0 To i - 2
                pt = Intersection(points.Vector2FCollection(i), points.Vector2FCollection(iprev), points.Vector2FCollection(j), points.Vector2FCollection(jprev), undef, 0.001)
                If Not undef AndAlso Not pt Is Nothing AndAlso Not (pt.IsCoincidentWith(points.Vector2FCollection(i), 2) Or pt.IsCoincidentWith(points.Vector2FCollection(iprev), 2) Or pt.IsCoincidentWith(points.Vector2FCollection(j), 2) Or pt.IsCoincidentWith(points.Vector2FCollection(jprev), 2)) Then
                    Return True
                End If
                jprev = j
            Next j
            iprev = i
        Next i
        Return False
    End Function

    Public Function PolygonEdgeVector(ByVal points As Vector2FCollection, ByVal i As Integer) As Vector2F
        Dim inext As Integer
        If i = points.Count - 1 Then inext = 0 Else inext = i + 1
        Return New Vector2F(points.Vector2FCollection(inext).x - points.Vector2FCollection(i).x, points.Vector2FCollection(inext).y - points.Vector2FCollection(i).y, 0, False)
    End Function

    Public Function IsInterior(ByVal points As Vector2FCollection, ByVal p As Vector2F) As Boolean
        If p Is Nothing Then Return False
        Dim n As Integer = points.Count
        Dim i, j As Integer
        Dim c As Boolean = False
        j = n - 1
        For i = 0 To n - 1
            If (points.Vector2FCollection(i).y <= p.y And p.y < points.Vector2FCollection(j).y Or points.Vector2FCollection(j).y <= p.y And p.y < points.Vector2FCollection(i).y) And
                p.x < (points.Vector2FCollection(j).x - points.Vector2FCollection(i).x) * (p.y - points.Vector2FCollection(i).y) / (points.Vector2FCollection(j).y - points.Vector2FCollection(i).y) + points.Vector2FCollection(i).x Then
                c = Not c
            End If
            j = i
        Next i
        Return c
    End Function

    Public Function IsInterior(ByVal points() As PointF, ByVal p As Vector2F) As Boolean
        If p Is Nothing Then Return False
        Dim n As Integer = points.Count()
        Dim i, j As Integer
        Dim c As Boolean = False
        j = n - 1
        For i = 0 To n - 1
            If (points(i).Y <= p.y And p.y < points(j).Y Or points(j).Y <= p.y And p.y < points(i).Y) And
                p.x < (points(j).X - points(i).X) * (p.y - points(i).Y) / (points(j).Y - points(i).Y) + points(i).X Then
                c = Not c
            End If
            j = i
        Next i
        Return c
    End Function

    Public Function IsInterior(ByVal points() As PointF, ByVal p As PointF) As Boolean
        Return IsInterior(points, points.Count(), p)
    End Function

    Public Function IsInterior(ByVal points() As PointF, ByVal nPol As Integer, ByVal p As PointF) As Boolean
        Dim i, j As Integer
        Dim c As Boolean = False
        j = nPol - 1
        For i = 0 To nPol - 1
            If (points(i).Y <= p.Y And p.Y < points(j).Y Or points(j).Y <= p.Y And p.Y < points(i).Y) And
                p.X < (points(j).X - points(i).X) * (p.Y - points(i).Y) / (points(j).Y - points(i).Y) + points(i).X Then
                c = Not c
            End If
            j = i
        Next i
        Return c
    End Function

    Public Function IsInteriorExcludeBorder(ByVal points() As PointF, ByVal p As PointF) As Boolean
        Return IsInteriorExcludeBorder(points, points.Count(), p)
    End Function

    Public Function IsInteriorIncludeBorder(ByVal points() As PointF, ByVal p As PointF, Optional ByVal tol As Single = 1) As Boolean
        Return IsInteriorIncludeBorder(points, points.Count(), p, tol)
    End Function

    Public Function IsInteriorExcludeBorder(ByVal points() As PointF, ByVal nPol As Integer, ByVal p As PointF) As Boolean
        Dim i, j As Integer
        Dim c As Boolean = False
        j = nPol - 1
        For i = 0 To nPol - 1
            If (points(i).Y <= p.Y And p.Y < points(j).Y Or points(j).Y <= p.Y And p.Y < points(i).Y) And
                p.X < (points(j).X - points(i).X) * (p.Y - points(i).Y) / (points(j).Y - points(i).Y) + points(i).X Then
                c = Not c
            End If
            j = i
        Next i
        j = nPol - 1
        For i = 0 To nPol - 1
            Dim al As Integer = IsAlignedWithEx(New Vector2F(p.X, p.Y, 0, False), New Vector2F(points(i).X, points(i).Y, 0, False), New Vector2F(points(j).X, points(j).Y, 0, False), 1)
            If al = 1 Or al = 3 Or al = 4 Then c = False
            j = i
        Next i
        Return c
    End Function

    Public Function IsInteriorExcludeBorder(ByVal points() As PointF, ByVal nPol As Integer, ByVal p As PointF, ByVal tol As Single) As Boolean
        Dim i, j As Integer
        Dim c As Boolean = False
        j = nPol - 1
        For i = 0 To nPol - 1
            If (points(i).Y <= p.Y And p.Y < points(j).Y Or points(j).Y <= p.Y And p.Y < points(i).Y) And
                p.X < (points(j).X - points(i).X) * (p.Y - points(i).Y) / (points(j).Y - points(i).Y) + points(i).X Then
                c = Not c
            End If
            j = i
        Next i
        j = nPol - 1
        For i = 0 To nPol - 1
            Dim al As Integer = IsAlignedWithEx(New Vector2F(p.X, p.Y, 0, False), New Vector2F(points(i).X, points(i).Y, 0, False), New Vector2F(points(j).X, points(j).Y, 0, False), tol)
            If al = 1 Or al = 3 Or al = 4 Then c = False
            j = i
        Next i
        Return c
    End Function

    Public Function IsInteriorExcludeBorder(ByVal points() As Vector2F, ByVal nPol As Integer, ByVal p As Vector2F) As Boolean
        Dim i, j As Integer
        Dim c As Boolean = False
        j = nPol - 1
        For i = 0 To nPol - 1
            If (points(i).y <= p.y And p.y < points(j).y Or points(j).y <= p.y And p.y < points(i).y) And
                p.x < (points(j).x - points(i).x) * (p.y - points(i).y) / (points(j).y - points(i).y) + points(i).x Then
                c = Not c
            End If
            j = i
        Next i
        j = nPol - 1
        For i = 0 To nPol - 1
            Dim al As Integer = IsAlignedWithEx(New Vector2F(p.x, p.y, 0, False), New Vector2F(points(i).x, points(i).y, 0, False), New Vector2F(points(j).x, points(j).y, 0, False), 1)
            If al = 1 Or al = 3 Or al = 4 Then c = False
            j = i
        Next i
        Return c
    End Function

    Public Function IsInteriorIncludeBorder(ByVal points() As PointF, ByVal nPol As Integer, ByVal p As PointF, Optional ByVal tol As Single = 1) As Boolean
        Dim i, j As Integer
        Dim c As Boolean = False
        j = nPol - 1
        For i = 0 To nPol - 1
            If (points(i).Y <= p.Y And p.Y < points(j).Y Or points(j).Y <= p.Y And p.Y < points(i).Y) And
                p.X < (points(j).X - points(i).X) * (p.Y - points(i).Y) / (points(j).Y - points(i).Y) + points(i).X Then
                c = Not c
            End If
            j = i
        Next i
        j = nPol - 1
        For i = 0 To nPol - 1
            Dim al As Integer = IsAlignedWithEx(New Vector2F(p.X, p.Y, 0, False), New Vector2F(points(i).X, points(i).Y, 0, False), New Vector2F(points(j).X, points(j).Y, 0, False), tol)
            If al = 1 Or al = 3 Or al = 4 Then c = True
            j = i
        Next i
        Return c
    End Function

    Public Function IsInteriorIncludeBorder(ByVal points() As Vector2F, ByVal nPol As Integer, ByVal p As Vector2F) As Boolean
        Dim i, j As Integer
        Dim c As Boolean = False
        j = nPol - 1
        For i = 0 To nPol - 1
            If (points(i).y <= p.y And p.y < points(j).y Or points(j).y <= p.y And p.y < points(i).y) And
                p.x < (points(j).x - points(i).x) * (p.y - points(i).y) / (points(j).y - points(i).y) + points(i).x Then
                c = Not c
            End If
            j = i
        Next i
        j = nPol - 1
        For i = 0 To nPol - 1
            Dim al As Integer = IsAlignedWithEx(New Vector2F(p.x, p.y, 0, False), New Vector2F(points(i).x, points(i).y, 0, False), New Vector2F(points(j).x, points(j).y, 0, False), 1)
            If al = 1 Or al = 3 Or al = 4 Then c = True
            j = i
        Next i
        Return c
    End Function

    Public Function InsideRectangle(ByVal polygon() As PointF, ByVal p As PointF) As Boolean
        Dim minx, miny, maxx, maxy As Single
        MaxPointArray(polygon, minx, miny, maxx, maxy)
        If p.Y > miny AndAlso p.Y < maxy AndAlso p.X < maxx AndAlso p.X > minx Then Return True Else Return False
    End Function

    Public Function InsideLineRectangle(ByVal polygon() As PointF, ByVal d As Single, ByVal Horizontal As Boolean) As Boolean
        Dim minx, miny, maxx, maxy As Single
        Dim v As Single = d
        MaxPointArray(polygon, minx, miny, maxx, maxy)
        If Horizontal Then
            If v > miny AndAlso v < maxy Then Return True
        Else
            If v < maxx AndAlso v > minx Then Return True
        End If
        Return False
    End Function

    Public Function InsideLineRectangle(ByVal ptsWin() As PointF, ByVal p0 As Vector2F, ByVal p1 As Vector2F) As Boolean
        Dim res As Boolean = False
        Dim pts As New List(Of Vector2F)
        Dim undef As Boolean
        For i As Integer = 0 To ptsWin.Count() - 1
            pts.Add(New Vector2F(ptsWin(i)))
        Next i
        For i As Integer = 0 To pts.Count - 1
            If i < pts.Count - 1 Then
                res = res Or (Intersection(pts(i), pts(i + 1), p0, p1, undef, 0.001) IsNot Nothing)
            Else
                res = res Or (Intersection(pts(i), pts(0), p0, p1, undef, 0.001) IsNot Nothing)
            End If
        Next i
        Return res
    End Function

    Public Sub MaxPointArray(ByRef polygon() As PointF, ByRef minx As Single, ByRef miny As Single, ByRef maxx As Single, ByRef maxy As Single)
        minx = Integer.MaxValue
        miny = Integer.MaxValue
        maxx = -Integer.MaxValue
        maxy = -Integer.MaxValue
        For i As Integer = 0 To polygon.Count() - 1
            If minx > polygon(i).X Then minx = polygon(i).X
            If miny > polygon(i).Y Then miny = polygon(i).Y
            If maxx < polygon(i).X Then maxx = polygon(i).X
            If maxy < polygon(i).Y Then maxy = polygon(i).Y
        Next i
    End Sub

    Public Function CircularPoints(ByVal points As Vector2FCollection) As Vector2FCollection
        If points.Count < 4 Then Return points
        Dim perm As New permutation_series(points.Count)
        Do
            If are_circular(points, perm) Then
                Dim res As New Vector2FCollection
                For i As Integer = 0 To points.Count - 1
                    res.Add(points.Vector2FCollection(perm(i)))
                Next i
                Return res
            End If
        Loop While perm.GetNext
        Return points
    End Function

    Public Function CircularPointsPerm(ByVal points As Vector2FCollection) As permutation_series
        If points.Count < 4 Then Return Nothing
        Dim perm As New permutation_series(points.Count)
        Do
            If are_circular(points, perm) Then Return perm
        Loop While perm.GetNext
        Return Nothing
    End Function

    Private Function are_circular(ByVal points As Vector2FCollection, ByVal Perm As permutation_series) As Boolean
        Dim undef As Boolean
        Dim i, inext, j, jnext As Integer
        Dim pt As Vector2F
        Dim tol As Single = 0.1
        For i = 0 To points.Count - 1
            If i < points.Count - 1 Then inext = i + 1 Else inext = 0
            For j = i + 1 To points.Count - 1
                If j < points.Count - 1 Then jnext = j + 1 Else jnext = 0
                pt = Intersection(points.Vector2FCollection(Perm(i)), points.Vector2FCollection(Perm(inext)), points.Vector2FCollection(Perm(j)), points.Vector2FCollection(Perm(jnext)), undef, tol)
                If Not undef And Not pt Is Nothing AndAlso Not pt.IsCoincidentWith(points.Vector2FCollection(Perm(i)), tol) AndAlso Not pt.IsCoincidentWith(points.Vector2FCollection(Perm(inext)), tol) Then
                    Return False
                End If
            Next j
        Next i
        Return True
    End Function

#End Region

#Region "Analytic point tools"
    Public Function IsCornerNode(ByVal x As Single, ByVal y As Single, ByVal z As Single,
                                 ByVal xp As Single, ByVal yp As Single, ByVal zp As Single,
                                 ByVal xn As Single, ByVal yn As Single, ByVal zn As Single) As Boolean
        Dim tol As Single = TolCornerNode
        Dim tolangle As Single = 0.01
        If xn > xp Then
            If x + tol < xp Then Return True
            If x - tol > xn Then Return True
        Else
            If x - tol > xp Then Return True
            If x + tol < xn Then Return True
        End If
        If yn > yp Then
            If y + tol < yp Then Return True
            If y - tol > yn Then Return True
        Else
            If y - tol > yp Then Return True
            If y + tol < yn Then Return True
        End If
        If zn > zp Then
            If z + tol < zp Then Return True
            If z - tol > zn Then Return True
        Else
            If z - tol > zp Then Return True
            If z + tol < zn Then Return True
        End If
        If AreEqual(xp, xn, tol) And AreEqual(yp, yn, tol) Then Return False
        If AreEqual(xp, xn, tol) And AreEqual(zp, zn, tol) Then Return False
        If AreEqual(yp, yn, tol) And AreEqual(zp, zn, tol) Then Return False
        If AreEqual(xp, xn, tol) Then
            If AreEqual(x, xp, tol) And AreEqual((y - yp) / (yn - yp), (z - zp) / (zn - zp), tolangle) Then Return False
        End If
        If AreEqual(yp, yn, tol) Then
            If AreEqual(y, yp, tol) And AreEqual((x - xp) / (xn - xp), (z - zp) / (zn - zp), tolangle) Then Return False
        End If
        If AreEqual(zp, zn, tol) Then
            If AreEqual(z, zp, tol) And AreEqual((x - xp) / (xn - xp), (y - yp) / (yn - yp), tolangle) Then Return False
        End If
        If AreEqual((x - xp) / (xn - xp), (y - yp) / (yn - yp), tolangle) And
           AreEqual((x - xp) / (xn - xp), (z - zp) / (zn - zp), tolangle) Then Return False
        Return True
    End Function
    Public Function AreEqual(ByVal a As Single, ByVal b As Single, ByVal tol As Single) As Boolean
        If Math.Abs(a - b) < tol Then Return True Else Return False
    End Function
#End Region

#Region "Merge of data-list"

    Public Function Merge(ByVal d1 As NumericList, ByVal d2 As NumericList) As NumericList
        Dim d As New NumericList(d1.NumOfData + d2.NumOfData, False)
        d.Add(d1)
        d.Add(d2)
        Return d
    End Function

#End Region

#Region "Save LW"

    Public Sub SaveLW(ByVal lw As ListView, ByVal fn As String, Optional ByVal ColChr As String = vbTab)

        FileOpen(1, fn, OpenMode.Append)
        Dim i As Integer, j As Integer
        For i = 0 To lw.Items.Count - 1
            Print(1, lw.Items(i).Text)
            For j = 1 To lw.Items(i).SubItems.Count - 1
                Print(1, ColChr & lw.Items(i).SubItems(j).Text)
            Next j
            PrintLine(1, " ")
        Next i
        FileClose(1)

    End Sub

#End Region

#Region "Add Text to ListView"

    Public Sub LWAdd(ByVal lw As ListView, ByVal s1 As String, ByVal s2 As String, Optional ByVal PostFix As String = "", Optional ByVal Highlight As Boolean = False, Optional ImageIndex As Integer = -1)
        Dim LvItem As ListViewItem = lw.Items.Add(s1)
        Dim LvSubItem As ListViewItem.ListViewSubItem = LvItem.SubItems.Add(s2 & PostFix)

        LvItem.ImageIndex = ImageIndex
        If Highlight Then LvSubItem.BackColor = Color.Azure
    End Sub

    Public Sub LWAdd(ByVal lw As ListView, ByVal gr As ListViewGroup, ByVal s1 As String, ByVal s2 As String, Optional ByVal PostFix As String = "", Optional ImageIndex As Integer = -1)
        Dim LvItem As ListViewItem = lw.Items.Add(s1)
        LvItem.SubItems.Add(s2 & PostFix)
        LvItem.Group = gr
        LvItem.ImageIndex = ImageIndex
    End Sub

    Public Sub LWAdd(ByVal lw As ListView, ByVal s1 As String, ByVal v As Single, ByVal units As UnitSet, Optional ByVal df As DimensionalFigure = Nothing, Optional ByVal Highlight As Boolean = False, Optional ImageIndex As Integer = -1)
        If df Is Nothing Then
            LWAdd(lw, s1, FormatStd(v), "", Highlight, ImageIndex)
        Else
            LWAdd(lw, s1, UnitsCore.DimensionalValue(v, df, units), "", Highlight, ImageIndex)
        End If
    End Sub
    Public Sub LWAdd(ByVal lw As ListView, ByVal gr As ListViewGroup, ByVal s1 As String, ByVal v As Single, ByVal units As UnitSet, Optional ByVal df As DimensionalFigure = Nothing, Optional ImageIndex As Integer = -1)
        If df Is Nothing Then
            LWAdd(lw, gr, s1, FormatStd(v), "", ImageIndex)
        Else
            LWAdd(lw, gr, s1, UnitsCore.DimensionalValue(v, df, units), "", ImageIndex)
        End If
    End Sub

#End Region

#Region "Find Plane of 3 points return 4 parameters of pleane"

    Public Function GetPlane(ByVal Point1 As Vector3F, ByVal Point2 As Vector3F, ByVal Point3 As Vector3F) As Vector4F
        Dim normal As New Vector3F
        normal.CrossProduct(Point2.Subtracted(Point1), Point3.Subtracted(Point1))
        normal.Normalize()
        Return New Vector4F(normal.x, normal.y, normal.z, -normal.x * Point1.x - normal.y * Point1.y - normal.z * Point1.z)
    End Function

    Public Function IsPointInPlane(ByVal plan As Vector4F, ByVal p As Vector3F,
                                   Optional ByVal tol As Single = TolCornerNode) As Boolean
        If Math.Abs(plan.X * p.x + plan.Y * p.y + plan.Z * p.z + plan.W) > tol Then
            Return False
        Else
            Return True
        End If
    End Function
#End Region

#Region "Length of projecttion on Dir line of Point"
    Public Function Abscissa(ByVal Origin As Vector3F, ByVal Dir As Vector3F, ByVal Point As Vector3F) As Single

        Dim p As New Vector3F(Point, Origin)
        Return p.ScalarProduct(Dir)
    End Function

    Public Function Abscissa(ByVal Origin As Vector2F, ByVal Dir As Vector2F, ByVal Point As Vector2F) As Single

        Dim p As New Vector2F
        p.SetDifference(Point, Origin)
        Return p.ScalarProduct(Dir)
    End Function
#End Region

#Region "Function to determine the line y=mx+q"

    Public Function dx(ByVal p1 As Vector2F, ByVal p2 As Vector2F) As Single
        Return p2.x - p1.x
    End Function

    Public Function dy(ByVal p1 As Vector2F, ByVal p2 As Vector2F) As Single
        Return p2.y - p1.y
    End Function

    Public Function m(ByVal p1 As Vector2F, ByVal p2 As Vector2F) As Single
        Return dy(p1, p2) / dx(p1, p2)
    End Function

    Public Function q(ByVal p1 As Vector2F, ByVal p2 As Vector2F) As Single
        If dx(p1, p2) = 0 Then
            Return 0
        Else
            Return p1.y - (p2.y - p1.y) / dx(p1, p2) * p1.x
        End If
    End Function

    Public Function LinearY(ByVal p1 As Vector2F, ByVal p2 As Vector2F, ByVal x As Single) As Single
        If p1.x <> p2.x Then
            Return m(p1, p2) * (x - p1.x) + p1.y

        Else
            Return 0
        End If
    End Function


    Public Function LinearY(ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal x As Single) As Single
        Return y0 + (x - x0) * (y1 - y0) / (x1 - x0)
    End Function

#End Region

#Region "Polynomial Interpolation"

    Public Function PolynomialInterpolation(ByVal x As NumericList, ByVal y As NumericList) As NumericList
        Dim n As Integer = x.NumOfData
        Dim i, j As Integer

        Dim A(n - 1, n - 1) As Single
        For i = 0 To n - 1
            A(i, 0) = 1
        Next i

        For j = 1 To n - 1
            For i = 0 To n - 1
                A(i, j) = x.Data(i) ^ j
            Next i
        Next j

        Dim b(n - 1) As Single
        For j = 0 To n - 1
            b(j) = y.Data(j)
        Next j

        Dim ll1 As Single() = Nothing
        Dim ll2 As Double() = Nothing


        Dim ui As New UserInfo
        ui.CheckVersion()
        If ui.OneOfUs AndAlso n > 5 Then
            ll2 = SolveD(A, b, n)
        Else
            ll1 = Solve(A, b, n)
        End If


        Dim l As New NumericList(n, False)
        For j = 0 To n - 1
            If ui.OneOfUs AndAlso n > 5 Then
                l.Add(CSng(ll2(j)))
            Else
                l.Add(ll1(j))
            End If
        Next j

        Return l


    End Function

    Public Function Solve(ByVal A(,) As Single, ByVal b() As Single, ByVal n As Integer) As Single()
        Dim detA As Single
        detA = Det(A, n)

        Dim temp(n - 1) As Single
        Dim x(n - 1) As Single

        Dim i, j As Integer
        For j = 0 To n - 1
            For i = 0 To n - 1
                temp(i) = A(i, j)
                A(i, j) = b(i)
            Next i

            x(j) = Det(A, n) / detA

            For i = 0 To n - 1
                A(i, j) = temp(i)
            Next i

        Next j
        Return x
    End Function

    Public Function Det(ByVal mat(,) As Single, ByVal n As Integer) As Single
        Dim i As Integer
        Dim somma As Single = 0
        Dim matridotta(n - 1, n - 1) As Single
        If n > 1 Then
            For i = 0 To n - 1
                togli_riga0_colonnai(mat, n, i, matridotta)
                somma = somma + (1 - 2 * (i Mod 2)) * mat(0, i) * Det(matridotta, n - 1)
            Next i
        Else
            somma = mat(0, 0)
        End If
        Return somma
    End Function


    Public Function SolveD(ByVal A(,) As Single, ByVal b() As Single, ByVal n As Integer) As Double()
        Dim detA As Double
        detA = DetD(A, n)

        Dim temp(n - 1) As Single
        Dim x(n - 1) As Double

        Dim i, j As Integer
        For j = 0 To n - 1
            For i = 0 To n - 1
                temp(i) = A(i, j)
                A(i, j) = b(i)
            Next i

            x(j) = DetD(A, n) / detA

            For i = 0 To n - 1
                A(i, j) = temp(i)
            Next i

        Next j
        Return x
    End Function

    Public Function DetD(ByVal mat(,) As Single, ByVal n As Integer) As Double
        Dim i As Integer
        Dim somma As Double = 0
        Dim matridotta(n - 1, n - 1) As Single
        If n > 1 Then
            For i = 0 To n - 1
                togli_riga0_colonnai(mat, n, i, matridotta)
                somma = somma + (1 - 2 * (i Mod 2)) * mat(0, i) * DetD(matridotta, n - 1)
            Next i
        Else
            somma = mat(0, 0)
        End If
        Return somma
    End Function

    Private Sub togli_riga0_colonnai(ByVal mat(,) As Single, ByVal n As Integer, ByVal i As Integer, ByVal matridotta(,) As Single)
        Dim j, k, j0 As Integer
        For j = 1 To n - 1
            For k = 0 To n - 1
                If k <> i Then
                    If k > i Then j0 = 1 Else j0 = 0
                    matridotta(j - 1, k - j0) = mat(j, k)
                End If
            Next k
        Next j
    End Sub

    Public Function EvaluatePoly(ByVal coefficients As NumericList, ByVal x As Single)
        If coefficients Is Nothing Then Return 0
        Dim sum As Single = 0
        For i = 0 To coefficients.NumOfData - 1
            If i = 0 Then
                sum = sum + coefficients.Data(i)
            Else
                sum = sum + coefficients.Data(i) * x ^ i
            End If
        Next i
        Return sum

    End Function

#End Region

#Region "Determinante 2x2"
    Public Function Det2(ByVal a11 As Single, ByVal a12 As Single, ByVal a21 As Single, ByVal a22 As Single) As Single
        Return a11 * a22 - a12 * a21
    End Function

    Public Function LinearSpace(ByVal v As Single, ByVal min As Single, ByVal max As Single, ByVal newmin As Single, ByVal newmax As Single) As Single
        Dim range As Single = max - min
        Dim dv As Single = v - min
        Dim newrange As Single = newmax - newmin
        Return newmin + newrange * dv / range
    End Function
#End Region

#Region "Taglia pari a 6*BarSize:..\Common\Templates\templatebase.vb" '1
    'Restituisce boolean se l'elemento di testo e' corretto, ct il totale in input 
    'di barre e tondini, e n e fi le aree di tondini della stringa in input.
    Public Function ProcessRebarString(ByVal s As String, ByRef ct As Integer, Optional ByVal n() As Integer = Nothing, Optional ByVal fi() As Integer = Nothing, Optional ByVal IsRCWall As Boolean = False) As Boolean
        Dim nstring As String
        Dim fistring As String
        Dim c As Char
        Dim icar As Integer
        Dim CartaO As Char = Chr(216)
        Dim CartaF As Char = "F"c
        Dim CartaP As Char = "+"c
        ct = 0
        If s = "" Then
            If IsRCWall Then Return False
            Return True
        End If
        For i = 1 To Len(s)
            c = Mid(s, i, 1)
            Select Case icar
                Case 0
                    If IsNumber(c) AndAlso c <> "0" Then
                        ct = ct + 1
                        nstring = c
                        If Not n Is Nothing Then n(ct - 1) = Val(nstring)
                        icar = 1
                    Else
                        Return False
                    End If
                Case 1
                    If IsNumber(c) Then
                        nstring = nstring & c
                        If Not n Is Nothing Then n(ct - 1) = Val(nstring)
                        'attualmente non faccio il check sui diametri inseriti..
                    ElseIf UCase(c) = CartaO Or UCase(c) = CartaF Or UCase(c) = "?" Then
                        icar = 2
                    ElseIf UCase(c) = CartaP Then
                        fistring = nstring
                        nstring = "1"
                        icar = 0
                    Else
                        icar = 2
                    End If

                Case 2
                    If IsNumber(c) AndAlso c <> "0" Then
                        fistring = c
                        If Not fi Is Nothing Then fi(ct - 1) = Val(fistring)
                        icar = 3
                    Else
                        Return False
                    End If
                Case 3
                    If IsNumber(c) Then
                        fistring = fistring & c
                        If Not fi Is Nothing Then fi(ct - 1) = Val(fistring)

                    ElseIf UCase(c) = CartaP Then
                        icar = 0
                    Else
                        Return False
                    End If
            End Select
        Next
        If icar = 3 Then Return True Else Return False
    End Function
    'Calcola l'area dei tondini
    Public Function RebarsArea(ByVal ct As Integer, ByVal n() As Integer, ByVal fi() As Integer)
        Dim i As Integer
        Dim Area As Single = 0
        For i = 0 To ct - 1
            Area = Area + n(i) * Math.PI * (fi(i) / 10) ^ 2 / 4 'in cmq
        Next i
        Return Area
    End Function
#End Region

#Region "Converte una stringa al valore SINGLE"
    Function ValSingle(ByVal s As String) As Single
        Return Val(s)
    End Function

#End Region

#Region "Frame (rettangolo) intersezione  punto"
    Public Function IsPointInTriangle(ByVal pt As Vector2F, ByVal points() As PointF) As Boolean
        Return IsPointInPolygon(pt, points, 3)
    End Function

    Public Function IsPointInQuad(ByVal pt As Vector2F, ByVal points() As PointF) As Boolean
        Return IsPointInPolygon(pt, points, 4)
    End Function

    'Cerca l'intersezione tra un Punto e un generico Poligono
    Public Function IsPointInPolygon(ByVal p As Vector2F, ByVal points() As PointF, ByVal nPoints As Integer) As Boolean
        Dim i, j As Integer
        Dim c As Boolean = False

        j = nPoints - 1
        For i = 0 To nPoints - 1
            If (points(i).Y <= p.y And p.y < points(j).Y Or points(j).Y <= p.y And p.y < points(i).Y) And _
                p.x < (points(j).X - points(i).X) * (p.y - points(i).Y) / (points(j).Y - points(i).Y) + points(i).X Then
                c = Not c
            End If
            j = i
        Next i
        Return c
    End Function

    Public Function IsPointInPolygon(ByVal p As Vector2F, ByVal points As Vector2FCollection)
        Dim n As Integer = points.Count
        Dim i, j As Integer
        Dim c As Boolean = False
        j = n - 1
        For i = 0 To n - 1
            If (points.Vector2FCollection(i).y <= p.y And p.y < points.Vector2FCollection(j).y Or points.Vector2FCollection(j).y <= p.y And p.y < points.Vector2FCollection(i).y) And _
                p.x < (points.Vector2FCollection(j).x - points.Vector2FCollection(i).x) * (p.y - points.Vector2FCollection(i).y) / (points.Vector2FCollection(j).y - points.Vector2FCollection(i).y) + points.Vector2FCollection(i).x Then
                c = Not c
            End If
            j = i
        Next
        Return c
    End Function
#End Region

#Region "Format Version String"
    Public Function FormatAAGGMMnnVersion(ByVal s As String, Optional ByVal DontShowNN As Boolean = False) As String
        If s = "00000000" Then Return Language.GetFromDictionary("UtilBase", "UtilBase_Msg039")
        Dim aa As String = Mid(s, 1, 2)
        Dim mm As String = Mid(s, 3, 2)
        Dim gg As String = Mid(s, 5, 2)
        Dim nn As String = Mid(s, 7, 2)
        If DontShowNN Then Return gg & "-" & GetMonth(Val(mm)) & "-" & aa Else _
            Return gg & "-" & GetMonth(Val(mm)) & "-" & aa & Language.GetFromDictionary("UtilBase", "UtilBase_Msg040") & nn
    End Function

    Public Function FormatDateToAAMMGG(ByVal s As String) As String
        Dim gg As String = Mid(s, 9, 2)
        Dim mm As String = Mid(s, 4, 2)
        Dim aa As String = Mid(s, 1, 2)
        Return gg & mm & aa
    End Function
    Public Function FormatDateToAAMMGG(ByVal s As Date) As String
        Dim aa As String = Right(s.Year.ToString, 2)
        Dim mm As String = Right("0" & s.Month.ToString, 2)
        Dim gg As String = Right("0" & s.Day.ToString, 2)
        Return aa & mm & gg
    End Function


    Public Function GetMonth(ByVal m As Integer) As String
        Select Case m
            Case 1
                Return Language.GetFromDictionary("UtilBase", "UtilBase_Msg041")
            Case 2
                Return "feb"
            Case 3
                Return "mar"
            Case 4
                Return "apr"
            Case 5
                Return Language.GetFromDictionary("UtilBase", "UtilBase_Msg042")
            Case 6
                Return Language.GetFromDictionary("UtilBase", "UtilBase_Msg043")
            Case 7
                Return Language.GetFromDictionary("UtilBase", "UtilBase_July")
            Case 8
                Return Language.GetFromDictionary("UtilBase", "UtilBase_Msg044")
            Case 9
                Return Language.GetFromDictionary("UtilBase", "UtilBase_September")
            Case 10
                Return Language.GetFromDictionary("UtilBase", "UtilBase_Msg045")
            Case 11
                Return "nov"
            Case 12
                Return Language.GetFromDictionary("UtilBase", "UtilBase_Msg046")
            Case Else
                Return Language.GetFromDictionary("UtilBase", "UtilBase_Msg041")
        End Select

    End Function
#End Region

#Region "Bitmap(files .wmf): settaggio info files"

    Public Sub WriteBitmapInfo(ByVal BitmapFile As String, ByVal W As Integer, ByVal H As Integer, ByVal ZoomFactor As Single)
        Dim InfoFile As String
        InfoFile = BitmapFile & ".jnfo"
        FileOpen(1, InfoFile, OpenMode.Binary, OpenAccess.Write)
        FilePut(1, W)
        FilePut(1, H)
        FilePut(1, ZoomFactor)
        FileClose(1)
    End Sub

    Public Sub ReadBitmapInfo(ByVal BitmapFile As String, ByRef W As Integer, ByRef H As Integer, ByRef ZoomFactor As Single)
        Dim InfoFile As String
        InfoFile = BitmapFile & ".jnfo"
        FileOpen(1, InfoFile, OpenMode.Binary, OpenAccess.Read)
        Try
            FileGet(1, W)
            FileGet(1, H)
            FileGet(1, ZoomFactor)
        Finally
            FileClose(1)
        End Try
    End Sub

#End Region

#Region "Lines to rectangle"

    Public Function LineToRectangle(ByVal p0 As Vector2F, ByVal p1 As Vector2F, ByVal D As Single) As PointF()
        Dim d1 As New Vector2F(p1, p0)
        d1.Normalize()
        Dim p As Vector2F = d1.Perpendicular
        p.MultiplyBy(D / 2)
        Dim s0 As New Vector2F(p0)
        s0.Sum(p)
        Dim s1 As New Vector2F(p0)
        s1.Subtr(p)
        Dim s3 As New Vector2F(p1)
        s3.Sum(p)
        Dim s2 As New Vector2F(p1)
        s2.Subtr(p)
        Return {s0.GetAsPointF, s1.GetAsPointF, s2.GetAsPointF, s3.GetAsPointF}
    End Function

#End Region

#Region "Facilities Index"

    Function next_index(ByVal i As Integer, ByVal n As Integer) As Integer
        'torna 0 se uguali all ultimo..deve essere <di n ner forza
        If i < n - 1 Then Return i + 1
        Return 0
    End Function

    Function prev_index(ByVal i As Integer, ByVal n As Integer) As Integer
        If i > 0 Then Return i - 1
        Return n - 1
    End Function

    Function sum_index(ByVal i As Integer, ByVal a As Integer, ByVal n As Integer) As Integer
        Return (i + a) Mod n
    End Function
#End Region

#Region "Step index in a list to have segment of 2"

    Public Function SegmentFromStep(ByVal nStep As Integer, ByVal SegLen As Integer) As Integer
        Return (nStep \ SegLen) * SegLen
    End Function

    Public Function SegmentIndex(ByVal nStep As Integer, ByVal SegLen As Integer) As Integer
        If SegLen = 0 Then Return 0
        Return nStep \ SegLen
    End Function

    Public Function SafeSet(ByVal list As DataList, ByVal i As Integer) As Boolean
        If list Is Nothing Then Return False
        Return list.IsSafe(i)
    End Function

#End Region

#Region "Is Even"
    Public Function IsEven(ByVal n As Integer)
        If n Mod 2 = 0 Then Return True Else Return False
    End Function
#End Region

#Region "Selection of index value to manage colors between three values"

    Public Function GetThresholdIndex(ByVal value As Single, ByVal redLimit As Single, ByVal yellowLimit As Single, ByVal redIndex As Integer, ByVal yellowIndex As Integer, ByVal greenIndex As Integer) As Integer
        If value < redLimit Then Return redIndex
        If value < yellowLimit Then Return yellowIndex
        Return greenIndex
    End Function

#End Region

#Region "CheckDll"
    Public Function CheckDll(ByVal DllName As String) As Boolean
        Return My.Computer.FileSystem.FileExists(My.Computer.FileSystem.CombinePath(Application.StartupPath, DllName & ".dll"))
    End Function
#End Region

#Region "Shorten a Line and Return Shifted Point"

    Public Function ShrinkLine(ByRef p0 As Vector2F, ByRef p1 As Vector2F, ByVal d As Single) As Vector2F
        Dim v As New Vector2F(p1, p0)
        v.ScaleTo(v.Abs - d)
        Dim p As New Vector2F(p0)
        p.Sum(v)
        Return p
    End Function

#End Region

#Region "Number of digit under the point"

    Public Function NumberOfZeros(ByVal v0 As Single,
                                  Optional ByVal CurrentUnits As UnitSet = Nothing,
                                  Optional ByVal fig As DimensionalFigure = Nothing) As Integer
        Dim v As Decimal
        Dim c As Integer = -1
        If Not CurrentUnits Is Nothing AndAlso Not fig Is Nothing Then
            v = CurrentUnits.ConvertToBase(v0, fig)
        Else
            v = v0
        End If

        Dim s As String = v.ToString
        For i = 0 To s.Length - 1
            Dim a = s(i)
            If a = "," Or a = "." Then
                c = 0
            ElseIf c <> -1 AndAlso a = "0" Then
                c = c + 1
            End If
        Next
        If c = -1 Then c = 0
        Return c
    End Function
#End Region

#Region "Code interpolation..."

    Public Function Interpola(ByVal Valori_x() As Single, ByVal Valori_y() As Single, ByVal X As Single) As Single

        Dim Spanpos As Single
        Dim Essepos As Single

        Dim k As Single
        Dim Count As Integer
        Dim ida As Integer
        Dim idb As Integer

        If Valori_x.Count <> Valori_y.Count Then
            ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg083"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
            Return 0
        End If

        Count = Valori_x.Count

        If X <= Valori_x(0) Then
            Return Valori_y(0)
        ElseIf X >= Valori_x(Count - 1) Then
            Return Valori_y(Count - 1)
        Else
            'cerco il primo che è maggiore di X 
            ida = 0
            Spanpos = Valori_x(ida)
            Essepos = Valori_x(ida + 1) - Valori_x(ida)
            While (X - Spanpos >= Essepos) And (ida < Count - 1)
                ida = ida + 1
                Spanpos = Valori_x(ida)
                If ida < Count - 1 Then Essepos = Valori_x(ida + 1) - Valori_x(ida)
            End While

            'Assegno ID da dx a sx
            idb = Count - 1
            Spanpos = Valori_x(idb)
            Essepos = Valori_x(idb) - Valori_x(idb - 1)
            While (Spanpos - X >= Essepos) And (idb > 0)
                idb = idb - 1
                Spanpos = Valori_x(idb)
                If idb > 0 Then Essepos = Valori_x(idb) - Valori_x(idb - 1)
            End While


            ' avendo i due indici faccio la media ponderata tra i due in base a x1 e x2
            If idb > ida Then
                'k=(Y2-Y1)/(x2-x1) 
                'Y=y1 + k*(x-x1)
                k = (Valori_y(idb) - Valori_y(ida)) / (Valori_x(idb) - Valori_x(ida))
                Return Valori_y(ida) + k * (X - Valori_x(ida))

            ElseIf idb = ida Then
                Return Valori_y(ida)
            Else
                ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg084"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                Return Valori_y(ida)
            End If
        End If

    End Function

#End Region

#Region "Intersection of planes and lines"

    Public Function Intersection3DLines(ByVal P1 As Vector3F, ByVal P2 As Vector3F, ByVal R1 As Vector3F, ByVal R2 As Vector3F, Optional ByVal toll As Single = 0.1) As Vector3F
        'Return Nothing if the two segments don't cross in one point.
        ' Utilizzo la funzione per trovare il piano deiniti dai 2 punti della retta P e unisco R2 a P1
        Dim Px As Single, Py As Single, Pz As Single, Pw As Single
        Dim a As Boolean = False
        Dim riglie As New Vector3F
        If P2.Subtracted(P1).ScalarProduct(R2.Subtracted(R1)) = 0 Then
            riglie.CrossProduct(P2.Subtracted(P1), R2.Subtracted(R1))
            a = True
        ElseIf P1.Subtracted(P2).Abs > 0 AndAlso P2.Subtracted(R1).Abs > 0 AndAlso P1.Subtracted(R1).Abs > 0 AndAlso IsAlignedWith(P1, P2, R1, 1) = 0 Then
            riglie.CrossProduct(P2.Subtracted(P1), R1.Subtracted(P1))
            a = True
        ElseIf P1.Subtracted(P2).Abs > 0 AndAlso P2.Subtracted(R2).Abs > 0 AndAlso P1.Subtracted(R2).Abs > 0 AndAlso IsAlignedWith(P1, P2, R2, 1) = 0 Then
            riglie.CrossProduct(P2.Subtracted(P1), R2.Subtracted(P1))
            a = True
        End If


        If a Then
            riglie.Normalize()

            GetPlane(P1, P2, riglie.SummedWith(P1), Px, Py, Pz, Pw)

            Dim pos As New Vector3F(R1)
            Dim dir As New Vector3F(R2.Subtracted(R1))
            Dim myIntPt As New Vector3F

            myIntPt = UtilBase.IntersectionRayAndPlane(Px, Py, Pz, Pw, pos, dir)

            If Not myIntPt Is Nothing Then
                Dim n As Integer = IsAlignedWith(myIntPt, P1, P2, toll)
                Dim m As Integer = IsAlignedWith(myIntPt, R1, R2, toll)
                If n = 1 AndAlso m = 1 Then
                    Return myIntPt
                End If
            End If
        End If

        Return Nothing

    End Function

    'Determina A,B,C,D per ogni piano, dove rappresentano il piano Ax +By+ Cz + D = 0.
    Public Sub GetPlane(ByVal P1 As Vector3F, ByVal P2 As Vector3F, ByVal P3 As Vector3F, ByRef Px As Single, ByRef Py As Single, ByRef Pz As Single, ByRef Pw As Single)
        Dim normal As New Vector3F
        normal.CrossProduct(P2.Subtracted(P1), P3.Subtracted(P1))
        normal.Normalize()
        Px = normal.x
        Py = normal.y
        Pz = normal.z
        Pw = -normal.x * P1.x - normal.y * P1.y - normal.z * P1.z
    End Sub

    'Cerca l'intersezione tra un Piano determinato dai 4 parametri X Y Z W e un raggio la cui direazione è definita dal vettore direction, 
    'proveniente da (o passante per) il punto _pos, esterno al piano.
    Public Function IntersectionRayAndPlane(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal W As Single,
                                         ByVal _pos As Vector3F, ByVal direction As Vector3F) As Vector3F
        Dim resultO As Boolean = False
        Dim result As New Vector3F

        Dim Xd As Single = direction.x
        Dim Yd As Single = direction.y
        Dim Zd As Single = direction.z

        If Math.Abs(Zd) > 0.1 Then
            Dim div As Single = (X * Xd) / Zd + (Y * Yd) / Zd + Z
            If div = 0 Then
                'No intersaction is possible (Normal to the plane)

            Else
                Dim dist As Single = (((X * Xd) / Zd * _pos.z + (Y * Yd) / Zd * _pos.z) - X * _pos.x - Y * _pos.y - W) / div

                If Not Single.IsNaN(dist) AndAlso Not Single.IsInfinity(dist) Then
                    result.z = dist
                    result.x = _pos.x + ((Xd / Zd) * (result.z - _pos.z))
                    result.y = _pos.y + ((Yd / Zd) * (result.z - _pos.z))
                    resultO = True
                End If

            End If
        ElseIf Math.Abs(Yd) > 0.1 Then
            Dim div As Single = (X * Xd) / Yd + Y + (Z * Zd) / Yd
            If div = 0 Then
                ' No intersaction is possible (Normal to the plane)
            Else
                Dim dist As Single = (((X * Xd) / Yd * _pos.y + (Z * Zd) / Yd * _pos.y) - X * _pos.x - Z * _pos.z - W) / div

                If Not Single.IsNaN(dist) AndAlso Not Single.IsInfinity(dist) Then
                    result.y = dist
                    result.x = _pos.x + ((Xd / Yd) * (result.y - _pos.y))
                    result.z = _pos.z + ((Zd / Yd) * (result.y - _pos.y))
                    resultO = True
                End If
            End If
        ElseIf Math.Abs(Xd) > 0.1 Then
            Dim div As Single = X + (Y * Yd) / Xd + (Z * Zd) / Xd
            If div = 0 Then
                'No intersaction is possible (Normal to the plane)
            Else
                Dim dist As Single = (((Y * Yd) / Xd * _pos.x + (Z * Zd) / Xd * _pos.x) - Y * _pos.y - Z * _pos.z - W) / div
                If Not Single.IsNaN(dist) AndAlso Not Single.IsInfinity(dist) Then
                    result.x = dist
                    result.y = _pos.y + ((Yd / Xd) * (result.x - _pos.x))
                    result.z = _pos.z + ((Zd / Xd) * (result.x - _pos.x))
                    resultO = True
                End If
            End If
        End If

        If resultO Then
            Return result
        Else
            Return Nothing
        End If
    End Function

#End Region

#Region "Getting All Controls"

    Public Function GetAll(ByVal control As Control, ByVal type As Type) As IEnumerable(Of Control)
        Dim controls = control.Controls.Cast(Of Control)()
        Return controls.SelectMany(Function(ctrl) GetAll(ctrl, type)).Concat(controls).Where(Function(c) c.GetType() Is type)
    End Function
#End Region

End Module
