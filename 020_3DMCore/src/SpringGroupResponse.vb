''' <summary>
''' Holds one response object per spring of a group, all of the subclass chosen by a sample spring's
''' model, and derives from their per-step states the runs of neighbouring springs that share a
''' state. The constructor must run first, since it fixes NSprings and NSteps. GenerateSpringAreas
''' then reads every response's State list at each step and fills SpringAreaResponses with one
''' SpringAreaCollection per step.
''' </summary>
Public Class SpringGroupResponse

    Public NSprings As Integer
    Public NSteps As Integer
    Public SpringResponses As SpringResponse()
    Public SpringAreaResponses As SpringAreaList

    Public Sub New(ByVal nSpr As Integer, ByVal nStep As Integer, ByVal SampleSpring As Spring)
        MyBase.new()

        Dim i As Integer

        ' With no springs the array stays Nothing and the sub exits before NSteps is set, so
        ' NSteps stays 0.
        If nSpr = 0 Then
            SpringResponses = Nothing
            NSprings = 0
            Exit Sub
        End If

        If SpringResponses Is Nothing Then
            NSprings = nSpr
            ReDim SpringResponses(NSprings - 1)

            ' Every spring in the group gets the same response subclass. A model type not listed
            ' here leaves the array entries as Nothing.
            Select Case SampleSpring.SpringModel

                Case Spring.SpringModelType.Elastic
                    For i = 0 To NSprings - 1
                        SpringResponses(i) = New SpringResponseLinearElastic(nStep)
                    Next i

                Case Spring.SpringModelType.ElastoPlastic
                    For i = 0 To NSprings - 1
                        SpringResponses(i) = New SpringResponseElastoPlastic(nStep)
                    Next i

                Case Spring.SpringModelType.Coulomb
                    For i = 0 To NSprings - 1
                        SpringResponses(i) = New SpringResponseCoulomb(nStep)
                    Next i

                Case Spring.SpringModelType.PMM
                    For i = 0 To NSprings - 1
                        SpringResponses(i) = New SpringResponsePMM(nStep)
                    Next i

            End Select

        End If

        NSteps = nStep

    End Sub

    Public Sub GenerateSpringAreas()
        Dim j As Integer
        Dim k1 As Integer
        Dim k2 As Integer
        Dim state1 As SpringState
        Dim stare As SpringAreaCollection
        Dim area As SpringArea

        SpringAreaResponses = New SpringAreaList(NSteps)
        For nStep As Integer = 0 To NSteps - 1
            stare = New SpringAreaCollection
            k2 = 0
            ' A first spring without a State list opens the first range as Unloaded. Later springs
            ' without one never break a range and join the current one.
            If SpringResponses(0).State Is Nothing Then
                state1 = SpringState.Unloaded
            Else
                state1 = SpringResponses(0).State.data(nStep)
            End If

            ' Groups neighbouring springs by state. With states A, A, B, B, B, A the ranges are
            ' (0,1,A), (2,4,B) and (5,5,A).
            For j = 1 To NSprings - 1

                If Not SpringResponses(j).State Is Nothing AndAlso SpringResponses(j).State.data(nStep) <> state1 Then
                    k1 = j - 1
                    area = New SpringArea(k2, k1, state1)
                    stare.Add(area)
                    k2 = j

                    state1 = SpringResponses(j).State.data(nStep)
                End If

            Next j

            ' The last open range always ends at the final spring, so each step gets at least one
            ' area.
            k1 = NSprings - 1
            area = New SpringArea(k2, k1, state1)
            stare.Add(area)

            SpringAreaResponses.Add(stare)
        Next nStep

    End Sub


End Class
