' Fits a polynomial in N to each of four sampled moment boundaries (M2 and M3, positive and
' negative sides). It then uses those fits to sample curves, to build closed M3–M2 contours at a
' fixed N, and to trace one moment across a list of N while the other is held fixed. N is set by
' the constructor and each boundary by SetDominium. Interp must run for a boundary before any
' method evaluates it, because ContourN, ContourM and the GetInterpolated functions read only the
' coefficient lists. Serialize and inSerialize store each list that is set as a tagged block, and
' the reader does not depend on the order the blocks were written in.
Imports System.IO
Imports BaseLyr

Public Class InteractionDominium
  Public Enum DominiumEnum
    NM2pos
    NM2neg
    NM3pos
    NM3neg
  End Enum
  Public Enum SignEnum
    Positive
    Negative
  End Enum
  Public Enum MomentEnum
    M2
    M3
  End Enum

  Public N As NumericList
  Public M2pos As NumericList
  Public M2neg As NumericList
  Public M3pos As NumericList
  Public M3neg As NumericList

  Public coeffM2pos As NumericList
  Public coeffM2neg As NumericList
  Public coeffM3pos As NumericList
  Public coeffM3neg As NumericList
  ''' <summary>
  ''' Tag bytes that come before each list in the binary stream; inSerialize dispatches on them, so
  ''' each must stay unique, and a tag equal to FileUtilities.BDATAFILE_BRACKET_CLOSE would end
  ''' reading early.
  ''' </summary>
  Const BFILE_N As Byte = 1
  Const BFILE_M2pos As Byte = 2
  Const BFILE_M2neg As Byte = 3
  Const BFILE_M3pos As Byte = 4
  Const BFILE_M3neg As Byte = 5
  Const BFILE_coeffM2pos As Byte = 6
  Const BFILE_coeffM2neg As Byte = 7
  Const BFILE_coeffM3pos As Byte = 8
  Const BFILE_coeffM3neg As Byte = 9

  Public Sub New(ByVal Norm As NumericList)
    N = Norm
  End Sub
  Public Sub New()
  End Sub
  ''' <summary>
  ''' Any value other than the first three enum members falls to M3neg through Case Else; Interp and
  ''' InterpolatedData map the enum the same way.
  ''' </summary>
  Public Sub SetDominium(ByVal dominium As DominiumEnum, ByVal M As NumericList)
    Select Case dominium
      Case DominiumEnum.NM2pos
        M2pos = M
      Case DominiumEnum.NM2neg
        M2neg = M
      Case DominiumEnum.NM3pos
        M3pos = M
      Case Else
        M3neg = M
    End Select
  End Sub
  ''' <summary>
  ''' Fits the chosen boundary against the shared N list; the result replaces that boundary's
  ''' coefficient list, which every evaluating method reads.
  ''' </summary>
  Public Sub Interp(ByVal dominium As DominiumEnum)
    Select Case dominium
      Case DominiumEnum.NM2pos
        coeffM2pos = UtilBase.PolynomialInterpolation(N, M2pos)
      Case DominiumEnum.NM2neg
        coeffM2neg = UtilBase.PolynomialInterpolation(N, M2neg)
      Case DominiumEnum.NM3pos
        coeffM3pos = UtilBase.PolynomialInterpolation(N, M3pos)
      Case Else
        coeffM3neg = UtilBase.PolynomialInterpolation(N, M3neg)
    End Select
  End Sub
  Public Function InterpolatedData(ByVal dominium As DominiumEnum,
                                   ByVal x0 As Single,
                                   ByVal x1 As Single,
                                   ByVal res As Integer) As ListCouple
    ' Both lists are sized for res + 1 samples, the count the loops below produce from x0 to x1
    ' inclusive.
    Dim x As New NumericList(res + 1, False)
    Dim y As New NumericList(res + 1, False)
    ' dX is the sample spacing, and rounX is a tenth of it, added to the loop limit so float
    ' round-off cannot drop the last sample; x0 = 0, x1 = 1, res = 4 gives dX = 0.25 and a limit
    ' of 1.025, so xx takes 0, 0.25, 0.5, 0.75 and 1.0.
    Dim dX As Single = (x1 - x0) / res
    Dim rounX As Single = dX / 10
    Dim xx, myX As Single

    Select Case dominium
      Case DominiumEnum.NM2pos
        For xx = x0 To x1 + rounX Step dX
          ' If accumulated round-off pushes the last step just past x1, the sample is clamped to
          ' x1 so the curve ends exactly at the range end; the other three cases do the same.
          If xx > x1 Then
            myX = x1
          Else
            myX = xx
          End If
          x.Add(myX)
          y.Add(UtilBase.EvaluatePoly(coeffM2pos, myX))
        Next
      Case DominiumEnum.NM2neg
        For xx = x0 To x1 + rounX Step dX
          If xx > x1 Then
            myX = x1
          Else
            myX = xx
          End If
          x.Add(myX)
          y.Add(UtilBase.EvaluatePoly(coeffM2neg, myX))
        Next
      Case DominiumEnum.NM3pos
        For xx = x0 To x1 + rounX Step dX
          If xx > x1 Then
            myX = x1
          Else
            myX = xx
          End If
          x.Add(myX)
          y.Add(UtilBase.EvaluatePoly(coeffM3pos, myX))
        Next
      Case Else
        For xx = x0 To x1 + rounX Step dX
          If xx > x1 Then
            myX = x1
          Else
            myX = xx
          End If
          x.Add(myX)
          y.Add(UtilBase.EvaluatePoly(coeffM3neg, myX))
        Next
    End Select
    Return New ListCouple(x, y)
  End Function
  ''' <summary>
  ''' These four evaluate one boundary's fitted polynomial at the given N; the parameter shadows the
  ''' N field, which is not read here.
  ''' </summary>
  Public Function GetInterpolatedM2pos(ByVal N As Single) As Single
    Return UtilBase.EvaluatePoly(coeffM2pos, N)
  End Function
  Public Function GetInterpolatedM2neg(ByVal N As Single) As Single
    Return UtilBase.EvaluatePoly(coeffM2neg, N)
  End Function
  Public Function GetInterpolatedM3pos(ByVal N As Single) As Single
    Return UtilBase.EvaluatePoly(coeffM3pos, N)
  End Function
  Public Function GetInterpolatedM3neg(ByVal N As Single) As Single
    Return UtilBase.EvaluatePoly(coeffM3neg, N)
  End Function
  ''' <summary>
  ''' Builds a closed contour at a fixed Nvalue, with M3 values in M3 and M2 values in M2. Each
  ''' quarter follows m = M2extent·sqrt(1 − x²/M3extent²), and the step is tuned so that each
  ''' half-traversal has about res points.
  ''' </summary>
  Public Sub ContourN(ByVal Nvalue As Single, ByVal res As Integer, ByRef M2 As NumericList, ByRef M3 As NumericList)
    Dim posM3 As Single = GetInterpolatedM3pos(Nvalue)
    Dim negM3 As Single = GetInterpolatedM3neg(Nvalue)
    Dim posM2 As Single = GetInterpolatedM2pos(Nvalue)
    Dim negM2 As Single = GetInterpolatedM2neg(Nvalue)
    '
    Dim xstep As Single = (posM3 - negM3) / res
    ' Equal positive and negative M3 extents give a zero step, and the method returns before M2
    ' and M3 are replaced.
    If xstep = 0 Then
      Exit Sub
    End If
    '
    Dim xstepmax As Single = 0
    ' xstep is tuned by bisection between xstepmax (starting at 0) and xstepmin (starting at twice
    ' the first step); despite the names, a count above res moves the step toward xstepmin, the
    ' larger bound, and a count below res moves it toward xstepmax.
    Dim xstepmin As Single = 2 * xstep
    Dim counter, nExtraConocchie, nDummy, loop1 As Integer
    nExtraConocchie = 0
    nDummy = 0

    counter = 0
    Do
      counter = counter + 1
      loop1 = 0
      ' Only the point count loop1 matters here; it mirrors the ascending half of the drawing
      ' loops below. Example: negM3 = −10, posM3 = 10, res = 10 gives step 2 and 12 points, so the
      ' step grows to 3 (8 points) and then shrinks to 2.5, which gives 5 + 5 = 10 and ends the
      ' search.
      If (negM3 > 0) Or (posM3 < 0) Then 'solo un disegno, si parte dalla N negativa
        Dim nXX As Single
        For nXX = negM3 To posM3 Step xstep
          loop1 = loop1 + 1
          If loop1 > (res + 1) Then
            Exit For
          End If
        Next
      Else 'due disegni, prima lungo le x negative
        Dim nXX As Single
        For nXX = negM3 To 0 Step xstep
          loop1 = loop1 + 1
          If loop1 > (res + 1) Then
            Exit For
          End If
        Next
        For nXX = 0 To posM3 Step xstep
          loop1 = loop1 + 1
          If loop1 > (res + 1) Then
            Exit For
          End If
        Next
      End If
      ' After 50 passes the search gives up and records how many points are missing
      ' (nExtraConocchie) or in surplus (nDummy); these are padded or removed after drawing.
      If counter > 50 Then 'abort
        If (loop1 < res) Then
          nExtraConocchie = (res - loop1)
        Else
          nDummy = (loop1 - res)
        End If
        Exit Do
      End If
      If loop1 > res Then
        xstepmax = xstep
        xstep = 0.5 * (xstep + xstepmin)
      ElseIf loop1 < res Then
        xstepmin = xstep
        xstep = 0.5 * (xstep + xstepmax)
      Else
        Exit Do
      End If
    Loop
    '----'
    M2 = New NumericList(2 * (loop1 + nExtraConocchie) + 1, True)
    M3 = New NumericList(2 * (loop1 + nExtraConocchie) + 1, True)
    '
    nExtraConocchie = nExtraConocchie * 2
    nDummy = nDummy * 2
    Dim m As Single
    ' A step smaller than 0.001 in size leaves the new lists empty.
    If Math.Abs(xstep) < 0.001 Then
      Exit Sub
    End If
    '----'
    If negM3 > 0 Then 'solo un disegno, si parte dalla N negativa
      Dim nXX As Single
      For nXX = negM3 To posM3 Step xstep
        If (1.0 - (nXX ^ 2) / (posM3 ^ 2)) < 0 Then
          m = 0
        Else
          m = posM2 * Math.Sqrt(1.0 - (nXX ^ 2) / (posM3 ^ 2))
        End If
        M3.Add(nXX)
        M2.Add(m)
      Next
      For nXX = posM3 To negM3 Step -xstep
        If (1.0 - (nXX ^ 2) / (posM3 ^ 2)) < 0 Then
          m = 0
        Else
          m = negM2 * Math.Sqrt(1.0 - (nXX ^ 2) / (posM3 ^ 2))
        End If
        M3.Add(nXX)
        M2.Add(m)
      Next
    ElseIf posM3 < 0 Then
      Dim nXX As Single
      For nXX = negM3 To posM3 Step xstep
        If (1.0 - (nXX ^ 2) / (negM3 ^ 2)) < 0 Then
          m = 0
        Else
          m = posM2 * Math.Sqrt(1.0 - (nXX ^ 2) / (negM3 ^ 2))
        End If
        M3.Add(nXX)
        M2.Add(m)
      Next
      For nXX = posM3 To negM3 Step -xstep
        If (1.0 - (nXX ^ 2) / (negM3 ^ 2)) < 0 Then
          m = 0
        Else
          m = negM2 * Math.Sqrt(1.0 - (nXX ^ 2) / (negM3 ^ 2))
        End If
        M3.Add(nXX)
        M2.Add(m)
      Next
    Else
      ' The extents straddle zero, so four quarter arcs are drawn, each using the M3 extent on its
      ' own side as the axis: up through negative and then positive M3 on the positive M2
      ' boundary, then back on the negative M2 boundary.
      Dim nXX As Single
      For nXX = negM3 To 0 Step xstep
        If (1.0 - (nXX ^ 2) / (negM3 ^ 2)) < 0 Then
          m = 0
        Else
          m = posM2 * Math.Sqrt(1.0 - (nXX ^ 2) / (negM3 ^ 2))
        End If
        M3.Add(nXX)
        M2.Add(m)
      Next
      For nXX = 0 To posM3 Step xstep
        If (1.0 - (nXX ^ 2) / (posM3 ^ 2)) < 0 Then
          m = 0
        Else
          m = posM2 * Math.Sqrt(1.0 - (nXX ^ 2) / (posM3 ^ 2))
        End If
        M3.Add(nXX)
        M2.Add(m)
      Next
      For nXX = posM3 To 0 Step -xstep
        If (1.0 - (nXX ^ 2) / (posM3 ^ 2)) < 0 Then
          m = 0
        Else
          m = negM2 * Math.Sqrt(1.0 - (nXX ^ 2) / (posM3 ^ 2))
        End If
        M3.Add(nXX)
        M2.Add(m)
      Next
      For nXX = 0 To negM3 Step -xstep
        If (1.0 - (nXX ^ 2) / (negM3 ^ 2)) < 0 Then
          m = 0
        Else
          m = negM2 * Math.Sqrt(1.0 - (nXX ^ 2) / (negM3 ^ 2))
        End If
        M3.Add(nXX)
        M2.Add(m)
      Next
    End If
    '----'
    If nDummy > 0 Then
      ' Surplus points: nDummy points at indices 0, interv, 2·interv and so on are marked and
      ' removed, with interv taken from the undoubled loop1.
      Dim interv As Integer = CInt(loop1 / nDummy)
      Dim ii As Integer
      For ii = 0 To nDummy - 1
        M3.mark(interv * ii) = True
        M2.mark(interv * ii) = True
      Next
      M3.RemoveMarked()
      M2.RemoveMarked()
    ElseIf nExtraConocchie > 0 Then
      ' Missing points: the last point is repeated until the list reaches its sized length.
      Dim M3dum As Single = M3.Data(M3.NextEntry - 1)
      Dim M2dum As Single = M2.Data(M2.NextEntry - 1)
      Dim ii As Integer
      For ii = 0 To nExtraConocchie - 1
        M3.Add(M3dum)
        M2.Add(M2dum)
      Next
    End If
    '----'
    M3.Add(M3.Data(0))
    M2.Add(M2.Data(0))
    '
  End Sub
  ''' <summary>
  ''' With one moment fixed at MFixed, returns for each N in NList the other moment on the
  ''' elliptical curve, or 0 where the fixed value is out of reach. i1 and i2 return the first and
  ''' last reachable index, widened by one at each refined end.
  ''' </summary>
  Public Function ContourM(ByVal WhichMFixed As MomentEnum,
                           ByVal MFixed As Single,
                           ByVal sign As SignEnum,
                           ByVal NList As NumericList,
                           ByRef i1 As Integer,
                           ByRef i2 As Integer) As NumericList
    Dim i As Integer
    Dim nn As Integer
    Dim lines As Integer
    nn = NList.NumOfData
    i1 = 0
    i2 = nn - 1
    lines = 0
    Dim myNumList As NumericList = New NumericList(nn, False)
    Dim M, myN As Single
    Dim a, b As Single
    ' lines is a state: 0 before the reachable range, 1 inside it, 2 once it has been left. Points
    ' before the range move i1 forward, and the first point after it ends the scan. Unreachable
    ' points are stored as 0.
    For i = 0 To nn - 1
      myN = NList.Data(i)
      ' a comes back as the M3 extent and b as the M2 extent at myN; the fixed moment must not
      ' exceed its own extent for the square root to be real.
      ComputeCoefficients(myN, sign, WhichMFixed, MFixed, a, b)
      If WhichMFixed = MomentEnum.M2 Then
        If Math.Abs(MFixed) <= Math.Abs(b) Then
          ' Example: a = 50, b = 100, MFixed = 60 gives M = 50·sqrt(1 − 0.36) = 40.
          M = a * Math.Sqrt(1.0 - Math.Pow(MFixed, 2.0) / Math.Pow(b, 2.0))
          If lines = 0 Then
            lines = 1
          ElseIf lines = 2 Then
          End If
        Else
          ' The i < nn − 1 guard keeps i1 a valid index when nothing is reachable. Example: with
          ' four N where only indices 1 and 2 are reachable, i1 becomes 1, and index 3 sets i2 = 2
          ' and stops the scan.
          If lines = 0 And i < nn - 1 Then
            i1 = i + 1
          ElseIf lines = 1 Then
            lines = 2
            i2 = i - 1
            Exit For
          End If
          M = 0
        End If
      Else
        If Math.Abs(MFixed) <= Math.Abs(a) Then
          M = b * Math.Sqrt(1.0 - Math.Pow(MFixed, 2.0) / Math.Pow(a, 2.0))
          If lines = 0 Then
            lines = 1
          ElseIf lines = 2 Then
          End If
        Else
          If lines = 0 And i < nn - 1 Then
            i1 = i + 1
          ElseIf lines = 1 Then
            lines = 2
            i2 = i - 1
            Exit For
          End If
          M = 0
        End If
      End If
      myNumList.Add(M)
    Next
    '
    If i2 < nn - 1 Then
      ' The range ended before the last N, so the gap after i2 is scanned in 20 sub-steps. The
      ' first sub-step N out of reach (or the last one tried) is written into NList(i2 + 1), and
      ' i2 widens over it.
      Dim N1 As Single = NList.GetNumeric(i2)
      Dim N2 As Single = NList.GetNumeric(i2 + 1)
      Dim dN As Single = (N2 - N1) / 20
      Dim nLast As Single
      For myN = N1 To N2 Step dN
        nLast = myN
        ComputeCoefficients(myN, sign, WhichMFixed, MFixed, a, b)
        If WhichMFixed = MomentEnum.M2 Then
          If Math.Abs(MFixed) <= Math.Abs(b) Then
            M = a * Math.Sqrt(1.0 - Math.Pow(MFixed, 2.0) / Math.Pow(b, 2.0))
          Else
            Exit For
          End If
        Else
          If Math.Abs(MFixed) <= Math.Abs(a) Then
            M = b * Math.Sqrt(1.0 - Math.Pow(MFixed, 2.0) / Math.Pow(a, 2.0))
          Else
            Exit For
          End If
        End If
      Next
      NList.Data(i2 + 1) = nLast
      i2 = i2 + 1
    End If
    '
    If i1 > 0 Then
      ' The range started after the first N, so the gap before i1 is scanned for the first
      ' reachable sub-step N. That N is written into NList(i1 − 1) with a moment of 0, and i1
      ' widens over it.
      Dim N1 As Single = NList.GetNumeric(i1 - 1)
      Dim N2 As Single = NList.GetNumeric(i1)
      Dim dN As Single = (N2 - N1) / 20
      Dim nLast As Single
      For myN = N1 To N2 Step dN
        nLast = myN
        ComputeCoefficients(myN, sign, WhichMFixed, MFixed, a, b)
        If WhichMFixed = MomentEnum.M2 Then
          If Math.Abs(MFixed) <= Math.Abs(b) Then
            M = a * Math.Sqrt(1.0 - Math.Pow(MFixed, 2.0) / Math.Pow(b, 2.0))
            Exit For
          End If
        Else
          If Math.Abs(MFixed) <= Math.Abs(a) Then
            M = b * Math.Sqrt(1.0 - Math.Pow(MFixed, 2.0) / Math.Pow(a, 2.0))
            Exit For
          End If
        End If
        '
      Next
      myNumList.Data(i1 - 1) = 0
      NList.Data(i1 - 1) = nLast
      i1 = i1 - 1
    End If
    '
    Return myNumList
  End Function
  ''' <summary>
  ''' Sets A to the M3 extent and B to the M2 extent at Nvalue. The free moment's extent comes from
  ''' the side chosen by sign, and the fixed moment's extent from the side matching the sign of
  ''' MFixed, where 0 counts as negative.
  ''' </summary>
  Private Sub ComputeCoefficients(ByVal Nvalue As Single,
                                  ByVal sign As SignEnum,
                                  ByVal WhichMFixed As MomentEnum,
                                  ByVal MFixed As Single,
                                  ByRef A As Single,
                                  ByRef B As Single)
    If sign = SignEnum.Positive Then
      If WhichMFixed = MomentEnum.M3 Then
        B = UtilBase.EvaluatePoly(coeffM2pos, Nvalue)
      Else
        A = UtilBase.EvaluatePoly(coeffM3pos, Nvalue)
      End If
    Else
      If WhichMFixed = MomentEnum.M3 Then
        B = UtilBase.EvaluatePoly(coeffM2neg, Nvalue)
      Else
        A = UtilBase.EvaluatePoly(coeffM3neg, Nvalue)
      End If
    End If
    '
    If WhichMFixed = MomentEnum.M3 Then
      If MFixed > 0 Then
        A = UtilBase.EvaluatePoly(coeffM3pos, Nvalue)
      Else
        A = UtilBase.EvaluatePoly(coeffM3neg, Nvalue)
      End If
    Else
      If MFixed > 0 Then
        B = UtilBase.EvaluatePoly(coeffM2pos, Nvalue)
      Else
        B = UtilBase.EvaluatePoly(coeffM2neg, Nvalue)
      End If
    End If
  End Sub
  Public Sub Serialize(ByVal nfile As FileStream)
    ' Each non-null list is written as its tag, its count and then its own data, between an
    ' opening and a closing bracket; null lists are not written.
    FileUtilities.BDataFileBracketAdd(nfile)
    If Not (N Is Nothing) Then
      FileUtilities.BinaryWrite(nfile, BFILE_N, N.NumOfData)
      N.Serialize(nfile)
    End If
    If Not (M2pos Is Nothing) Then
      FileUtilities.BinaryWrite(nfile, BFILE_M2pos, M2pos.NumOfData)
      M2pos.Serialize(nfile)
    End If
    If Not (M3pos Is Nothing) Then
      FileUtilities.BinaryWrite(nfile, BFILE_M3pos, M3pos.NumOfData)
      M3pos.Serialize(nfile)
    End If
    If Not (M2neg Is Nothing) Then
      FileUtilities.BinaryWrite(nfile, BFILE_M2neg, M2neg.NumOfData)
      M2neg.Serialize(nfile)
    End If
    If Not (M3neg Is Nothing) Then
      FileUtilities.BinaryWrite(nfile, BFILE_M3neg, M3neg.NumOfData)
      M3neg.Serialize(nfile)
    End If
    If Not (coeffM2pos Is Nothing) Then
      FileUtilities.BinaryWrite(nfile, BFILE_coeffM2pos, coeffM2pos.NumOfData)
      coeffM2pos.Serialize(nfile)
    End If
    If Not (coeffM2neg Is Nothing) Then
      FileUtilities.BinaryWrite(nfile, BFILE_coeffM2neg, coeffM2neg.NumOfData)
      coeffM2neg.Serialize(nfile)
    End If
    If Not (coeffM3pos Is Nothing) Then
      FileUtilities.BinaryWrite(nfile, BFILE_coeffM3pos, coeffM3pos.NumOfData)
      coeffM3pos.Serialize(nfile)
    End If
    If Not (coeffM3neg Is Nothing) Then
      FileUtilities.BinaryWrite(nfile, BFILE_coeffM3neg, coeffM3neg.NumOfData)
      coeffM3neg.Serialize(nfile)
    End If

    FileUtilities.BDataFileBracketClose(nfile)
  End Sub
  Public Sub inSerialize(ByVal nfile As FileStream)
    Dim N As Integer  'numero di dati 
    Dim b As Byte
    ' Reads tag, count and data blocks in any order until the bracket-close code; an unknown tag
    ' raises runtime error 200. The local N shadows the field, so the field is reached through
    ' Me.N.
    FileUtilities.BFileCheckAdd(nfile)
    Do
      b = BinRead.GetCode(nfile)
      If b = FileUtilities.BDATAFILE_BRACKET_CLOSE Then
        Exit Do
      End If
      Select Case b
        Case BFILE_N
          N = BinRead.GetInteger(nfile)
          Me.N = New NumericList(N, False)
          Me.N.inSerialize(nfile)
        Case BFILE_M2pos
          N = BinRead.GetInteger(nfile)
          Me.M2pos = New NumericList(N, False)
          Me.M2pos.inSerialize(nfile)
        Case BFILE_M3pos
          N = BinRead.GetInteger(nfile)
          Me.M3pos = New NumericList(N, False)
          Me.M3pos.inSerialize(nfile)
        Case BFILE_M2neg
          N = BinRead.GetInteger(nfile)
          Me.M2neg = New NumericList(N, False)
          Me.M2neg.inSerialize(nfile)
        Case BFILE_M3neg
          N = BinRead.GetInteger(nfile)
          Me.M3neg = New NumericList(N, False)
          Me.M3neg.inSerialize(nfile)
        Case BFILE_coeffM2pos
          N = BinRead.GetInteger(nfile)
          Me.coeffM2pos = New NumericList(N, False)
          Me.coeffM2pos.inSerialize(nfile)
        Case BFILE_coeffM2neg
          N = BinRead.GetInteger(nfile)
          Me.coeffM2neg = New NumericList(N, False)
          Me.coeffM2neg.inSerialize(nfile)
        Case BFILE_coeffM3pos
          N = BinRead.GetInteger(nfile)
          Me.coeffM3pos = New NumericList(N, False)
          Me.coeffM3pos.inSerialize(nfile)
        Case BFILE_coeffM3neg
          N = BinRead.GetInteger(nfile)
          Me.coeffM3neg = New NumericList(N, False)
          Me.coeffM3neg.inSerialize(nfile)
        Case Else
          Error 200
      End Select
    Loop
    BinRead.GetCode(nfile) 'consume terminator
  End Sub
End Class
