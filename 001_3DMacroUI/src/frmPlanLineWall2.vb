Imports BaseLyr.UtilBase
Imports _3DMCore

''' <summary>
'''  Visualizzatore prospetto con possibilità di zoom
''' </summary>
Public Class frmPlanLineWall2
    Inherits ThemeManagementUI.FormBase

    'trace di cui mostrare il prospetto
    Public CurrentPlanLine As Trace


    'Proprietà per mantenere gli stati del controllo
    Private ZoomFactor As Single = 1
    Private PanX As Single = 0
    Private PanY As Single = 0
    Private TranslationX As Single = 0
    Private TranslationY As Single = 0

    'Insieme delle fasce dei cantieri con stato di visibilità impostata
    Private Strips As StripCollection

    'Strip con mouse sopra
    Private HighlightedStrip As Strip

    'insieme delle fasce selezionate
    Private SelectedStrips As StripCollection

    'Oggetto Pen utilizzato per disegnare le fasce selezionate/highlighted
    Private PenLink As Pen

    ''' <summary> Inizializza la form </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Runs after InitializeComponent so the localized texts replace the designer texts.
        InitDictionary()


        ' usato per aggiungere le linee ed avere uno stato iniziale vuoto
        ShowNone()
        HighlightedStrip = Nothing
        SelectedStrips = New StripCollection

        PenLink = New Pen(Color.Black, 6)


        Dim ctrl As System.Windows.Forms.Control = Me
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(ctrl, False, False)

    End Sub

    'Init dei testi nella lingua corrende
    Private Sub InitDictionary()
        Me.GestisciAutomaticamenteToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmPlanLineWall", "GestisciAutomaticamenteToolStripMenuItem", "Text", "Controls")
        Me.RaggruppaSelezionateToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmPlanLineWall", "RaggruppaSelezionateToolStripMenuItem", "Text", "Controls")
        Me.RaggruppaTuttoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmPlanLineWall", "RaggruppaTuttoToolStripMenuItem", "Text", "Controls")
        Me.SeparaSelezionateToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmPlanLineWall", "SeparaSelezionateToolStripMenuItem", "Text", "Controls")
        Me.SeparaTutteToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmPlanLineWall", "SeparaTutteToolStripMenuItem", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmPlanLineWall", "Text", "Text", "Controls")
        Me.ToolStripButton1.Text = lang3dm.Language.GetFromDictionary("frmPlanLineWall", "ToolStripButton1", "Text", "Controls")
        Me.ToolStripButton2.Text = lang3dm.Language.GetFromDictionary("frmPlanLineWall", "ToolStripButton2", "Text", "Controls")
        Me.ToolStripButton3.Text = lang3dm.Language.GetFromDictionary("frmPlanLineWall", "ToolStripButton3", "Text", "Controls")
        Me.ToolStripDropDownButton1.Text = lang3dm.Language.GetFromDictionary("frmPlanLineWall", "ToolStripDropDownButton1", "Text", "Controls")

    End Sub

    ''' <summary> Disconnette dal curren trace e azzera tutto (per usar funzionelita AddLine) </summary>
    ''' <remarks></remarks>
    Public Sub ShowNone()
        Dim s As String
        s = lang3dm.Language.GetFromDictionary("frmPlanLineWall", "frmPlanLineWall_Msg001")
        ToolStripStatusLabel1.Text = s
        CurrentPlanLine = Nothing
        PictureBox1.Invalidate()
        Refresh()
    End Sub

    ''' <summary> Mostra il prospetto del tracciato corrente </summary>
    ''' <param name="tr">tracciato corrente</param>
    ''' <remarks></remarks>
    Public Sub ShowPlanLine(tr As Trace)
        If tr IsNot Nothing Then Me.Text = lang3dm.Language.GetFromDictionary("frmPlanLineWall", "frmPlanLineWall_Msg002") & Trim(Str(tr.wall.Id))
        CurrentPlanLine = tr
        If CurrentPlanLine Is Nothing Then
            ToolStripStatusLabel1.Text = lang3dm.Language.GetFromDictionary("frmPlanLineWall", "frmPlanLineWall_Msg003")
        End If

        ' A new collection on every call, so it stays empty when there is no trace or the add-on
        ' is off.
        Strips = New StripCollection
        ' Whenever a trace is given, Owner must be a frmPlanBuilder2, or the cast throws; AndAlso
        ' skips the cast when there is no trace.
        If CurrentPlanLine IsNot Nothing AndAlso CType(Me.Owner, frmPlanBuilder2).UserInfo.OutOfPlaneAddOn Then
            'Se la gestione multifascia è abilitata, costruisce l'insieme delle fasce di competenza del tracciato corrente 
            '(recupera le fasce dei cantieri visibili dall'insieme strips della model corrente)
            If CurrentPlanLine.model.Strips IsNot Nothing Then
                For Each str As Strip In CurrentPlanLine.model.Strips
                    ' Strips without traces are skipped, which keeps the index 0 below valid.
                    If str.Traces IsNot Nothing AndAlso str.Traces.Count > 0 Then
                        ' A strip belongs to this wall if its first trace's wall is the same
                        ' object.
                        If str.Traces.TraceCollection(0).wall Is CurrentPlanLine.wall Then
                            Strips.Add(str)
                        End If
                    End If
                Next
            End If
        End If
        ZoomAll()

    End Sub

    ''' <summary>Adatta il livello di zoom per far vedere tutto il disegno (su corrente Trace)</summary>
    ''' <remarks></remarks>
    Public Sub ZoomAll()
        Dim xmin As Single, xmax As Single, ymin As Single, ymax As Single
        Dim IsFirst As Boolean
        Dim dxGr As Single, dyGr As Single

        ' With no trace, zoom and translation keep their previous values.
        If CurrentPlanLine Is Nothing Then Exit Sub


        IsFirst = True

        ' Bounds cover every trace of the wall, not only the current one.
        For Each tr As Trace In CurrentPlanLine.wall.Traces
            'itera facce e regioni
            For Each r As TDBGeometryRegion In tr.Regions

                ' The first region seeds the bounds, so no sentinel start values are needed.
                If IsFirst Then
                    xmin = r.UpLeft.x
                    xmax = r.UpRight.x
                    ymin = r.DownLeft.y
                    ymax = r.UpLeft.y
                    IsFirst = False
                Else
                    xmin = Min(r.UpLeft.x, xmin)
                    xmax = Max(r.UpRight.x, xmax)
                    ymin = Min(r.DownLeft.y, ymin)
                    ymax = Max(r.UpLeft.y, ymax)

                End If
            Next

        Next

        ' The 0.85 leaves a 15% margin, and the smaller axis ratio wins so both spans fit: 600x400
        ' pixels over a 10x5 span gives min(60, 80) * 0.85 = 51.
        ZoomFactor = 0.85 * Min(PictureBox1.ClientRectangle.Width / (xmax - xmin), PictureBox1.ClientRectangle.Height / (ymax - ymin))

        dxGr = xmax - xmin
        dyGr = ymax - ymin


        ' Centers the drawing by splitting the unused space in half: xmin 2, span 10, zoom 51 and
        ' width 600 give -102 + (600 - 510) / 2 = -57.
        TranslationX = -xmin * ZoomFactor + (PictureBox1.ClientRectangle.Width - dxGr * ZoomFactor) * 0.5F
        ' Uses +ymin where X uses -xmin, so the vertical offset has the opposite sign from the
        ' horizontal one.
        TranslationY = ymin * ZoomFactor + (PictureBox1.ClientRectangle.Height - dyGr * ZoomFactor) * 0.5F


        ' makes the call to Paint
        Me.Refresh()

    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        ' Dispose rather than Hide, so this instance cannot be shown again.
        Me.Dispose()
    End Sub


End Class
