Imports System.IO
Imports System.Globalization

''' <summary>
''' A list of Single values, one per step. New NumericList(n) makes n slots set to 0 and Add
''' writes the slot at NextEntry, growing the list when it is full. Values from GetLastValid + 1
''' on are invalid (RestrictValidityUntil, SetValidUntil); SetAllValid lifts that.
''' Min, Max and MaxAbs hold what UpdateMinMax (every value) or UpdateValidMinMax (valid values
''' only) last found; before either is called they are worked out over every value.
''' </summary>
Public Class NumericList
    Inherits DataList

    Public Shadows Data() As Single
    Public DataSign() As Integer
    Public mark() As Boolean
    Public outOfRangeReturnExtrema As Boolean

    Private ValidUntil As Integer = -1
    Private Restricted As Boolean = False
    Private MinMaxUpdated As Boolean = False
    Private min_, max_, maxAbs_ As Single

    Public Sub New()
        MyBase.New()
        Alloc(0)
    End Sub

    Public Sub New(ByVal NumOfData As Integer, Optional ByVal outOfRangeReturnExtrema As Boolean = False)
        MyBase.New()
        Me.outOfRangeReturnExtrema = outOfRangeReturnExtrema
        Alloc(NumOfData)
    End Sub

    Public Sub New(ByVal DataOrigin As String, Optional ByVal DataOrigin1 As Integer = 0, Optional ByVal DataOrigin2 As Integer = 0, Optional ByVal NumOfData As Integer = 0, Optional ByVal outOfRangeReturnExtrema As Boolean = False)
        MyBase.New()
        Prepare(DataOrigin, DataOrigin1, DataOrigin2, NumOfData, outOfRangeReturnExtrema)
    End Sub

    Private Sub Alloc(ByVal n As Integer)
        If n < 0 Then n = 0
        NumOfData = n
        ReDim Data(n)
        ReDim DataSign(n)
        ReDim mark(n)
        NextEntry = 0
        Restricted = False
        MinMaxUpdated = False
    End Sub

    ''' <summary>
    ''' Reuses the list for new data: n slots set to 0, NextEntry back to 0.
    ''' </summary>
    Public Sub Prepare(ByVal DataOrigin As String, ByVal DataOrigin1 As Integer, ByVal DataOrigin2 As Integer, ByVal NumOfData As Integer, Optional ByVal outOfRangeReturnExtrema As Boolean = False)
        Me.DataOrigin = DataOrigin
        Me.DataOrigin1 = DataOrigin1
        Me.DataOrigin2 = DataOrigin2
        Me.outOfRangeReturnExtrema = outOfRangeReturnExtrema
        Alloc(NumOfData)
    End Sub

    ''' <summary>
    ''' Makes list when it is Nothing, else prepares it again.
    ''' </summary>
    Public Overloads Shared Sub SetNumericList(ByRef list As NumericList, ByVal DataOrigin As String, ByVal DataOrigin1 As Integer, ByVal DataOrigin2 As Integer, ByVal NumOfData As Integer, Optional ByVal outOfRangeReturnExtrema As Boolean = False)
        If list Is Nothing Then
            list = New NumericList(DataOrigin, DataOrigin1, DataOrigin2, NumOfData, outOfRangeReturnExtrema)
        Else
            list.Prepare(DataOrigin, DataOrigin1, DataOrigin2, NumOfData, outOfRangeReturnExtrema)
        End If
    End Sub

    Public Overloads Shared Sub SetNumericList(ByRef list As NumericList, ByVal NumOfData As Integer)
        If list Is Nothing Then
            list = New NumericList(NumOfData, False)
        Else
            list.Prepare(list.DataOrigin, list.DataOrigin1, list.DataOrigin2, NumOfData, list.outOfRangeReturnExtrema)
        End If
    End Sub

    Public Property NumericList(ByVal index As Integer) As Single
        Get
            Return Data(index)
        End Get
        Set(ByVal value As Single)
            Data(index) = value
        End Set
    End Property

    ''' <summary>
    ''' The value of the last point of the list.
    ''' </summary>
    Public ReadOnly Property LastData() As Single
        Get
            Return Data(NumOfData - 1)
        End Get
    End Property

    Public Overrides Function GetNumeric(ByVal index As Integer) As Single
        Return Data(index)
    End Function

    Public Sub SetValue(ByVal index As Integer, ByVal value As Single)
        Data(index) = value
    End Sub

    ''' <summary>
    ''' Out of range, FlagError is set and the result is 0, or the nearest end value when the
    ''' list was made with outOfRangeReturnExtrema.
    ''' </summary>
    Public Function SafeGet(ByVal index As Integer, ByRef FlagError As Boolean) As Single
        If index >= 0 AndAlso index < NumOfData Then
            FlagError = False
            Return Data(index)
        End If
        FlagError = True
        If outOfRangeReturnExtrema AndAlso NumOfData > 0 Then
            If index < 0 Then Return Data(0)
            Return Data(NumOfData - 1)
        End If
        Return 0
    End Function

#Region "Adding"

    Public Overloads Sub Add(ByVal value As Single)
        If NextEntry >= Data.Length Then
            Dim n As Integer = Math.Max(2 * Data.Length, NextEntry + 1)
            ReDim Preserve Data(n)
            ReDim Preserve DataSign(n)
            ReDim Preserve mark(n)
        End If
        Data(NextEntry) = value
        NextEntry += 1
        If NextEntry > NumOfData Then NumOfData = NextEntry
    End Sub

    ''' <summary>
    ''' Appends every value of list.
    ''' </summary>
    Public Overloads Sub Add(ByVal list As NumericList)
        For i As Integer = 0 To list.NumOfData - 1
            Add(list.Data(i))
        Next
    End Sub

    ''' <summary>
    ''' Empties the list.
    ''' </summary>
    Public Sub Clear()
        Alloc(0)
    End Sub

    Public Sub Destroy()
        Alloc(0)
    End Sub

    Public Sub SetAll(ByVal value As Single)
        For i As Integer = 0 To NumOfData - 1
            Data(i) = value
        Next
    End Sub

    ''' <summary>
    ''' start, start + 1, start + 2, ...
    ''' </summary>
    Public Sub SetAllProgressive(ByVal start As Single)
        For i As Integer = 0 To NumOfData - 1
            Data(i) = start + i
        Next
    End Sub

    ''' <summary>
    ''' Keeps the slots 0 to lastIndex.
    ''' </summary>
    Public Sub Trim(ByVal lastIndex As Integer)
        If lastIndex + 1 < NumOfData Then NumOfData = Math.Max(lastIndex + 1, 0)
        If NextEntry > NumOfData Then NextEntry = NumOfData
    End Sub

    ''' <summary>
    ''' Narrows n0..n1 past the zeros at both ends, keeping up to margin zeros at each end.
    ''' </summary>
    Public Sub TrimZeros(ByVal margin As Integer, ByRef n0 As Integer, ByRef n1 As Integer)
        Dim a As Integer = n0
        Dim b As Integer = n1
        While a < b AndAlso Data(a) = 0
            a += 1
        End While
        While b > a AndAlso Data(b) = 0
            b -= 1
        End While
        n0 = Math.Max(n0, a - margin)
        n1 = Math.Min(n1, b + margin)
    End Sub

    ''' <summary>
    ''' Drops the slots whose mark is set; the rest keep their order.
    ''' </summary>
    Public Sub RemoveMarked()
        Dim j As Integer = 0
        For i As Integer = 0 To NumOfData - 1
            If Not mark(i) Then
                Data(j) = Data(i)
                DataSign(j) = DataSign(i)
                j += 1
            End If
        Next
        For i As Integer = 0 To mark.Length - 1
            mark(i) = False
        Next
        NumOfData = j
        If NextEntry > j Then NextEntry = j
    End Sub

#End Region

#Region "Arithmetic"

    Public Sub Multiply(ByVal f As Single)
        For i As Integer = 0 To NumOfData - 1
            Data(i) *= f
        Next
    End Sub

    Public Sub Subtract(ByVal v As Single)
        For i As Integer = 0 To NumOfData - 1
            Data(i) -= v
        Next
    End Sub

    ''' <summary>
    ''' Adds list times mult, slot by slot.
    ''' </summary>
    Public Sub Combine(ByVal list As NumericList, ByVal mult As Single)
        For i As Integer = 0 To Math.Min(NumOfData, list.NumOfData) - 1
            Data(i) += list.Data(i) * mult
        Next
    End Sub

    ''' <summary>
    ''' Adds the squares of list, slot by slot (with SquareRoot, the square root of the sum of
    ''' squares).
    ''' </summary>
    Public Sub SquareSum(ByVal list As NumericList)
        For i As Integer = 0 To Math.Min(NumOfData, list.NumOfData) - 1
            Data(i) += list.Data(i) * list.Data(i)
        Next
    End Sub

    Public Sub SquareRoot()
        For i As Integer = 0 To NumOfData - 1
            Data(i) = CSng(Math.Sqrt(Data(i)))
        Next
    End Sub

    Public Function CopyWithSignInvertion() As NumericList
        Dim l As New NumericList(DataOrigin, DataOrigin1, DataOrigin2, NumOfData, outOfRangeReturnExtrema)
        For i As Integer = 0 To NumOfData - 1
            l.Add(-Data(i))
        Next
        Return l
    End Function

    ''' <summary>
    ''' Where this list, read as a function of list, first reaches v: the value of list there,
    ''' linearly interpolated. The last valid value of list when v is never reached.
    ''' </summary>
    Public Function Interp(ByVal list As NumericList, ByVal v As Single) As Single
        Dim n As Integer = Math.Min(GetLastValid, list.NumOfData - 1)
        For i As Integer = 1 To n
            If (Data(i - 1) - v) * (Data(i) - v) <= 0 Then
                If Data(i) = Data(i - 1) Then Return list.Data(i - 1)
                Return list.Data(i - 1) + (v - Data(i - 1)) * (list.Data(i) - list.Data(i - 1)) / (Data(i) - Data(i - 1))
            End If
        Next
        If n < 0 Then Return 0
        Return list.Data(n)
    End Function

    ''' <summary>
    ''' Index of the first value not below x in an ascending list; -1 when every value is below.
    ''' </summary>
    Public Function Find(ByVal x As Single) As Integer
        For i As Integer = 0 To NumOfData - 1
            If Data(i) >= x Then Return i
        Next
        Return -1
    End Function

#End Region

#Region "Validity"

    Public Function GetLastValid() As Integer
        If Restricted Then Return Math.Min(ValidUntil, NumOfData - 1)
        Return NumOfData - 1
    End Function

    Public Function HasInvalidRange() As Boolean
        Return GetLastValid() < NextEntry - 1
    End Function

    Public Sub RestrictValidityUntil(ByVal lastIndex As Integer)
        ValidUntil = lastIndex
        Restricted = True
    End Sub

    Public Sub SetValidUntil(ByVal list As NumericList)
        RestrictValidityUntil(list.GetLastValid)
    End Sub

    Public Sub SetAllValid()
        Restricted = False
    End Sub

#End Region

#Region "Min and Max"

    Private Sub FindMinMax(ByVal last As Integer)
        min_ = 0 : max_ = 0 : maxAbs_ = 0
        For i As Integer = 0 To last
            If i = 0 OrElse Data(i) < min_ Then min_ = Data(i)
            If i = 0 OrElse Data(i) > max_ Then max_ = Data(i)
            If Math.Abs(Data(i)) > maxAbs_ Then maxAbs_ = Math.Abs(Data(i))
        Next
    End Sub

    Public Sub UpdateMinMax()
        FindMinMax(NumOfData - 1)
        MinMaxUpdated = True
    End Sub

    Public Sub UpdateValidMinMax()
        FindMinMax(GetLastValid)
        MinMaxUpdated = True
    End Sub

    Public ReadOnly Property Min() As Single
        Get
            If Not MinMaxUpdated Then FindMinMax(NumOfData - 1)
            Return min_
        End Get
    End Property

    Public ReadOnly Property Max() As Single
        Get
            If Not MinMaxUpdated Then FindMinMax(NumOfData - 1)
            Return max_
        End Get
    End Property

    Public ReadOnly Property MaxAbs() As Single
        Get
            If Not MinMaxUpdated Then FindMinMax(NumOfData - 1)
            Return maxAbs_
        End Get
    End Property

    Public Function ComputeMaxUntilStep(ByVal lastIndex As Integer) As Single
        Dim m As Single = 0
        For i As Integer = 0 To Math.Min(lastIndex, NumOfData - 1)
            If i = 0 OrElse Data(i) > m Then m = Data(i)
        Next
        Return m
    End Function

    Public Function ComputeValidMax() As Single
        Return ComputeMaxUntilStep(GetLastValid)
    End Function

    Public Function DataMaxIndex() As Integer
        Dim k As Integer = 0
        For i As Integer = 1 To NumOfData - 1
            If Data(i) > Data(k) Then k = i
        Next
        Return k
    End Function

    Public Function DataMinIndex() As Integer
        Dim k As Integer = 0
        For i As Integer = 1 To NumOfData - 1
            If Data(i) < Data(k) Then k = i
        Next
        Return k
    End Function

#End Region

#Region "Text and files"

    ''' <summary>
    ''' The values joined by "," in the invariant culture, as the solver data file lists them.
    ''' </summary>
    Public Function GetStringList() As String
        Return StringList(1)
    End Function

    Public Function GetStringListNeg() As String
        Return StringList(-1)
    End Function

    Private Function StringList(ByVal sign As Single) As String
        Dim s(NumOfData - 1) As String
        For i As Integer = 0 To NumOfData - 1
            s(i) = Convert.ToString(sign * Data(i), CultureInfo.InvariantCulture)
        Next
        Return String.Join(",", s)
    End Function

    ''' <summary>
    ''' Writes the NumOfData values; the caller writes the count before them.
    ''' </summary>
    Public Sub Serialize(ByVal nfile As FileStream)
        For i As Integer = 0 To NumOfData - 1
            BinWrite.Put(nfile, Data(i))
        Next
    End Sub

    ''' <summary>
    ''' Reads NumOfData values, as the list was made with the count read before them.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As FileStream)
        Dim n As Integer = NumOfData
        NextEntry = 0
        For i As Integer = 0 To n - 1
            Add(BinRead.GetSingle(nfile))
        Next
    End Sub

#End Region

End Class
