' Editing, viewing and analysis handlers for a section model held in Section. Menu clicks add or
' remove regions, rebars and material types, and they launch moment-curvature runs whose results
' are shown in a frmShowData window. Each tool-strip combo box is filled from a Section collection
' when its parent menu opens, and later click handlers use its SelectedIndex to pick from that
' same collection, so the list order must match the collection order. Zoom and pan are kept as
' numbers in menu item texts and read back with Val. ImportSection loads a 3DMacro Section into
' the model, and the Process routines run analyses on it.
Imports lang3dm.Language
Imports ThemeManagementUI
Imports BaseLyr
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Windows.Forms.Application
Imports System.ComponentModel


Partial Public Class frmSectionBuilder
    Inherits FormBase

#Region "Public functions"


''' <summary>
''' Add a quad to the current region
''' </summary>
''' <param name="x">An array of four coordinates</param>
''' <param name="y">An array of four coordinates</param>
''' <remarks></remarks>
    Public Sub AddQuad(ByVal x() As Single, ByVal y() As Single)
        ' The points go to Section.SelectedRegion, so this relies on the region just created by
        ' AddRegion being the selected one; x and y need entries at indices 0 to 3 or the loop
        ' throws an index error.
        Section.AddRegion("Quad")
        For a As Integer = 0 To 3
            Section.SelectedRegion.AddPoint(x(a), y(a))
        Next
        Refresh()
    End Sub
    ''' <summary>
    ''' Add a rebar to the current section
    ''' </summary>
    ''' <param name="x">x-coordinate</param>
    ''' <param name="y">y-coordinate</param>
    ''' <param name="phi">Diameter in cm</param>
    ''' <remarks></remarks>
    Public Sub AddRebar(ByVal x As Single, ByVal y As Single, ByVal phi As Single)
        ' Section.AddRebar takes the diameter first and then the coordinates, the reverse of this
        ' method's parameter order; Nothing is passed as the material here, while ImportSection
        ' passes an explicit steel for its corner bars.
        Section.AddRebar(phi, x, y, Nothing)
        Refresh()
    End Sub
    ''' <summary>
    ''' Add a new concrete type
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AggiungiToolStripMenuItem10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AggiungiToolStripMenuItem10.Click
        ' Val returns 0 for text that does not start with a number, so an empty or non-numeric
        ' field adds a type with a zero parameter instead of failing.
        Section.AddConcreteType(ToolStripTextBox11.Text, Val(FcdToolStripMenuItem.Text), Val(EpsilonC0ToolStripMenuItem.Text), Val(EpsilonC1ToolStripMenuItem.Text), Val(ModuloElasticoToolStripMenuItem.Text))
    End Sub
    ''' <summary>
    ''' Add a new concrete type
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AggiungiToolStripMenuItem6_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles AggiungiToolStripMenuItem6.Click
        ' This overload gets only a name and one number from the menu, unlike the handler above,
        ' which passes four numeric parameters.
        Section.AddConcreteType(NomeToolStripMenuItem1.Text, Val(RckToolStripMenuItem.Text))
    End Sub
    ''' <summary>
    ''' Update the concrete type menu
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CalcestruzzoToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalcestruzzoToolStripMenuItem.DropDownOpening
        ' With no concrete types the selection submenu is hidden, so the handlers that index
        ' ConcreteTypes by ToolStripComboBox1.SelectedIndex cannot be reached from the menu with
        ' an empty list.
        If Section.ConcreteTypes.Count = 0 Then
            SelezionaTipoDiCalcestruzzoToolStripMenuItem.Visible = False
        Else
            SelezionaTipoDiCalcestruzzoToolStripMenuItem.Visible = True
            ToolStripComboBox1.Items.Clear()
            Dim b As SBConcrete
            For Each b In Section.ConcreteTypes
                ToolStripComboBox1.Items.Add(b.id)
            Next
            ' The first type is selected again on every opening, so an earlier choice is not kept
            ' between openings.
            ToolStripComboBox1.SelectedIndex = 0
        End If
        Dim a As Integer = 0
        ' a is the position of the selected region in Regions, used to keep the region combo box
        ' on that region; it stays 0 when no region is selected.
        If Section.SelectedRegion IsNot Nothing Then a = Section.Regions.Find(Section.SelectedRegion)
        If Section.Regions.Count = 0 Then
            AzioniRegioneToolStripMenuItem.Visible = False
        Else
            AzioniRegioneToolStripMenuItem.Visible = True
            ToolStripComboBox4.Items.Clear()
            Dim b As SBRegion
            For Each b In Section.Regions
                ToolStripComboBox4.Items.Add(b.Name)

            Next
            ToolStripComboBox4.SelectedIndex = a
        End If
    End Sub

    ''' <summary>
    ''' The combo box index maps straight into ConcreteTypes because the combo was filled from that
    ''' collection in the same order when the menu opened.
    ''' </summary>
    Private Sub ProprietàToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProprietàToolStripMenuItem.Click
        Dim ShowDataForm As New frmShowData
        ShowDataForm.ShowConcrete(Section.ConcreteTypes.SBConcreteCollection(ToolStripComboBox1.SelectedIndex))
    End Sub

    Private Sub CorrenteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CorrenteToolStripMenuItem.Click
        ' The chosen type is only handed to SelectRegionMaterial here;
        ' ImpostaTipoDiCalcestruzzoCorrenteToolStripMenuItem_Click is what writes
        ' Section.SelectedRegionMaterial onto a region.
        Section.SelectRegionMaterial(Section.ConcreteTypes.SBConcreteCollection(ToolStripComboBox1.SelectedIndex))
    End Sub
    ''' <summary>
    ''' Remove the material type
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EliminaToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EliminaToolStripMenuItem.Click
        ' The combo box is not refilled here; it is rebuilt from ConcreteTypes the next time the
        ' menu opens.
        Section.RemoveConcrete(Section.ConcreteTypes.SBConcreteCollection(ToolStripComboBox1.SelectedIndex))
    End Sub
    ''' <summary>
    ''' Update the rebar type menu
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ArmaturaToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ArmaturaToolStripMenuItem.DropDownOpening
        ' Same pattern as the concrete menu, applied to SteelTypes with ToolStripComboBox2 and to
        ' Rebars with ToolStripComboBox5.
        If Section.SteelTypes.Count = 0 Then
            SelezionaTipoDiAcciaioToolStripMenuItem.Visible = False
        Else
            SelezionaTipoDiAcciaioToolStripMenuItem.Visible = True
            ToolStripComboBox2.Items.Clear()
            Dim b As SBSteel
            For Each b In Section.SteelTypes
                ToolStripComboBox2.Items.Add(b.id)
            Next
            ToolStripComboBox2.SelectedIndex = 0
        End If
        Dim a As Integer = 0
        ' a keeps the rebar combo on the currently selected rebar and stays 0 when none is
        ' selected.
        If Section.SelectedRebar IsNot Nothing Then a = Section.Rebars.Find(Section.SelectedRebar)
        If Section.Rebars.Count = 0 Then
            AzioniBarraDiArmaturaToolStripMenuItem.Visible = False
        Else
            AzioniBarraDiArmaturaToolStripMenuItem.Visible = True
            ToolStripComboBox5.Items.Clear()
            Dim b As SBRebar
            For Each b In Section.Rebars
                ToolStripComboBox5.Items.Add(b.Name)
            Next
            ToolStripComboBox5.SelectedIndex = a
        End If
    End Sub

    Private Sub ProprietàToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProprietàToolStripMenuItem1.Click
        Dim ShowDataForm As New frmShowData
        ShowDataForm.ShowSteel(Section.SteelTypes.SBSteelCollection(ToolStripComboBox2.SelectedIndex))
    End Sub

    Private Sub CorrenteToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CorrenteToolStripMenuItem1.Click
        ' SelectedSteel is what TipoDiAcciaioToolStripMenuItem1_Click copies onto every rebar, and
        ' ImportSection sets it before adding each set of bars.
        Section.SelectedSteel = Section.SteelTypes.SBSteelCollection(ToolStripComboBox2.SelectedIndex)
    End Sub
    ''' <summary>
    ''' Remove the material type
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EliminaToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EliminaToolStripMenuItem1.Click
        Section.RemoveSteel(Section.SteelTypes.SBSteelCollection(ToolStripComboBox2.SelectedIndex))
    End Sub

    ''' <summary>
    ''' Same pattern again, applied to FRMatTypes with ToolStripComboBox3 and to FRGroups with
    ''' ToolStripComboBox6.
    ''' </summary>
    Private Sub FibreToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles FibreToolStripMenuItem.DropDownOpening
        If Section.FRMatTypes.Count = 0 Then
            SelezionaTipoDiRinforzoToolStripMenuItem.Visible = False
        Else
            SelezionaTipoDiRinforzoToolStripMenuItem.Visible = True
            ToolStripComboBox3.Items.Clear()
            Dim b As SBFRMat
            For Each b In Section.FRMatTypes
                ToolStripComboBox3.Items.Add(b.id)
            Next
            ToolStripComboBox3.SelectedIndex = 0
        End If
        Dim a As Integer = 0
        If Section.SelectedFRGroup IsNot Nothing Then a = Section.FRGroups.Find(Section.SelectedFRGroup)
        If Section.FRGroups.Count = 0 Then
            AzioniRinforzoToolStripMenuItem.Visible = False
        Else
            AzioniRinforzoToolStripMenuItem.Visible = True
            ToolStripComboBox6.Items.Clear()
            Dim b As SBFRGroup
            For Each b In Section.FRGroups
                ToolStripComboBox6.Items.Add(b.Name)
            Next
            ToolStripComboBox6.SelectedIndex = a
        End If
    End Sub
    Private Sub CorrenteToolStripMenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CorrenteToolStripMenuItem2.Click
        ' ImportSection also sets SelectedFRMat before adding fibre-flagged rebar sets and fibre
        ' sets.
        Section.SelectedFRMat = Section.FRMatTypes.SBFRMatCollection(ToolStripComboBox3.SelectedIndex)
    End Sub

    Private Sub ProprietàToolStripMenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProprietàToolStripMenuItem2.Click
        Dim ShowDataForm As New frmShowData
        ShowDataForm.ShowFRMat(Section.FRMatTypes.SBFRMatCollection(ToolStripComboBox3.SelectedIndex))
    End Sub
    ''' <summary>
    ''' Remove the material type
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EliminaToolStripMenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EliminaToolStripMenuItem2.Click
        Section.RemoveFRMat(Section.FRMatTypes.SBFRMatCollection(ToolStripComboBox3.SelectedIndex))
    End Sub

    Private Sub OpenFileDialog2_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog2.FileOk
        ' Runs when a file is confirmed in OpenFileDialog2; this form is passed to DoScanSB so the
        ' reader can act on it.
        Dim dxfReader As New DXF_IO
        ' FileOpenIn returns -1 (True) on success and 0 on failure. On an exception, the file is
        ' closed and the view is not re-zoomed.
        If dxfReader.FileOpenIn(1, OpenFileDialog2.FileName) <> 0 Then
            Try
                ' FindEntities runs before DoScanSB, and FileClose is called on both the normal
                ' and the exception path.
                dxfReader.FindEntities()
                dxfReader.DoScanSB(Me)
                dxfReader.FileClose()
            Catch ex As Exception
                dxfReader.FileClose()
                Logger.Log(ex)
                ShowMsg(GetFromDictionary("frmSectionBuilder", "frmSectionBuilder_Msg007"), vbCritical, GetFromDictionary("frmSectionBuilder", "frmSectionBuilder_Msg008"))
                Exit Sub
            End Try
            ' ZoomAll recomputes the section limits so the imported geometry is fitted into the
            ' picture box.
            ZoomAll()
        End If
    End Sub
#End Region
#Region "Region"
    Private Sub EliminaToolStripMenuItem3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EliminaToolStripMenuItem3.Click
        ' Removal is by combo index, which matches the Regions order because ToolStripComboBox4
        ' was filled from Regions when the menu opened.
        Section.RemoveRegion(ToolStripComboBox4.SelectedIndex)
        Refresh()
    End Sub
#End Region
#Region "Rebar"
    Private Sub EliminaToolStripMenuItem4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EliminaToolStripMenuItem4.Click
        ' Same index rule as for regions: ToolStripComboBox5 was filled from Rebars in order.
        Section.RemoveRebar(ToolStripComboBox5.SelectedIndex)
        Refresh()
    End Sub
#End Region
#Region "Menu File"
    Private Sub ChiudiToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChiudiToolStripMenuItem.Click
        ' Dispose releases the form and its controls, which also removes it from the screen.
        Dispose()
    End Sub
    Private Sub NuovaSezioneToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NuovaSezioneToolStripMenuItem.Click
        ' Passes False to RemoveAll, while CancellaSezioneToolStripMenuItem_Click passes True; the
        ' two menu items differ only in this flag.
        Section.RemoveAll(False)
        Refresh()
    End Sub
    Private Sub ToolStripComboBox6_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox6.SelectedIndexChanged
        ' This also fires when the drop-down handler sets SelectedIndex after refilling the list,
        ' so opening the menu re-selects the group and repaints.
        Section.SelectedFRGroup = Section.FRGroups.SBFRGroupCollection(ToolStripComboBox6.SelectedIndex)
        Refresh()
    End Sub
    Private Sub EliminaToolStripMenuItem5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EliminaToolStripMenuItem5.Click
        ' The group is removed by its position in FRGroups, taken from the combo box filled in the
        ' same order.
        Section.RemoveFRGroup(ToolStripComboBox6.SelectedIndex)
        Refresh()
    End Sub
    ''' <summary>
    ''' Rebar group changed
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ToolStripComboBox5_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox5.SelectedIndexChanged
        ' Also fires when the rebar menu refills the combo and sets its index.
        Section.SelectedRebar = Section.Rebars.SBRebarCollection(ToolStripComboBox5.SelectedIndex)
        Refresh()
    End Sub
    ''' <summary>
    ''' Region group changed
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ToolStripComboBox4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox4.SelectedIndexChanged
        Section.SelectedRegion = Section.Regions.SBRegionCollection(ToolStripComboBox4.SelectedIndex)
        Refresh()
    End Sub
#End Region
#Region "Menu View"
    Private Sub RidisegnaToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RidisegnaToolStripMenuItem.Click
        Refresh()
    End Sub

    Private Sub frmSectionBuilder_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseWheel
        Dim mx As Single = e.X
        Dim mouseY As Single = e.Y
        Dim ff As Single
        ' The factor doubles for every wheel delta of 240, and a negative delta gives the
        ' reciprocal. Example: a delta of 240 doubles the zoom and -240 halves it.
        If e.Delta > 0 Then
            ff = 2 ^ (e.Delta / 240.0F)
        Else
            ff = 1 / (2 ^ (-e.Delta / 240.0F))
        End If
        ' Str writes the new zoom back as text, adding a leading space for positive numbers; Val
        ' ignores that space when reading the text back.
        ZoomToolStripMenuItem.Text = Str(Val(ZoomToolStripMenuItem.Text) * ff)
        Dim a As Single = Val(PanXToolStripMenuItem.Text)
        Dim b As Single = Val(PanYToolStripMenuItem.Text)
        ' With screen = pan + zoom * model, c and d are the pan change that keeps the point under
        ' the cursor in place; for example, pan 100, cursor at 300 and ff 2 give c = 200, so the
        ' new pan is 100 - 200 = -100 and that model point stays at 300.
        Dim c As Single = (mx - a) * (ff - 1)
        Dim d As Single = (mouseY - b) * (ff - 1)
        Pan(-c, -d)
        Refresh()
    End Sub
    Private Sub TuttoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TuttoToolStripMenuItem.Click
        ZoomAll()
    End Sub
    Public Sub ZoomAll()
        Section.ComputeLimits()
        Dim WW As Single = Section.Limits.XExtent
        Dim HH As Single = Section.Limits.YExtent
        Dim Xc As Single = WW / 2 + Section.Limits.XMin
        Dim Yc As Single = HH / 2 + Section.Limits.YMin
        ' The width and height are fitted separately, and the smaller scale is used at 80% to
        ' leave a margin; for example, a 400 by 300 box and a 40 by 10 section give wz = 10 and hz
        ' = 30, so zz = 8. A zero extent makes the Single division give infinity instead of
        ' throwing.
        Dim wz As Single = PictureBox1.Width / WW
        Dim hz As Single = PictureBox1.Height / HH
        Dim zz As Single
        If wz > hz Then
            zz = hz * 0.8
        Else
            zz = wz * 0.8
        End If
        ZoomToolStripMenuItem.Text = Str(zz)
        ' The pan puts the section centre (Xc, Yc) at the box centre; for example, width 400, zz 8
        ' and Xc 5 give a pan x of 200 - 40 = 160.
        PanXToolStripMenuItem.Text = Str(PictureBox1.Width / 2 - zz * Xc)
        PanYToolStripMenuItem.Text = Str(PictureBox1.Height / 2 - zz * Yc)
        Refresh()
    End Sub
#End Region
    ''' <summary>
    ''' Save the section on file
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SalvaSuFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SalvaSuFileToolStripMenuItem.Click
        ' InputBox returns an empty string when cancelled, so the save below is skipped if no name
        ' is entered.
        If Section.Name = "" Then Section.Name = InputBox(GetFromDictionary("frmSectionBuilder", "frmSectionBuilder_Msg009"), GetFromDictionary("frmSectionBuilder", "frmSectionBuilder_Msg010"))
        ' Three text files are written at the root of drive C, named from the section name with no
        ' suffix, with _bil and with _sap.
        If Section.Name <> "" Then Section.SaveMCurvatureX("C:\" & Section.Name & ".txt", "C:\" & Section.Name & "_bil.txt", "C:\" & Section.Name & "_sap.txt")
    End Sub
    ''' <summary>
    ''' Change all the rebar diameters
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DiametroToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DiametroToolStripMenuItem1.Click
        Dim r As SBRebar
        ' Every rebar gets the same diameter, read with Val, so a non-numeric entry gives 0.
        Dim a As Single = Val(ValoreToolStripMenuItem.Text)
        For Each r In Section.Rebars
            r.SetPhi(a)
        Next
        Refresh()
    End Sub
    ''' <summary>
    ''' Modify the material type in the selected region
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ImpostaTipoDiCalcestruzzoCorrenteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImpostaTipoDiCalcestruzzoCorrenteToolStripMenuItem.Click
        ' This uses the region chosen in ToolStripComboBox4 rather than Section.SelectedRegion;
        ' the two agree once the combo's change handler has run.
        Section.Regions.SBRegionCollection(ToolStripComboBox4.SelectedIndex).Material = Section.SelectedRegionMaterial
        Refresh()
    End Sub
    ''' <summary>
    ''' Modify the steel type in all rebars
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TipoDiAcciaioToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TipoDiAcciaioToolStripMenuItem1.Click
        Dim r As SBRebar
        For Each r In Section.Rebars
            r.Steel = Section.SelectedSteel
        Next
        Refresh()
    End Sub
    ''' <summary>
    ''' Calculate the moment-curvature diagram
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CalcolaToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalcolaToolStripMenuItem.Click
        ' Both calls use the same axial load from NToolStripMenuItem, with the flag False first
        ' and then True; both curves are computed before the two BilateralMCurvatureX calls, the
        ' same order ProcessNFixed uses.
        Section.ComputeMCurvatureX(Val(NToolStripMenuItem.Text), False, Nothing, Nothing, Nothing)
        Section.ComputeMCurvatureX(Val(NToolStripMenuItem.Text), True, Nothing, Nothing, Nothing)

        Section.BilateralMCurvatureX(False)
        Section.BilateralMCurvatureX(True)
        Dim ShowDataForm As New frmShowData
        ' The form is repainted before the results window opens.
        Refresh()
        ShowDataForm.ShowBilateralMCurvatureData(Section)
    End Sub
    ''' <summary>
    ''' Delete the section and the material types
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CancellaSezioneToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancellaSezioneToolStripMenuItem.Click
        Section.RemoveAll(True)
        Refresh()
    End Sub

    Private Sub DuplicaToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DuplicaToolStripMenuItem.Click
        ' The group to copy is the one at ToolStripComboBox6's index in FRGroups.
        Section.CopyFR(Section.FRGroups.SBFRGroupCollection(ToolStripComboBox6.SelectedIndex))
    End Sub

#Region "3DMacro connections"
    Public Sub ImportSection(ByVal s As Section)

        ' These temporary materials exist only so that their runtime types can be compared below;
        ' the test is exact type equality, so a subclass of one of these classes goes to the error
        ' branch.
        Dim pHLE As New HLEMaterial("temp", s.Model)
        Dim pConcrete As New ConcreteMaterial("temp", s.Model)
        Dim pSteel As New SteelMaterial("temp", s.Model)
        Dim pFiber As New FiberMaterial("temp", s.Model)
        ' Every collection is cleared first, so an import replaces the current model rather than
        ' adding to it.
        Section.section = s
        Section.HLETypes.Clear()
        Section.ConcreteTypes.Clear()
        Section.SteelTypes.Clear()
        Section.FRMatTypes.Clear()
        Section.Regions.Clear()
        Section.Rebars.Clear()
        Section.FRs.Clear()
        Section.FRGroups.Clear()

        '------------------------------------------------------------------------------------------------------------------------------------------
        '----------------IMPORT SECTION FROM 3DMACRO---------------------------------------------------------------------------------------------
        '------------------------------------------------------------------------------------------------------------------------------------------



        '-----------------------aggiunta del materiale concrete--------------------------------------------------------------------------------------


        Dim MatS As New SBSteel("id", 0, 0, 0, Section)

        ' MatS starts as the zero-parameter SBSteel built above and is replaced only when the main
        ' or reinforcement material is steel; the corner-bar steel further down takes its E and
        ' epss.
        If (s.Material.GetType Is pHLE.GetType) Then
            Section.AddHLEType(s.Material)
        ElseIf (s.Material.GetType Is pConcrete.GetType) Then
            Section.AddConcreteType(CType(s.Material, ConcreteMaterial))

        ElseIf (s.Material.GetType Is pSteel.GetType) Then

            MatS = Section.AddSteelType(CType(s.Material, SteelMaterial), True)
        Else
            ' An unsupported main material stops the import after the collections have already
            ' been cleared, leaving the model empty.
            ShowMsg(GetFromDictionary("frmSectionBuilder", "frmSectionBuilder_Msg011"), vbCritical, "3DMacro")

            Exit Sub
        End If

        '----------------------------------------------------------------------------------------------------------------------------------------------------'
        If s.MaterialReinforcement IsNot Nothing Then
            If s.MaterialReinforcement.GetType Is pHLE.GetType Then
                Section.AddHLEType(s.MaterialReinforcement)
            ElseIf s.MaterialReinforcement.GetType Is pConcrete.GetType Then
                Section.AddConcreteType(CType(s.MaterialReinforcement, ConcreteMaterial))
            ElseIf s.MaterialReinforcement.GetType Is pSteel.GetType Then
                ' When both the main and the reinforcement materials are steel, MatS ends up as
                ' the reinforcement one, added with False instead of True.
                MatS = Section.AddSteelType(CType(s.MaterialReinforcement, SteelMaterial), False)
            Else
                ShowMsg(GetFromDictionary("frmSectionBuilder", "frmSectionBuilder_Msg012"), vbCritical, "3DMacro")

                Exit Sub
            End If
        End If


        '----------------------------------------------------------------------------------------------------------------------------------------------------------'
        Dim MatF As SBFRMat
        ' MatF stays Nothing when the section has no fibre material, and that Nothing is what
        ' SelectedFRMat receives for the fibre sets below.
        If s.MaterialFiber IsNot Nothing Then
            If s.MaterialFiber.GetType Is pFiber.GetType Then
                MatF = Section.AddFRMatType(s.MaterialFiber)
            Else
                ShowMsg(GetFromDictionary("frmSectionBuilder", "frmSectionBuilder_Msg013"), vbCritical, "3DMacro")

                Exit Sub
            End If
        End If

        '-----------------------aggiunta delle Regions---------------------------------------------------------------------------------------------

        Dim Reg As SBRegion

        For Each Point As SectionRegion In s.Regions

            ' Each region is named after the section, so all imported regions share one name.
            Reg = Section.AddRegion(s.Name)
            ' A region with any point count other than 3 or 4 aborts the import, leaving the
            ' regions already added in place and skipping rebars, fibres and GenerateRegionFibres.
            If (Point.Points.Count <> 3) And (Point.Points.Count <> 4) Then
                ShowMsg(GetFromDictionary("frmSectionBuilder", "frmSectionBuilder_Msg017") & " """ & s.Name & """ " & GetFromDictionary("frmSectionBuilder", "frmSectionBuilder_Msg014"), vbCritical, "3DMacro")

                Exit Sub
            Else
                For Each a As Vector2F In Point.Points
                    Reg.AddPoint(a.x, a.y)
                Next
                ' A triangle gets its third point (index 2) added a second time, so every imported
                ' region has four points, the same count AddQuad builds.
                If Point.Points.Count = 3 Then
                    Reg.AddPoint(Point.Points.Vector2FCollection(2).x, Point.Points.Vector2FCollection(2).y)
                End If

            End If
        Next
        '------------------------------aggiunta delle barre di armatura--------------------------------------------------------------------------------------------------------

        Dim Reba As SBRebar
        Dim Fibb As SBFR

        ' SelectedFRMat or SelectedSteel is set before the bars of each set are added, because the
        ' three-argument AddRebar below is given no material of its own.
        For Each Rebs As SectionShapeRebarSet In s.RebarSets
            If Rebs.fiber Then
                Section.SelectedFRMat = MatF
            Else
                Section.SelectedSteel = MatS
            End If
            If Rebs.Rebars IsNot Nothing Then
                For Each Rebr As _3DMCore.Rebar In Rebs.Rebars
                    ' Diameters are divided by 10 before being passed; for example, 16 becomes
                    ' 1.6.
                    Reba = Section.AddRebar(Rebr.Diameter / 10, Rebr.x, Rebr.y)
                Next
            End If
        Next
        For Each Rebs As SectionShapeFiberSet In s.FiberSets
            Section.SelectedFRMat = MatF
            If Rebs.Fibers IsNot Nothing Then
                For Each Rebr As _3DMCore.Fiber In Rebs.Fibers
                    ' Each fibre takes its width, position and area from the fibre itself, plus
                    ' the entry at index 5 of its set's DataFiber.
                    Fibb = Section.AddFiber(Rebr.Larg, Rebr.x, Rebr.y, Rebr.A, Rebs.DataFiber(5))
                Next
            End If
        Next

        '---------------------Add extra reinforcements for cfrp wrap in the case of composite sections-----------------------------

        If s.ReinforcementType = _3DMCore.Section.ReinforcementTypeEnum.Calastrellature Or s.ReinforcementType = _3DMCore.Section.ReinforcementTypeEnum.CAM Then
            ' Corner bars are added only for the two reinforcement types tested above, and only
            ' when IsAnch is set; they use a steel built from s.fya with the E and epss of MatS.
            If s.IsAnch Then
                ' Phi is the diameter of a circle of area GetAreaAng * Aeff / 100, using d = 2 *
                ' sqrt(A / pi); for example, a product of 314.16 gives A = 3.1416 and Phi = 2.
                Dim Phi As Single = 2 * Sqrt(s.GetAreaAng * s.Aeff / 100 / 3.141592653589793)
                Dim AngleSteel As SBSteel = New SBSteel("S", s.fya, MatS.E, MatS.epss, Section)
                ' With WithoutAngSup only the two corners at y = -H/2 get a bar; otherwise all
                ' four corners at plus and minus B/2 and H/2 get one.
                If s.WithoutAngSup Then
                    Section.AddRebar(Phi, s.GetB / 2, -s.GetH / 2, AngleSteel)
                    Section.AddRebar(Phi, -s.GetB / 2, -s.GetH / 2, AngleSteel)
                Else
                    Section.AddRebar(Phi, s.GetB() / 2, s.GetH() / 2, AngleSteel)
                    Section.AddRebar(Phi, -s.GetB() / 2, s.GetH() / 2, AngleSteel)
                    Section.AddRebar(Phi, s.GetB() / 2, -s.GetH() / 2, AngleSteel)
                    Section.AddRebar(Phi, -s.GetB() / 2, -s.GetH() / 2, AngleSteel)
                End If
            End If
        End If


        ' This runs once, after all regions and bars exist, and is not reached after any early
        ' Exit Sub above.
        Section.GenerateRegionFibres()

    End Sub
    Public Sub ProcessNFixed(ByVal N As Single, ByVal Axis As Boolean, Optional ByVal lw As ListView = Nothing, Optional ByVal pb As ToolStripProgressBar = Nothing, Optional ByVal sl As ToolStripStatusLabel = Nothing)

        ' The ultimate curvature is estimated for both values of the fourth flag before the curves
        ' are computed for the same N; Axis True selects the Y routines and False the X ones.
        Section.EstimateRelevantCurvature(SBSection.RelevantCurvatureType.Ultimate, N, Axis, False, lw)
        Section.EstimateRelevantCurvature(SBSection.RelevantCurvatureType.Ultimate, N, Axis, True, lw)

        If Axis Then

            Section.ComputeMCurvatureY(N, False, lw, pb, sl)
            Section.ComputeMCurvatureY(N, True, lw, pb, sl)

            Section.BilateralMCurvatureY(False)
            Section.BilateralMCurvatureY(True)
        Else

            Section.ComputeMCurvatureX(N, False, lw, pb, sl)
            Section.ComputeMCurvatureX(N, True, lw, pb, sl)

            Section.BilateralMCurvatureX(False)
            Section.BilateralMCurvatureX(True)
        End If

    End Sub

    Public Function ProcessNFixedQuick(ByVal N As Single, ByVal Axis As Boolean, Optional ByVal pb As ToolStripProgressBar = Nothing, Optional ByVal lb As ToolStripStatusLabel = Nothing, Optional ByVal IncludeChiYielding As Boolean = False) As BaseLyr.ValueCouple


        ' The label text depends on Axis, and DoEvents lets the label paint before the long
        ' computation starts.
        If lb IsNot Nothing Then
            lb.Visible = True
            If Axis Then
                lb.Text = GetFromDictionary("frmSectionBuilder", "frmSectionBuilder_Msg015")
            Else
                lb.Text = GetFromDictionary("frmSectionBuilder", "frmSectionBuilder_Msg016")
            End If
            DoEvents()
        End If


        ' The bar counts from 0 to 3: it is set to 1 after the first estimate and to 2 and 3
        ' around the two refinement calls. Each update checks IsDisposed because the bar may be
        ' disposed while DoEvents processes messages.
        If pb IsNot Nothing AndAlso pb.IsDisposed = False Then
            pb.Minimum = 0
            pb.Maximum = 3
            pb.Value = 0
            pb.Visible = True
            DoEvents()
        End If


        Section.EstimateRelevantCurvature(SBSection.RelevantCurvatureType.Ultimate, N, Axis, False, Nothing)
        ' With IncludeChiYielding, steel-yielding curvatures are estimated next to the ultimate
        ' ones and then refined about both X and Y, whatever the value of Axis.
        If IncludeChiYielding Then Section.EstimateRelevantCurvature(SBSection.RelevantCurvatureType.SteelYielding, N, Axis, False, Nothing)


        If pb IsNot Nothing AndAlso pb.IsDisposed = False Then
            pb.Value = 1
            DoEvents()
        End If

        Section.EstimateRelevantCurvature(SBSection.RelevantCurvatureType.Ultimate, N, Axis, True, Nothing)
        If IncludeChiYielding Then Section.EstimateRelevantCurvature(SBSection.RelevantCurvatureType.SteelYielding, N, Axis, True, Nothing)

        If IncludeChiYielding Then
            Section.RefineChiYieldingX(N, False, Nothing)
            Section.RefineChiYieldingX(N, True, Nothing)
            Section.RefineChiYieldingY(N, False, Nothing)
            Section.RefineChiYieldingY(N, True, Nothing)
        End If

        ' Only the ultimate-moment refinement for the chosen axis runs, once for each flag value.
        If Axis Then
            If pb IsNot Nothing AndAlso pb.IsDisposed = False Then
                pb.Value = 2
                DoEvents()
            End If
            Section.RefineMUltY(N, False, Nothing)
            If pb IsNot Nothing AndAlso pb.IsDisposed = False Then
                pb.Value = 3
                DoEvents()
            End If
            Section.RefineMUltY(N, True, Nothing)
        Else
            If pb IsNot Nothing AndAlso pb.IsDisposed = False Then
                pb.Value = 2
                DoEvents()
            End If
            Section.RefineMUltX(N, False, Nothing)
            If pb IsNot Nothing AndAlso pb.IsDisposed = False Then
                pb.Value = 3
                DoEvents()
            End If
            Section.RefineMUltX(N, True, Nothing)
        End If

        If lb IsNot Nothing AndAlso lb.IsDisposed = False Then
            lb.Visible = False
            DoEvents()
        End If


        If pb IsNot Nothing AndAlso pb.IsDisposed = False Then
            pb.Visible = False
            DoEvents()
        End If

        ' The result is the positive and negative ultimate moments about the chosen axis, read
        ' from the section after refinement.
        If Axis Then
            Return New ValueCouple(Section.YMomentPosUlt, Section.YMomentNegUlt)
        Else
            Return New ValueCouple(Section.XMomentPosUlt, Section.XMomentNegUlt)
        End If

    End Function
    Public Sub ProcessNUltimate()
        ' The ultimate normal force is estimated for both flag values.
        Section.EstimateUltimateNormal(False)
        Section.EstimateUltimateNormal(True)
    End Sub
    Public Function ProcessNM(ByVal Axis As Boolean, Optional ByVal lw As ListView = Nothing, Optional ByVal pb As ToolStripProgressBar = Nothing, Optional ByVal sl As ToolStripStatusLabel = Nothing) As BaseLyr.ListTriplet

        Dim aa As BaseLyr.NumericList, bbP As BaseLyr.NumericList, bbN As BaseLyr.NumericList

        Dim ValCuple As BaseLyr.ValueCouple

        ' DegreePolPMM sets how many intervals the N range is split into, and the three lists are
        ' sized gg + 1.
        Dim gg As Single = Section.Section.DegreePolPMM

        aa = New BaseLyr.NumericList(CInt(gg) + 1)
        bbP = New BaseLyr.NumericList(CInt(gg) + 1)
        bbN = New BaseLyr.NumericList(CInt(gg) + 1)

        ' The sweep runs from NormalNegUlt to NormalPosUlt, so both must already hold values
        ' before this is called.
        Dim N0 As Single = Section.NormalNegUlt
        Dim N1 As Single = Section.NormalPosUlt

        Dim NN As Single = N0

        ' The step is the range divided by gg, minus 0.01; for example, N0 -1000, N1 500 and gg 10
        ' give a step of 149.99, so NN runs -1000, -850.01 and so on up to 499.9, which is 11
        ' values.
        Dim step_ As Single = (N1 - N0) / gg - 0.01

        For NN = N0 To N1 Step step_
            ' Each N gets its own ProcessNFixedQuick run, which resets the progress bar from 0 to
            ' 3 every time.
            ValCuple = ProcessNFixedQuick(NN, Axis, pb, sl)
            aa.Add(NN)
            bbP.Add(ValCuple.Positive)
            bbN.Add(ValCuple.Negative)
        Next


        ' A separate run at N = 0 is written into entry gg - 1 of all three lists, replacing what
        ' the sweep stored there; with gg 10 that is the tenth entry.
        ValCuple = ProcessNFixedQuick(0, Axis, pb, sl)
        aa.NumericList(gg - 1) = 0
        bbP.NumericList(gg - 1) = ValCuple.Positive
        bbN.NumericList(gg - 1) = ValCuple.Negative

        Application.DoEvents()
        ' The three lists run in parallel: N values, positive moments and negative moments, entry
        ' by entry.
        Return New ListTriplet(aa, bbP, bbN)


    End Function

#End Region


End Class
