' Models a spring that is linear up to a yield force, stays at that force beyond it, and breaks
' past ultimate rotations. Two per-step series on ids 3 and 4 are allocated by
' AllocExtraParameters and filled pairwise by AddPMMParameters. The getters read Params positions
' 0 to 4 as ultimate positive and negative rotation, positive and negative yielding moment, and
' stiffness. GetTrialN combines them: zero force past either ultimate limit, otherwise K times U
' clamped between the two yield values.
Option Strict Off
Option Explicit On
Public Class SpringResponseElastoPlastic
    Inherits SpringResponse

    Enum ThisSpringResponseParameterId

        UltimateRotationPos = 3
        UltimateRotationNeg = 4

    End Enum

    Public UltimateRotationPos As BaseLyr.NumericList
    Public UltimateRotationNeg As BaseLyr.NumericList

    Sub New(ByVal n As Integer)

        'call base class constructor
        MyBase.New(n)

    End Sub

    Overrides Sub Rewind(ByVal pos As Integer)

        MyBase.Rewind(pos)
        UltimateRotationPos.SetPos(pos)
        UltimateRotationNeg.SetPos(pos)

    End Sub

    ''' <summary>
    ''' Ids below 3 go to the base class; 3 and 4 set up their series through SetNumericList, and
    ''' any other id is ignored.
    ''' </summary>
    Overrides Sub Alloc(ByVal id As Integer, Optional ByVal subid As Integer = -1, Optional ByVal m As Model = Nothing)
        'allocate spring response parameters 
        If (id < 3) Then
            MyBase.Alloc(id, subid, m)

        Else
            'allocate this level parameters   
            Select Case id
                Case ThisSpringResponseParameterId.UltimateRotationPos
                    BaseLyr.NumericList.SetNumericList(UltimateRotationPos, "URPos", 0, 0, nStep, False)

                Case ThisSpringResponseParameterId.UltimateRotationNeg
                    BaseLyr.NumericList.SetNumericList(UltimateRotationNeg, "URNeg", 0, 0, nStep, False)

                Case Else
                    'do nothing
            End Select
        End If

    End Sub

    Overrides Sub AllocExtraParameters()

        Alloc(ThisSpringResponseParameterId.UltimateRotationPos)
        Alloc(ThisSpringResponseParameterId.UltimateRotationNeg)

    End Sub


    ''' <summary>
    ''' param must hold at least two values: element 0 goes to the positive series and element 1 to
    ''' the negative one, so both series grow together.
    ''' </summary>
    Sub AddPMMParameters(ByVal param As Single())

        UltimateRotationPos.Add(param(0))
        UltimateRotationNeg.Add(param(1))

    End Sub

    ''' <summary>
    ''' An id above 2 with no matching case raises run-time error 200.
    ''' </summary>
    Overrides Function GetDataListFromID(id As Integer, subid As Integer) As BaseLyr.DataList
        If (id < 3) Then
            GetDataListFromID = MyBase.GetDataListFromID(id, subid)
        Else
            Select Case id
                Case ThisSpringResponseParameterId.UltimateRotationPos
                    GetDataListFromID = UltimateRotationPos
                Case ThisSpringResponseParameterId.UltimateRotationNeg
                    GetDataListFromID = UltimateRotationNeg
                Case Else
                    'error massage 
                    Error 200
            End Select
        End If

    End Function

    Overrides Function GetUrt() As Single
        'ultimate positive rotation 
        If (Params IsNot Nothing) Then
            GetUrt = Params.NumericList(0)
        Else
            GetUrt = 0.0
        End If
    End Function

    Overrides Function GetUrc() As Single
        'ultimate negative rotation
        If (Params IsNot Nothing) Then
            GetUrc = Params.NumericList(1)
        Else
            GetUrc = 0.0
        End If
    End Function

    Overrides Function GetFyt() As Single
        'positive yelding moment  
        If (Params IsNot Nothing) Then
            GetFyt = Params.NumericList(2)
        Else
            GetFyt = 0.0
        End If
    End Function

    Overrides Function GetFyc() As Single
        'negative yelding moment 
        If (Params IsNot Nothing) Then
            ' Unlike the Coulomb class, the value is returned without a sign change, so GetTrialN
            ' uses it as the lower clamp exactly as stored.
            GetFyc = Params.NumericList(3)
        Else
            GetFyc = 0.0
        End If
    End Function

    Overrides Function GetK() As Single
        'stiffness                
        If (Params IsNot Nothing) Then
            GetK = Params.NumericList(4)
        Else
            GetK = 0.0
        End If
    End Function

    Overrides Function GetUyt() As Single
        'positive yelding displacement 
        If (GetK() <> 0) Then
            GetUyt = GetFyt() / GetK()
        Else
            GetUyt = 0.0
        End If
    End Function

    Overrides Function GetUyc() As Single
        'negative yelding displacement
        If (GetK() <> 0) Then
            GetUyc = GetFyc() / GetK()
        Else
            GetUyc = 0.0
        End If
    End Function

    Public Overrides Function GetTrialN(ByVal U As Single) As Single
        'check the Spring Response model and 
        'the ultimate displacements 
        Dim Ft As Single = 0.0

        ' U above the positive ultimate or below the negative one counts as broken and returns
        ' zero force, so Urc is compared as a signed value.
        If (U > GetUrt()) Then
            'broken in tension
            GetTrialN = Ft
        ElseIf (U < GetUrc()) Then
            'broken in compression 
            GetTrialN = Ft
        Else
            'linear analysis
            Ft = GetK() * U
            ' Example with K 100, Fyt 50 and Fyc -40: U 0.3 gives 30 unchanged, U 0.8 gives 80
            ' capped to 50, and U -0.6 gives -60 raised to -40, provided U stays within the
            ' ultimate limits.
            If Ft > GetFyt() Then
                Ft = GetFyt()
            ElseIf Ft < GetFyc() Then
                Ft = GetFyc()
            End If
            GetTrialN = Ft
        End If

    End Function

End Class
