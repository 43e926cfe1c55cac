''' <summary>
''' A control that stacks one analysis bar over three event bars for the panel, frame and general
''' event groups. It re-raises their step-selection, context-menu and capacity events to its host.
''' Prepare must run before use: it stores the model and form and prepares the analysis bar, then
''' the event bars, then registers them with it. AddCapacity passes markers through to the analysis
''' bar, and painting refreshes all four bars.
''' </summary>
Public Class cEventSequencer
    Public model As Model
    Public frmEvent As Form
    Public Event StepSelected()
    Public Event ContextMenu()
    Public Event CapacityChanged()

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        InitDictionary()

    End Sub
    ''' <summary>
    ''' Label texts are looked up in the language dictionary under this control's name and each
    ''' label's name.
    ''' </summary>
    Private Sub InitDictionary()
        Label1.Text = lang3dm.Language.GetFromDictionary("cEventSequencer", "Label1", "Text", "Controls")
        Label2.Text = lang3dm.Language.GetFromDictionary("cEventSequencer", "Label2", "Text", "Controls")
        Label3.Text = lang3dm.Language.GetFromDictionary("cEventSequencer", "Label3", "Text", "Controls")

    End Sub

    Public Sub Prepare(ByVal m As Model, ByVal aus As AUStatic, ByVal frm_ As Form)
        model = m
        frmEvent = frm_
        ' Runs first because each event bar's Prepare copies nSteps and nStepsView from the
        ' analysis bar.
        CAnalysisBar1.Prepare(aus, frmEvent)
        CEventsBar1.Prepare(CAnalysisBar1, EventRecord.EventGroupEnum.Panel)
        CEventsBar2.Prepare(CAnalysisBar1, EventRecord.EventGroupEnum.Frame)
        CEventsBar3.Prepare(CAnalysisBar1, EventRecord.EventGroupEnum.General)
        CAnalysisBar1.AddBar(CEventsBar1)
        CAnalysisBar1.AddBar(CEventsBar2)
        CAnalysisBar1.AddBar(CEventsBar3)
    End Sub
    Public Function GetCAnalysisBar1() As cAnalysisBar
        Return CAnalysisBar1
    End Function
    Public Function GetCAnalysisBar1PPictureBox1() As PictureBox
        Return CAnalysisBar1.PictureBox1
    End Function


    Private Sub CAnalysisBar1_CapacityChanged() Handles CAnalysisBar1.CapacityChanged
        RaiseEvent CapacityChanged()
    End Sub
    ''' <summary>
    ''' One handler serves the analysis bar and all three event bars, so a step picked in any of
    ''' them reaches the host as one StepSelected event.
    ''' </summary>
    Private Sub CAnalysisBar1_StepSelected() Handles CAnalysisBar1.StepSelected, CEventsBar1.StepSelected, CEventsBar2.StepSelected, CEventsBar3.StepSelected
        RaiseEvent StepSelected()
    End Sub
    Private Sub CAnalysisBar1ContextMenu() Handles CAnalysisBar1.ContextMenu
        RaiseEvent ContextMenu()
    End Sub
    Public Sub AddCapacity(ByVal nstep As Integer, ByVal text As String, ByVal color As Color,
                           ByVal als As AnalysisLimitStateStep)

        CAnalysisBar1.AddCapacity(nstep, text, color, als)

    End Sub
    Public Sub AddCapacity(ByVal nstep As Integer, ByVal text As String, ByVal color As Color,
                           ByVal ls As LimitState)

        CAnalysisBar1.AddCapacity(nstep, text, color, ls)

    End Sub

    ''' <summary>
    ''' Repainting the sequencer forces each child bar to repaint as well.
    ''' </summary>
    Private Sub cEventSequencer_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

        CAnalysisBar1.Refresh()
        CEventsBar1.Refresh()
        CEventsBar2.Refresh()
        CEventsBar3.Refresh()

    End Sub

End Class
