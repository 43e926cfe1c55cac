' Lets the user build a custom spectrum of period in seconds against acceleration in g for one
' limit state. The points come from a delimited text file, from the regulation's spectral values,
' or from spectral parameters typed into text boxes. Prepare must be called first, because it
' stores the limit state, regulation and parent form that every later handler uses. The grid rows
' feed the plotted curve, and frmSpectrumUtility turns them into the regularized spectrum held in
' regSpectrum. Apply copies that spectrum, the grid points and the parameter fields into the limit
' state and disposes the form, while suspendevent keeps the grid and unit handlers quiet during
' programmatic changes.
Imports System.ComponentModel
Imports System.Globalization
Imports BaseLyr
Imports lang3dm
Imports Microsoft.VisualBasic.FileIO
Imports ThemeManagementUI


Public Class frmSpectrum
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Limit state edited in place; Delete and file loading clear its stored spectrum immediately,
    ''' not only when Apply is pressed.
    ''' </summary>
    Public LSD As LimitStateDefinition

    ''' <summary>
    ''' Regulation used for spectral values and for resetting the limit state; for ITA08 and ITA18
    ''' its Cu and Vn enter the Tr formula.
    ''' </summary>
    Private bkRegulation As Regulation

    ''' <summary>
    ''' Set while the code itself fills controls, so CellValueChanged, RowsRemoved and
    ''' UnitsControl1_ValueChanged do not redraw, toggle buttons or recompute Tr meanwhile.
    ''' </summary>
    Private suspendevent As Boolean = False

    Private infoImportFile As String

    Private frmParent As frmModelSettings

    ''' <summary>
    ''' Apply refuses to save while this is Nothing or empty; file loading, Delete and parameters
    ''' mode set it to Nothing, forcing a new regularization.
    ''' </summary>
    Private regSpectrum As List(Of PointF)

    ''' <summary>
    ''' Derived from Pvr in UnitsControl1_ValueChanged, shown read-only in UnitsControl2 and copied
    ''' to LSD.Tr on Apply.
    ''' </summary>
    Public Tr As Single

    ''' <summary>
    ''' Percentage from UnitsControl1; the Tr formula divides it by 100, and Apply copies it to
    ''' LSD.P.
    ''' </summary>
    Public Pvr As Single

    Public Tc As Single

    Public Tb As Single

    Public Td As Single

    ''' <summary>
    ''' No method of this class assigns ag, F0, Tb, Tc or Td; Apply copies their current values into
    ''' LSD.
    ''' </summary>
    Public ag As Single

    Public F0 As Single

    ''' <summary>
    ''' The decimal separator that is not the culture's; replacing it with sepsystem lets
    ''' Convert.ToSingle, which follows the current culture, read either notation. On a comma
    ''' culture Prepare switches it to a point, so "0.25" becomes "0,25" before conversion.
    ''' </summary>
    Private seprep As String = ","

    Private sepsystem As String = NumberFormatInfo.CurrentInfo.NumberDecimalSeparator

    ''' <summary>
    ''' True only in parameters mode; DrawRegSpectrumGraph then drops all series, and Apply stores
    ''' the regularized list as custom data when the grid has no points.
    ''' </summary>
    Public setSpectrumParameter As Boolean

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitDictionary()

        ' With a custom theme active, each toolbar image is replaced by the theme icon and its
        ' transparent color key is cleared so the icon is drawn as supplied.
        If ColorManagement.ApplyCustomTheme Then
            Dim t As Theme = ColorManagement.Theme
            ColorManagement.ApplyThemeToControl(Me)
            ToolStripButtonDelete.ImageTransparentColor = Nothing
            ToolStripButtonDelete.Image = t.Delete_Icon
            ToolStripButtonClose.ImageTransparentColor = Nothing
            ToolStripButtonClose.Image = t.Close_Icon_16
            ToolStripButtonApply.ImageTransparentColor = Nothing
            ToolStripButtonApply.Image = t.Accept_Icon_16
            DaFileToolStripMenuItem.ImageTransparentColor = Nothing
            DaFileToolStripMenuItem.Image = t.Open_Icon_16
            DaNormativaToolStripMenuItem.ImageTransparentColor = Nothing
            DaNormativaToolStripMenuItem.Image = t.Code_Icon_16
            ToolStripButton3.ImageTransparentColor = Nothing
            ToolStripButton3.Image = t.Info_Icon_16
            ToolStripDropDownButton1.ImageTransparentColor = Nothing
            ToolStripDropDownButton1.Image = t.OpenImport_Icon_16
        End If


    End Sub


    Private Sub InitDictionary()

        DaFileToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmSpectrum", "Button1", "Text", "Controls")
        ToolStripButtonApply.Text = lang3dm.Language.GetFromDictionary("frmSpectrum", "Button2", "Text", "Controls")
        ToolStripButtonClose.Text = lang3dm.Language.GetFromDictionary("frmSpectrum", "Button3", "Text", "Controls")

        DaNormativaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmSpectrum", "ToolStripButton2", "Text", "Controls")

        ' Header captions come from the dictionary, with the unit suffix appended here.
        DataGridView1.Columns(0).HeaderText = lang3dm.Language.GetFromDictionary("frmSpectrum", "DataGridView1_Col1", "Text", "Controls") & ", T(s)"
        DataGridView1.Columns(1).HeaderText = lang3dm.Language.GetFromDictionary("frmSpectrum", "DataGridView1_Col2", "Text", "Controls") & ", (g)"

        ToolStripButtonDelete.Text = lang3dm.Language.GetFromDictionary("frmSpectrum", "ToolStripButtonDelete", "Text", "Controls")

        infoImportFile = lang3dm.Language.GetFromDictionary("frmSpectrum", "infoImportFile", "Text", "Controls")

        ToolStripDropDownButton1.Text = lang3dm.Language.GetFromDictionary("frmSpectrum", "ToolStripDropDownButton1", "Text", "Controls")

        DaParametriSpettraliToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmSpectrum", "DaParametriSpettraliToolStripMenuItem", "Text", "Controls")

        RegolarizedToolStripButton.Text = lang3dm.Language.GetFromDictionary("frmSpectrum", "RegolarizedToolStripButton", "Text", "Controls")

        GroupBox1.Text = lang3dm.Language.GetFromDictionary("frmSpectrum", "GroupBox1", "Text", "Controls")

    End Sub

    Public Sub Prepare(_lsd As LimitStateDefinition, _bkRegulation As Regulation, _frmParent As frmModelSettings)

        ' Chooses which separator imported and typed text must be translated from, based on the
        ' culture read when the form was built.
        If sepsystem = "," Then seprep = "."

        suspendevent = True

        LSD = _lsd
        bkRegulation = _bkRegulation

        Me.Pvr = LSD.P

        Tr = LSD.Tr

        frmParent = _frmParent
        setSpectrumParameter = False

        Me.Text = lang3dm.Language.GetFromDictionary("frmSpectrum", "Text", "Text", "Controls") & " " & LSD.Name

        DataGridView1.Rows.Clear()

        ' With stored custom data, the grid is refilled from it, the stored regularized curve is
        ' redrawn and the stored parameters are shown read-only. Regularize is disabled because
        ' that curve already matches the points.
        If _lsd.UseSpectrumData(Regulation.RegulationType.baseclass) Then

            For i As Integer = 0 To _lsd.CustomSpectrumData.Count - 1

                Me.DataGridView1.Rows.Add()

                DataGridView1.Item(0, i).Value = UtilBase.FormatStd(_lsd.CustomSpectrumData(i).X)
                DataGridView1.Item(1, i).Value = _lsd.CustomSpectrumData(i).Y

                DrawSpectrumGraph(_lsd.model, True)

            Next

            regSpectrum = _lsd.RegSpectrumData

            DrawRegSpectrumGraph()

            SetTextBox(True, True, -3, LSD.ag, LSD.F0, LSD.TB, LSD.TC, LSD.TD)

            Me.RegolarizedToolStripButton.Enabled = False

        Else

            ' Without stored data the boxes stay read-only and show "-", since every parameter
            ' keeps its -1 default.
            SetTextBox(True, True)

            Me.RegolarizedToolStripButton.Enabled = True

        End If

        UnitsControl1.PreparePure(_lsd.model, UnitsControl.ValidationType.PositiveOrZero, 0.0F, 1.0F, "", "%")

        UnitsControl1.Assign(Pvr, True, 3)

        ' Tr is limited to 30 to 2475; Apply checks this through IsValid before saving, and the
        ' box is read-only because Tr is only derived from Pvr.
        UnitsControl2.PreparePure(_lsd.model, UnitsControl.ValidationType.Interval, 30, 2475, "", lang3dm.Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg001"))

        UnitsControl2.Assign(Tr, True, 4)

        UnitsControl2.SetReadOnly(True)

        ' Resampling step, which must be positive. With stored data it is the gap between the
        ' first two periods, for example 0.01 s for points at 0.01 and 0.02, so at least two
        ' stored points are needed.
        UnitsControl3.PrepareTime(_lsd.model, UnitsControl.ValidationType.Larger, 0.0F, 1.0F)

        If _lsd.UseSpectrumData(Regulation.RegulationType.baseclass) Then

            UnitsControl3.Assign(_lsd.CustomSpectrumData(1).X - _lsd.CustomSpectrumData(0).X, True, 3)

        Else

            UnitsControl3.Assign(0.01F, True, 3)

        End If

        ' Extra input passed to the regularization, limited to 10 to 100000 with 500 as default;
        ' it is visible only in parameters mode. Apply stays off until new data is loaded.
        UnitsControl4.PreparePure(_lsd.model, UnitsControl.ValidationType.Interval, 10, 100000)
        UnitsControl4.Assign(500, True, 3)

        UnitsControl4.Visible = False
        Label8.Visible = False
        ToolStripButtonApply.Enabled = False
        Me.suspendevent = False

    End Sub

    Private Sub OpenFileDialog1_FileOk(sender As Object, e As CancelEventArgs) Handles OpenFileDialog1.FileOk

        Try

            suspendevent = True

            DataGridView1.Rows.Clear()

            SetTextBox(True, True)

            Dim xilist As New List(Of Single)

            Dim yilist As New List(Of Single)

            ' Each line is split on tabs or spaces, and only its first two fields are read, as
            ' period and acceleration, after swapping the decimal separator. A line with fewer
            ' than two fields or a non-numeric value throws and reaches the Catch, which logs it
            ' and shows the generic error.
            Using MyReader As New TextFieldParser(OpenFileDialog1.FileName)

                MyReader.TextFieldType = FieldType.Delimited
                MyReader.SetDelimiters(vbTab, " ")

                Dim currentRow As String()

                While MyReader.EndOfData = False

                    currentRow = MyReader.ReadFields()

                    xilist.Add(Convert.ToSingle(currentRow(0).Replace(seprep, sepsystem)))
                    yilist.Add(Convert.ToSingle(currentRow(1).Replace(seprep, sepsystem)))

                End While

                MyReader.Close()

            End Using

            Dim normalizex As New List(Of Single)
            Dim normalizey As New List(Of Single)

            ' The raw points are resampled at the UnitsControl3 step, so the grid shows the
            ' normalized curve rather than the file rows.
            Call frmSpectrumUtility.NormalizeSpectrum(Me.UnitsControl3.GetValue(0), xilist, yilist, normalizex, normalizey)

            For ir As Integer = 0 To normalizey.Count - 1

                DataGridView1.Rows.Add()

                DataGridView1.Item(0, ir).Value = UtilBase.FormatStd(normalizex(ir))
                DataGridView1.Item(1, ir).Value = normalizey(ir)

            Next

            ' A loaded file discards the spectrum stored in LSD and the regularized curve at once.
            ' Apply becomes enabled but still refuses to save until the user regularizes.
            If LSD IsNot Nothing Then

                DrawSpectrumGraph(LSD.model, True)

                LSD.RegSpectrumData = Nothing
                LSD.CustomSpectrumData = Nothing
                regSpectrum = Nothing
                RegolarizedToolStripButton.Enabled = True
                ToolStripButtonApply.Enabled = True

            End If

            Me.suspendevent = False

        Catch ex As Exception

            Logger.Log(ex)

            Call ShowMsg(lang3dm.Language.GetFromDictionary("Messages", "frmSpectrum_err"), vbExclamation, "3DMacro", False)

        End Try

    End Sub


    Private Sub ToolStripButtonApply_Click(sender As Object, e As EventArgs) Handles ToolStripButtonApply.Click

        ' Enforces the 30 to 2475 interval set on UnitsControl2 in Prepare.
        If Not UnitsControl2.IsValid Then

            ShowMsg("Per importare lo spettro di RSL è necessario che 30 ≤ Tr ≤ 2475 anni.")
            Exit Sub

        End If

        If LSD IsNot Nothing Then

            ' Without a regularized spectrum nothing is saved, and the message asks the user to
            ' regularize first.
            If regSpectrum IsNot Nothing AndAlso regSpectrum.Count > 0 Then

                LSD.RegSpectrumData = regSpectrum
                LSD.P = Pvr
                LSD.Tr = Tr
                LSD.ag = ag
                LSD.F0 = F0
                LSD.TB = Tb
                LSD.TC = Tc
                LSD.TD = Td
                ' S is set to 1 on every successful apply.
                LSD.S = 1

                ' Rows.Count includes the trailing new-entry row, so more than 2 means at least
                ' two real points. They are parsed with Val, which reads only a point as decimal
                ' separator; this is why edited cells have commas replaced.
                If Me.DataGridView1.Rows.Count > 2 Then

                    LSD.CustomSpectrumData = New List(Of PointF)

                    For ip As Integer = 0 To Me.DataGridView1.Rows.Count - 2 'ultimo record ignorato perchè vuoto

                        LSD.CustomSpectrumData.Add(New PointF(Val(Me.DataGridView1.Item(0, ip).Value), Val(Me.DataGridView1.Item(1, ip).Value)))

                    Next

                Else

                    ' With no grid points, parameters mode stores the regularized list itself as
                    ' custom data, the same list object as RegSpectrumData; the other modes store
                    ' none.
                    If setSpectrumParameter Then

                        LSD.CustomSpectrumData = regSpectrum

                    Else
                        LSD.CustomSpectrumData = Nothing
                    End If


                End If

                ' Disposing closes the form; the Close button does the same without copying
                ' anything to LSD.
                Me.Dispose()

            Else

                ShowMsg("Per importare lo spettro di RSL è necessario procedere con la regolarizzazione.")

            End If

        End If

    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click

        ShowMsg(infoImportFile, vbInformation)


    End Sub


    Private Sub ToolStripButtonClose_Click(sender As Object, e As EventArgs) Handles ToolStripButtonClose.Click

        Me.Dispose()

    End Sub

    Private Sub ToolStripButtonDelete_Click(sender As Object, e As EventArgs) Handles ToolStripButtonDelete.Click

        Delete()

    End Sub

    Private Sub Delete()

        suspendevent = True

        Me.DataGridView1.Rows.Clear()
        SetTextBox(True, True)
        ' Clears the spectrum stored in LSD immediately. For ITA08 and ITA18 the regulation then
        ' resets the limit state, and the parent form redraws its spectrum so it shows the reset
        ' values.
        If LSD IsNot Nothing Then
            DrawSpectrumGraph(LSD.model, True)
            LSD.RegSpectrumData = Nothing
            LSD.CustomSpectrumData = Nothing
            regSpectrum = Nothing
            If bkRegulation.Type = Regulation.RegulationType.ITA08 Then
                DirectCast(bkRegulation, RegulationITA08).ResetLimitStateDefinition(LSD, LSD.model)
            End If
            If bkRegulation.Type = Regulation.RegulationType.ITA18 Then
                DirectCast(bkRegulation, RegulationITA18).ResetLimitStateDefinition(LSD, LSD.model)
            End If

            frmParent.PrepareSpectrumGraph(LSD.model, frmParent.bkExistingBuilding)

        End If

        RegolarizedToolStripButton.Enabled = True

        ToolStripButtonApply.Enabled = False

        suspendevent = False

    End Sub

    ''' <summary>
    ''' With IsLSD the plot is rebuilt from the grid as a single series, skipping the trailing
    ''' new-entry row; Val turns non-numeric cells into 0. Without IsLSD the existing series are
    ''' only rescaled and redrawn.
    ''' </summary>
    Public Sub DrawSpectrumGraph(model As Model, Optional IsLSD As Boolean = False, Optional c As cGraph.cGraphColor = cGraph.cGraphColor.BLACK)

        If IsLSD Then

            Dim periodlist As New NumericList(Me.DataGridView1.Rows.Count)
            Dim accelerazionlist As New NumericList(Me.DataGridView1.Rows.Count)

            For ip As Integer = 0 To Me.DataGridView1.Rows.Count - 2 'ultimo record ignorato perchè vuoto

                periodlist.Add(Val(Me.DataGridView1.Item(0, ip).Value))
                accelerazionlist.Add(Val(Me.DataGridView1.Item(1, ip).Value))

            Next

            CGraph1.Prepare(model, Color.White, "T (s)", "PA (g)", False, True)

            CGraph1.Area.Title = "Spettro personalizzato"

            CGraph1.Series.Clear()

            CGraph1.Add(lang3dm.Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg034") & " " & LSD.Name, c, periodlist.NumOfData - 1)

            CGraph1.Series(0).XData = periodlist
            CGraph1.Series(0).YData = accelerazionlist

        End If

        CGraph1.ScaleFit()

        CGraph1.AddLegend()

        Me.CGraph1.Refresh()

    End Sub

    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged

        If Not suspendevent AndAlso LSD IsNot Nothing Then

            ' Commas typed by the user become points so that Val reads the value correctly later.
            DataGridView1.Item(e.ColumnIndex, e.RowIndex).Value = DataGridView1.Item(e.ColumnIndex, e.RowIndex).Value.Replace(",", ".")

            DrawSpectrumGraph(LSD.model, True)

            ' Any edit makes the regularized curve stale, so Regularize is offered again and Apply
            ' is disabled.
            RegolarizedToolStripButton.Enabled = True
            ToolStripButtonApply.Enabled = False

        End If

    End Sub

    Private Sub DataGridView1_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles DataGridView1.RowsRemoved

        If Not suspendevent AndAlso LSD IsNot Nothing Then
            ' Rows deleted by the user are removed from the plot right away.
            DrawSpectrumGraph(LSD.model, True)
        End If

    End Sub

    ''' <summary>
    ''' Switches to file mode: the grid becomes editable, the parameter boxes are cleared and the
    ''' extra input is hidden. The import help is shown unless the parent's flag suppresses it;
    ''' reading the file happens in OpenFileDialog1_FileOk.
    ''' </summary>
    Private Sub DaFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DaFileToolStripMenuItem.Click

        DataGridView1.ReadOnly = False

        SetTextBox(True, True)

        setSpectrumParameter = False

        Me.UnitsControl4.Visible = False

        Me.Label8.Visible = False

        If Not frmParent.dontShowAgainRSLInfo Then

            ShowMsg(infoImportFile, vbInformation, "3DMacro", frmParent.dontShowAgainRSLInfo, True)

        End If


        Me.OpenFileDialog1.ShowDialog(Me)

    End Sub

    Private Sub DaNormativaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DaNormativaToolStripMenuItem.Click

        Try

            ' Delete runs first so that, for ITA08 and ITA18, LSD is reset by the regulation
            ' before its TD is read below. Delete leaves suspendevent False, so the flag is set
            ' again before rows are added.
            Delete()

            DataGridView1.ReadOnly = False


            SetTextBox(True, True)

            setSpectrumParameter = False

            Me.UnitsControl4.Visible = False

            Me.Label8.Visible = False

            suspendevent = True

            LSD.RegSpectrumData = Nothing

            Dim deltat As Single = 0.01F

            ' Samples from 0.01 s up to twice TD; for TD = 2.0 s, n = 400 and the periods run
            ' 0.01, 0.02, up to 4.00.
            Dim n = CInt(2 * LSD.TD / deltat)

            DataGridView1.Rows.Clear()

            For i = 0 To n - 1
                DataGridView1.Rows.Add()
                DataGridView1.Item(0, i).Value = UtilBase.FormatStd(deltat * (i + 1))
                ' Each acceleration is the regulation's spectral value at that period for this
                ' limit state.
                DataGridView1.Item(1, i).Value = bkRegulation.SpectralValue(deltat * (i + 1), LSD, True)

            Next

            ' The sampled curve is regularized straight away, passing LSD, whereas the Regularize
            ' button passes Nothing. The button is then disabled because the curve is already
            ' current.
            regSpectrum = frmSpectrumUtility.RegolarizedSpectrum(Me, DataGridView1, UnitsControl3.GetValue(0), UnitsControl4.GetValue(0), LSD)

            RegolarizedToolStripButton.Enabled = False

            DrawSpectrumGraph(LSD.model, True)

            DrawRegSpectrumGraph()

            UnitsControl3.Assign(deltat, True, 6)


            suspendevent = False

        Catch ex As Exception

            Logger.Log(ex)

            Call ShowMsg(lang3dm.Language.GetFromDictionary("Messages", "frmSpectrum_err"), vbExclamation, "3DMacro", False)

        End Try


    End Sub


    ''' <summary>
    ''' Parameters mode empties and locks the grid, clears the plot, makes the five boxes editable
    ''' with zero values, and shows UnitsControl4 highlighted. The old regularized curve is dropped,
    ''' so Apply needs a new regularization.
    ''' </summary>
    Private Sub DaParametriSpettraliToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DaParametriSpettraliToolStripMenuItem.Click

        Me.DataGridView1.ReadOnly = True

        suspendevent = True
        Me.DataGridView1.Rows.Clear()
        suspendevent = False

        CGraph1.Prepare(Nothing, Color.White, "T (s)", "PA (g)", False, True)

        CGraph1.Area.Title = "Spettro personalizzato"

        CGraph1.Series.Clear()

        CGraph1.Refresh()

        SetTextBox(False, True, -2, 0, 0, 0, 0, 0)

        setSpectrumParameter = True

        Me.UnitsControl4.Visible = True
        UnitsControl4.ToolStripTextBox1.BackColor = Color.Yellow
        Me.Label8.Visible = True

        Me.RegolarizedToolStripButton.Enabled = True

        regSpectrum = Nothing


    End Sub

    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick

        If Not Me.CGraph1 Is Nothing Then

            ' RowIndex -1 is a header click; any other click leaves a single red marker at that
            ' row's point.
            If e.RowIndex > -1 Then


                If CGraph1.Markers IsNot Nothing Then

                    CGraph1.Markers.Clear()

                End If

                CGraph1.AddMarker("", Val(Me.DataGridView1.Item(0, e.RowIndex).Value), Val(Me.DataGridView1.Item(1, e.RowIndex).Value), 5, cGraph.cGraphColor.RED)


                Me.CGraph1.Refresh()


            End If

        End If

    End Sub

    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles RegolarizedToolStripButton.Click

        ' Recomputes the regularized spectrum from the current grid, step and UnitsControl4 value,
        ' then replaces the previous regularized curve on the plot.
        regSpectrum = frmSpectrumUtility.RegolarizedSpectrum(Me, DataGridView1, UnitsControl3.GetValue(0), UnitsControl4.GetValue(0), Nothing)

        DrawRegSpectrumGraph(cGraph.cGraphColor.MAGENTA)


    End Sub

    Public Sub DrawRegSpectrumGraph(Optional color As cGraph.cGraphColor = cGraph.cGraphColor.MAGENTA)

        If regSpectrum IsNot Nothing Then

            Dim periodlist As New NumericList(regSpectrum.Count)
            Dim accelerazionlist As New NumericList(regSpectrum.Count)

            For ip As Integer = 0 To regSpectrum.Count - 1

                periodlist.Add(regSpectrum(ip).X)
                accelerazionlist.Add(regSpectrum(ip).Y)

            Next

            ' In parameters mode the grid is empty, so the regularized curve becomes the only
            ' series.
            If setSpectrumParameter Then

                CGraph1.Series.Clear()

            End If

            ' Otherwise series 0 is the grid curve and any later series is an older regularized
            ' curve. Removing the last one keeps the total at two; after Prepare and a new
            ' regularization, only the grid curve and the newest regularized curve remain.
            If CGraph1.Series.Count > 1 Then

                CGraph1.Series.Remove(CGraph1.Series.Count - 1)

            End If


            CGraph1.Add("Spettro regolarizzato", color, periodlist.NumOfData - 1)

            CGraph1.Series(CGraph1.Series.Count - 1).XData = periodlist
            CGraph1.Series(CGraph1.Series.Count - 1).YData = accelerazionlist

            CGraph1.ScaleFit()

            CGraph1.AddLegend()


            CGraph1.Refresh()

        End If

    End Sub


    Private Sub UnitsControl1_ValueChanged() Handles UnitsControl1.ValueChanged

        If Not suspendevent Then

            Pvr = UnitsControl1.GetValue(0)

            If bkRegulation.Type = Regulation.RegulationType.ITA08 Then
                ' Tr = -(Cu·Vn) / ln(1 - Pvr/100). For Cu = 1, Vn = 50 and Pvr = 10, ln(0.9) ≈
                ' -0.1054 and Tr ≈ 474.6. For other regulation types Tr keeps its value but is
                ' still shown again.
                Tr = -(DirectCast(bkRegulation, RegulationITA08).Cu * DirectCast(bkRegulation, RegulationITA08).Vn) / Math.Log(1 - Pvr / 100)
            ElseIf bkRegulation.Type = Regulation.RegulationType.ITA18 Then
                Tr = -(DirectCast(bkRegulation, RegulationITA18).Cu * DirectCast(bkRegulation, RegulationITA18).Vn) / Math.Log(1 - Pvr / 100)
            End If


            UnitsControl2.Assign(Tr, True, 6)

        End If

    End Sub

    ''' <summary>
    ''' Editable boxes turn yellow and read-only ones white. With setvalue each box shows its value
    ''' formatted by UtilBase.FormatStd with nd, or "-" for the -1 default, so a true value of -1
    ''' also shows "-". Without setvalue the boxes are read back into the ByRef arguments after the
    ''' separator swap, and a box still showing "-" throws on conversion.
    ''' </summary>
    Public Sub SetTextBox(Read_Only As Boolean, setvalue As Boolean, Optional nd As Integer = 3, Optional ByRef _ag As Single = -1, Optional ByRef _F0 As Single = -1, Optional ByRef _Tb As Single = -1, Optional ByRef _Tc As Single = -1, Optional ByRef _Td As Single = -1)

        Me.TextBox1.ReadOnly = Read_Only
        Me.TextBox2.ReadOnly = Read_Only
        Me.TextBox3.ReadOnly = Read_Only
        Me.TextBox4.ReadOnly = Read_Only
        Me.TextBox5.ReadOnly = Read_Only

        TextBox1.BackColor = If(Read_Only, Color.White, Color.Yellow)
        TextBox2.BackColor = If(Read_Only, Color.White, Color.Yellow)
        TextBox3.BackColor = If(Read_Only, Color.White, Color.Yellow)
        TextBox4.BackColor = If(Read_Only, Color.White, Color.Yellow)
        TextBox5.BackColor = If(Read_Only, Color.White, Color.Yellow)


        If setvalue Then

            Me.TextBox1.Text = If(_ag = -1, "-", UtilBase.FormatStd(_ag, nd))
            Me.TextBox2.Text = If(_F0 = -1, "-", UtilBase.FormatStd(_F0, nd))
            Me.TextBox3.Text = If(_Tb = -1, "-", UtilBase.FormatStd(_Tb, nd))
            Me.TextBox4.Text = If(_Tc = -1, "-", UtilBase.FormatStd(_Tc, nd))
            Me.TextBox5.Text = If(_Td = -1, "-", UtilBase.FormatStd(_Td, nd))

        Else

            _ag = Convert.ToSingle(Me.TextBox1.Text.Replace(seprep, sepsystem))
            _F0 = Convert.ToSingle(Me.TextBox2.Text.Replace(seprep, sepsystem))
            _Tb = Convert.ToSingle(Me.TextBox3.Text.Replace(seprep, sepsystem))
            _Tc = Convert.ToSingle(Me.TextBox4.Text.Replace(seprep, sepsystem))
            _Td = Convert.ToSingle(Me.TextBox5.Text.Replace(seprep, sepsystem))

        End If

    End Sub


End Class
