' Builds the section editor form, gives every menu item a caption from the language dictionary,
' and turns menu clicks into calls on the SBSection held in Section. The constructor creates
' Section before any handler can run, and every handler relies on it. Most handlers read numbers
' from menu item or tool strip text with Val, pass them to a Section method, and then call Refresh
' so the Paint handler redraws. Pan and zoom are not kept in fields. They live as text in menu
' items, which the mouse handlers write and the Paint handler reads back on each repaint. Save and
' load go through file dialogs, and the real work happens in their FileOk events.
Imports BaseLyr
Imports Microsoft.DirectX

Imports lang3dm
Imports System.Math
Imports Microsoft.VisualBasic.PowerPacks.Vs
Imports System.Windows.Forms.DataGridView
Imports System.Data.OleDb
Imports System.ComponentModel
Imports ThemeManagementUI


Partial Public Class frmSectionBuilder
    Inherits ThemeManagementUI.FormBase


    ''' <summary>
    ''' An exception from InitializeComponent is caught, logged and shown, and construction then
    ''' carries on. Section is still created and InitDictionary still runs.
    ''' </summary>
    Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        Try
            InitializeComponent()
        Catch ex As Exception
            ' The exception is logged first and then shown as its full ToString text, stack trace
            ' included, so the message box and the log hold the same detail.
            Logger.Log(ex)
            ShowMessage.ShowMsg(ex.ToString)
        End Try


        ' Aggiungere il codice di inizializzazione dopo la chiamata di InitializeComponent().
        Me.Section = New SBSection(Me)
        ' This must come after InitializeComponent, because it writes the Text of menu items that
        ' InitializeComponent creates.
        InitDictionary()
    End Sub

 

    ''' <summary>
    ''' Each caption is looked up by form name, control name, property name "Text" and category
    ''' "Controls". The control name is passed as a literal string, so renaming a control in the
    ''' designer also means changing its key here, or the lookup is done with the old name. The
    ''' block is in alphabetical order only for readability; the order of the assignments has no
    ''' effect.
    ''' </summary>
    Sub InitDictionary()
        With Me
            AggiungiRegioneToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "AggiungiRegioneToolStripMenuItem", "Text", "Controls")
            AggiungiRinforzoToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "AggiungiRinforzoToolStripMenuItem", "Text", "Controls")
            AggiungiSuLineaToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "AggiungiSuLineaToolStripMenuItem", "Text", "Controls")
            AggiungiTipoDiCalcestruzzoToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "AggiungiTipoDiCalcestruzzoToolStripMenuItem", "Text", "Controls")
            AggiungiTipoDiRinforzoToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "AggiungiTipoDiRinforzoToolStripMenuItem", "Text", "Controls")
            AggiungiToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "AggiungiToolStripMenuItem", "Text", "Controls")
            AggiungiToolStripMenuItem1.Text = Language.GetFromDictionary("frmSectionBuilder", "AggiungiToolStripMenuItem1", "Text", "Controls")
            AggiungiToolStripMenuItem10.Text = Language.GetFromDictionary("frmSectionBuilder", "AggiungiToolStripMenuItem10", "Text", "Controls")
            AggiungiToolStripMenuItem2.Text = Language.GetFromDictionary("frmSectionBuilder", "AggiungiToolStripMenuItem2", "Text", "Controls")
            AggiungiToolStripMenuItem3.Text = Language.GetFromDictionary("frmSectionBuilder", "AggiungiToolStripMenuItem3", "Text", "Controls")
            AggiungiToolStripMenuItem4.Text = Language.GetFromDictionary("frmSectionBuilder", "AggiungiToolStripMenuItem4", "Text", "Controls")
            AggiungiToolStripMenuItem5.Text = Language.GetFromDictionary("frmSectionBuilder", "AggiungiToolStripMenuItem5", "Text", "Controls")
            AggiungiToolStripMenuItem6.Text = Language.GetFromDictionary("frmSectionBuilder", "AggiungiToolStripMenuItem6", "Text", "Controls")
            AggiungiToolStripMenuItem7.Text = Language.GetFromDictionary("frmSectionBuilder", "AggiungiToolStripMenuItem7", "Text", "Controls")
            AggiungiToolStripMenuItem8.Text = Language.GetFromDictionary("frmSectionBuilder", "AggiungiToolStripMenuItem8", "Text", "Controls")
            AggiungiToolStripMenuItem9.Text = Language.GetFromDictionary("frmSectionBuilder", "AggiungiToolStripMenuItem9", "Text", "Controls")
            AnalizzaToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "AnalizzaToolStripMenuItem", "Text", "Controls")
            AnalizzaToolStripMenuItem1.Text = Language.GetFromDictionary("frmSectionBuilder", "AnalizzaToolStripMenuItem1", "Text", "Controls")
            AnalizzaToolStripMenuItem2.Text = Language.GetFromDictionary("frmSectionBuilder", "AnalizzaToolStripMenuItem2", "Text", "Controls")
            ArmaturaToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "ArmaturaToolStripMenuItem", "Text", "Controls")
            AzioniBarraDiArmaturaToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "AzioniBarraDiArmaturaToolStripMenuItem", "Text", "Controls")
            AzioniRegioneToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "AzioniRegioneToolStripMenuItem", "Text", "Controls")
            AzioniRinforzoToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "AzioniRinforzoToolStripMenuItem", "Text", "Controls")
            BToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "BToolStripMenuItem", "Text", "Controls")
            BToolStripMenuItem1.Text = Language.GetFromDictionary("frmSectionBuilder", "BToolStripMenuItem1", "Text", "Controls")
            CalcestruzzoToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "CalcestruzzoToolStripMenuItem", "Text", "Controls")
            CalcolaToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "CalcolaToolStripMenuItem", "Text", "Controls")
            CancellaSezioneToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "CancellaSezioneToolStripMenuItem", "Text", "Controls")
            CaratteristicheToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "CaratteristicheToolStripMenuItem", "Text", "Controls")
            CaricaToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "CaricaToolStripMenuItem", "Text", "Controls")
            ChiudiToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "ChiudiToolStripMenuItem", "Text", "Controls")
            ClasseToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "ClasseToolStripMenuItem", "Text", "Controls")
            ConvertiToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "ConvertiToolStripMenuItem", "Text", "Controls")
            CorrenteToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "CorrenteToolStripMenuItem", "Text", "Controls")
            CorrenteToolStripMenuItem1.Text = Language.GetFromDictionary("frmSectionBuilder", "CorrenteToolStripMenuItem1", "Text", "Controls")
            CorrenteToolStripMenuItem2.Text = Language.GetFromDictionary("frmSectionBuilder", "CorrenteToolStripMenuItem2", "Text", "Controls")
            DiametroToolStripMenuItem1.Text = Language.GetFromDictionary("frmSectionBuilder", "DiametroToolStripMenuItem1", "Text", "Controls")
            DominioMNToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "DominioMNToolStripMenuItem", "Text", "Controls")
            DuplicaToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "DuplicaToolStripMenuItem", "Text", "Controls")
            EliminaToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "EliminaToolStripMenuItem", "Text", "Controls")
            EliminaToolStripMenuItem1.Text = Language.GetFromDictionary("frmSectionBuilder", "EliminaToolStripMenuItem1", "Text", "Controls")
            EliminaToolStripMenuItem2.Text = Language.GetFromDictionary("frmSectionBuilder", "EliminaToolStripMenuItem2", "Text", "Controls")
            EliminaToolStripMenuItem3.Text = Language.GetFromDictionary("frmSectionBuilder", "EliminaToolStripMenuItem3", "Text", "Controls")
            EliminaToolStripMenuItem4.Text = Language.GetFromDictionary("frmSectionBuilder", "EliminaToolStripMenuItem4", "Text", "Controls")
            EliminaToolStripMenuItem5.Text = Language.GetFromDictionary("frmSectionBuilder", "EliminaToolStripMenuItem5", "Text", "Controls")
            EpsilonC0ToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "EpsilonC0ToolStripMenuItem", "Text", "Controls")
            EpsilonC1ToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "EpsilonC1ToolStripMenuItem", "Text", "Controls")
            FattoreDiScalaToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "FattoreDiScalaToolStripMenuItem", "Text", "Controls")
            FcdToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "FcdToolStripMenuItem", "Text", "Controls")
            FibreToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "FibreToolStripMenuItem", "Text", "Controls")
            FileToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "FileToolStripMenuItem", "Text", "Controls")
            GeometriaToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "GeometriaToolStripMenuItem", "Text", "Controls")
            GrigliaToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "GrigliaToolStripMenuItem", "Text", "Controls")
            HToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "HToolStripMenuItem", "Text", "Controls")
            HToolStripMenuItem1.Text = Language.GetFromDictionary("frmSectionBuilder", "HToolStripMenuItem1", "Text", "Controls")
            ImponiDeformataESforzoNormaleToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "ImponiDeformataESforzoNormaleToolStripMenuItem", "Text", "Controls")
            ImponiDeformataToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "ImponiDeformataToolStripMenuItem", "Text", "Controls")
            ImportaDaDXFToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "ImportaDaDXFToolStripMenuItem", "Text", "Controls")
            ImpostaTipoDiCalcestruzzoCorrenteToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "ImpostaTipoDiCalcestruzzoCorrenteToolStripMenuItem", "Text", "Controls")
            ImpostaToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "ImpostaToolStripMenuItem", "Text", "Controls")
            InfoSuToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "InfoSuToolStripMenuItem", "Text", "Controls")
            ModuloElasticoToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "ModuloElasticoToolStripMenuItem", "Text", "Controls")
            NomeToolStripMenuItem1.Text = Language.GetFromDictionary("frmSectionBuilder", "NomeToolStripMenuItem1", "Text", "Controls")
            NuovaSezioneToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "NuovaSezioneToolStripMenuItem", "Text", "Controls")
            OrigineXToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "OrigineXToolStripMenuItem", "Text", "Controls")
            OrigineYToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "OrigineYToolStripMenuItem", "Text", "Controls")
            PanXToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "PanXToolStripMenuItem", "Text", "Controls")
            PanYToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "PanYToolStripMenuItem", "Text", "Controls")
            PassoXToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "PassoXToolStripMenuItem", "Text", "Controls")
            PassoYToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "PassoYToolStripMenuItem", "Text", "Controls")
            PosizioneXToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "PosizioneXToolStripMenuItem", "Text", "Controls")
            PosizioneYToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "PosizioneYToolStripMenuItem", "Text", "Controls")
            ProprietàToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "ProprietàToolStripMenuItem", "Text", "Controls")
            ProprietàToolStripMenuItem1.Text = Language.GetFromDictionary("frmSectionBuilder", "ProprietàToolStripMenuItem1", "Text", "Controls")
            ProprietàToolStripMenuItem2.Text = Language.GetFromDictionary("frmSectionBuilder", "ProprietàToolStripMenuItem2", "Text", "Controls")
            RckToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "RckToolStripMenuItem", "Text", "Controls")
            RettangoloToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "RettangoloToolStripMenuItem", "Text", "Controls")
            RidisegnaToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "RidisegnaToolStripMenuItem", "Text", "Controls")
            ' RinforzoToolStripMenuItem's text is not only a caption.
            ' AggiungiToolStripMenuItem8_Click passes it to Section.AddFR, so until the user edits
            ' it, that call receives this localized string.
            RinforzoToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "RinforzoToolStripMenuItem", "Text", "Controls")
            SalvaSuFileToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "SalvaSuFileToolStripMenuItem", "Text", "Controls")
            SalvaToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "SalvaToolStripMenuItem", "Text", "Controls")
            SelezionaTipoDiAcciaioToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "SelezionaTipoDiAcciaioToolStripMenuItem", "Text", "Controls")
            SelezionaTipoDiCalcestruzzoToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "SelezionaTipoDiCalcestruzzoToolStripMenuItem", "Text", "Controls")
            SelezionaTipoDiRinforzoToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "SelezionaTipoDiRinforzoToolStripMenuItem", "Text", "Controls")
            SforzoNormaleFissatoToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "SforzoNormaleFissatoToolStripMenuItem", "Text", "Controls")
            ' Inside With Me, the bare .Text is the form's own caption. It uses the key "Text"
            ' instead of a control name.
            .Text = Language.GetFromDictionary("frmSectionBuilder", "Text", "Text", "Controls")
            TipoDiAcciaioToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "TipoDiAcciaioToolStripMenuItem", "Text", "Controls")
            TipoDiAcciaioToolStripMenuItem1.Text = Language.GetFromDictionary("frmSectionBuilder", "TipoDiAcciaioToolStripMenuItem1", "Text", "Controls")
            ToolStripMenuItem1.Text = Language.GetFromDictionary("frmSectionBuilder", "ToolStripMenuItem1", "Text", "Controls")
            ' These two tool strip text boxes get starting values from the dictionary too.
            ' ToolStripTextBox4 supplies the region name in AggiungiToolStripMenuItem2_Click, so
            ' its localized value becomes the default name of a new region.
            ToolStripTextBox11.Text = Language.GetFromDictionary("frmSectionBuilder", "ToolStripTextBox11", "Text", "Controls")
            ToolStripTextBox4.Text = Language.GetFromDictionary("frmSectionBuilder", "ToolStripTextBox4", "Text", "Controls")
            TToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "TToolStripMenuItem", "Text", "Controls")
            TuttoToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "TuttoToolStripMenuItem", "Text", "Controls")
            ValoreToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "ValoreToolStripMenuItem", "Text", "Controls")
            VerticeToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "VerticeToolStripMenuItem", "Text", "Controls")
            VisualizzaToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "VisualizzaToolStripMenuItem", "Text", "Controls")
            VisualizzaToolStripMenuItem1.Text = Language.GetFromDictionary("frmSectionBuilder", "VisualizzaToolStripMenuItem1", "Text", "Controls")
            VisualizzaToolStripMenuItem2.Text = Language.GetFromDictionary("frmSectionBuilder", "VisualizzaToolStripMenuItem2", "Text", "Controls")
            ZoomToolStripMenuItem.Text = Language.GetFromDictionary("frmSectionBuilder", "ZoomToolStripMenuItem", "Text", "Controls")


        End With
    End Sub


    ''' <summary>
    ''' Adds a region named with whatever is typed in ToolStripTextBox4. Refresh then repaints the
    ''' picture box at once through PictureBox1_Paint.
    ''' </summary>
    Private Sub AggiungiToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AggiungiToolStripMenuItem2.Click
        Section.AddRegion(ToolStripTextBox4.Text)
        Refresh()
    End Sub

    ''' <summary>
    ''' Adds a point to the currently selected region. Val returns 0 for empty or non-numeric text,
    ''' and it stops at the first character it cannot read, always taking a period as the decimal
    ''' mark. So "2,5" gives 2 and an empty box gives 0, and no error is raised.
    ''' </summary>
    Private Sub AggiungiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AggiungiToolStripMenuItem.Click
        Section.SelectedRegion.AddPoint(Val(ToolStripTextBox1.Text), Val(ToolStripTextBox5.Text))
        Refresh()
    End Sub

    ''' <summary>
    ''' Only a middle button press starts a pan. It records the anchor point from which MouseMove
    ''' measures the first delta.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Middle Then
            PanStartX = e.X
            PanStartY = e.Y
        End If
    End Sub

    ''' <summary>
    ''' e.Button must equal Middle exactly. If another button is held at the same time, the flags
    ''' differ and no pan happens.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        If e.Button = System.Windows.Forms.MouseButtons.Middle Then
            ' The delta is measured from the last handled position, not from the press point. The
            ' anchor is then moved to the current point so no distance is counted twice. Example:
            ' press at (100, 50), move to (110, 45): Pan(10, -5) runs and the anchor becomes (110,
            ' 45).
            Pan(e.X - PanStartX, e.Y - PanStartY)
            PanStartX = e.X
            PanStartY = e.Y
            ' A repaint on every move event keeps the drawing under the cursor while dragging.
            Refresh()
        End If
    End Sub

    ''' <summary>
    ''' The pan offset lives only in the two menu item texts, which the paint handler reads back.
    ''' Editing those fields by hand moves the view the same way dragging does. The offset
    ''' accumulates, so each call adds x and y to whatever is there. Str writes a period, so Val
    ''' reads the fraction back whatever the culture.
    ''' </summary>
    Private Sub Pan(ByVal x As Single, ByVal y As Single)
        PanXToolStripMenuItem.Text = Str(Val(PanXToolStripMenuItem.Text) + x)
        PanYToolStripMenuItem.Text = Str(Val(PanYToolStripMenuItem.Text) + y)

    End Sub

    ''' <summary>
    ''' Pan and zoom are read from the menu item texts on every paint, so a value typed into those
    ''' items applies at the next repaint.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Dim PanX As Single = Val(PanXToolStripMenuItem.Text)
        Dim PanY As Single = Val(PanYToolStripMenuItem.Text)
        Dim ZoomX As Single = Val(ZoomToolStripMenuItem.Text)


        ' Zero, a negative value, or text Val cannot read (which gives 0) would collapse or mirror
        ' the drawing. In that case zoom falls back to 1 and "1" is written back into the menu
        ' item so the shown value matches.
        If ZoomX <= 0 Then
            ZoomX = 1
            ZoomToolStripMenuItem.Text = 1
        End If


        ' Clearing the transform first makes each paint start from identity. Pan and zoom are
        ' therefore applied once, not stacked on a leftover matrix.
        e.Graphics.ResetTransform()

        ' With the default prepend order of GDI+ transforms, a point is scaled first and
        ' translated second. Pan is therefore in screen pixels and does not change with zoom.
        ' Example: zoom 2 and pan (10, 0) map section point (5, 0) to pixel (20, 0).
        e.Graphics.TranslateTransform(PanX, PanY)
        e.Graphics.ScaleTransform(ZoomX, ZoomX)

        ' Section draws into the transformed Graphics, so it works in its own coordinates and
        ' never sees the pan or zoom values.
        Section.Draw(e.Graphics, False, -1, False)


    End Sub
 
    ''' <summary>
    ''' Adds a rectangle to the selected region, passing the values of text boxes 6, 7, 8 and 9 in
    ''' that order. An empty box becomes 0.
    ''' </summary>
    Private Sub AggiungiToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AggiungiToolStripMenuItem3.Click
        Section.SelectedRegion.AddRectangle(Val(ToolStripTextBox6.Text), Val(ToolStripTextBox7.Text), Val(ToolStripTextBox8.Text), Val(ToolStripTextBox9.Text))
        Refresh()
    End Sub

    ''' <summary>
    ''' Passes the values of text boxes 3, 10 and 2, in that order, to the form's AddRebar.
    ''' </summary>
    Private Sub AggiungiToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AggiungiToolStripMenuItem1.Click
        AddRebar(Val(ToolStripTextBox3.Text), Val(ToolStripTextBox10.Text), Val(ToolStripTextBox2.Text))
    End Sub


    ''' <summary>
    ''' Applies the curvature and neutral axis y typed in the menu, then reports the normal force
    ''' that results. Refresh runs before the modal message box, so the drawing already shows the
    ''' new state behind it.
    ''' </summary>
    Private Sub AnalizzaToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnalizzaToolStripMenuItem1.Click
        Section.SetCurvatureX(Val(CurvaturaToolStripMenuItem.Text), Val(YAsseNeutroToolStripMenuItem.Text))
        Refresh()
        ' The message text and the title both come from the dictionary. The force is appended
        ' after formatting by UtilBase.FormatStd.
        ShowMessage.ShowMsg(Language.GetFromDictionary("frmSectionBuilder", "frmSectionBuilder_Msg001") & UtilBase.FormatStd(Section.NormalForce()), MsgBoxStyle.Information, Language.GetFromDictionary("frmSectionBuilder", "frmSectionBuilder_Msg002"))
    End Sub

    ''' <summary>
    ''' Solves for the neutral axis from the given curvature and normal force, then shows
    ''' Section.NormalForce() after the solve. This lets the reached force be compared with the one
    ''' typed in.
    ''' </summary>
    Private Sub AnalizzaToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnalizzaToolStripMenuItem2.Click
        Section.FindNeutral((Val(CurvaturaToolStripMenuItem1.Text)), Val(NToolStripMenuItem1.Text), False)
        Refresh()
        ShowMessage.ShowMsg(Language.GetFromDictionary("frmSectionBuilder", "frmSectionBuilder_Msg003") & UtilBase.FormatStd(Section.NormalForce()), MsgBoxStyle.Information, Language.GetFromDictionary("frmSectionBuilder", "frmSectionBuilder_Msg004"))
    End Sub

    Private Sub AggiungiToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AggiungiToolStripMenuItem4.Click
        ' The six values are read from the Numero, Diametro, DaX, DaY, AX and Ay menu items, in
        ' that order. Val passes a fractional count through unchanged.
        Section.AddRebarLine(Val(NumeroToolStripMenuItem.Text), Val(DiametroToolStripMenuItem.Text), Val(DaXToolStripMenuItem.Text), Val(DaYToolStripMenuItem.Text), Val(AXToolStripMenuItem.Text), Val(AyToolStripMenuItem.Text))
        Refresh()
    End Sub

    ''' <summary>
    ''' Only opens the dialog. The save happens in SaveFileDialog1_FileOk, which fires only when the
    ''' user confirms a file name, so Cancel writes nothing.
    ''' </summary>
    Private Sub SalvaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalvaToolStripMenuItem.Click
        SaveFileDialog1.ShowDialog()
    End Sub

    Private Sub SaveFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        ' FileOk fires before the dialog closes. e.Cancel is left as it is, so the dialog closes
        ' after the save returns.
        Section.SaveSection(SaveFileDialog1.FileName)
    End Sub

    Private Sub AggiungiToolStripMenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AggiungiToolStripMenuItem5.Click
        ' Registers a steel type built from the name and three numbers typed in the menu. No
        ' Refresh follows, because a new type changes nothing on screen.
        Section.AddSteelType(NomeToolStripMenuItem.Text, Val(FykToolStripMenuItem.Text), Val(EsToolStripMenuItem.Text), Val(EpsilonUltimaToolStripMenuItem.Text))
    End Sub

    Private Sub CaricaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CaricaToolStripMenuItem.Click
        ' As with saving, the load happens only in OpenFileDialog1_FileOk, after the user confirms
        ' a file.
        OpenFileDialog1.ShowDialog()
    End Sub

    Private Sub OpenFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        ' ZoomAll is called after the load, where other handlers call Refresh.
        Section.LoadSection(OpenFileDialog1.FileName)
        ZoomAll()
    End Sub

    Private Sub AggiungiToolStripMenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AggiungiToolStripMenuItem7.Click
        ' Registers a reinforcement material type from a name and one number read with Val.
        Section.AddFRMatType(NomeToolStripMenuItem2.Text, Val(EToolStripMenuItem.Text))
    End Sub

    Private Sub AggiungiToolStripMenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AggiungiToolStripMenuItem8.Click
        ' The first argument is the current text of RinforzoToolStripMenuItem, which
        ' InitDictionary fills with a localized caption at startup. The other six values come from
        ' the DaX1, DaY1, AX1, AY1, Spessore and DeformazioneInizio menu items.
        Section.AddFR(RinforzoToolStripMenuItem.Text, Val(DaXToolStripMenuItem1.Text), Val(DaYToolStripMenuItem1.Text), Val(AXToolStripMenuItem1.Text), Val(AYToolStripMenuItem1.Text), Val(SpessoreToolStripMenuItem.Text), Val(DeformazioneInizioToolStripMenuItem.Text))
        Refresh()
    End Sub

    Private Sub GeometriaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GeometriaToolStripMenuItem.Click
        ' The fibres are generated before Gx and Gy are read for the message, so the values shown
        ' are the ones after generation.
        Section.GenerateRegionFibres()
        ' The opening text comes from the dictionary and the closing parenthesis is added here. Gx
        ' and Gy are turned into text with &, which follows the current culture, unlike Str in
        ' Pan.
        ShowMessage.ShowMsg(Language.GetFromDictionary("frmSectionBuilder", "frmSectionBuilder_Msg005") & Section.Gx & ", " & Section.Gy & ")")
        Refresh()
    End Sub

    Private Sub VisualizzaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisualizzaToolStripMenuItem.Click
        ' A new window is created on each click, and Show is modeless. Several sliders can be open
        ' together, each given Section through SetSection.
        Dim slider As New frmSBCurvatureSlider
        slider.SetSection(Section)
        slider.Show()
    End Sub

    Private Sub AggiungiToolStripMenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AggiungiToolStripMenuItem9.Click
        ' Builds two regions from one set of inputs. The first is named "Ala" and gets a rectangle
        ' from PosizioneX, PosizioneY, B and H1.
        Section.AddRegion("Ala")
        Section.SelectedRegion.AddRectangle(Val(PosizioneXToolStripMenuItem.Text), Val(PosizioneYToolStripMenuItem.Text), Val(BToolStripMenuItem.Text), Val(HToolStripMenuItem1.Text))

        ' AddRegion appears to make the new region the selected one, since SelectedRegion is used
        ' right after each call. Each rectangle then goes into the region just added.
        Section.AddRegion(Language.GetFromDictionary("frmSectionBuilder", "frmSectionBuilder_Msg006"))
        ' The second rectangle's first value is shifted by half of (B − B1), and its height is H −
        ' H1. Example: PosizioneX 0, PosizioneY 0, B 100, H1 20, B1 30, H 80 give (0, 0, 100, 20)
        ' for the first call and (35, 20, 30, 60) for this one.
        Section.SelectedRegion.AddRectangle(CSng(Val(PosizioneXToolStripMenuItem.Text) + (Val(BToolStripMenuItem.Text) - Val(BToolStripMenuItem1.Text)) / 2), CSng(Val(PosizioneYToolStripMenuItem.Text) + Val(HToolStripMenuItem1.Text)), CSng(Val(BToolStripMenuItem1.Text)), CSng(Val(HToolStripMenuItem.Text) - Val(HToolStripMenuItem1.Text)))

        Refresh()
    End Sub

    Private Sub ImportaDaDXFToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportaDaDXFToolStripMenuItem.Click
        ' Only shows the DXF dialog. Nothing in this handler imports anything, so cancelling
        ' leaves the section as it was.
        OpenFileDialog2.ShowDialog()
    End Sub
  
End Class
