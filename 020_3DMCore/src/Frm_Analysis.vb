Imports System.Windows.Forms
Imports BaseLyr.Di
Imports Res3dm

Partial Public Class Frm_Analysis
    Private ICAnalysis As Analysis
    Private Model As Model
    Private TypeList As ArrayList
    Private PreviousAnalysis As Boolean   'user defined only (no backups)....previous Reduction has to be checked
    Private TheseRes As FormResource

    Public Sub New(ByVal m As Model)
        InitializeComponent()
        Model = m
        ICAnalysis = Nothing

    End Sub


    Private Sub GetResources()
        TheseRes = New Res3dm.Frm_Analysis
        Me.Text = ResourceUtils.GetTitle("Analysis")
        Me.GroupBox2.Text = ResourceUtils.GetTitle("AnalysisTypes")
        Me.Button1.Text = ResourceUtils.GetButton("Cancel")
        Me.Button2.Text = ResourceUtils.GetButton("OK")
        Me.GroupBox1.Text = ResourceUtils.GetTitle("ReductionName")

        Me.GroupBox4.Text = ResourceUtils.GetTitle("InitialState")

    End Sub


    Public Sub BuildLBox()

        With LBox_AnalysisType.Items
            Dim k As Integer
            k = Analysis.AnalysisTypes.MODSPEC
            .Add(TypeList.Item(k))
            k = Analysis.AnalysisTypes.MODALBUCK
            .Add(TypeList.Item(k))
            k = Analysis.AnalysisTypes.MODRESPSPEC
            .Add(TypeList.Item(k))
        End With
        ' Selects the first entry, which is MODSPEC.
        LBox_AnalysisType.SetSelected(0, True)

        'Initial State
        LBox_initialState.Items.AddRange(TheseRes.GetInitialState)
        ' Needs at least two entries from GetInitialState; with fewer, setting this index throws.
        LBox_initialState.SelectedIndex = 1
    End Sub

    Public Function SetValData() As Boolean

    End Function

    ''' <summary>
    ''' Offers a free "MODE_" id and then opens the dialog modally. When the first name is taken,
    ''' it counts up from the number of analyses + 1: with 3 analyses and MODE_4 taken, it proposes
    ''' MODE_5. The loop only ends once no analysis has the name.
    ''' </summary>
    Public Sub NewAnalysis()
        Dim valido1 As Boolean
        Dim n As Integer
        valido1 = Model.Finder.FindAnalysis("MODE_") Is Nothing
        If valido1 Then
            Me.TxtBx_ID.Text = "MODE_" & Model.Elements.Analyses.Count.ToString
        Else
            n = Model.Elements.Analyses.Count
            Do
                n = n + 1
                valido1 = Model.Finder.FindAnalysis("MODE_" & n.ToString) Is Nothing
            Loop Until valido1
            TxtBx_ID.Text = "MODE_" & n.ToString
        End If
        Me.ShowDialog()
    End Sub

#Disable Warning BC42105 ' Not all code paths return a value
    ''' <summary>
    ''' The result is an index into TypeList, which BuildLBox reads by AnalysisTypes value, so it
    ''' compares directly with those values. With nothing selected it returns 0.
    ''' </summary>
    Private Function GetCurrentType() As Integer
#Enable Warning BC42105 ' Not all code paths return a value

        If Me.LBox_AnalysisType.SelectedItem Is Nothing Then Exit Function
        Return TypeList.IndexOf(Me.LBox_AnalysisType.SelectedItem)

    End Function

    Public Sub ModSpec()

        Dim s, fromId As String
        Dim from As Integer
        Dim mx As Integer, t As Integer
        s = TxtBx_ID.Text

        If PreviousAnalysis Then     'analysis from another model
            from = Model.Finder.FindAnalysis(TxtBx_ID.Text).ICType
            fromId = Model.Elements.Analyses.Count
        Else
            ' The initial state is the one picked in the list; no analysis of this model gives it.
            from = LBox_initialState.SelectedIndex
            fromId = ""
        End If
        t = GetCurrentType()
        ' Implicit conversion from text; empty or non-numeric input throws here.
        mx = TxtBx_nsteps.Text
        If t = Analysis.AnalysisTypes.MODRESPSPEC Then
            ' For MODRESPSPEC only, a zero subcycle count becomes 2.
            If mx = 0 Then mx = 2
        End If
        ' A modal analysis of mx modes (subcycles), not yet run, named as entered.
        Model.Elements.AddModesAn(s, fromId, 0, mx, Analysis.anNotExec, Nothing).ICType = from
        Model.RigeneraTutto()
    End Sub

    Private Sub Frm_Model_Analysis_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        GetResources()
        BuildLBox()

    End Sub

    Private Sub Form_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        BuildLBox()
        NewAnalysis()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim res As Boolean
        res = SetValData()      'recupera valori scelti in GUI
        ModSpec()
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub TxtBx_ID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBx_ID.TextChanged

    End Sub

  
End Class
