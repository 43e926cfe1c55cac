' Draws the model's levels as a clickable elevation stacked from the base level upward, and
' reports the user's choice through LevelSelected, LevelSelectedAndClose and ClickOnClose. Each
' paint rebuilds the world-to-pixel transform and keeps its inverse, which mouse moves use to map
' the pointer back to a level and set Highlightedlevel. A change of highlight starts Timer1, whose
' ticks slide the blue highlight band to its new place over five repaints.
Imports lang3dm.Language
Imports System.Drawing.Drawing2D
Imports BaseLyr.BaseMain
Imports BaseLyr.UtilBase
Imports ThemeManagementUI

Public Class SelectLevelPanel

  ''' <summary>
  ''' planBuilt_ needs one flag per entry of m.Levels, in the same order, because painting indexes
  ''' it by level. Highlightedlevel -1 means no level is under the pointer.
  ''' </summary>
  Public Sub New(ByVal m As Model, ByVal currentlevel_ As Integer, ByVal planBuilt_() As Boolean)

    ' Chiamata richiesta da Progettazione Windows Form.
    InitializeComponent()

    ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata InitializeComponent().
    model = m
    planBuilt = planBuilt_
    CurrentLevel = currentlevel_
    Highlightedlevel = -1

    InitDictionary()

    If ColorManagement.ApplyCustomTheme Then
      ColorManagement.ApplyThemeToControl(Me, False, False)
      Dim Th = ColorManagement.Theme
      ToolStripLabel1.ImageTransparentColor = New System.Drawing.Color()
      ToolStripLabel1.Image = Th.Solaio2_Icon_16
      ToolStripButton1.ImageTransparentColor = New System.Drawing.Color()
      ToolStripButton1.Image = Th.Close_Icon_16
    End If
  End Sub

  Private Sub InitDictionary()
    ToolStripButton1.Text = GetFromDictionary("SelectLevelPanel", "ToolStripButton1", "Text", "Controls")
    ToolStripLabel1.Text = GetFromDictionary("SelectLevelPanel", "ToolStripLabel1", "Text", "Controls")
  End Sub

  Public Event ClickOnClose()
  Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
    RaiseEvent ClickOnClose()
  End Sub

  Public Sub GenerateCloseEvent()
    RaiseEvent ClickOnClose()
  End Sub

  Public Event LevelSelected(ByVal i As Integer)
  Public Event LevelSelectedAndClose(ByVal i As Integer)

  Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
    ' -1 means the pointer is outside every level box, so the click is ignored.
    If Highlightedlevel <= -1 Then Exit Sub

    ' Clicking the level that is already current asks to close, whichever mouse button was used.
    If CurrentLevel = Highlightedlevel Then
      RaiseEvent LevelSelectedAndClose(Highlightedlevel)
      Exit Sub
    Else
      CurrentLevel = Highlightedlevel
      Me.Refresh()
      ' A non-left click still makes the level current and repaints, but only a left click
      ' notifies the host.
      If e.Button = MouseButtons.Left Then
        RaiseEvent LevelSelected(Highlightedlevel)
      End If
    End If
  End Sub

  Private Sub PictureBox1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDoubleClick
    If Highlightedlevel <= -1 Then Exit Sub
    ' Any double-click moves the current level; only a left one reports it and asks to close.
    CurrentLevel = Highlightedlevel

    Me.Refresh()
    If e.Button = MouseButtons.Left Then
      RaiseEvent LevelSelectedAndClose(Highlightedlevel)
    End If
  End Sub

  ''' <summary>
  ''' Highlight band animation: current_* is where the band starts, target_* where it ends, and
  ''' stepp runs from 0 to 5.
  ''' </summary>
  Dim current_position As Single
  Dim target_position As Single
  Dim current_size As Single
  Dim target_size As Single
  Dim stepp As Integer

  ''' <summary>
  ''' Set by each paint; the inverse maps pixels back to world units used for hit testing.
  ''' </summary>
  Public currentTransform As Matrix
  Public currentInvTransform As Matrix
  Dim highbrush As Brush = New SolidBrush(Color.FromArgb(100, Color.LightBlue))
  Dim font = New Drawing.Font("Segoe UI", 11.0, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
  Dim fontbold = New Drawing.Font("Segoe UI", 11.0, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))

  Private Sub PictureBox1_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
    Dim p As Point() = {New Point(e.X, e.Y)}
    If currentInvTransform Is Nothing Then Exit Sub

    currentInvTransform.TransformPoints(p)

    Dim oldHighlightedLevel As Integer = Highlightedlevel
    ' 10 to 90 is the horizontal span the level boxes are drawn over.
    If p(0).X < 10 Or p(0).X > 90 Then
      Highlightedlevel = -1
    Else
      If p(0).Y < model.BaseLevel Then
        Highlightedlevel = -1
      Else
        ' Levels are taken as ascending, so the first top at or above the pointer contains it.
        ' With base 0 and tops 300 and 600, y = 450 highlights index 1.
        For i = 0 To model.Levels.Count - 1
          If p(0).Y <= model.Levels(i).Level Then
            Highlightedlevel = i
            GoTo FINE
          End If
        Next
        Highlightedlevel = -1
      End If
FINE:
    End If


    ' Coming from no highlight, stepp = 5 shows the band at its target at once; moving between
    ' levels restarts the slide from step 0.
    If Highlightedlevel <> oldHighlightedLevel Then
      If oldHighlightedLevel = -1 Then
        stepp = 5
        PictureBox1.Refresh()
      Else
        stepp = 0
        Timer1.Start()
        PictureBox1.Refresh()
      End If
    End If

  End Sub

  Public planBuilt() As Boolean

  Private Sub PictureBox1_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox1.Paint
    e.Graphics.Clear(Color.White)
    e.Graphics.ResetTransform()

    ' H is the height above the base. Width/105 with a 2.5 shift leaves 2.5 units of margin each
    ' side of the 100-unit column; y is flipped so heights grow upward, with H + 50 units filling
    ' the height, the top level 25 units below the top edge.
    Dim H As Single = model.Levels(model.Levels.Count - 1).Level - model.BaseLevel
    e.Graphics.ScaleTransform(PictureBox1.ClientSize.Width / 105, -PictureBox1.ClientSize.Height / (H + 50))
    e.Graphics.TranslateTransform(2.5, -H - model.BaseLevel - 25)
    Dim paintTransform As Matrix = e.Graphics.Transform
    ' Graphics.Transform returns a copy, so the panel owns it; the previous pair is disposed
    ' before being replaced.
    If currentTransform IsNot Nothing Then currentTransform.Dispose()
    If currentInvTransform IsNot Nothing Then currentInvTransform.Dispose()
    currentTransform = paintTransform
    currentInvTransform = paintTransform.Clone
    currentInvTransform.Invert()

    ' Ground band below the base line; only its upper 25 units fall inside the view.
    e.Graphics.FillRectangle(Brushes.Brown, 0, model.BaseLevel - 50, 100, 50)
    e.Graphics.DrawLine(Pens.Black, 0, model.BaseLevel, 100, model.BaseLevel)

    Dim BaseLevel As Single = model.BaseLevel

    For i = 0 To model.Levels.Count - 1
      ' Label: the one-based level number, the bottom height converted to the current units, then
      ' the top height formatted in those units.
      Dim levelText As String = "(" & Trim(Str(i + 1)) & GetFromDictionary("SelectLevelPanel", "SelectLevelPanel_Msg001") & FormatStd(model.CurrentUnits.ConvertFromBase(BaseLevel, BaseLyr.DimensionalFiguresLibrary.dfLen)) & GetFromDictionary("SelectLevelPanel", "SelectLevelPanel_Msg002") & FormatUnits(model.Levels(i).Level, BaseLyr.DimensionalFiguresLibrary.dfLen, model.CurrentUnits)
      If Me.CurrentLevel = i Then
        e.Graphics.FillRectangle(Brushes.Yellow, 10, BaseLevel, 80, model.Levels(i).Level - BaseLevel)
        e.Graphics.DrawRectangle(Pens.Black, 10, BaseLevel, 80, model.Levels(i).Level - BaseLevel)
        Dim oldTransform = e.Graphics.Transform
        e.Graphics.TranslateTransform(50, BaseLevel + 0.5 * (model.Levels(i).Level - BaseLevel))
        ' Undoes the world scale around the box centre so the text is drawn at its font size and
        ' upright, not flipped.
        e.Graphics.ScaleTransform(1 / (PictureBox1.ClientSize.Width / 105), -1 / (PictureBox1.ClientSize.Height / (H + 50)))
        e.Graphics.DrawString(levelText, fontbold, Brushes.Black, 0, 0, sfCenter)
        e.Graphics.Transform = oldTransform
        oldTransform.Dispose()
      ElseIf planBuilt(i) Then
        e.Graphics.FillRectangle(Brushes.BlanchedAlmond, 10, BaseLevel, 80, model.Levels(i).Level - BaseLevel)
        e.Graphics.DrawRectangle(Pens.Black, 10, BaseLevel, 80, model.Levels(i).Level - BaseLevel)
        Dim oldTransform = e.Graphics.Transform
        e.Graphics.TranslateTransform(50, BaseLevel + 0.5 * (model.Levels(i).Level - BaseLevel))
        e.Graphics.ScaleTransform(1 / (PictureBox1.ClientSize.Width / 105), -1 / (PictureBox1.ClientSize.Height / (H + 50)))
        e.Graphics.DrawString(levelText, font, Brushes.Black, 0, 0, sfCenter)
        e.Graphics.Transform = oldTransform
        oldTransform.Dispose()
      Else
        e.Graphics.FillRectangle(Brushes.WhiteSmoke, 10, BaseLevel, 80, model.Levels(i).Level - BaseLevel)
        e.Graphics.DrawRectangle(Pens.DarkGray, 10, BaseLevel, 80, model.Levels(i).Level - BaseLevel)
        Dim oldTransform = e.Graphics.Transform
        e.Graphics.TranslateTransform(50, BaseLevel + 0.5 * (model.Levels(i).Level - BaseLevel))
        e.Graphics.ScaleTransform(1 / (PictureBox1.ClientSize.Width / 105), -1 / (PictureBox1.ClientSize.Height / (H + 50)))
        e.Graphics.DrawString(levelText, font, Brushes.DarkGray, 0, 0, sfCenter)
        e.Graphics.Transform = oldTransform
        oldTransform.Dispose()
      End If

      BaseLevel = model.Levels(i).Level
    Next
    ' Second pass draws a 25-unit strip under the top of each level, over the boxes, with the same
    ' current/built/other colouring.
    For i = 0 To model.Levels.Count - 1
      If Me.CurrentLevel = i Then
        e.Graphics.FillRectangle(Brushes.Red, 10, model.Levels(i).Level - 25, 80, 25)
        e.Graphics.DrawRectangle(Pens.Black, 10, model.Levels(i).Level - 25, 80, 25)
      ElseIf planBuilt(i) Then
        e.Graphics.FillRectangle(Brushes.Gray, 10, model.Levels(i).Level - 25, 80, 25)
        e.Graphics.DrawRectangle(Pens.Black, 10, model.Levels(i).Level - 25, 80, 25)
      Else
        e.Graphics.FillRectangle(Brushes.GhostWhite, 10, model.Levels(i).Level - 25, 80, 25)
        e.Graphics.DrawRectangle(Pens.DarkGray, 10, model.Levels(i).Level - 25, 80, 25)
      End If


    Next


    If Highlightedlevel > -1 Then
      Dim low As Single
      ' The band covers the highlighted box plus 10 units above and below; level 0 starts at
      ' BaseLevel because it has no lower level.
      If Highlightedlevel = 0 Then low = model.BaseLevel Else low = model.Levels(Highlightedlevel).LevelDown.Level
      target_position = low - 10
      target_size = model.Levels(Highlightedlevel).Level - low + 20

      ' Linear blend by stepp/5: at step 2 the band is 60% at its start and 40% at its target. At
      ' step 5 the start snaps to the target.
      Dim pos As Single = current_position * (1 - stepp / 5) + target_position * (stepp / 5)
      Dim size As Single = current_size * (1 - stepp / 5) + target_size * (stepp / 5)
      If stepp >= 5 Then
        current_position = target_position
        current_size = target_size
      End If
      e.Graphics.FillRectangle(highbrush, -1, pos, 102, size)
      e.Graphics.DrawRectangle(Pens.LightBlue, -1, pos, 102, size)
    End If
  End Sub

  Public model As Model


  Public CurrentLevel As Integer
  Public Highlightedlevel As Integer


  Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click

  End Sub


  ''' <summary>
  ''' Each tick advances one of five steps; at the fifth it stops, clamps and records the target as
  ''' the next start.
  ''' </summary>
  Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
    stepp += 1
    If stepp >= 5 Then
      Timer1.Stop()
      stepp = 5
      current_position = target_position
      current_size = target_size
    End If
    PictureBox1.Refresh()
  End Sub

  Private Sub SelectLevelPanel_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
    highbrush.Dispose()
    ' The font fields are declared without As, so they are typed Object and need the cast to reach
    ' Dispose.
    CType(font, IDisposable).Dispose()
    CType(fontbold, IDisposable).Dispose()
  End Sub
End Class
