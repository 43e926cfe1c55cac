' Extends SpringResponse with three per-step series, Fyp, Fyn and N, on parameter ids 3 to 5,
' while ids below 3 are handled by the base class. AllocExtraParameters must create the series
' before Rewind or the Add methods run, because those use the lists directly. The Get functions do
' not read these series but the Params list by position 0, 1 and 2, and return 0 when Params is
' Nothing.
Option Strict Off
Option Explicit On
Public Class SpringResponseCoulomb
    Inherits SpringResponse

    Enum ThisSpringResponseParameterId

        Fyp = 3
        Fyn = 4
        N = 5

    End Enum

    Public N As BaseLyr.NumericList
    Public Fyp As BaseLyr.NumericList
    Public Fyn As BaseLyr.NumericList

    Sub New(ByVal n As Integer)

        'call base class constructor
        MyBase.New(n)

    End Sub

    Overrides Sub Rewind(ByVal pos As Integer)

        MyBase.Rewind(pos)
        N.SetPos(pos)
        Fyp.SetPos(pos)
        Fyn.SetPos(pos)

    End Sub

    ''' <summary>
    ''' Ids below 3 go to the base class; 3, 4 and 5 create a new list sized by nStep, replacing any
    ''' earlier one, and any other id is ignored.
    ''' </summary>
    Overrides Sub Alloc(ByVal id As Integer, Optional ByVal subid As Integer = -1, Optional ByVal m As Model = Nothing)
        'allocate spring response parameters 
        If (id < 3) Then
            MyBase.Alloc(id, subid, m)

        Else
            'allocate this level parameters  
            Select Case id
                Case ThisSpringResponseParameterId.Fyp
                    Fyp = New BaseLyr.NumericList("Fyp", 0, 0, nStep, False)
                Case ThisSpringResponseParameterId.Fyn
                    Fyn = New BaseLyr.NumericList("Fyn", 0, 1, nStep, False)
                Case ThisSpringResponseParameterId.N
                    N = New BaseLyr.NumericList("N", 0, 1, nStep, False)
                Case Else
                    'do nothing
            End Select
        End If

    End Sub

    Overrides Sub AllocExtraParameters()
        Alloc(ThisSpringResponseParameterId.Fyp)
        Alloc(ThisSpringResponseParameterId.Fyn)
        Alloc(ThisSpringResponseParameterId.N)
    End Sub

    ''' <summary>
    ''' Splits ids like Alloc, except that an id above 2 with no matching case raises run-time error
    ''' 200 instead of being ignored.
    ''' </summary>
    Overrides Function GetDataListFromID(id As Integer, subid As Integer) As BaseLyr.DataList
        If id < 3 Then
            GetDataListFromID = MyBase.GetDataListFromID(id, subid)
        Else
            Select Case id
                Case ThisSpringResponseParameterId.Fyp
                    GetDataListFromID = Fyp
                Case ThisSpringResponseParameterId.Fyn
                    GetDataListFromID = Fyn
                Case ThisSpringResponseParameterId.N
                    GetDataListFromID = N
                Case Else
                    Error 200
            End Select
        End If
    End Function

    Sub AddFypParameters(ByVal SpringObject As Spring, ByVal force As Single)

        Fyp.Add(force)

    End Sub

    Sub AddFynParameters(ByVal SpringObject As Spring, ByVal force As Single)

        Fyn.Add(force)

    End Sub

    Sub AddNParameters(ByVal SpringObject As Spring, ByVal force As Single)


        N.Add(force)


    End Sub

    Overrides Function GetFyt() As Single

        'positive yelding force  
        If (Params IsNot Nothing) Then
            GetFyt = Params.NumericList(0)
        Else
            GetFyt = 0.0
        End If
    End Function


    Overrides Function GetFyc() As Single
        'negative yelding force 
        If (Params IsNot Nothing) Then
            ' Returns the value at position 1 with its sign flipped, so a stored 30 gives -30 as
            ' the negative yielding force.
            GetFyc = -Params.NumericList(1)
        Else
            GetFyc = 0.0
        End If
    End Function

    ''' <summary>
    ''' Not an override, so it is reachable only through a SpringResponseCoulomb reference.
    ''' </summary>
    Function GetN() As Single
        If (Params IsNot Nothing) Then
            GetN = Params.NumericList(2)
        Else
            GetN = 0.0
        End If
    End Function

End Class
