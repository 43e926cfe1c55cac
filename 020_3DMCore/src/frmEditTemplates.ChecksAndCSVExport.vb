' Checks reinforced-plaster fiber templates against the masonry panels that use them, and exports
' rectangular sections to a semicolon-separated CSV file, within the template editing form.
' CheckMasonryMaterialReinforzed previews the masonry material a region would get. It compares the
' two ratios Delta1 and Delta2 read back from that preview, warning and returning False when
' either is below 0.6 or when they differ by 10% or more of Delta2. CheckBalancedDelta walks the
' wall panels that use a given template, builds a separate region carrying that template and runs
' the single-region check on it. ExportCSV writes one row per rectangular solid Section in
' Formats, filling the columns named in its header line.
Imports ThemeManagementUI
Imports lang3dm
Imports Res3dm.Res3DM
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports dexih2D
Imports DxiModel3D
Imports _3DM.frmProperties
Imports BamlLib
Partial Public Class frmEditTemplates
    Inherits FormBase
    '------------------------------------------------------------------------
    'delta 1
    '------------------------------------------------------------------------
    '------------------------------------------------------------------------
    Public Shared Function CheckMasonryMaterialReinforzed(ByVal r As TDBGeometryRegion, ByRef DontShowAgain As Boolean, Optional ByVal dontsave As Boolean = True) As Boolean
        ' Passed to preview_MasonryMaterial and read back afterwards as the two ratios compared
        ' against 0.6 and against each other.
        Dim Delta1 As Single
        Dim Delta2 As Single
        CheckMasonryMaterialReinforzed = True

        ' Only regions that override their fibers with the reinforced-plaster type are checked;
        ' any other region passes with True.
        If (r.OverridingFeatures.OverrideFibers = True) _
                        AndAlso (r.OverridingFeatures.Fibers.ReinforceType = FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato) Then
            Dim oMurRinforzato1 As MasonryMaterial = Nothing
            Dim oMurRinforzato As MasonryMaterial
            ' The preview is computed on r itself; when it yields Nothing no message is shown and
            ' the function falls through to True.
            oMurRinforzato = r.model.Elements.preview_MasonryMaterial(Nothing, oMurRinforzato1, Delta1, Delta2, r)
            Dim s As String

            ' s is the message head quoting the fiber template name and the region format; the
            ' Delta comparison text goes between it and the tail s2.
            s = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg065") & """" & r.OverridingFeatures.Fibers.Name _
& """" & lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg066") & """" & _
        r.Format.ToString & """" & lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg067")
            Dim MsgPS As String = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg068")
            ' dontsave selects the closing sentence: the default True uses Msg068, False uses
            ' Msg069. CheckBalancedDelta passes its FromFiberTemplate flag here.
            If dontsave = False Then
                MsgPS = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg069")
            End If
            Dim s2 As String = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg070") & """" & _
                r.OverridingFeatures.Fibers.Name & """" _
                & lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg071") & MsgPS

            Dim s2b As String = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg070") & """" & _
                r.OverridingFeatures.Fibers.Name & """" & lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg072")
            Dim s3 As String = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_And")
            If Not oMurRinforzato Is Nothing Then
                ' A value of exactly 0.6 on either side matches none of the three below-limit
                ' branches and goes on to the balance test. Both values below the limit give one
                ' critical message naming both.
                If Delta1 < 0.6 And Delta2 < 0.6 Then
                    ShowMessage.ShowMsg("" & s & "Δ1=" & Delta1.ToString & " < 0.6" & s3 & "Δ2=" & Delta2.ToString & " < 0.6!" & s2, MsgBoxStyle.Critical, "3DMacro", DontShowAgain, True, -1)
                    Return False
                ElseIf Delta1 < 0.6 And Delta2 > 0.6 Then
                    ShowMessage.ShowMsg("" & s & "Δ1=" & Delta1.ToString & " < 0.6!" & s2, MsgBoxStyle.Critical, "3Dmacro", DontShowAgain, True, -1)
                    Return False
                ElseIf Delta2 < 0.6 And Delta1 > 0.6 Then
                    ShowMessage.ShowMsg("" & s & "Δ2=" & Delta2.ToString & " < 0.6!" & s2, MsgBoxStyle.Critical, "3Dmacro", DontShowAgain, True, -1)
                    Return False
                ElseIf (Math.Abs(Delta1 - Delta2) / Delta2) < 0.1 Then
                    Return True
                Else
                    ' Unbalanced pair: Delta1=0.7 and Delta2=0.9 give 0.2/0.9 ≈ 0.22, and since
                    ' Delta1 is lower the message reports 0.9*Δ2=0.81; a Delta1 above Delta2
                    ' reports 1.1*Δ2 instead. Both messages are informational but still return
                    ' False.
                    If Delta1 < Delta2 Then
                        ShowMessage.ShowMsg("" & s & "Δ1=" & Delta1.ToString & " < 0.9*Δ2=" & (0.9 * Delta2).ToString & lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg073") & s2,
                               MsgBoxStyle.Information, "3DMacro", DontShowAgain, True, -1)
                        Return False
                    Else
                        ShowMessage.ShowMsg("" & s & "Δ1=" & Delta1.ToString & " > 1.1*Δ2=" & (1.1 * Delta2).ToString & lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg074") & s2,
                               MsgBoxStyle.Information, "3DMacro", DontShowAgain, True, -1)
                        Return False
                    End If
                End If
            End If
        End If
Fine_:
        Return True
    End Function

    '------------------------------------------------------------------------
    Private Function CheckBalancedDelta(ByVal FiberTemplates As PastableFormatCollection, Optional ByVal FromFiberTemplate As Boolean = True, Optional ByVal NotforCopy As Boolean = False) As Boolean
        ' Returns False at the first panel whose check fails. Returns True when every matching
        ' panel passes, when the user declines, or when no panel uses a checked template.
        For Each fTemp As FibersTemplate In FiberTemplates
            ' Reset for each template, so a DontShowAgain set while checking one template stops
            ' checks only for that template's remaining panels.
            Dim DontShowAgain As Boolean = False
            ' From the template editor only modified templates are checked; when FromFiberTemplate
            ' is False every reinforced-plaster template is.
            If (fTemp.ReinforceType = FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato) AndAlso (fTemp.modify Or Not FromFiberTemplate) Then
                ' When not called from the template editor, the confirmation question is skipped
                ' and the check is applied to all instances at once.
                Dim modifyForAllMurInst As Boolean = Not FromFiberTemplate
                Dim w As Wall
                For Each w In model.Elements.Walls
                    Dim p As Panel
                    For Each p In w.Elements.Panels
                        If Not p.OverridingFeatures Is Nothing AndAlso (p.OverridingFeatures.OverrideFibers = True) _
                    AndAlso (p.OverridingFeatures.Fibers.ReinforceType = FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato) Then

                            ' Matching is by reference with Is, so NotforCopy decides whether the
                            ' panel's own template object or the result of Copy is compared with
                            ' fTemp.
                            Dim fTemp1 As FibersTemplate = p.OverridingFeatures.Fibers.Copy
                            If NotforCopy Then
                                fTemp1 = p.OverridingFeatures.Fibers
                            End If
                            If fTemp1 Is fTemp Then
                                ' Asked at most once per template: any answer other than Yes jumps
                                ' to skip, moves on to the next template and leaves this one
                                ' unchecked.
                                If Not modifyForAllMurInst Then
                                    If ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg061") & " """ & fTemp.Name & """" _
                                  & lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg064"), MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "3DMacro", False, False, -1) <> MsgBoxResult.Yes Then
                                        GoTo skip
                                    End If
                                End If

                                ' After the first Yes, later panels using the same template are
                                ' checked without asking again.
                                modifyForAllMurInst = True ''applico la modifica a tutte le istanze

                                Dim regioneDiCalcolo As TDBGeometryRegion
                                ' The mesh conditioner region takes precedence over the panel
                                ' region as the basis for the check.
                                regioneDiCalcolo = p.MeshConditioner
                                If regioneDiCalcolo Is Nothing Then
                                    regioneDiCalcolo = p.Region
                                End If
                                ' A new region and a new PanelOverridingFeatures are built from
                                ' the panel's ones, and fTemp is set on the new features, not on
                                ' regioneDiCalcolo's own.
                                Dim regionCopy As New TDBGeometryRegion(Nothing, regioneDiCalcolo)
                                regionCopy.OverridingFeatures = New PanelOverridingFeatures(regioneDiCalcolo.OverridingFeatures)
                                regionCopy.OverridingFeatures.Fibers = fTemp ''per migliorare Checkmasonr...
                                regionCopy.OverridingFeatures.OverrideFibers = True
                                ' Continue For resumes the innermost loop, the panel loop. Once
                                ' DontShowAgain is True, the remaining panels of this template
                                ' pass without being checked.
                                If DontShowAgain OrElse CheckMasonryMaterialReinforzed(regionCopy, DontShowAgain, FromFiberTemplate) Then
                                    Continue For
                                End If
                                Return False
                            End If
                        End If
                    Next
                Next
            End If
skip:
        Next

        Return True
    End Function
    '------------------------------------------------------------------------


    '------------------------------------------------------------------------
    ' edittemplate
    '------------------------------------------------------------------------

    Public Modified_ As Boolean = False 'se vero verrà salvato tempate
    ''' <summary>
    ''' Delegate to onCopyFormatClick, created once when the form is built.
    ''' </summary>
    Private CopyFormatClick As EventHandler = AddressOf onCopyFormatClick
    '------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()

        'tutta chiamata di progettazione
        InitializeComponent()

        ' The CSV import and export buttons start hidden, so their click handlers cannot be
        ' reached until something makes them visible.
        btnImportCSV.Visible = False
        btnExportCSV.Visible = False

    End Sub


#Region " Form importa/esporta CSV"
    Private Sub btnImportCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportCSV.Click
        ImportCSV()

    End Sub

    Private Sub btnExportCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportCSV.Click
        ExportCSV()
    End Sub

    Private Sub ExportCSV()
        ' Starts in the model's source folder; the filter offers only .csv names.
        Dim saveFile As New SaveFileDialog With {
            .Filter = "csv files (*.csv*)|*.csv",
            .Title = "Esporta i dati su file CSV",
            .InitialDirectory = model.ModelSource.SourcePath
        }

        If saveFile.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' With append set to False an existing file is overwritten, and Using closes the
            ' writer even if writing a row throws.
            Using sw As New System.IO.StreamWriter(saveFile.FileName, False)
                ' Header with 17 named columns; the rows below fill these columns in order, and
                ' each row ends with a trailing semicolon.
                sw.WriteLine("Name;Mat;MatSteel;b;h;c;A_inf;A_sup;A_sx;A_dx;Diametro_staffe;Numero_bracci_h;Numero_bracci_v;Passo;Comportamento;Confinamento;Commento;")
                For Each o As PastableFormat In Formats

                    ' Only Sections with a rectangular solid shape are exported; any other format
                    ' or shape produces no row.
                    If TypeOf (o) Is Section Then
                        Dim s As Section = CType(o, Section)
                        If TypeOf (s.Shape) Is SectionShapeRectangularSolid Then
                            Dim sh As SectionShapeRectangularSolid = CType(s.Shape, SectionShapeRectangularSolid)
                            Dim txt As String = s.Name & ";" & s.Material.Name & ";"

                            ' MatSteel is filled only for composite sections that have a
                            ' reinforcement material; otherwise the column is left empty.
                            If s.Composite AndAlso Not s.MaterialReinforcement Is Nothing Then
                                txt = txt & s.MaterialReinforcement.Name & ";"
                            Else
                                txt = txt & ";"
                            End If
                            ' b, h and c come from Dimensions(0) to Dimensions(2), formatted with
                            ' the current culture, so a comma decimal separator does not clash
                            ' with the semicolon delimiter.
                            txt = txt & s.Dimensions(0).ToString & ";" & s.Dimensions(1).ToString & ";" & s.Dimensions(2).ToString & ";"
                            ' The four rebar columns need a composite section with at least four
                            ' rebar sets. Sets 0 to 3 map in order to A_inf, A_sup, A_sx and A_dx;
                            ' otherwise all four columns are empty.
                            If s.Composite AndAlso s.RebarSets.Count > 3 Then
                                txt = txt & s.RebarSets.SectionShapeRebarSetCollection(0).ToStringCSV & ";"
                                txt = txt & s.RebarSets.SectionShapeRebarSetCollection(1).ToStringCSV & ";"
                                txt = txt & s.RebarSets.SectionShapeRebarSetCollection(2).ToStringCSV & ";"
                                txt = txt & s.RebarSets.SectionShapeRebarSetCollection(3).ToStringCSV & ";"
                            Else
                                txt = txt & ";"
                                txt = txt & ";"
                                txt = txt & ";"
                                txt = txt & ";"
                            End If
                            ' Only the first stirrup set is exported, and only its first diameter.
                            ' A missing or disabled set, or one with no diameters, leaves the four
                            ' stirrup columns empty.
                            If s.Composite AndAlso s.StirrupSets.Count > 0 AndAlso s.StirrupSets.SectionShapeStirrupSetCollection(0).StirrupYes _
                                AndAlso s.StirrupSets.SectionShapeStirrupSetCollection(0).Diameter.Length > 0 Then
                                Dim ss As SectionShapeStirrupSet = s.StirrupSets.SectionShapeStirrupSetCollection(0)
                                txt = txt & ss.Diameter(0).ToString & ";"
                                txt = txt & ss.StirrupNrH.ToString & ";"
                                txt = txt & ss.StirrupNrV.ToString & ";"
                                txt = txt & ss.StirrupStep.ToString & ";"
                            Else
                                txt = txt & ";"
                                txt = txt & ";"
                                txt = txt & ";"
                                txt = txt & ";"
                            End If
                            ' Comportamento comes from the section's frame template: a tie gives
                            ' 1D, 2D and 3D beams give 2D and 3D, and a column gives PMM. No frame
                            ' template leaves the column empty.
                            Dim f As FrameTemplate = GetFrameTemplate(s)
                            If Not f Is Nothing Then
                                Select Case f.FrameType
                                    Case FrameTemplate.FrameTypeEnum.Tie
                                        txt = txt & "1D" & ";"
                                    Case FrameTemplate.FrameTypeEnum.Beam2D
                                        txt = txt & "2D" & ";"
                                    Case FrameTemplate.FrameTypeEnum.Beam3D
                                        txt = txt & "3D" & ";"
                                    Case FrameTemplate.FrameTypeEnum.Column
                                        txt = txt & "PMM" & ";"
                                    Case Else
                                End Select
                            Else
                                txt = txt & ";"
                            End If
                            ' Confinamento is written as one letter: N for none, S for stirrups, F
                            ' for FRP, C for CAM.
                            Select Case s.Material.Confined
                                Case SectionMaterial.ConfinedType.None
                                    txt = txt & "N;"
                                Case SectionMaterial.ConfinedType.Stirrup
                                    txt = txt & "S;"
                                Case SectionMaterial.ConfinedType.FRP
                                    txt = txt & "F;"
                                Case SectionMaterial.ConfinedType.CAM
                                    txt = txt & "C;"
                            End Select
                            ' Text1 fills the Commento column.
                            txt = txt & s.Text1 & ";"
                            sw.WriteLine(txt)
                        End If 'shape
                    End If
                Next
            End Using
        End If

    End Sub

#End Region

End Class
