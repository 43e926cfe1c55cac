' Stores the per-step history of one spring (elongation, force and state) and the Params values
' that describe its behaviour law. The Alloc family creates the lists on demand and the Add family
' fills them step by step. GetDataListFromID reads a list back by id, and Rewind repositions the
' lists. The Get accessors read fixed slots of Params, and getBackBoneCurve combines them into a
' piecewise-linear force–displacement curve.
Imports System.Drawing
Imports System.Windows.Forms
Imports BaseLyr
Imports lang3dm

Public Class SpringResponse
    Inherits ElementResponse

    Public Elongation As NumericList
    Public Strength As NumericList
    Public Params As NumericList = Nothing
    Public State As SpringStateList

    Public Sub New(ByVal n As Integer)
        MyBase.New()

        ' nStep fixes the length of every list that Alloc creates later.
        nStep = n
        Elongation = Nothing
        Strength = Nothing
        State = Nothing

    End Sub

    ''' <summary>
    ''' Only elongation and strength are repositioned; the state list is repositioned separately by
    ''' RewindStateParameters.
    ''' </summary>
    Public Overridable Sub Rewind(ByVal pos As Integer)
        DirectCast(Elongation, DataList).SetPos(pos)
        DirectCast(Strength, DataList).SetPos(pos)
    End Sub
    Public Overridable Sub RewindStateParameters(ByVal pos As Integer)
        Me.State.SetPos(pos)
    End Sub

    ''' <summary>
    ''' Labels come from the language dictionary when no model is given, otherwise from the model's
    ''' own messages. SetNumericList either creates the list through the ByRef field or resets the
    ''' existing one to nStep entries. Each list is tagged with origin pair 0/0, 0/1 or 0/2, and an
    ''' id outside the three parameters changes nothing.
    ''' </summary>
    Public Overridable Sub Alloc(ByVal id As Integer, Optional ByVal subid As Integer = -1, Optional ByVal Model As Model = Nothing)

        Dim name(2) As String

        If Model Is Nothing Then
            name(0) = Language.GetFromDictionary("SpringResponse", "SpringResponse_Msg001")
            name(1) = Language.GetFromDictionary("SpringResponse", "SpringResponse_Msg002")
            name(2) = Language.GetFromDictionary("SpringResponse", "SpringResponse_Msg003")
        Else
            name(0) = Model.Model_Msg(63)
            name(1) = Model.Model_Msg(64)
            name(2) = Model.Model_Msg(65)
        End If

        Select Case CType(id, SpringResponseParameterId)

            Case SpringResponseParameterId.Elongation
                NumericList.SetNumericList(Elongation, name(0), 0, 0, Me.nStep, False)

            Case SpringResponseParameterId.Strength
                NumericList.SetNumericList(Strength, name(1), 0, 1, Me.nStep, False)

            Case SpringResponseParameterId.State
                SpringStateList.SetNumericList(State, name(2), 0, 2, Me.nStep)

        End Select

    End Sub

    Public Overrides Sub ShowStatus(ByVal n As Integer, ByVal lst As ListView, Optional ByVal Model As Model = Nothing)

        Dim label(1) As String

        If Model Is Nothing Then
            label(0) = Language.GetFromDictionary("SpringResponse", "SpringResponse_Msg004")
            label(1) = Language.GetFromDictionary("SpringResponse", "SpringResponse_Msg005")
        Else
            label(0) = Model.Model_Msg(66)
            label(1) = Model.Model_Msg(67)
        End If

        Dim backgroundColor As Color = System.Drawing.Color.AliceBlue
        Dim foregroundColor As Color = System.Drawing.Color.DarkBlue
        ' Rows are added between BeginUpdate and EndUpdate so the list view redraws once. Each
        ' allocated list contributes one row showing its first sample, index 0.
        lst.BeginUpdate()

        lst.Items.Clear()

        If Not Me.Elongation Is Nothing Then
            lst.Items.Add(label(0), 7)

            lst.Items(lst.Items.Count - 1).SubItems.Add(UtilBase.FormatStd(Me.Elongation.Data(0)))
            lst.Items(lst.Items.Count - 1).BackColor = backgroundColor
            lst.Items(lst.Items.Count - 1).ForeColor = foregroundColor
        End If
        If Not Me.Strength Is Nothing Then
            lst.Items.Add(label(1), 7)
            lst.Items(lst.Items.Count - 1).SubItems.Add(UtilBase.FormatStd(Me.Strength.Data(0)))
            lst.Items(lst.Items.Count - 1).BackColor = backgroundColor
            lst.Items(lst.Items.Count - 1).ForeColor = foregroundColor
        End If

        If Not Me.State Is Nothing Then
            lst.Items.Add(If(Model Is Nothing, Language.GetFromDictionary("SpringResponse", "SpringResponse_Msg006"), Model.Model_Msg(68)), 7)
            lst.Items(lst.Items.Count - 1).SubItems.Add(UtilModel.SpringStateString(Me.State.data(0), False))
            lst.Items(lst.Items.Count - 1).BackColor = backgroundColor
            lst.Items(lst.Items.Count - 1).ForeColor = foregroundColor
        End If

        lst.EndUpdate()

    End Sub

    Public Sub AllocDisplacementParameters(Optional ByVal m As Model = Nothing)
        Alloc(SpringResponseParameterId.Elongation, , m)
    End Sub
    Public Sub AllocForceParameters(Optional ByVal m As Model = Nothing)
        Alloc(SpringResponseParameterId.Strength, , m)
    End Sub

    Public Sub AllocStateParameters(Optional ByVal m As Model = Nothing)
        Alloc(SpringResponseParameterId.State, , m)
    End Sub

    Public Overridable Sub AllocExtraParameters()
    End Sub
    ''' <summary>
    ''' The Add methods append at the list's next entry, so the matching Alloc call must have run
    ''' first. The spring argument is not used.
    ''' </summary>
    Public Sub AddDisplacementParameters(ByVal SpringObject As Spring, ByVal disp As Single)
        Call Elongation.Add(disp)
    End Sub
    Public Sub AddForceParameters(ByVal SpringObject As Spring, ByVal force As Single)
        Call Strength.Add(force)
    End Sub
    Public Sub AddStateParameters(ByVal SpringObject As Spring, ByVal st As Integer)
        Call State.Add(CType(st, SpringState))
    End Sub
    Public Sub AddStateParameters(ByVal SpringObject As Spring, ByVal st As Single)
        Call State.Add(CType(st, SpringState))
    End Sub

    Public Overrides Function GetDataListFromID(ByVal id As Integer, ByVal subid As Integer) As DataList
        Dim answer As DataList

        Select Case CType(id, SpringResponseParameterId)

            Case SpringResponseParameterId.Elongation
                answer = Elongation

            Case SpringResponseParameterId.Strength
                answer = Strength

            Case SpringResponseParameterId.State
                answer = State

            Case Else
                ' An unknown id raises runtime error 200 instead of returning a list.
                Error 200

        End Select

        Return answer

    End Function

    ''' <summary>
    ''' These casts throw if the object is not of the requested subclass.
    ''' </summary>
    Public Function GetAsLinearElastic() As SpringResponseLinearElastic
        Return CType(Me, SpringResponseLinearElastic)
    End Function

    Public Function GetAsElastoPlastic() As SpringResponseElastoPlastic
        Return CType(Me, SpringResponseElastoPlastic)
    End Function

    Public Function GetAsCoulomb() As SpringResponseCoulomb
        Return CType(Me, SpringResponseCoulomb)
    End Function

    ''' <summary>
    ''' Params slots read by these accessors: 0 for GetUrt, 1 for GetUrc, 2 for GetFyt, 3 for GetFyc
    ''' and 4 for GetK. When Params is Nothing or too short for the slot, the accessor returns 0.
    ''' </summary>
    Public Overridable Function GetFyt() As Single
        If Params Is Nothing OrElse Params.NumOfData <= 2 Then
            Return 0
        Else
            Return Params.NumericList(2)
        End If
    End Function

    ''' <summary>
    ''' Divides the yield value by the stiffness from GetK, returning 0 when the stiffness is zero.
    ''' For example, Fyt = 100 and K = 50 give 2.
    ''' </summary>
    Public Overridable Function GetUyt() As Single
        If GetK() = 0 Then
            Return 0
        Else
            Return GetFyt() / GetK()
        End If
    End Function

    Public Overridable Function GetUyc() As Single
        If GetK() = 0 Then
            Return 0
        Else
            Return GetFyc() / GetK()
        End If
    End Function

    Public Overridable Function GetFyc() As Single
        If Params Is Nothing OrElse Params.NumOfData <= 3 Then
            Return 0
        Else
            Return Params.NumericList(3)
        End If
    End Function

    Public Overridable Function GetK() As Single
        If Params Is Nothing OrElse Params.NumOfData <= 4 Then
            Return 0
        Else
            Return Params.NumericList(4)
        End If
    End Function

    Public Overridable Function GetUrt() As Single
        If Params Is Nothing OrElse Params.NumOfData <= 0 Then
            Return 0
        Else
            Return Params.NumericList(0)
        End If
    End Function

    Public Overridable Function GetUrc() As Single
        If Params Is Nothing OrElse Params.NumOfData <= 1 Then
            Return 0
        Else
            Return Params.NumericList(1)
        End If
    End Function

    ''' <summary>
    ''' Linear estimate K times U; for example, K = 50 and U = 0.02 give 1.
    ''' </summary>
    Public Overridable Function GetTrialN(ByVal U As Single) As Single
        Return GetK() * U
    End Function

    ''' <summary>
    ''' Reads slot 2 of Params, the same slot GetFyt reads.
    ''' </summary>
    Public Function GetNSpringCoulomb() As Single
        If Params Is Nothing Then
            Return 0
        Else
            Return Params.NumericList(2)
        End If
    End Function

    ''' <summary>
    ''' Builds displacement and force point lists of equal length. ascMin and ascMax are passed by
    ''' value, so any widening stays local. Example: Urc = -3, Uyc = -1, Fyc = -50, Uyt = 1, Fyt =
    ''' 50 and Urt = 3 give u = -3.6, -3, -1, 1, 3, 3.6 and f = 0, -50, -50, 50, 50, 0.
    ''' </summary>
    Public Sub getBackBoneCurve(ByRef u_BB As NumericList, ByRef f_BB As NumericList, ByVal ascMin As Double, ByVal ascMax As Double)

        u_BB = New NumericList(4, False)
        f_BB = New NumericList(4, False)
        ' A GetUrc at or below -10^15 means no compressive limit. The curve then starts with a
        ' single point carrying GetFyc at ascMin, moved to 10 times GetUyc if that is smaller.
        If Me.GetUrc <= -10 ^ 15 Then
            ascMin = Math.Min(ascMin, 10 * Me.GetUyc)
            u_BB.Add(CSng(ascMin))
            f_BB.Add(Me.GetFyc)
        Else
            u_BB.Add(CSng(1.2 * Me.GetUrc))
            u_BB.Add(Me.GetUrc)
            f_BB.Add(0)
            f_BB.Add(Me.GetFyc)
        End If

        u_BB.Add(Me.GetUyc)
        u_BB.Add(Me.GetUyt)
        f_BB.Add(Me.GetFyc)
        f_BB.Add(Me.GetFyt)
        ' Mirrors the compressive side. In the unbounded case the curve ends at ascMax, moved to
        ' -10 times GetUyc if that is larger.
        If Me.GetUrt >= 10 ^ 15 Then
            ascMax = Math.Max(ascMax, -10 * Me.GetUyc)
            u_BB.Add(CSng(ascMax))
            f_BB.Add(Me.GetFyt)
        Else
            u_BB.Add(Me.GetUrt)
            u_BB.Add(CSng(1.2 * Me.GetUrt))
            f_BB.Add(Me.GetFyt)
            f_BB.Add(0)
        End If

    End Sub

End Class
