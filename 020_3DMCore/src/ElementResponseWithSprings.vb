''' <summary>
''' Keeps the per-spring response groups of an element in an array indexed by spring type (0 to 13).
''' AllocSpringGroup creates a group the first time a spring type is seen, and GetSpringResponse
''' later looks responses up by type and index. The frame helpers read the first sample (Data(0)) of
''' a hinge's spring or shear history. GetM2 and GetM3 pick moment components when the hinge spring
''' model is PMM and a strength value otherwise. GetLvAbscissa finds where a linear moment diagram
''' crosses zero.
''' </summary>
Public MustInherit Class ElementResponseWithSprings
    Inherits ElementResponse

    ''' <summary>
    ''' Array delle risposte la cui dimensione è determinata dal numero
    ''' minimo o massimo di elementi interni
    ''' </summary>
    ''' <remarks></remarks>
    Public SpringGroupResponses(13) As SpringGroupResponse

    ''' <summary>
    ''' Numero minimo o massimo di elementi interni
    ''' </summary>
    ''' <remarks></remarks>
    Public NSpringGroups As Integer

    ''' <summary>
    ''' The group is built only when its slot is empty, so nSpr and the current nStep size it only
    ''' on the first call for a given type. SampleSpring.SpringType must fall within 0 to 13.
    ''' </summary>
    Public Sub AllocSpringGroup(ByVal SampleSpring As Spring, ByVal nSpr As Integer)
        Dim i As Integer

        Select Case (Owner.Type)
            Case ElementType.Frame

            Case ElementType.Body

        End Select

        i = SampleSpring.SpringType

        If Me.SpringGroupResponses(i) Is Nothing Then
            Me.SpringGroupResponses(i) = New SpringGroupResponse(nSpr, Me.nStep, SampleSpring)
        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing when no group has been allocated for the type. An index above the upper
    ''' bound is clamped to the last response, so with upper bound 3 a request for 7 returns
    ''' response 3. Negative indices are not clamped.
    ''' </summary>
    Public Function GetSpringResponse(ByVal type As Integer, ByVal i As Integer) As SpringResponse
        If SpringGroupResponses(type) Is Nothing Then
            GetSpringResponse = Nothing
        Else
            If i > SpringGroupResponses(type).SpringResponses.GetUpperBound(0) Then
                i = SpringGroupResponses(type).SpringResponses.GetUpperBound(0)
            End If
            GetSpringResponse = SpringGroupResponses(type).SpringResponses(i)
        End If
    End Function
    ''' <summary>
    ''' A spring that belongs to a different element raises runtime error 200 through the Error
    ''' statement before any lookup happens.
    ''' </summary>
    Public Function GetSpringResponse(ByVal spr As Spring) As SpringResponse
        If spr.Owner IsNot Owner Then
            Error 200
        End If

        Return GetSpringResponse(spr.SpringType, spr.SpringIndex)
    End Function

    Public Sub GenerateSpringAreas(ByVal type As Integer)
        If SpringGroupResponses(type) IsNot Nothing Then
            SpringGroupResponses(type).GenerateSpringAreas()
        End If
    End Sub

    ''' <summary>
    ''' For a PMM hinge, returns M2 from the group-12 response. Otherwise it falls back to the
    ''' group-13 strength, but only when a FrameFlex2 spring exists at that hinge, and returns 0 if
    ''' there is none.
    ''' </summary>
    Public Function GetM2(ByVal f As Frame, ByVal hingeindex As Integer) As Single
        'Ritorna il momeno della pressure line
        Dim Spr As Spring
        Dim sp As SpringResponse
        Spr = f.GetSpring(Model.SpringType.FrameFlex1, hingeindex)

        sp = f.FrameResponse.GetSpringResponse(12, hingeindex)

        If Spr.SpringModel = Spring.SpringModelType.PMM Then
            Return DirectCast(sp, SpringResponsePMM).M2.Data(0)

        Else

            If f.GetSpring(Model.SpringType.FrameFlex2, hingeindex) IsNot Nothing Then
                sp = f.FrameResponse.GetSpringResponse(13, hingeindex)
                Return sp.Strength.Data(0)
            End If
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Unlike GetM2, a non-PMM hinge returns the group-12 strength directly, with no FrameFlex2
    ''' check.
    ''' </summary>
    Public Function GetM3(ByVal f As Frame, ByVal hingeindex As Integer) As Single
        'Ritorna il momeno della pressure line
        Dim Spr As Spring
        Dim sp As SpringResponse

        Spr = f.GetSpring(Model.SpringType.FrameFlex1, hingeindex)

        sp = f.FrameResponse.GetSpringResponse(12, hingeindex)

        If Spr.SpringModel = Spring.SpringModelType.PMM Then
            Return DirectCast(sp, SpringResponsePMM).M3.Data(0)
        Else
            Return sp.Strength.Data(0)
        End If
    End Function

    ''' <summary>
    ''' Reads only the first stored sample of the hinge's shear history.
    ''' </summary>
    Public Function GetV2(ByVal f As Frame, ByVal hingeindex As Integer) As Single
        'Ritorna il Taglio della pressure line
        Return f.FrameResponse.Shear2(hingeindex).Data(0)
    End Function

    Public Function GetV3(ByVal f As Frame, ByVal hingeindex As Integer) As Single
        'Ritorna il Taglio della pressure line
        Return f.FrameResponse.Shear3(hingeindex).Data(0)
    End Function


    ''' <summary>
    ''' Only an input with exactly two points can give a result; any other count returns an empty
    ''' list. The moment is interpolated linearly between the two points. For example, with (z 0, M
    ''' −10) and (z 4, M 30), zver = 0 − (−10)·4/40 = 1, so the result holds (1 → 1) and (Len → Len
    ''' − 1).
    ''' </summary>
    Public Function GetLvAbscissa(ByVal f As Frame, ByVal M_ As SortedList(Of Single, Single)) As SortedList(Of Single, Single)
        Dim ris As New SortedList(Of Single, Single)
        Dim id As Integer
        id = M_.Count

        Dim mp0, mp1, zp0, zp1, zver As Single
        If id = 2 Then
            Dim co As Integer = 0
            For Each kvp As KeyValuePair(Of Single, Single) In M_
                If co = 0 Then
                    mp0 = kvp.Value
                    zp0 = kvp.Key
                ElseIf co = 1 Then
                    mp1 = kvp.Value
                    zp1 = kvp.Key
                End If
                co = co + 1
            Next

            ' The test uses a strict product below zero, so moments of equal sign, or a zero at
            ' either end, add nothing.
            If mp0 * mp1 < 0 Then
                zver = zp0 - mp0 * (zp1 - zp0) / (mp1 - mp0)
                ris.Add(zver, zver)
                ris.Add(f.Len, f.Len - zver)
            End If
        Else
            Dim co As Integer = 0
            For Each kvp As KeyValuePair(Of Single, Single) In M_
                If co = 0 Then
                    mp1 = kvp.Value
                    zp1 = kvp.Key
                ElseIf co = 1 Then
                    mp0 = kvp.Value
                    zp0 = kvp.Key
                End If
                co = co + 1
            Next
        End If
        Return ris
    End Function

End Class
