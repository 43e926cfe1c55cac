' Shows the outcome of the static analyses run on a model, either for a whole model or for a
' single analysis unit. Prepare must be called first, with a model or with one AUStatic. The model
' overload fills ListBox1 with a summary entry followed by each analysis unit that ran in this
' session. Selecting an entry switches the form between the per-unit view (ShowAUS) and the
' summary counts (ShowReport). Both views turn solver end codes into messages and suggestion
' values through UtilModel.EndCodeMessage, and those suggestions decide which hint links and
' labels appear.
Imports RnD = _3DMCore

Public Class frmAnalysisDetails

    Inherits ThemeManagementUI.FormBase

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Call InitDictionary()
    End Sub

    ''' <summary>
    ''' Sets every caption from the language dictionary, keyed by form name, control name and
    ''' property, so the form shows the user's language before Prepare runs.
    ''' </summary>
    Private Sub InitDictionary()
        Me.Button1.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "Button1", "Text", "Controls")
        Me.GroupBox1.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "GroupBox1", "Text", "Controls")
        Me.GroupBox2.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "GroupBox2", "Text", "Controls")
        Me.GroupBox3.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "GroupBox3", "Text", "Controls")
        Me.Label1.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "Label1", "Text", "Controls")
        Me.Label10.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "Label10", "Text", "Controls")
        Me.Label11.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "Label11", "Text", "Controls")
        Me.Label12.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "Label12", "Text", "Controls")
        Me.Label13.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "Label13", "Text", "Controls")
        Me.Label14.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "Label14", "Text", "Controls")
        Me.Label15.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "Label15", "Text", "Controls")
        Me.Label16.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "Label16", "Text", "Controls")
        Me.Label17.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "Label17", "Text", "Controls")
        Me.Label2.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "Label2", "Text", "Controls")
        Me.Label3.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "Label3", "Text", "Controls")
        Me.Label4.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "Label4", "Text", "Controls")
        Me.Label5.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "Label5", "Text", "Controls")
        Me.Label6.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "Label6", "Text", "Controls")
        Me.Label7.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "Label7", "Text", "Controls")
        Me.Label8.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "Label8", "Text", "Controls")
        Me.Label9.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "Label9", "Text", "Controls")
        Me.LinkLabel1.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "LinkLabel1", "Text", "Controls")
        Me.LinkLabel2.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "LinkLabel2", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "Text", "Text", "Controls")
    End Sub

    ''' <summary>
    ''' Set only by the model overload of Prepare. ShowReport reads it, so the summary view needs
    ''' that overload to have been used.
    ''' </summary>
    Dim currentModel As Model

    ''' <summary>
    ''' The first list entry is a plain string, not an AUStatic, and the selection handler treats
    ''' any non-AUStatic item as the summary entry.
    ''' </summary>
    Public Sub Prepare(ByVal m As Model)
        Me.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "frmAnalysisDetails_Msg001")
        Me.currentModel = m
        Me.ListBox1.Items.Add(lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "frmAnalysisDetails_Msg002"))
        For Each aus As AUStatic In Me.currentModel.Elements.AUStatics
            ' A unit is listed if it ran now or if its force analysis ran now. ShowReport uses the
            ' same test, so its counts match the units in this list.
            If aus.ExecutedNow Or (Not aus.ForceAnalysis Is Nothing AndAlso aus.ForceAnalysis.ExecutedNow) Then
                Me.ListBox1.Items.Add(aus)
            End If
        Next
        ' Going from no selection to index 0 raises SelectedIndexChanged, which also routes to
        ' ShowReport.
        Me.ListBox1.SelectedIndex = 0
        Call ShowReport()
    End Sub
    ''' <summary>
    ''' Single-unit mode: the list holds only this unit and currentModel stays unset. The title is
    ''' the dictionary text with the unit name appended.
    ''' </summary>
    Public Sub Prepare(ByVal AUStatic As AUStatic)
        Me.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "frmAnalysisDetails_Msg003") & AUStatic.Name
        Me.ListBox1.Items.Add(AUStatic)
        Call ShowAUS(AUStatic)
    End Sub
    ''' <summary>
    ''' Collapsing Panel1 makes SplitContainer1 show only Panel2, the per-unit side. ShowReport
    ''' collapses the opposite panel, so the two views swap.
    ''' </summary>
    Private Sub ShowAUS(ByVal AUStatic As AUStatic)
        Me.Label3.Text = AUStatic.Name
        Me.SplitContainer1.Panel1Collapsed = True
        ' Solver messages are shown only for the HP_Completed and HP_Null states. Any other state
        ' gets fixed texts, and the suggestion panel is hidden.
        If AUStatic.CurrentState = RnD.States.HP_Completed Or AUStatic.CurrentState = RnD.States.HP_Null Then
            Dim forceMsg As String
            forceMsg = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "frmAnalysisDetails_Msg004")
            ' Stays at the enum's default value when there is no force analysis. Otherwise it is
            ' read back after EndCodeMessage as that analysis's suggestion.
            Dim fa_smtrc As Analysis.SolverEndCodeSuggestionEnum
            If Not AUStatic.ForceAnalysis Is Nothing Then
                forceMsg = UtilModel.EndCodeMessage(AUStatic.ForceAnalysis.SolverEndCode, False, fa_smtrc)
                ' For a force analysis, the multimodal information is appended after the end-code
                ' message.
                forceMsg = forceMsg & AUStatic.GetMultimodalInfo
            End If
            Me.Label1.Text = forceMsg
            Dim DisplaceMsg As String
            DisplaceMsg = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "frmAnalysisDetails_Msg005")
            Dim da_smtrc As Analysis.SolverEndCodeSuggestionEnum
            If Not AUStatic.DisplacementAnalysis Is Nothing Then
                DisplaceMsg = UtilModel.EndCodeMessage(AUStatic.DisplacementAnalysis.SolverEndCode, True, da_smtrc)
            End If
            Me.Label2.Text = DisplaceMsg
            ' Each hint control appears if either analysis gave its suggestion. For example, a
            ' force result asking for different analysis options shows LinkLabel1 even when the
            ' displacement analysis has no suggestion.
            If fa_smtrc = Analysis.SolverEndCodeSuggestionEnum.ModifyAnalysisOptions Or da_smtrc = Analysis.SolverEndCodeSuggestionEnum.ModifyAnalysisOptions Then
                Me.LinkLabel1.Visible = True
            Else
                Me.LinkLabel1.Visible = False
            End If
            If fa_smtrc = Analysis.SolverEndCodeSuggestionEnum.ModifyUltimateLimitState Or da_smtrc = Analysis.SolverEndCodeSuggestionEnum.ModifyUltimateLimitState Then
                Me.LinkLabel2.Visible = True
            Else
                Me.LinkLabel2.Visible = False
            End If
            If fa_smtrc = Analysis.SolverEndCodeSuggestionEnum.CheckTheModel Or da_smtrc = Analysis.SolverEndCodeSuggestionEnum.CheckTheModel Then
                Me.Label5.Visible = True
            Else
                Me.Label5.Visible = False
            End If
            ' Only when both analyses report NoSuggestion does Panel2 collapse. Any suggestion
            ' from either one collapses Panel1 instead.
            If fa_smtrc = Analysis.SolverEndCodeSuggestionEnum.NoSuggestion And da_smtrc = Analysis.SolverEndCodeSuggestionEnum.NoSuggestion Then
                Me.SplitContainer2.Panel2Collapsed = True
            Else
                Me.SplitContainer2.Panel1Collapsed = True
            End If
        Else
            Me.Label1.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "frmAnalysisDetails_Msg006")
            Me.Label2.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "frmAnalysisDetails_Msg007")
            Me.SplitContainer2.Panel2Collapsed = True
        End If

    End Sub
    ''' <summary>
    ''' Builds the summary from currentModel: how many units ran, and how many of them fall into
    ''' each suggestion category.
    ''' </summary>
    Private Sub ShowReport()

        Me.Label3.Text = lang3dm.Language.GetFromDictionary("frmAnalysisDetails", "frmAnalysisDetails_Msg008")

        ' Collapsing Panel2 leaves the summary side of SplitContainer1 visible.
        Me.SplitContainer1.Panel2Collapsed = True

        'conteggio degli AUS
        Dim NC As Integer = 0
        For Each AUStatic As AUStatic In Me.currentModel.Elements.AUStatics
            If AUStatic.ExecutedNow Or (Not AUStatic.ForceAnalysis Is Nothing AndAlso AUStatic.ForceAnalysis.ExecutedNow) Then
                NC = NC + 1
            End If
        Next
        ' Str puts a leading space before non-negative numbers, and Trim removes it.
        Me.Label9.Text = Trim(Str(NC))

        'conteggio delle analisi interrotte
        Dim NRFA As Integer = 0
        Dim NRLSA As Integer = 0
        Dim NRSDA As Integer = 0
        ' The same filter as the count above, so each category count is a subset of NC.
        For Each AUStatic As AUStatic In Me.currentModel.Elements.AUStatics
            If AUStatic.ExecutedNow Or (Not AUStatic.ForceAnalysis Is Nothing AndAlso AUStatic.ForceAnalysis.ExecutedNow) Then
                Dim fa_smtrc As Analysis.SolverEndCodeSuggestionEnum = Analysis.SolverEndCodeSuggestionEnum.NoSuggestion
                Dim da_smtrc As Analysis.SolverEndCodeSuggestionEnum = Analysis.SolverEndCodeSuggestionEnum.NoSuggestion
                ' The displacement analysis takes precedence when it ran now. The force analysis
                ' is consulted only if it did not.
                If Not AUStatic.DisplacementAnalysis Is Nothing AndAlso AUStatic.DisplacementAnalysis.ExecutedNow Then
                    Dim s As String = UtilModel.EndCodeMessage(AUStatic.DisplacementAnalysis.SolverEndCode, False, fa_smtrc)
                ElseIf Not AUStatic.ForceAnalysis Is Nothing AndAlso AUStatic.ForceAnalysis.ExecutedNow Then
                    Dim s As String = UtilModel.EndCodeMessage(AUStatic.ForceAnalysis.SolverEndCode, False, fa_smtrc)
                End If
                If fa_smtrc = Analysis.SolverEndCodeSuggestionEnum.ModifyAnalysisOptions Or da_smtrc = Analysis.SolverEndCodeSuggestionEnum.ModifyAnalysisOptions Then
                    NRFA = NRFA + 1
                End If
                If fa_smtrc = Analysis.SolverEndCodeSuggestionEnum.ModifyUltimateLimitState Or da_smtrc = Analysis.SolverEndCodeSuggestionEnum.ModifyUltimateLimitState Then
                    NRLSA = NRLSA + 1
                End If
                If fa_smtrc = Analysis.SolverEndCodeSuggestionEnum.CheckTheModel Or da_smtrc = Analysis.SolverEndCodeSuggestionEnum.CheckTheModel Then
                    NRSDA = NRSDA + 1
                End If
            End If
        Next

        Me.Label10.Text = CStr(NRFA)
        Me.Label11.Text = CStr(NRLSA)
        Me.Label12.Text = CStr(NRSDA)
        ' The remainder is shown as units with no flagged suggestion. For example, NC=5, NRFA=1,
        ' NRLSA=1, NRSDA=0 gives 5-(1+1+0)=3.
        Me.Label16.Text = CStr(NC - (NRFA + NRLSA + NRSDA))

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Disposing closes the form and releases its controls.
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' An AUStatic item opens its detail view. Any other non-null item is the summary string and
    ''' redraws the counts.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If Me.ListBox1.SelectedItem IsNot Nothing Then
            If TypeOf Me.ListBox1.SelectedItem Is AUStatic Then
                Dim AUS As AUStatic = CType(Me.ListBox1.SelectedItem, AUStatic)
                Call ShowAUS(AUS)
            Else
                Call ShowReport()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the analysis options for the selected unit as a modal dialog owned by this form. The
    ''' dialog is disposed once it returns.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim fao As New frmAnalysisOptions
        ' With nothing selected, index 0 is chosen before the selected item is read.
        If Me.ListBox1.SelectedItem Is Nothing Then Me.ListBox1.SelectedIndex = 0
        fao.Prepare(CType(Me.ListBox1.SelectedItem, AUStatic), Nothing)
        fao.ShowDialog(Me)
        fao.Dispose()
    End Sub
End Class
