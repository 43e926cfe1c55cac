' A WinForms user control that edits a shared LocationData object through five exclusive modes:
' address, town, coordinates, minor islands and old town. Prepare must run after LocationData is
' assigned. It hands that object to the model, sets the mode buttons, shows the current mode's
' panel, fills the island list and applies the theme. Mode buttons call the matching LocationData
' method and then the local Set routine that lays out the panels, and field edits write straight
' into LocationData. Most edits then call UpdateCoordinates, which asks LocationData to resolve
' coordinates and shows the result or an error in coordPreview.
Imports lang3dm
Imports BaseLyr
Imports ThemeManagementUI

Public Class LocationControl
  ''' <summary>
  ''' Must be set before Prepare, which gives this same instance to the model, so every edit made
  ''' here changes the model's location directly.
  ''' </summary>
  Public LocationData As LocationData

  Private SelectRegionControl As Res3dm.RegionSelector
  Private PreviewBitmap As Bitmap
  ''' <summary>
  ''' Colour of the coordPreview text after a successful lookup; the constructor replaces the black
  ''' default with the theme foreground when a custom theme is active.
  ''' </summary>
  Private customColorText As System.Drawing.Color = Drawing.Color.Black

  ''' <summary>
  ''' Sets up the control from LocationData; the regulation type decides which mode buttons start
  ''' enabled.
  ''' </summary>
  Public Sub Prepare(ByVal model As Model, ByVal reg As Regulation)

    model.LocationData = LocationData

    Me.UnitsControl1.PrepareAngle(model, UnitsControl.ValidationType.None, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing)
    Me.UnitsControl2.PrepareAngle(model, UnitsControl.ValidationType.None, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing)

    ' ITA03 and ITA05 leave only the old-town mode enabled at this point; any other regulation
    ' enables every mode.
    Select Case reg.Type
      Case Regulation.RegulationType.ITA03, Regulation.RegulationType.ITA05
        Me.tdbAddress.Enabled = False
        Me.tdbCoordinates.Enabled = False
        Me.tdbTown.Enabled = False
        Me.tdbIslands.Enabled = False
        Me.tdbOldTown.Enabled = True

      Case Else
        Me.tdbAddress.Enabled = True
        Me.tdbCoordinates.Enabled = True
        Me.tdbTown.Enabled = True
        Me.tdbIslands.Enabled = True
        Me.tdbOldTown.Enabled = True
    End Select

    ' Each Set routine checks its button, collapses the other panels and copies the stored values
    ' into the inputs; a type matching no case leaves the layout as designed.
    Select Case Me.LocationData.Type
      Case LocationData.LocationType.Address
        SetAddress()
      Case LocationData.LocationType.Coordinates
        SetCoordinates()
      Case LocationData.LocationType.MinorIslands
        SetIslands()
      Case LocationData.LocationType.OldTown
        SetOldTown()
      Case LocationData.LocationType.Town
        SetTown()
    End Select

    Me.ComboBox1.Items.Clear()
    For Each Item As String In LocationData.MinorIslands
      Me.ComboBox1.Items.Add(Item)
    Next

    ' Reapplies the stored island index now that the items exist; the assignment raises
    ' ComboBox1_SelectedIndexChanged, which writes the index back and calls UpdateCoordinates.
    Me.ComboBox1.SelectedIndex = Me.LocationData.MinorIslandIndex

    ' Runs after the regulation switch, so the address and old-town buttons end up disabled for
    ' every regulation, and ITA03 or ITA05 leaves no mode button enabled.
    Me.tdbAddress.Enabled = False
    Me.tdbOldTown.Enabled = False


    If ColorManagement.ApplyCustomTheme = True Then
      Dim currentTheme As Theme = ThemeManagementUI.ColorManagement.Theme

      ColorManagement.ApplyThemeToControl(Me)

      ' Black as the transparent colour and no scaling, so the themed image is drawn at its own
      ' size.
      Me.ToolStripButton1.ImageTransparentColor = Drawing.Color.FromArgb(0, 0, 0)
      Me.ToolStripButton1.ImageScaling = ToolStripItemImageScaling.None

      Me.ToolStripButton1.Image = currentTheme.GoogleMaps_22

    End If

  End Sub

  ''' <summary>
  ''' Shows a map form and waits until it reports Completed before calling CaptureMap, then repaints
  ''' this control.
  ''' </summary>
  Public Sub GetMapPreview()

    Dim frm As New frmMaps
    frm.Show()
    frm.WebBrowser.Navigate("http:\\www.mappreview.example")
    ' Pumping messages lets the form's browser keep loading while this method waits; other UI
    ' events can run re-entrantly during the loop.
    Do While frm.Completed = False
      Application.DoEvents()
    Loop

    frm.CaptureMap()

    Me.Refresh()

  End Sub

  ''' <summary>
  ''' Renders the browser into a bitmap of its own size; any exception is logged and shown, and
  ''' Nothing is returned.
  ''' </summary>
  Private Function CaptureWebBrowser(ByVal wb As System.Windows.Forms.WebBrowser) As System.Drawing.Image
    Try
      Dim bm As New Bitmap(wb.Width, wb.Height)
      wb.DrawToBitmap(bm, wb.Bounds)
      Return bm
    Catch ex As Exception
      Logger.Log(ex, "", DebugLevel.FatalError, False)
      ShowMessage.MessageBox(ex.Message, "3DMacro", MessageBoxButtons.OK)
    End Try
    Return Nothing
  End Function

  Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click

  End Sub

  Private Sub PictureBox1_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox1.Paint

    ' With no preview image the box is filled grey; otherwise the image is drawn unscaled at the
    ' top-left corner.
    If PreviewBitmap Is Nothing Then
      e.Graphics.Clear(Color.DarkGray)
    Else
      e.Graphics.DrawImage(PreviewBitmap, 0, 0)
    End If

  End Sub

  ''' <summary>
  ''' On a region change, discards any open region selector and rebuilds the town list from that
  ''' region's index file.
  ''' </summary>
  Private Sub ComboBox5_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbRegion.SelectedIndexChanged

    If Not SelectRegionControl Is Nothing AndAlso Not SelectRegionControl.IsDisposed Then
      SelectRegionControl.Hide()
      SelectRegionControl.Dispose()
      SelectRegionControl = Nothing
    End If
    Dim i As Integer = 0

    If cbRegion.SelectedIndex >= 0 Then

      Dim init As Boolean = False
      ' Only a change of region makes the code select the first town at the end; reselecting the
      ' stored region keeps the stored town selected.
      If LocationData.Region <> cbRegion.SelectedIndex Then
        init = True
      End If

      LocationData.Region = cbRegion.SelectedIndex

      Me.cbTown.Items.Clear()
      Me.cbTown.BeginUpdate()

      LocationData.RegionName = cbRegion.Items(cbRegion.SelectedIndex)
      ' Region file name is the first three characters of the region name plus ".txt".
      LocationData.RegionFile = Strings.Left(LocationData.RegionName, 3) + ".txt"

      Dim selected As Boolean = False

      ' File name is built from the 1-based index padded to two digits, e.g. index 0 gives
      ' "r01_idx.dat" and index 11 gives "r12_idx.dat"; Trim drops the leading space Str adds for
      ' positive numbers.
      Dim b3a As Byte() = My.Computer.FileSystem.ReadAllBytes(BaseMain.ApplicationDataFolder & "res\geo\r" & Strings.Right("00" & Trim(Str(cbRegion.SelectedIndex + 1)), 2) & "_idx.dat")

      Dim n As Int32
      Dim zona As String
      Dim cc As Byte

      Dim pos As Integer = 0

      ' Each record is a 4-byte Int32 length n followed by n single-byte characters; a zero length
      ' ends the list, and the loop has no other exit.
      Do
        zona = ""
        n = BitConverter.ToInt32(b3a, pos)
        pos += 4
        If n = 0 Then
          Exit Do
        Else
          For cc1 = 1 To n
            cc = b3a(pos)
            pos += 1
            zona = zona & Chr(cc)
          Next
        End If

        Me.cbTown.Items.Add(zona)

        ' Selecting the stored town raises cbTown.SelectedIndexChanged, which writes the town back
        ' into LocationData and updates coordinates.
        If zona = LocationData.Town Then
          Me.cbTown.SelectedIndex = i
          selected = True
        End If

        i += 1

      Loop

      ' A new region forces the first town, so LocationData never keeps a town from the previous
      ' region.
      If init Then
        Me.cbTown.SelectedIndex = 0
      End If


      Me.cbTown.EndUpdate()

    End If

  End Sub

  ''' <summary>
  ''' Assigning the text boxes raises their TextChanged handlers, which write the same values back
  ''' to LocationData and enable btnApply.
  ''' </summary>
  Public Sub SetAddress()

    Me.tdbTown.Checked = False
    Me.tdbOldTown.Checked = False
    Me.tdbCoordinates.Checked = False
    Me.tdbIslands.Checked = False
    Me.tdbAddress.Checked = True

    Me.SplitContainer4.Panel2Collapsed = True
    Me.SplitContainer1.Panel2Collapsed = True
    Me.SplitContainer2.Panel2Collapsed = True

    Me.Label12.Text = Language.GetFromDictionary("LocationControl", "LocationControl_Msg001")

    Me.TextBox1.Text = LocationData.Town
    Me.TextBox2.Text = LocationData.Address
    Me.TextBox4.Text = LocationData.Zip

  End Sub

  Public Sub SetTown()

    Me.tdbTown.Checked = True
    Me.tdbOldTown.Checked = False
    Me.tdbCoordinates.Checked = False
    Me.tdbIslands.Checked = False
    Me.tdbAddress.Checked = False

    Me.SplitContainer4.Panel2Collapsed = True
    Me.SplitContainer1.Panel2Collapsed = True
    Me.SplitContainer2.Panel1Collapsed = True

    Me.Label12.Text = Language.GetFromDictionary("LocationControl", "LocationControl_Msg003")

    ' LocationData.Region already equals this index, so the region handler finds no change and
    ' keeps the stored town selected in the reloaded list.
    cbRegion.SelectedIndex = LocationData.Region
    cbTown.SelectedItem = LocationData.Town

  End Sub

  Public Sub SetCoordinates()

    Me.tdbTown.Checked = False
    Me.tdbOldTown.Checked = False
    Me.tdbCoordinates.Checked = True
    Me.tdbIslands.Checked = False
    Me.tdbAddress.Checked = False

    Me.SplitContainer4.Panel2Collapsed = True
    Me.SplitContainer1.Panel1Collapsed = True
    Me.SplitContainer3.Panel2Collapsed = True

    Me.Label12.Text = Language.GetFromDictionary("LocationControl", "LocationControl_Msg006")

    ' Loads the stored latitude and longitude into the two angle inputs set up by Prepare.
    Me.UnitsControl1.Assign(Me.LocationData.Coordinates.latitude, True, 6)
    Me.UnitsControl2.Assign(Me.LocationData.Coordinates.longitude, True, 6)

  End Sub

  Public Sub SetIslands()

    Me.Label12.Text = Language.GetFromDictionary("LocationControl", "LocationControl_Msg009")

    Me.tdbTown.Checked = False
    Me.tdbOldTown.Checked = False
    Me.tdbCoordinates.Checked = False
    Me.tdbIslands.Checked = True
    Me.tdbAddress.Checked = False


    Me.ComboBox1.SelectedIndex = Me.LocationData.MinorIslandIndex

    Me.SplitContainer4.Panel2Collapsed = True
    Me.SplitContainer1.Panel1Collapsed = True
    Me.SplitContainer3.Panel1Collapsed = True

  End Sub

  Public Sub SetOldTown()

    Me.Label12.Text = Language.GetFromDictionary("LocationControl", "LocationControl_Msg012")

    Me.SplitContainer4.Panel1Collapsed = True

    Me.tdbTown.Checked = False
    Me.tdbOldTown.Checked = True
    Me.tdbCoordinates.Checked = False
    Me.tdbIslands.Checked = False
    Me.tdbAddress.Checked = False

    ' The old-town list is read from disk only the first time this mode is shown.
    If cbOldTOwn.Items.Count = 0 Then
      PrepareOldTownList()
    End If

    ' Setting Text raises cbOldTOwn's TextChanged handler, which passes the stored name back to
    ' LocationData.SetOldTown.
    cbOldTOwn.Text = LocationData.Town

  End Sub

  Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
    LocationData.Town = TextBox1.Text
    btnApply.Enabled = True
  End Sub

  Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged
    LocationData.Address = TextBox2.Text
    btnApply.Enabled = True
  End Sub

  Private Sub TextBox4_TextChanged(sender As Object, e As EventArgs) Handles TextBox4.TextChanged
    LocationData.Zip = TextBox4.Text
    btnApply.Enabled = True
  End Sub

  Private Sub ComboBox4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbTown.SelectedIndexChanged
    ' Passes region index, region name, town name and town index together, then refreshes the
    ' coordinate preview.
    LocationData.SetTown(cbRegion.SelectedIndex, cbRegion.Items(cbRegion.SelectedIndex), cbTown.Items(cbTown.SelectedIndex), cbTown.SelectedIndex)
    UpdateCoordinates()
  End Sub

  Private Sub UnitsControl1_ValueChanged() Handles UnitsControl1.ValueChanged
    LocationData.Coordinates.latitude = Me.UnitsControl1.GetValue(0)
    UpdateCoordinates()
  End Sub

  Private Sub UnitsControl2_ValueChanged() Handles UnitsControl2.ValueChanged
    LocationData.Coordinates.longitude = Me.UnitsControl2.GetValue(0)
    UpdateCoordinates()
  End Sub

  Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
    LocationData.MinorIslandIndex = Me.ComboBox1.SelectedIndex
    UpdateCoordinates()
  End Sub

  ''' <summary>
  ''' Fills the old-town combo from one index file, using the same length-prefixed record format and
  ''' zero terminator as the region town files.
  ''' </summary>
  Public Sub PrepareOldTownList()
    Me.cbOldTOwn.Items.Clear()

    Me.cbOldTOwn.BeginUpdate()

    Dim i As Integer = 0

    Dim n As Int32
    Dim cc As Byte
    Dim zona As String

    Dim b3a As Byte() = My.Computer.FileSystem.ReadAllBytes(BaseMain.ApplicationDataFolder & "res\geo\zidx.dat")

    Dim pos As Integer = 0

    Do
      zona = ""
      n = BitConverter.ToInt32(b3a, pos)
      pos += 4
      If n = 0 Then
        Exit Do
      Else
        For cc1 = 1 To n
          cc = b3a(pos)
          pos += 1
          zona = zona & Chr(cc)
        Next
      End If

      Me.cbOldTOwn.Items.Add(zona)

      i += 1

    Loop

    Me.cbOldTOwn.EndUpdate()

  End Sub

  ''' <summary>
  ''' Refreshes the coordinates first, so the map form searches for the values currently entered.
  ''' </summary>
  Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click

    UpdateCoordinates()

    Dim frm As New frmMaps

    frm.Find(Me.LocationData.Coordinates)

  End Sub

  Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs)

    Me.Dispose()

  End Sub

  Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles tdbAddress.Click

    ' LocationData switches its type first, then the UI routine lays out the panels and reloads
    ' the inputs; the other mode buttons below keep this order.
    LocationData.SetAddress()
    SetAddress()

  End Sub

  Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs) Handles tdbOldTown.Click

    LocationData.SetOldTown()
    SetOldTown()

  End Sub

  Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles tdbTown.Click

    LocationData.SetTown()
    SetTown()

  End Sub

  Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs) Handles tdbIslands.Click

    LocationData.SetIslands()
    SetIslands()

  End Sub

  Private Sub ToolStripButton7_Click(sender As Object, e As EventArgs) Handles tdbCoordinates.Click

    LocationData.SetCoordinates()
    SetCoordinates()

  End Sub

  Private Sub ToolStripLabel2_Click(sender As Object, e As EventArgs) Handles coordPreview.Click
    UpdateCoordinates()
  End Sub

  Private Sub UpdateCoordinates()

    ' An old-town location without a valid index shows the error text in red and skips the lookup.
    If LocationData.Type = LocationData.LocationType.OldTown AndAlso LocationData.OldTownIndex < 0 Then
      coordPreview.Text = Language.GetFromDictionary("LocationControl", "LocationControl_Msg015")
      coordPreview.ForeColor = Color.Red
    Else
      coordPreview.Text = Language.GetFromDictionary("LocationControl", "LocationControl_Msg016")
      coordPreview.ForeColor = Color.Blue
      ' Repaint and message pump make the blue "working" text visible before the lookup, which may
      ' take time.
      Me.Refresh()
      Application.DoEvents()

      Dim result As String = LocationData.UpdateCoordsAndGetText()

      If result = "" Then
        coordPreview.Text = Language.GetFromDictionary("LocationControl", "LocationControl_Msg017")
        coordPreview.ForeColor = Color.Red
      Else
        coordPreview.Text = result
        coordPreview.ForeColor = customColorText
        ' A successful lookup disables Apply until a text field is edited again.
        btnApply.Enabled = False
      End If
    End If
  End Sub

  ''' <summary>
  ''' Handles both SelectedValueChanged and TextChanged, so each typed character updates
  ''' LocationData; coordinates are only refreshed on a committed selection or Apply.
  ''' </summary>
  Private Sub cbOldTOwn_SelectedValueChanged(sender As Object, e As EventArgs) Handles cbOldTOwn.SelectedValueChanged, cbOldTOwn.TextChanged
    Dim abc As String = cbOldTOwn.Text
    LocationData.SetOldTown(abc)
  End Sub

  Private Sub cbOldTOwn_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cbOldTOwn.SelectionChangeCommitted
    UpdateCoordinates()
  End Sub

  Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btnApply.Click
    UpdateCoordinates()
  End Sub

  Private NeedCoordinatesUpdate As Boolean

  ''' <summary>
  ''' InitDictionary must follow InitializeComponent because it sets the text of controls created
  ''' there.
  ''' </summary>
  Public Sub New()

    InitializeComponent()
    InitDictionary()

    If ColorManagement.ApplyCustomTheme = True Then
      Dim currentTheme As Theme = ColorManagement.Theme
      customColorText = currentTheme.Foreground
    End If

  End Sub

  ''' <summary>
  ''' Loads each caption from the language dictionary, using this control's name and the control's
  ''' name as keys.
  ''' </summary>
  Private Sub InitDictionary()
    Me.btnApply.Text = Language.GetFromDictionary("LocationControl", "btnApply", "Text", "Controls")
    Me.coordPreview.Text = Language.GetFromDictionary("LocationControl", "coordPreview", "Text", "Controls")
    Me.Label1.Text = Language.GetFromDictionary("LocationControl", "Label1", "Text", "Controls")
    Me.Label10.Text = Language.GetFromDictionary("LocationControl", "Label10", "Text", "Controls")
    Me.Label16.Text = Language.GetFromDictionary("LocationControl", "Label16", "Text", "Controls")
    Me.Label2.Text = Language.GetFromDictionary("LocationControl", "Label2", "Text", "Controls")
    Me.Label4.Text = Language.GetFromDictionary("LocationControl", "Label4", "Text", "Controls")
    Me.Label6.Text = Language.GetFromDictionary("LocationControl", "Label6", "Text", "Controls")
    Me.Label7.Text = Language.GetFromDictionary("LocationControl", "Label7", "Text", "Controls")
    Me.Label8.Text = Language.GetFromDictionary("LocationControl", "Label8", "Text", "Controls")
    Me.Label9.Text = Language.GetFromDictionary("LocationControl", "Label9", "Text", "Controls")
    Me.tdbAddress.Text = Language.GetFromDictionary("LocationControl", "tdbAddress", "Text", "Controls")
    Me.tdbCoordinates.Text = Language.GetFromDictionary("LocationControl", "tdbCoordinates", "Text", "Controls")
    Me.tdbIslands.Text = Language.GetFromDictionary("LocationControl", "tdbIslands", "Text", "Controls")
    Me.tdbOldTown.Text = Language.GetFromDictionary("LocationControl", "tdbOldTown", "Text", "Controls")
    Me.tdbTown.Text = Language.GetFromDictionary("LocationControl", "tdbTown", "Text", "Controls")
    Me.ToolStripButton1.Text = Language.GetFromDictionary("LocationControl", "ToolStripButton1", "Text", "Controls")
  End Sub
End Class
