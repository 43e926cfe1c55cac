Imports lang3dm

Public Module Algebra
    ''' <summary>
    ''' Evaluate sets this and then returns 0 on any failure, so a 0 result means a real value only
    ''' when the code is None.
    ''' </summary>
    Public Enum AlgebraError
        None = 0
        InvalidOperand = 1
        BracketNotClosed = 2
        BracketNotOpen = 3
        InvalidChar = 4
    End Enum

    ' - Compute value of an arithmetic expression
    ' - Input:  exp = string containing an arithmetic expression
    '           Err = a variable to hold the return state
    ' - Output: float value
    ' - NOTE :  the decimal separator is the DOT. 
    ' - NOTE 2: if expression includes measures or strings, they should be 
    '           included in the dictionary as " and ', otherwise they will
    '           be cut off by the interpreter
    ' - NOTE 3: this routine has been improved. It now accepts blanks within the
    '           expression (in the previous version they returned error).
    '           Also the 'E' exponent format (e.g. 1.5E-3) is now supported.
    Public Function Evaluate(ByVal expr As String, ByRef Err As AlgebraError) As Single
        Dim na As Integer
        Dim ch As Integer
        Dim x As Single
        Dim original As String
        Dim open As Integer, j As Integer
        Dim subs As String
        Err = AlgebraError.None
        ' skip blanks in the expression
        original = expr
        ' The order of steps matters. Blanks go first, so apexes split by a blank still pair up.
        ' Apex pairing comes before unit splitting, so a seconds mark is already one character.
        expr = ""
        For j = 1 To Len(original)
            If Mid(original, j, 1) <> " " Then
                expr = expr & Mid(original, j, 1)
            End If
        Next
        ' Substitute occurrences of '' (two single apexes) with a single ".
        ' This allows writing the seconds symbol with two single apexes.
        original = expr
        expr = ""
        j = 1
        ' The loop stops before the last character so that Mid(original, j, 2) always reads two.
        ' The next line adds the last character back unless a pair consumed it. Example: "5'30''"
        ' gives 5'30" with j ending at 7.
        While j < Len(original)
            If Mid(original, j, 2) = "''" Then
                expr = expr + ControlChars.Quote
                j += 2
            Else
                expr = expr + Mid(original, j, 1)
                j += 1
            End If
        End While
        If Len(original) > 0 And j <= Len(original) Then expr = expr + Right(original, 1)
        ' put a + between a unit symbol and a number
        original = expr
        expr = ""
        ' A "+" goes after a unit mark that is followed by a digit, because ValSingle reads only
        ' one trailing unit per operand. Example: 5'30" becomes 5'+30", i.e. 5/60 + 30/3600 =
        ' 0.0916667. The loop reads the next character, so it stops one short and the last one is
        ' appended afterwards.
        For j = 1 To Len(original) - 1
            If (Asc(Mid(original, j + 1, 1)) >= 48 And Asc(Mid(original, j + 1, 1)) <= 57) And
            (Mid(original, j, 1) = Language.GetFromDictionary("Algebra", "Algebra_Msg001") Or Mid(original, j, 1) = "'" Or Mid(original, j, 1) = ControlChars.Quote) Then
                expr = expr & Mid(original, j, 1) & "+"
            Else
                expr = expr & Mid(original, j, 1)
            End If
        Next
        If Len(original) > 0 Then expr = expr & Right(original, 1)
        ' check that brackets are even            
        open = 0
        ' The running count must never drop below zero, so ")(" fails with BracketNotOpen even
        ' though the totals match. This also guarantees that every ")" found later has a "("
        ' before it.
        For j = 1 To Len(expr)
            If Mid(expr, j, 1) = "(" Then open = open + 1
            If Mid(expr, j, 1) = ")" Then open = open - 1
            If open < 0 Then
                Err = AlgebraError.BracketNotOpen
                Return 0
            End If
        Next
        If open > 0 Then
            Err = AlgebraError.BracketNotClosed
            Return 0
        End If
        ' check that all chars are allowed
        For j = 1 To Len(expr)
            ' Any letter other than e or E fails here. An empty expression passes both this check
            ' and the bracket check.
            If Not IsExpressionChar(Mid(expr, j, 1)) Then
                Err = AlgebraError.InvalidChar
                Return 0
            End If
        Next
        ' write the exponent mark in upper case
        expr = Replace(expr, "e", "E")
        ' remove + that follows E
        subs = Mid(expr, 1, 1)
        ' "1.5E+3" becomes "1.5E3" (either case of E) before the minus step, so the exponent sign
        ' is not taken as an addition.
        For j = 2 To Len(expr)
            If Mid(expr, j, 1) = "+" And UCase(Mid(expr, j - 1, 1)) = "E" Then
                ' don't add current char
            Else
                subs = subs & Mid(expr, j, 1)
            End If
        Next
        expr = subs
        ' sostituisce il - di sottrazione con +-
        subs = Mid(expr, 1, 1)
        ' A minus after any character other than an operator, E or the dictionary symbol is a
        ' subtraction and becomes "+-". After this, "-" only ever marks the sign of the number
        ' that follows. Example: "5-3" becomes "5+-3", while "2*-3" stays. The first character is
        ' copied as is, so a leading minus is a sign.
        For j = 2 To Len(expr)
            If Mid(expr, j, 1) = "-" And Mid(expr, j - 1, 1) <> "+" And Mid(expr, j - 1, 1) <> "*" And Mid(expr, j - 1, 1) <> "/" And Mid(expr, j - 1, 1) <> "^" And
            Mid(expr, j - 1, 1) <> "E" And Mid(expr, j - 1, 1) <> Language.GetFromDictionary("Algebra", "Algebra_Msg002") Then
                subs = subs & "+-"
            Else
                subs = subs & Mid(expr, j, 1)
            End If
        Next
        expr = subs
        Try
            Do
                ' Innermost group first: the first ")" closes the nearest "(" before it. Example:
                ' "2*(1+(4+-1))" becomes "2*(1+3)", then "2*4", then 8. Str puts a leading blank
                ' on non-negative numbers, hence the Trim.
                ch = InStr(expr, ")") ' find first closed bracket 
                If ch = 0 Then ' if there are no brackets 
                    Return evaluate_chunk(expr)
                Else
                    na = InStrRev(expr, "(", ch - 1) ' find open bracket 
                    x = evaluate_chunk(Mid(expr, na + 1, ch - na - 1)) ' calc expr. 
                    If x < 0 And na > 1 AndAlso Mid(expr, na - 1, 1) = "-" Then
                        expr = Left(expr, na - 2) & Replace(Trim(Str(-x)), "E+", "E") & Mid(expr, ch + 1)
                    Else
                        expr = Left(expr, na - 1) & Replace(Trim(Str(x)), "E+", "E") & Mid(expr, ch + 1)
                    End If
                End If
            Loop
        Catch ex As Exception
            ' Error 200 raised in the helpers, and any other runtime exception, end up here and
            ' are reported as InvalidOperand.
            Logger.Log(ex, "", DebugLevel.CRITICAL, False)
            Err = AlgebraError.InvalidOperand
            Return 0
        End Try
    End Function


    ' evaluates an expression without brackets: 
    ' powers first, then multiplications and divisions, then additions

    Private Function evaluate_chunk(ByVal expr As String) As Single
        Dim L, R As Single
        Dim P1, P2 As Integer
        Dim px, x As Single
        Dim ch As Integer

        ' Powers are taken leftmost first, so "2^3^2" gives (2^3)^2 = 64. A "^" at position 1 has
        ' no left operand.
        Do ' calc all powers. 
            ch = InStr(expr, "^")

            If ch = 1 Then Error 200
            If ch = 0 Then Exit Do ' no more powers
            FindOperands(expr, ch, L, R, P1, P2)
            x = L ^ R ' do calc by separating operands 
            expr = Left(expr, P1 - 1) & Replace(Trim(Str(x)), "E+", "E") & Mid(expr, P2 + 1) ' put answer back in main input 

        Loop ' looks for another power

        ' Whichever of "*" and "/" comes first is done first, so "8/2*2" gives 8, not 2.
        Do ' multiplications and divisions, left to right

            ch = InStr(expr, "*")
            Dim ch2 As Integer = InStr(expr, "/")
            If ch = 1 Then Error 200
            If ch2 = 1 Then Error 200
            If ch = 0 And ch2 = 0 Then Exit Do ' no more,

            If ch2 = 0 Or (ch > 0 And ch < ch2) Then ' do multiplies first    
                FindOperands(expr, ch, L, R, P1, P2)
                x = L * R
            Else
                FindOperands(expr, ch2, L, R, P1, P2)
                x = L / R
            End If
            expr = Left(expr, P1 - 1) & Replace(Trim(Str(x)), "E+", "E") & Mid(expr, P2 + 1)
        Loop

        ' Subtractions arrive as "+-", so only "+" is searched. Example: "5+-3" has L = 5 and R =
        ' -3, giving 2.
        Do '  for addition and subtraction.
            ch = InStr(expr, "+") ' look for the first addition
            If ch = 0 Then Exit Do ' no more 
            ' a leading + is simply dropped
            If ch = 1 Then
                expr = Mid(expr, 2)
                Continue Do
            End If
            FindOperands(expr, ch, L, R, P1, P2)
            x = L + R
            expr = Left(expr, P1 - 1) & Trim(Str(x)) & Mid(expr, P2 + 1)
            ' remove + that follows E
            Dim subs As String
            subs = Mid(expr, 1, 1)
            For i As Integer = 2 To Len(expr)
                If Mid(expr, i, 1) = "+" And UCase(Mid(expr, i - 1, 1)) = "E" Then
                    ' don't add symbol
                Else
                    subs = subs & Mid(expr, i, 1)
                End If
            Next
            expr = subs
        Loop
        ' Whatever is left must be a single number. A dangling operator raises error 200, which
        ' Evaluate maps to InvalidOperand.
        If (Not UtilBase.IsNumericString(expr)) Then
            Error 200
        End If
        Return ValSingle(expr)

    End Function

    ' Find next two operands LEFT and RIGHT starting from a position in the string.
    ' The left operand must ended before the position 'pos' while the right one must
    ' starting right after 'pos'.
    '
    ' INPUT:
    '  expr: mathematical expression 
    '  pos:  starting position 
    ' OUTPUT:
    '  L, R:   left and right numeric values 
    '  p1, p2: positions to extract the numeric values (substring).
    ' NOTE: expr = Left(expr, pL-1) & value & Mid(expr, pR+1) 
    Private Sub FindOperands(ByVal expr As String, ByVal pos As Integer, ByRef L As Single, ByRef R As Single, ByRef p1 As Integer, ByRef p2 As Integer)
        ' Example: for "2+3*4" with pos 4, R is "4" with p2 = 5, and L is "3" with p1 = 3, so the
        ' caller's splice gives "2+12". "-" counts as part of a number, so in "2*-3" R is -3.
        Dim ps As Integer
        Dim subs As String

        ' find R operand        
        ps = FindNotNumeric(expr, pos, True)
        ' if not found the operand runs to the end of the string
        If ps = 0 Then
            ' right end
            subs = Mid(expr, pos + 1)
            If Not UtilBase.IsNumericString(subs) Then
                Error 200
            End If
            R = ValSingle(subs)
            p2 = Len(expr)
        Else
            subs = Mid(expr, pos + 1, ps - pos - 1)
            If Not UtilBase.IsNumericString(subs) Then
                Error 200
            End If
            R = ValSingle(subs)
            p2 = ps - 1
        End If

        ' find L operand
        ps = FindNotNumeric(expr, pos, False)
        ' With no separator before pos, the left operand runs from the start of the string.
        If ps = 0 Then
            ' left end
            subs = Left(expr, pos - 1)
            If Not UtilBase.IsNumericString(subs) Then
                Error 200
            End If
            L = ValSingle(subs)
            p1 = 1
        Else
            subs = Mid(expr, ps + 1, pos - ps - 1)
            If Not UtilBase.IsNumericString(subs) Then
                Error 200
            End If
            L = ValSingle(subs)
            p1 = ps + 1
        End If
    End Sub

    ' Find the next position, forward or backward from 'from', where there is a
    ' character that is not part of a number. Returns 0 if there is none.
    Private Function FindNotNumeric(ByVal expr As String, ByVal from As Integer, Optional ByVal forward As Boolean = True) As Integer
        Dim j As Integer
        Dim ch As String

        ' Digits, ".", "-", uppercase "E", apostrophe, quote and the two dictionary symbols count
        ' as part of a number. The scan starts one position past from, so the operator at from is
        ' never examined.
        If forward = True Then
            For j = from + 1 To Len(expr)
                ch = Mid(expr, j, 1)
                If (ch >= "0" And ch <= "9") Or ch = "." Or ch = "-" Or ch = "E" Or ch = Language.GetFromDictionary("Algebra", "Algebra_Msg003") _
                    Or ch = Language.GetFromDictionary("Algebra", "Algebra_Msg004") Or ch = "'" Or ch = ControlChars.Quote Then
                Else
                    Return j
                End If
            Next
            Return 0 ' not found
        Else
            For j = from - 1 To 1 Step -1
                ch = Mid(expr, j, 1)
                If (ch >= "0" And ch <= "9") Or ch = "." Or ch = "-" Or ch = "E" Or ch = Language.GetFromDictionary("Algebra", "Algebra_Msg005") _
                    Or ch = Language.GetFromDictionary("Algebra", "Algebra_Msg006") Or ch = "'" Or ch = ControlChars.Quote Then
                Else
                    Return j
                End If
            Next
            Return 0 ' not found
        End If
    End Function

    ' return TRUE if the character belongs to the symbol set of valid characters
    ' in a numeric expression
    Private Function IsExpressionChar(ByVal c As Char) As Boolean
        ' Any character not listed here makes Evaluate return InvalidChar.
        If c >= "0" And c <= "9" Then Return True
        If c = "-" Then Return True
        If c = "+" Then Return True
        If c = "*" Then Return True
        If c = "/" Then Return True
        If c = "." Then Return True
        If c = "e" Then Return True
        If c = "E" Then Return True
        If c = "(" Then Return True
        If c = ")" Then Return True
        If c = "^" Then Return True
        If c = "°" Then Return True
        If c = "'" Then Return True
        If c = """" Then Return True
        Return False
    End Function

    ' - Compute value of an arithmetic string
    ' - Input:  s = string containing an arithmetic expression
    ' - Output: float value
    ' - NOTE :  the decimal separator is DOT regardless the system local setup
    ' - NOTE 2: this routine has been improved. Now it recognizes the symbols
    '           ° AND ' in the number representation, as for example:
    '           3° 28' = 3 + 28/60 = 3.4666667
    Public Function ValSingle(ByVal s As String) As Single
        Dim order As String = 1
        Dim symbol As String
        ' Only the last character is read as the unit: none or ° divides by 1, ' by 60 and " by
        ' 3600. Example: 30" gives 30/3600 = 0.0083333. "3°28'" must therefore be split into two
        ' operands by Evaluate first.
        symbol = Right(s, 1)
        If symbol = "°" Then ' sexagesimal degree =1
            s = Left(s, Len(s) - 1)
        ElseIf symbol = "'" Then ' sexagesimal minute = 1/60
            s = Left(s, Len(s) - 1)
            order = 60
        ElseIf symbol = """" Then ' sexagesimal sec. = 1/60/60
            s = Left(s, Len(s) - 1)
            order = 3600
        End If
        Return UtilBase.ValSingle(s) / order
    End Function

End Module
