' Holds one country's seismic site settings for masonry design: reference peak ground
' acceleration, zone, Portugal area, amplifier and flag images. It also fills a RegulationEU
' object and Windows Forms controls from hard-coded tables chosen by country (Portugal versus
' every other country), spectrum type, soil class, importance class and masonry material
' properties. PopulateZones fills a combo box whose selected index SetZones later reads, stores in
' zone and turns into a ground acceleration shown in a text box. SetLimitState_ag scales
' Compute_ag_r into the three limit-state accelerations, and UpdateSpectrumParameters sets the
' spectrum periods and soil factor of each limit-state entry. Serialize and InSerialize persist
' only the five site fields, as tagged binary records.
Imports System.Windows.Forms
Imports BaseLyr.FileUtilities
Imports ThemeManagementUI
Imports lang3dm
Imports Res3dm
Imports BaseLyr

''' <summary>
''' National Annex Document(NAD)
''' to the Eurocode 6: Design of Masonry Structures
''' EN 1996 in I.2.3
''' </summary>
Public Class NationalAnnex

	''' <summary>
	''' Record tags for Serialize and InSerialize. Each value must stay unique and must differ from
	''' FileUtilities.BDATAFILE_BRACKET_CLOSE, because InSerialize tests that code first and would
	''' treat a colliding tag as the end of the block.
	''' </summary>
	Private Const BFILE_ag_r As Byte = 1
	Private Const BFILE_zone As Byte = 2
	Private Const BFILE_PortugalArea As Byte = 3
	Private Const BFILE_agrAmplifier As Byte = 4
	Private Const BFILE_IsPGAAmplified As Byte = 5

	''' <summary>
	''' Owning model, set by both constructors. CopyFrom does not copy it, so a copy keeps its own
	''' model.
	''' </summary>
	Public model As Model

	''' <summary>
	''' Name is a display name. ShortName is the file-name prefix SetImages uses to find the
	''' country's images in res/NAD.
	''' </summary>
	Public Name As String
	Public ShortName As String
	''' <summary>
	''' Regulation passed to the full constructor. The table routines below work on the bkreg
	''' argument they are given, not on this field.
	''' </summary>
	Public reg As RegulationEU
	''' <summary>
	''' Map1 falls back to the EU map when no country map exists, while Map2 stays Nothing in that
	''' case. Both carry their source path in Tag.
	''' </summary>
	Public Map1 As Image
	Public Map2 As Image
	''' <summary>
	''' Unlike the maps, the importance-factor table and the flag always load the EU file when no
	''' country file exists.
	''' </summary>
	Public ImportanceFactorTab As Image
	Public Flag As Image

	'Values of Ground acceleration ag·r
	'Depende Zone and soil conditions
	'Zone magnitude of Peak Ground acceleration for Reference rock conditions
	Public ag_r As Single
	'Zone 1.x, from: Fig.I.2.1.d - Reference peak ground acceleration ag·r
	Public zone As ZonesEnum
	'(Zone 2.x, from: Fig.I.2.1.b - Reference peak ground acceleration ag·r
	Public PortugalArea As PortugalAreaEnum

	''' <summary>
	''' Gravity in m/s². UpdateSs multiplies an acceleration held as a fraction of g by it before
	''' comparing against its thresholds.
	''' </summary>
	Private Const g As Single = 9.807

	'Horizontal Acceleration Response Spectra
	'Normalised Elastic Acceleration Response Spectra λ1 λ2
	'Fig.I.2.3b - Seismic Action Coefficient for a Length > 30 km
	'Values for Portugal Area Continental
	Public agrAmplifier As Single
	''' <summary>
	''' Copied and persisted with the other site fields. No routine in this class reads it to change
	''' a result.
	''' </summary>
	Public IsPGAAmplified As Boolean

	''' <summary>
	''' Implicit values run from Z0 = 0 to Custom = 9. PopulateZones and SetZones compare these
	''' integers directly with combo box indexes.
	''' </summary>
	Public Enum ZonesEnum
		''' <summary>
		''' For Portugal the names are only index positions: Z0 is the first listed Portuguese zone,
		''' not a zone 0.
		''' </summary>
		Z0
		Z1
		Z2
		Z3
		Z4
		Z5
		Z6
		Z7
		Z8
		''' <summary>
		''' Custom (9) is the last entry for the non-Portugal list. The Portuguese lists put their
		''' custom entry at index 6 or 5.
		''' </summary>
		Custom  'open zone - user choice
	End Enum

	''' <summary>
	''' Chooses which multiplier and importance-factor branch applies when the Portuguese spectrum
	''' type is not 1.
	''' </summary>
	Public Enum PortugalAreaEnum
		Continent
		Acores
	End Enum

	''' <summary>
	''' Minimal constructor. Only model is set; every other field keeps its default (empty name,
	''' ag_r 0, zone Z0, Continent, amplifier 0, no images).
	''' </summary>
	Public Sub New(ByVal m As Model)
		model = m
	End Sub

	''' <summary>
	''' Full constructor: sets identity first, then loads images and seeds the site defaults.
	''' </summary>
	Public Sub New(ByVal m As Model, ByVal _name As String, ByVal _shortname As String, ByVal _reg As RegulationEU)

		'General
		model = m
		' ShortName must be assigned before SetImages runs, since every country file path is built
		' from it.
		Name = _name
		ShortName = _shortname
		reg = _reg

		'Set images
		SetImages()
		' Default site: ag_r 0.08 with a Custom zone, so the value is not tied to any table entry.
		' An amplifier of 1 leaves Compute_ag_r equal to ag_r.
		ag_r = 0.08
		zone = ZonesEnum.Custom 'custom
		PortugalArea = PortugalAreaEnum.Continent

		agrAmplifier = 1
		IsPGAAmplified = False
	End Sub

	''' <summary>
	''' Loads each image from &lt;startup&gt;/res/NAD, preferring the ShortName-prefixed file over
	''' the EU file. Example: ShortName "PT" tries PT_map.png before EU_map.png.
	''' </summary>
	Private Sub SetImages()

		Dim EUMap1 As String = System.IO.Path.Combine(Application.StartupPath, "res", "NAD", "EU_map.png")
		Dim CountryMap1 As String = System.IO.Path.Combine(Application.StartupPath, "res", "NAD", ShortName & "_map.png")
		Dim CountryMap2 As String = System.IO.Path.Combine(Application.StartupPath, "res", "NAD", ShortName & "_map2.png")

		' When neither map file exists, Map1 keeps whatever it held before.
		If UtilBase.FileExists(CountryMap1) Then
			Map1 = Image.FromFile(CountryMap1)
			Map1.Tag = CountryMap1
		ElseIf UtilBase.FileExists(EUMap1) Then
			Map1 = Image.FromFile(EUMap1)
			Map1.Tag = EUMap1
		End If

		If UtilBase.FileExists(CountryMap2) Then
			Map2 = Image.FromFile(CountryMap2)
			Map2.Tag = CountryMap2
		End If

		' The country table is checked for existence, but the EU table is loaded without a check.
		' Image.FromFile throws if that file is absent.
		Dim EUImportanceFactorTab As String = System.IO.Path.Combine(Application.StartupPath, "res", "NAD", "EU_IFtab.png")
		Dim CountryImportanceFactorTab As String = System.IO.Path.Combine(Application.StartupPath, "res", "NAD", ShortName & "_IFtab.png")
		If UtilBase.FileExists(CountryImportanceFactorTab) Then
			ImportanceFactorTab = Image.FromFile(CountryImportanceFactorTab)
		Else
			ImportanceFactorTab = Image.FromFile(EUImportanceFactorTab)
		End If

		' Same preference order for the flag: the country file when present, otherwise the EU
		' flag.
		Dim EUflag As String = System.IO.Path.Combine(Application.StartupPath, "res", "NAD", "EU_flag.png")
		Dim countryflag As String = System.IO.Path.Combine(Application.StartupPath, "res", "NAD", ShortName & "_flag.png")

		If UtilBase.FileExists(countryflag) Then
			Flag = Image.FromFile(countryflag)
		Else
			Flag = Image.FromFile(EUflag)
		End If

	End Sub

	''' <summary>
	''' Copies identity, images and site fields from another annex, but not model. Images are
	''' reference types, so both objects then share the same Image instances rather than duplicates.
	''' </summary>
	Public Sub CopyFrom(ByVal NAD As NationalAnnex)

		'General
		Name = NAD.Name
		' ShortName is copied, but SetImages is not re-run. The images come straight from NAD,
		' which keeps them consistent with the copied name.
		ShortName = NAD.ShortName
		reg = NAD.reg
		Map1 = NAD.Map1
		Map2 = NAD.Map2

		'Ground acceleration ag·r depend on the site
		ag_r = NAD.ag_r
		zone = NAD.zone
		PortugalArea = NAD.PortugalArea

		ImportanceFactorTab = NAD.ImportanceFactorTab
		Flag = NAD.Flag

		'Horizontal Acceleration Response Spectra
		agrAmplifier = NAD.agrAmplifier
		IsPGAAmplified = NAD.IsPGAAmplified

	End Sub

	''' <summary>
	''' Set EN1998
	''' Value of ag Depends on ag·r
	''' </summary>
	Public Sub SetLimitState_ag(ByRef TBDL As TextBox, _
								ByRef TBSD As TextBox, _
								ByRef TBNC As TextBox, _
								ByRef bkreg As RegulationEU)

		' Portugal uses fixed multipliers of Compute_ag_r chosen by spectrum type and, for type 2,
		' by PortugalArea, and the three boxes become read-only. Every other country uses the
		' ratios 2 : 1 : 0.5 and leaves the boxes editable.
		Select Case bkreg.Country
			Case RegulationEU.CountryEnum.PT
				If bkreg.SpectrumType = 1 Then
					' Example: ag_r 0.1 with amplifier 1 gives ag_NC 0.162, ag_SD 0.075 and ag_DL
					' 0.029.
					bkreg.ag_NC = Compute_ag_r() * 1.62  '0.13 s
					bkreg.ag_SD = Compute_ag_r() * 0.75  '0.07 s
					bkreg.ag_DL = Compute_ag_r() * 0.29  '0.04 s
				Else
					' Reads this instance's PortugalArea, whereas SetImportanceFactor reads
					' bkreg.NAD.PortugalArea.
					If PortugalArea = PortugalAreaEnum.Continent Then
						bkreg.ag_NC = Compute_ag_r() * 1.33  '0.18 s
						bkreg.ag_SD = Compute_ag_r() * 0.84  '0.09 s
						bkreg.ag_DL = Compute_ag_r() * 0.47  '0.05 s
					Else
						bkreg.ag_NC = Compute_ag_r() * 1.22  '0.16 s
						bkreg.ag_SD = Compute_ag_r() * 0.89  '0.09 s
						bkreg.ag_DL = Compute_ag_r() * 0.55  '0.05 s
					End If
				End If
				TBDL.ReadOnly = True
				TBSD.ReadOnly = True
				TBNC.ReadOnly = True
			Case Else
				' Example: ag_r 0.08 and amplifier 1 give NC 0.16, SD 0.08 and DL 0.04. The last
				' line evaluates as (x * 1) / 2.
				bkreg.ag_NC = Compute_ag_r() * 2
				bkreg.ag_SD = Compute_ag_r() * 1
				bkreg.ag_DL = Compute_ag_r() * 1 / 2
				TBDL.ReadOnly = False
				TBSD.ReadOnly = False
				TBNC.ReadOnly = False
		End Select

		' The boxes are refreshed from the values just stored on bkreg, formatted to three
		' decimals.
		TBDL.Text = UtilBase.FormatStd(bkreg.ag_DL, 3, False, False)
		TBSD.Text = UtilBase.FormatStd(bkreg.ag_SD, 3, False, False)
		TBNC.Text = UtilBase.FormatStd(bkreg.ag_NC, 3, False, False)

	End Sub

	''' <summary>
	''' Site acceleration actually used: ag_r times agrAmplifier. Example: 0.2 × 1.25 = 0.25. An
	''' amplifier left at 0 by the minimal constructor yields 0.
	''' </summary>
	Public Function Compute_ag_r() As Single
		Return ag_r * agrAmplifier
	End Function

	''' <summary>
	''' Sets bkreg.Importance from its importance class, then pushes the value into the units
	''' control.
	''' </summary>
	Public Sub SetImportanceFactor(ByRef bkreg As RegulationEU, ByRef UC As UnitsControl)

		Select Case bkreg.Country
			Case RegulationEU.CountryEnum.PT
				' Portuguese values depend on SpectrumType and, for type 2, on
				' bkreg.NAD.PortugalArea. Class II is 1 in every case.
				Select Case bkreg.ImportanceFactor
					Case RegulationEU.ImportanceFactorType.I
						'Class 1
						If bkreg.SpectrumType = 1 Then
							bkreg.Importance = 0.65
						Else
							If bkreg.NAD.PortugalArea = PortugalAreaEnum.Continent Then
								bkreg.Importance = 0.75  '0.18 s
							Else
								bkreg.Importance = 0.85  '0.16 s
							End If
						End If
					Case RegulationEU.ImportanceFactorType.II
						'Class 2
						bkreg.Importance = 1
					Case RegulationEU.ImportanceFactorType.III
						'Class 3
						If bkreg.SpectrumType = 1 Then
							bkreg.Importance = 1.45
						Else
							If bkreg.NAD.PortugalArea = PortugalAreaEnum.Continent Then
								bkreg.Importance = 1.25  '0.18 s
							Else
								bkreg.Importance = 1.15  '0.16 s
							End If
						End If
					Case RegulationEU.ImportanceFactorType.IV
						'Class 4
						If bkreg.SpectrumType = 1 Then
							bkreg.Importance = 1.95
						Else
							If bkreg.NAD.PortugalArea = PortugalAreaEnum.Continent Then
								bkreg.Importance = 1.5  '0.18 s
							Else
								bkreg.Importance = 1.35  '0.16 s
							End If
						End If
				End Select
			Case Else 'EN
				Select Case bkreg.ImportanceFactor
					Case RegulationEU.ImportanceFactorType.I
						bkreg.Importance = 0.8
					Case RegulationEU.ImportanceFactorType.II
						bkreg.Importance = 1
					Case RegulationEU.ImportanceFactorType.III
						bkreg.Importance = 1.2
					Case RegulationEU.ImportanceFactorType.IV
						bkreg.Importance = 1.4
				End Select
		End Select

		' Runs for every country, including when ImportanceFactor matched no case and Importance
		' kept its previous value.
		UC.Assign(bkreg.Importance, True, 6)

	End Sub

	''' <summary>
	''' Fills Tr and P for limit-state entries 0, 1 and 2, so LimitStateDefinitions must hold at
	''' least three entries. SetAgDescription reads P from the same indexes.
	''' </summary>
	Public Sub SetLSD_Tr(ByRef bkreg As RegulationEU)

		Select Case bkreg.Country
			Case RegulationEU.CountryEnum.PT
				' Index 0 feeds the DL label, 1 the SD label and 2 the NC label in
				' SetAgDescription.
				bkreg.LimitStateDefinitions(0).Tr = 73
				bkreg.LimitStateDefinitions(1).Tr = 308
				bkreg.LimitStateDefinitions(2).Tr = 975

				bkreg.LimitStateDefinitions(0).P = 50
				bkreg.LimitStateDefinitions(1).P = 15
				bkreg.LimitStateDefinitions(2).P = 5
			Case Else
				' Defaults for every non-Portugal country: Tr 225, 475 and 2475 with P 20, 10 and
				' 2.
				bkreg.LimitStateDefinitions(0).Tr = 225  '225
				bkreg.LimitStateDefinitions(1).Tr = 475  '475
				bkreg.LimitStateDefinitions(2).Tr = 2475

				bkreg.LimitStateDefinitions(0).P = 20
				bkreg.LimitStateDefinitions(1).P = 10
				bkreg.LimitStateDefinitions(2).P = 2

		End Select

	End Sub

	''' <summary>
	''' Builds each label as the localized prefix, then the entry's P with a percent sign, then a
	''' localized suffix. Example: P 10 gives prefix + "10%" + suffix. SetLSD_Tr should run first so
	''' that P is current.
	''' </summary>
	Public Sub SetAgDescription(	ByRef LabelDL As Label, _
									ByRef LabelSD As Label, _
									ByRef LabelNC As Label, _
									ByRef bkreg As RegulationEU)

		' Both strings are fetched once and reused for all three labels.
		Dim LanguageKey As String = Language.GetFromDictionary("frmModelSettings", "LabelSL", "Text", "Controls")
		Dim _50Years As String = Language.GetFromDictionary("frmModelSettings", "_50years", "Text", "Controls")

		LabelDL.Text = LanguageKey + bkreg.LimitStateDefinitions(0).P.ToString + "%" + _50Years
		LabelSD.Text = LanguageKey + bkreg.LimitStateDefinitions(1).P.ToString + "%" + _50Years
		LabelNC.Text = LanguageKey + bkreg.LimitStateDefinitions(2).P.ToString + "%" + _50Years
	End Sub

	''' <summary>
	''' Both branches return False, so the result is currently False for every country.
	''' </summary>
	Public Function ShowTopographic(ByRef bkreg As RegulationEU) As Boolean

		Select Case bkreg.Country
			Case RegulationEU.CountryEnum.PT
				ShowTopographic = False
			Case Else
				ShowTopographic = False
		End Select

	End Function

	''' <summary>
	''' Appends items without clearing, so cb is expected to be empty on entry. The list depends on
	''' country and, for Portugal, on spectrum type.
	''' </summary>
	Public Sub PopulateZones(ByRef bkreg As RegulationEU, ByRef cb As ComboBox)

		Select Case bkreg.Country
			Case RegulationEU.CountryEnum.PT
				'Fig.I.2.1.b - Reference peak ground acceleration ag·r for Portugal area Continental
				If bkreg.SpectrumType = 1 Then
					' Seven entries, with Custom at index 6, which is the index SetZones treats as
					' custom for spectrum type 1.
					cb.Items.AddRange(New Object() {"Zone 1.1", "Zone 1.2", "Zone 1.3", "Zone 1.4", "Zone 1.5", "Zone 1.6", "Custom"}) 'Zone 1.1-1.6
				Else
					' Six entries, with Custom at index 5, matching the custom index SetZones uses
					' for spectrum type 2.
					cb.Items.AddRange(New Object() {"Zone 2.1", "Zone 2.2", "Zone 2.3", "Zone 2.4", "Zone 2.5", "Custom"}) 'Zone 2.1-2.5
				End If
			Case Else
				cb.Items.AddRange(New Object() {"Zone 0", "Zone 1", "Zone 2", "Zone 3", "Zone 4", "Zone 5", "Zone 6", "Zone 7", "Zone 8", "Custom"}) 'Zone 0-8 and custom
		End Select

		' The stored zone integer doubles as the index to select. Example: a default zone of
		' Custom (9) against the six Portuguese type 2 items exceeds index 5, so the last item
		' (Custom) is selected.
		If CInt(bkreg.NAD.zone) <= cb.Items.Count - 1 Then
			cb.SelectedIndex = bkreg.NAD.zone
		Else
			cb.SelectedIndex = cb.Items.Count - 1
		End If

	End Sub

	''' <summary>
	''' Shows the tabulated acceleration for the combo box's selected index in tx, colours it by
	''' zone and stores the index in zone. Only the custom entry makes tx editable.
	''' </summary>
	Public Sub SetZones(ByRef bkreg As RegulationEU, ByRef cb As ComboBox, ByRef tx As TextBox)

		' Every case starts locked. The custom branches unlock tx and leave its text unchanged so
		' a typed value survives.
		tx.ReadOnly = True
		' Decimals is 3, so the literal 3 used in the spectrum type 1 cases gives the same
		' formatting.
		Dim Decimals As Integer = 3

		Select Case bkreg.Country
			Case RegulationEU.CountryEnum.PT
				If bkreg.SpectrumType = 1 Then
					' SelectedIndex is matched against ZonesEnum integers, so Z0 to Z5 here stand
					' for list positions 0 to 5 of the Portuguese list.
					Select Case cb.SelectedIndex
						Case ZonesEnum.Z0
							tx.Text = UtilBase.FormatStd(0.25491995, Decimals, False, False)
							tx.BackColor = Drawing.Color.Red 'Z1.1
						Case ZonesEnum.Z1
							tx.Text = UtilBase.FormatStd(0.20393597, 3, False, False)
							tx.BackColor = Drawing.Color.Orange 'Z1.2
						Case ZonesEnum.Z2
							tx.Text = UtilBase.FormatStd(0.15295197, 3, False, False)
							tx.BackColor = Drawing.Color.Yellow 'Z1.3
						Case ZonesEnum.Z3
							tx.Text = UtilBase.FormatStd(0.10196798, 3, False, False)
							tx.BackColor = Drawing.Color.Lime 'Z1.4
						Case ZonesEnum.Z4
							tx.Text = UtilBase.FormatStd(0.06118079, 3, False, False)
							tx.BackColor = Drawing.Color.Cyan 'Z1.5
						Case ZonesEnum.Z5
							tx.Text = UtilBase.FormatStd(0.03568879, 3, False, False)
							tx.BackColor = Drawing.Color.Blue 'Z1.6
						' Index 6 is the Custom item of the seven-entry Portuguese type 1 list.
						Case ZonesEnum.Z6
							tx.ReadOnly = False
							tx.BackColor = Drawing.Color.White 'Custom
					End Select
				Else
					Select Case cb.SelectedIndex
						Case ZonesEnum.Z0
							tx.Text = UtilBase.FormatStd(0.25491995, Decimals, False, False)
							tx.BackColor = Drawing.Color.Red 'Z2.1
						Case ZonesEnum.Z1
							tx.Text = UtilBase.FormatStd(0.20393597, Decimals, False, False)
							tx.BackColor = Drawing.Color.Orange 'Z2.2
						Case ZonesEnum.Z2
							tx.Text = UtilBase.FormatStd(0.17334557, Decimals, False, False)
							tx.BackColor = Drawing.Color.Yellow 'Z2.3
						Case ZonesEnum.Z3
							tx.Text = UtilBase.FormatStd(0.11216478, Decimals, False, False)
							tx.BackColor = Drawing.Color.Lime 'Z2.4
						Case ZonesEnum.Z4
							tx.Text = UtilBase.FormatStd(0.08157439, Decimals, False, False)
							tx.BackColor = Drawing.Color.Cyan 'Z2.5
						' Index 5 is the Custom item of the six-entry Portuguese type 2 list.
						Case ZonesEnum.Z5
							tx.ReadOnly = False
							tx.BackColor = Drawing.Color.White 'Custom
					End Select
				End If
			Case Else
				' Non-Portugal zones map index to a fixed value, from 0 for Z0 up to 0.5 for Z8.
				' Example: index 4 shows "0.160" on yellow.
				Select Case cb.SelectedIndex
					Case ZonesEnum.Z0
						tx.Text = UtilBase.FormatStd(0, Decimals, False, False)
						tx.BackColor = Drawing.Color.White
					Case ZonesEnum.Z1
						tx.Text = UtilBase.FormatStd(0.02, Decimals, False, False)
						tx.BackColor = Drawing.Color.LightCyan
					Case ZonesEnum.Z2
						tx.Text = UtilBase.FormatStd(0.04, Decimals, False, False)
						tx.BackColor = Drawing.Color.Cyan
					Case ZonesEnum.Z3
						tx.Text = UtilBase.FormatStd(0.08, Decimals, False, False)
						tx.BackColor = Drawing.Color.Lime
					Case ZonesEnum.Z4
						tx.Text = UtilBase.FormatStd(0.16, Decimals, False, False)
						tx.BackColor = Drawing.Color.Yellow
					Case ZonesEnum.Z5
						tx.Text = UtilBase.FormatStd(0.24, Decimals, False, False)
						tx.BackColor = Drawing.Color.Orange
					Case ZonesEnum.Z6
						tx.Text = UtilBase.FormatStd(0.32, Decimals, False, False)
						tx.BackColor = Drawing.Color.Red
					Case ZonesEnum.Z7
						tx.Text = UtilBase.FormatStd(0.4, Decimals, False, False)
						tx.BackColor = Drawing.Color.DarkRed
					Case ZonesEnum.Z8
						tx.Text = UtilBase.FormatStd(0.5, Decimals, False, False)
						tx.BackColor = Drawing.Color.Maroon
					Case ZonesEnum.Custom
						tx.ReadOnly = False
						tx.BackColor = Drawing.Color.White
				End Select
		End Select

		' Stores the raw index, so for Portugal a custom choice is saved as Z6 or Z5 rather than
		' Custom. PopulateZones restores the same index from it. A SelectedIndex of -1 is stored
		' unchanged.
		bkreg.NAD.zone = cb.SelectedIndex

	End Sub

	Public Sub SetGammaM(ByRef mt As MasonryMaterial, ByRef bkreg As RegulationEU)

		If mt.ElementCategory = MasonryMaterial.ElementCategoryEnum.I Then
			If mt.MortarCompositionSpec = True Then
				Select Case mt.ExecutionClass
					Case MasonryMaterial.ExecutionClassEnum.First
						mt.GammaM = 1.7
					Case MasonryMaterial.ExecutionClassEnum.Second
						mt.GammaM = 2
					Case MasonryMaterial.ExecutionClassEnum.third
						mt.GammaM = 2.2
					Case MasonryMaterial.ExecutionClassEnum.fourth
						mt.GammaM = 2.5
					Case MasonryMaterial.ExecutionClassEnum.fifth
						mt.GammaM = 2.7
				End Select
			Else
				Select Case mt.ExecutionClass
					Case MasonryMaterial.ExecutionClassEnum.First
						mt.GammaM = 1.5
					Case MasonryMaterial.ExecutionClassEnum.Second
						mt.GammaM = 1.7
					Case MasonryMaterial.ExecutionClassEnum.third
						mt.GammaM = 2
					Case MasonryMaterial.ExecutionClassEnum.fourth
						mt.GammaM = 2.2
					Case MasonryMaterial.ExecutionClassEnum.fifth
						mt.GammaM = 2.5
				End Select
			End If
		Else
			Select Case mt.ExecutionClass
				Case MasonryMaterial.ExecutionClassEnum.First
					mt.GammaM = 2
				Case MasonryMaterial.ExecutionClassEnum.Second
					mt.GammaM = 2.2
				Case MasonryMaterial.ExecutionClassEnum.third
					mt.GammaM = 2.5
				Case MasonryMaterial.ExecutionClassEnum.fourth
					mt.GammaM = 2.7
				Case MasonryMaterial.ExecutionClassEnum.fifth
					mt.GammaM = 3
			End Select
		End If

	End Sub

	''' <summary>
	''' When fromValueChanged is True, the caller's K is returned unchanged. Otherwise K is looked
	''' up by element type, group and mortar type.
	''' </summary>
	Public Function SetK(mt As MasonryMaterial, fromValueChanged As Boolean, K As Single) As Single

		Dim message As String
		If fromValueChanged = True Then
			message = Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg104")
			Return K
		Else
			message = Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg104")

			' Solid clay elements always clear Customized_K. With light mortar, the value depends
			' on density bands, e.g. group 1 with rho 0.000007 returns 0.3.
			If mt.ElementType = MasonryMaterial.ElementTypeEnum.LaterizioPieno Then ' Laterizio Pieno
				mt.Customized_K = False
				Select Case mt.Group
					Case 1
						Select Case mt.MortarType
							Case MasonryMaterial.MortarTypeEnum.Ordinary
								Return 0.55
							Case MasonryMaterial.MortarTypeEnum.Slim
								Return 0.75
							Case MasonryMaterial.MortarTypeEnum.Light
								' A rho outside both bands, or a group outside 1 to 4, matches no
								' Return. The function then ends with Single's default of 0.
								If mt.rho >= 0.000006 And mt.rho <= 0.000008 Then Return 0.3
								If mt.rho > 0.000008 And mt.rho <= 0.000013 Then Return 0.4
						End Select
					Case 2
						Select Case mt.MortarType
							Case MasonryMaterial.MortarTypeEnum.Ordinary
								Return 0.45
							Case MasonryMaterial.MortarTypeEnum.Slim
								Return 0.7
							Case MasonryMaterial.MortarTypeEnum.Light
								If mt.rho >= 0.000006 And mt.rho <= 0.000008 Then Return 0.25
								If mt.rho > 0.000008 And mt.rho <= 0.000013 Then Return 0.3
						End Select
					Case 3
						Select Case mt.MortarType
							Case MasonryMaterial.MortarTypeEnum.Ordinary
								Return 0.35
							Case MasonryMaterial.MortarTypeEnum.Slim
								Return 0.5
							Case MasonryMaterial.MortarTypeEnum.Light
								If mt.rho >= 0.000006 And mt.rho <= 0.000008 Then Return 0.2
								If mt.rho > 0.000008 And mt.rho <= 0.000013 Then Return 0.25
						End Select
					Case 4
						Select Case mt.MortarType
							Case MasonryMaterial.MortarTypeEnum.Ordinary
								Return 0.35
							Case MasonryMaterial.MortarTypeEnum.Slim
								Return 0.35
							Case MasonryMaterial.MortarTypeEnum.Light
								If mt.rho >= 0.000006 And mt.rho <= 0.000008 Then Return 0.2
								If mt.rho > 0.000008 And mt.rho <= 0.000013 Then Return 0.25
						End Select
				End Select

			ElseIf mt.ElementType = MasonryMaterial.ElementTypeEnum.LaterizioSemipieno Then ' Laterizio semipieno
				' Tabulated combinations clear Customized_K. Untabulated ones return the user's
				' mt.K if it was customised, or warn and return 0.
				Select Case mt.Group
					Case 1
						Select Case mt.MortarType
							Case MasonryMaterial.MortarTypeEnum.Ordinary
								mt.Customized_K = False
								Return 0.55
							Case MasonryMaterial.MortarTypeEnum.Slim
								mt.Customized_K = False
								Return 0.8
							Case MasonryMaterial.MortarTypeEnum.Light
								If mt.Customized_K = True Then
									Return mt.K
								Else
									' The warning joins a case-specific localized text with the
									' shared message fetched above.
									ShowMessage.ShowMsg(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg105") + message, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
									Return 0
								End If
						End Select
					Case 2
						Select Case mt.MortarType
							Case MasonryMaterial.MortarTypeEnum.Ordinary
								mt.Customized_K = False
								Return 0.45
							Case MasonryMaterial.MortarTypeEnum.Slim
								mt.Customized_K = False
								Return 0.65
							Case MasonryMaterial.MortarTypeEnum.Light
								If mt.Customized_K = True Then
									Return mt.K
								Else
									ShowMessage.ShowMsg(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg106") + message, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
									Return 0
								End If
						End Select
				End Select

			ElseIf mt.ElementType = MasonryMaterial.ElementTypeEnum.LaterizioForato Then ' Laterizio forato
				' Groups 1 and 2 are fully tabulated. Groups 3 and 4 fall back to mt.K or a
				' warning for the mortar types they lack values for.
				Select Case mt.Group
					Case 1
						mt.Customized_K = False
						Select Case mt.MortarType
							Case MasonryMaterial.MortarTypeEnum.Ordinary
								Return 0.55
							Case MasonryMaterial.MortarTypeEnum.Slim
								Return 0.8
							Case MasonryMaterial.MortarTypeEnum.Light
								Return 0.45
						End Select
					Case 2
						mt.Customized_K = False
						Select Case mt.MortarType
							Case MasonryMaterial.MortarTypeEnum.Ordinary
								Return 0.45
							Case MasonryMaterial.MortarTypeEnum.Slim
								Return 0.65
							Case MasonryMaterial.MortarTypeEnum.Light
								Return 0.45
						End Select
					Case 3
						Select Case mt.MortarType
							Case MasonryMaterial.MortarTypeEnum.Ordinary
								mt.Customized_K = False
								Return 0.4
							Case MasonryMaterial.MortarTypeEnum.Slim
								mt.Customized_K = False
								Return 0.5
							Case MasonryMaterial.MortarTypeEnum.Light
								If mt.Customized_K = True Then
									Return mt.K
								Else
									ShowMessage.ShowMsg(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg107") + message, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
									Return 0
								End If
						End Select
					Case 4
						Select Case mt.MortarType
							Case MasonryMaterial.MortarTypeEnum.Ordinary
								mt.Customized_K = False
								Return 0.35
							Case MasonryMaterial.MortarTypeEnum.Slim
								If mt.Customized_K = True Then
									Return mt.K
								Else
									ShowMessage.ShowMsg(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg108") + message, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
									Return 0
								End If
							Case MasonryMaterial.MortarTypeEnum.Light
								If mt.Customized_K = True Then
									Return mt.K
								Else
									ShowMessage.ShowMsg(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg109") + message, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
									Return 0
								End If
						End Select
				End Select

			ElseIf mt.ElementType = MasonryMaterial.ElementTypeEnum.CalcestruzzoPieno Then ' Calcestruzzo pieno
				' Solid concrete ignores mt.Group and always clears Customized_K.
				mt.Customized_K = False
				Select Case mt.MortarType
					Case MasonryMaterial.MortarTypeEnum.Ordinary
						Return 0.55
					Case MasonryMaterial.MortarTypeEnum.Slim
						Return 0.8
					Case MasonryMaterial.MortarTypeEnum.Light
						Return 0.45
				End Select

			ElseIf mt.ElementType = MasonryMaterial.ElementTypeEnum.CalcestruzzoSemipieno Then ' Calcestruzzo semipieno
				Select Case mt.MortarType
					Case MasonryMaterial.MortarTypeEnum.Ordinary
						mt.Customized_K = False
						Return 0.45
					Case MasonryMaterial.MortarTypeEnum.Slim
						mt.Customized_K = False
						Return 0.75
					Case MasonryMaterial.MortarTypeEnum.Light
						If mt.Customized_K = True Then
							Return mt.K
						Else
							ShowMessage.ShowMsg(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg110") + message, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
							Return 0
						End If
				End Select

			ElseIf mt.ElementType = MasonryMaterial.ElementTypeEnum.CalcestruzzoForato Then ' Calcestruzzo forato
				' Only ordinary mortar has a table value for this element type. Slim and light
				' mortar need a customised mt.K.
				Select Case mt.MortarType
					Case MasonryMaterial.MortarTypeEnum.Ordinary
						mt.Customized_K = False
						Return 0.45
					Case MasonryMaterial.MortarTypeEnum.Slim
						If mt.Customized_K = True Then
							Return mt.K
						Else
							ShowMessage.ShowMsg(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg111") + message, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
							Return 0
						End If
					Case MasonryMaterial.MortarTypeEnum.Light
						If mt.Customized_K = True Then
							Return mt.K
						Else
							ShowMessage.ShowMsg(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg112") + message, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
							Return 0
						End If
				End Select
			End If
		End If

	End Function

	''' <summary>
	''' When fromValueChanged is True, the caller's fvk0 is returned unchanged. Otherwise fvk0 is
	''' chosen by element type, mortar type and, for ordinary mortar, by ms bands.
	''' </summary>
	Public Function Set_fvk0(ByVal mt As MasonryMaterial, ByVal ms As Single, ByVal fromValueChanged As Boolean, ByVal fvk0 As Single) As Single
		Dim message As String

		If fromValueChanged = True Then
			message = Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg113")
			Return fvk0
		Else
			message = Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg113")

			If mt.ElementType = MasonryMaterial.ElementTypeEnum.LaterizioPieno Then ' Laterizio Pieno
				mt.Customized_fvk0 = False
				Select Case mt.MortarType
					Case MasonryMaterial.MortarTypeEnum.Ordinary
						' Example: ms 0.5 falls in the 0.25 to 0.9 band and returns 0.02. Values
						' in the gaps, below 0.1, between 0.2 and 0.25, or between 0.9 and 1,
						' match no branch, and the function returns 0.
						If ms >= 0.1 AndAlso ms <= 0.2 Then
							Return 0.01
						ElseIf ms >= 0.25 AndAlso ms <= 0.9 Then
							Return 0.02
						ElseIf ms >= 1 Then
							Return 0.03
						End If
					Case MasonryMaterial.MortarTypeEnum.Slim
						Return 0.03
					Case MasonryMaterial.MortarTypeEnum.Light
						Return 0.015
				End Select

			ElseIf mt.ElementType = MasonryMaterial.ElementTypeEnum.LaterizioSemipieno Then ' Laterizio semipieno
				mt.Customized_fvk0 = False
				Select Case mt.MortarType
					Case MasonryMaterial.MortarTypeEnum.Ordinary
						If ms >= 0.1 AndAlso ms <= 0.2 Then
							Return 0.01
						ElseIf ms >= 0.25 AndAlso ms <= 0.9 Then
							Return 0.015
						ElseIf ms >= 1 Then
							Return 0.02
						End If
					Case MasonryMaterial.MortarTypeEnum.Slim
						Return 0.04
					Case MasonryMaterial.MortarTypeEnum.Light
						Return 0.015
				End Select

			ElseIf mt.ElementType = MasonryMaterial.ElementTypeEnum.LaterizioForato Then ' Laterizio forato
				Select Case mt.MortarType
					Case MasonryMaterial.MortarTypeEnum.Ordinary
						' For hollow clay with ordinary mortar, ms from 0.1 to 0.9 has no table
						' value. It returns the customised mt.fvk0, or warns and returns 0.
						If ms >= 0.1 AndAlso ms <= 0.9 Then
							If mt.Customized_fvk0 = True Then
								Return mt.fvk0
							Else
								' The warning shows ms multiplied by 10, e.g. ms 0.5 appears as
								' "5".
								ShowMessage.ShowMsg(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg114") + CStr(ms * 10) + Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg115") + message, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
								Return 0
							End If
						ElseIf ms >= 1 Then
							mt.Customized_fvk0 = False
							Return 0.02
						End If
					Case MasonryMaterial.MortarTypeEnum.Slim
						mt.Customized_fvk0 = False
						Return 0.03
					Case MasonryMaterial.MortarTypeEnum.Light
						mt.Customized_fvk0 = False
						Return 0.015
				End Select

			ElseIf mt.ElementType = MasonryMaterial.ElementTypeEnum.CalcestruzzoPieno Then ' Calcestruzzo pieno
				' Solid concrete with ordinary mortar has a table value only for ms 0.25 to 0.9.
				' The bands on either side fall back to the customised mt.fvk0 or a warning.
				Select Case mt.MortarType
					Case MasonryMaterial.MortarTypeEnum.Ordinary
						If ms >= 0.1 AndAlso ms <= 0.2 Then
							If mt.Customized_fvk0 = True Then
								Return mt.fvk0
							Else
								ShowMessage.ShowMsg(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg116") + CStr(ms * 10) + Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg117") + message, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
								Return 0
							End If
						ElseIf ms >= 0.25 AndAlso ms <= 0.9 Then
							mt.Customized_fvk0 = False
							Return 0.015
						ElseIf ms >= 1 Then
							If mt.Customized_fvk0 = True Then
								Return mt.fvk0
							Else
								ShowMessage.ShowMsg(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg118") + CStr(ms * 10) + Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg119") + message, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
								Return 0
							End If
						End If
					Case MasonryMaterial.MortarTypeEnum.Slim
						mt.Customized_fvk0 = False
						Return 0.03
					Case MasonryMaterial.MortarTypeEnum.Light
						mt.Customized_fvk0 = False
						Return 0.015
				End Select

			ElseIf mt.ElementType = MasonryMaterial.ElementTypeEnum.CalcestruzzoSemipieno OrElse mt.ElementType = MasonryMaterial.ElementTypeEnum.CalcestruzzoForato Then ' Calcestruzzo semipieno / forato
				' Semi-solid and hollow concrete share one branch. Any ms of 0.25 or more needs a
				' customised value.
				Select Case mt.MortarType
					Case MasonryMaterial.MortarTypeEnum.Ordinary
						If ms >= 0.1 AndAlso ms <= 0.2 Then
							mt.Customized_fvk0 = False
							Return 0.01
						ElseIf ms >= 0.25 Then
							If mt.Customized_fvk0 = True Then
								Return mt.fvk0
							Else
								ShowMessage.ShowMsg(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg120") + CStr(ms * 10) + Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg121") + message, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
								Return 0
							End If
						End If
					Case MasonryMaterial.MortarTypeEnum.Slim
						mt.Customized_fvk0 = False
						Return 0.03
					Case MasonryMaterial.MortarTypeEnum.Light
						mt.Customized_fvk0 = False
						Return 0.015
				End Select
			End If

		End If
	End Function

	''' <summary>
	''' Returns 0 whenever mt.NullTraction is True. Otherwise it follows the same pattern as SetK
	''' and Set_fvk0: the caller's value when fromValueChanged is True, else a tabulated or
	''' customised fxk1.
	''' </summary>
	Public Function Set_fxk1(ByVal mt As MasonryMaterial, ByVal ms As Single, ByVal fromValueChanged As Boolean, ByVal fxk1 As Single) As Single
		Dim message As String

		If mt.NullTraction = False Then

			If fromValueChanged = True Then
				message = Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg122")
				Return fxk1
			Else
				message = Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg122")

				Select Case mt.MortarType
					Case MasonryMaterial.MortarTypeEnum.Ordinary
						mt.Customized_fxk1 = False
						' Example: ms 0.3 with hollow concrete returns 0.005. The same ms with
						' solid clay returns 0.01, because either condition selects the higher
						' value.
						If ms >= 0.5 Or mt.ElementType = MasonryMaterial.ElementTypeEnum.LaterizioPieno Then
							Return 0.01
						Else
							Return 0.005
						End If
					Case MasonryMaterial.MortarTypeEnum.Slim
						Select Case mt.ElementType
							Case MasonryMaterial.ElementTypeEnum.LaterizioPieno, MasonryMaterial.ElementTypeEnum.CalcestruzzoPieno, MasonryMaterial.ElementTypeEnum.CalcestruzzoForato
								mt.Customized_fxk1 = False
								Return 0.015
							Case MasonryMaterial.ElementTypeEnum.LaterizioSemipieno, MasonryMaterial.ElementTypeEnum.LaterizioForato
								mt.Customized_fxk1 = False
								Return 0.02
							' Only this slim-mortar element type lacks a table value.
							Case MasonryMaterial.ElementTypeEnum.CalcestruzzoSemipieno
								If mt.Customized_fxk1 = True Then
									Return mt.fxk1
								Else
									ShowMessage.ShowMsg(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg123") + message, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
									Return 0
								End If
						End Select
					Case MasonryMaterial.MortarTypeEnum.Light
						Select Case mt.ElementType
							Case MasonryMaterial.ElementTypeEnum.LaterizioPieno, MasonryMaterial.ElementTypeEnum.CalcestruzzoPieno
								mt.Customized_fxk1 = False
								Return 0.01
							' Any element type other than solid clay or solid concrete needs a
							' customised fxk1 with light mortar.
							Case Else
								If mt.Customized_fxk1 = True Then
									Return mt.fxk1
								Else
									ShowMessage.ShowMsg(Language.GetFromDictionary("RegulationEU", "RegulationEU_Msg124") + message, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
									Return 0
								End If
						End Select
				End Select
			End If
		Else
			Return 0
		End If

	End Function


	''' <summary>
	''' For each limit-state entry, sets the spectrum periods TB, TC and TD and the soil factor Ss
	''' from bkreg.Soil and bkreg.SpectrumType, then calls UpdateS on that entry. A SpectrumType
	''' other than 1 or 2 changes nothing.
	''' </summary>
	Public Sub UpdateSpectrumParameters(ByRef bkreg As RegulationEU)

		Select Case bkreg.Country
			Case RegulationEU.CountryEnum.PT
				' Portugal starts from a maximum soil factor Smax per soil class, which UpdateSs
				' then reduces according to each entry's ag.
				Dim Smax As Single = 1
				If bkreg.SpectrumType = 1 Then
					For idx As Integer = 0 To bkreg.LimitStateDefinitions.Count - 1
						Select Case bkreg.Soil
							Case RegulationEU.SoilType.A
								Smax = 1
								bkreg.LimitStateDefinitions(idx).TB = 0.1
								bkreg.LimitStateDefinitions(idx).TC = 0.6
								bkreg.LimitStateDefinitions(idx).TD = 2
							Case RegulationEU.SoilType.B
								Smax = 1.35
								bkreg.LimitStateDefinitions(idx).TB = 0.1
								bkreg.LimitStateDefinitions(idx).TC = 0.6
								bkreg.LimitStateDefinitions(idx).TD = 2
							Case RegulationEU.SoilType.C
								Smax = 1.6
								bkreg.LimitStateDefinitions(idx).TB = 0.1
								bkreg.LimitStateDefinitions(idx).TC = 0.6
								bkreg.LimitStateDefinitions(idx).TD = 2
							Case RegulationEU.SoilType.D
								Smax = 2
								bkreg.LimitStateDefinitions(idx).TB = 0.1
								bkreg.LimitStateDefinitions(idx).TC = 0.8
								bkreg.LimitStateDefinitions(idx).TD = 2
							Case RegulationEU.SoilType.E
								Smax = 1.8
								bkreg.LimitStateDefinitions(idx).TB = 0.1
								bkreg.LimitStateDefinitions(idx).TC = 0.6
								bkreg.LimitStateDefinitions(idx).TD = 2
						End Select
						' UpdateSs must run after Smax is set and before UpdateS, so that UpdateS
						' sees this entry's final Ss, TB, TC and TD. It relies on lsd.ag already
						' holding the entry's acceleration.
						UpdateSs(RegulationEU.CountryEnum.PT, bkreg.LimitStateDefinitions(idx), Smax)
						bkreg.LimitStateDefinitions(idx).UpdateS(bkreg)
					Next
				ElseIf bkreg.SpectrumType = 2 Then
					For idx As Integer = 0 To bkreg.LimitStateDefinitions.Count - 1
						Select Case bkreg.Soil
							Case RegulationEU.SoilType.A
								Smax = 1
								bkreg.LimitStateDefinitions(idx).TB = 0.1
								bkreg.LimitStateDefinitions(idx).TC = 0.25
								bkreg.LimitStateDefinitions(idx).TD = 2
							Case RegulationEU.SoilType.B
								Smax = 1.35
								bkreg.LimitStateDefinitions(idx).TB = 0.1
								bkreg.LimitStateDefinitions(idx).TC = 0.25
								bkreg.LimitStateDefinitions(idx).TD = 2
							Case RegulationEU.SoilType.C
								Smax = 1.6
								bkreg.LimitStateDefinitions(idx).TB = 0.1
								bkreg.LimitStateDefinitions(idx).TC = 0.25
								bkreg.LimitStateDefinitions(idx).TD = 2
							Case RegulationEU.SoilType.D
								Smax = 2
								bkreg.LimitStateDefinitions(idx).TB = 0.1
								bkreg.LimitStateDefinitions(idx).TC = 0.3
								bkreg.LimitStateDefinitions(idx).TD = 2
							Case RegulationEU.SoilType.E
								Smax = 1.8
								bkreg.LimitStateDefinitions(idx).TB = 0.1
								bkreg.LimitStateDefinitions(idx).TC = 0.25
								bkreg.LimitStateDefinitions(idx).TD = 2
						End Select
						UpdateSs(RegulationEU.CountryEnum.PT, bkreg.LimitStateDefinitions(idx), Smax)
						bkreg.LimitStateDefinitions(idx).UpdateS(bkreg)
					Next
				End If
			Case Else
				If bkreg.SpectrumType = 1 Then
					For idx As Integer = 0 To bkreg.LimitStateDefinitions.Count - 1
						Select Case bkreg.Soil
							Case RegulationEU.SoilType.A
								' Other countries assign Ss directly from the soil class, with no
								' dependence on ag. Example: soil B with spectrum type 1 gives Ss
								' 1.2, TB 0.15, TC 0.5 and TD 2.
								bkreg.LimitStateDefinitions(idx).Ss = 1
								bkreg.LimitStateDefinitions(idx).TB = 0.15
								bkreg.LimitStateDefinitions(idx).TC = 0.4
								bkreg.LimitStateDefinitions(idx).TD = 2
							Case RegulationEU.SoilType.B
								bkreg.LimitStateDefinitions(idx).Ss = 1.2
								bkreg.LimitStateDefinitions(idx).TB = 0.15
								bkreg.LimitStateDefinitions(idx).TC = 0.5
								bkreg.LimitStateDefinitions(idx).TD = 2
							Case RegulationEU.SoilType.C
								bkreg.LimitStateDefinitions(idx).Ss = 1.15
								bkreg.LimitStateDefinitions(idx).TB = 0.2
								bkreg.LimitStateDefinitions(idx).TC = 0.6
								bkreg.LimitStateDefinitions(idx).TD = 2
							Case RegulationEU.SoilType.D
								bkreg.LimitStateDefinitions(idx).Ss = 1.35
								bkreg.LimitStateDefinitions(idx).TB = 0.2
								bkreg.LimitStateDefinitions(idx).TC = 0.8
								bkreg.LimitStateDefinitions(idx).TD = 2
							Case RegulationEU.SoilType.E
								bkreg.LimitStateDefinitions(idx).Ss = 1.4
								bkreg.LimitStateDefinitions(idx).TB = 0.15
								bkreg.LimitStateDefinitions(idx).TC = 0.5
								bkreg.LimitStateDefinitions(idx).TD = 2
						End Select
						bkreg.LimitStateDefinitions(idx).UpdateS(bkreg)
					Next
				ElseIf bkreg.SpectrumType = 2 Then
					For idx As Integer = 0 To bkreg.LimitStateDefinitions.Count - 1
						Select Case bkreg.Soil
							Case RegulationEU.SoilType.A
								bkreg.LimitStateDefinitions(idx).Ss = 1
								bkreg.LimitStateDefinitions(idx).TB = 0.05
								bkreg.LimitStateDefinitions(idx).TC = 0.25
								bkreg.LimitStateDefinitions(idx).TD = 1.2
							Case RegulationEU.SoilType.B
								bkreg.LimitStateDefinitions(idx).Ss = 1.35
								bkreg.LimitStateDefinitions(idx).TB = 0.05
								bkreg.LimitStateDefinitions(idx).TC = 0.25
								bkreg.LimitStateDefinitions(idx).TD = 1.2
							Case RegulationEU.SoilType.C
								bkreg.LimitStateDefinitions(idx).Ss = 1.5
								bkreg.LimitStateDefinitions(idx).TB = 0.1
								bkreg.LimitStateDefinitions(idx).TC = 0.25
								bkreg.LimitStateDefinitions(idx).TD = 1.2
							Case RegulationEU.SoilType.D
								bkreg.LimitStateDefinitions(idx).Ss = 1.8
								bkreg.LimitStateDefinitions(idx).TB = 0.1
								bkreg.LimitStateDefinitions(idx).TC = 0.3
								bkreg.LimitStateDefinitions(idx).TD = 1.2
							Case RegulationEU.SoilType.E
								bkreg.LimitStateDefinitions(idx).Ss = 1.6
								bkreg.LimitStateDefinitions(idx).TB = 0.05
								bkreg.LimitStateDefinitions(idx).TC = 0.25
								bkreg.LimitStateDefinitions(idx).TD = 1.2
						End Select
						bkreg.LimitStateDefinitions(idx).UpdateS(bkreg)
					Next
				End If
		End Select

	End Sub

	''' <summary>
	''' Only Portugal is handled. Ss keeps Smax up to agS 1, falls linearly to 1 at agS 4 and stays
	''' at 1 beyond that.
	''' </summary>
	Private Sub UpdateSs(Country As RegulationEU.CountryEnum, ByRef lsd As LimitStateDefinition, ByVal Smax As Single)
		Select Case Country
			Case RegulationEU.CountryEnum.PT
				' lsd.ag is multiplied by g so the comparison uses thresholds 1 and 4 in m/s².
				Dim agS As Single = lsd.ag * g
				If agS <= 1 Then
					lsd.Ss = Smax
				ElseIf agS > 1 And agS < 4 Then
					' Example: Smax 1.6 and agS 2.5 give 1.6 − 0.6 × 1.5 / 3 = 1.3.
					lsd.Ss = Smax - (Smax - 1) * (agS - 1) / 3
				ElseIf agS >= 4 Then
					lsd.Ss = 1
				End If
		End Select
	End Sub

	''' <summary>
	''' Writes the five site fields as tagged records between an opening bracket and a closing
	''' bracket. Images, names and regulation are not persisted.
	''' </summary>
	Public Sub Serialize(nfile As System.IO.FileStream)

		' The opening bracket must precede the records and the closing bracket must follow them,
		' since InSerialize reads until it meets the close code.
		BDataFileBracketAdd(nfile)

		'zone
		BinaryWrite(nfile, BFILE_zone, zone)

		'ag_r
		BinaryWrite(nfile, BFILE_ag_r, ag_r)

		'PortugalArea
		BinaryWrite(nfile, BFILE_PortugalArea, PortugalArea)

		'agrAmplifier
		BinaryWrite(nfile, BFILE_agrAmplifier, agrAmplifier)

		'IsPGAAmplified
		BinaryWrite(nfile, BFILE_IsPGAAmplified, IsPGAAmplified)

		BDataFileBracketClose(nfile)

	End Sub

	''' <summary>
	''' Reads tagged records until the closing bracket. The tag dispatch lets records arrive in any
	''' order, and a field whose record is absent keeps its current value.
	''' </summary>
	Public Sub InSerialize(nfile As System.IO.FileStream)

		Dim bcode As Integer
		Dim bend As Boolean = False

		BFileCheckAdd(nfile)

		' Each pass reads one code, then the value belonging to that code.
		Do
			bcode = BinRead.GetCode(nfile)
			Select Case bcode
				' The close code is tested first, so no field tag may share its value.
				Case FileUtilities.BDATAFILE_BRACKET_CLOSE
					bend = True

					'ag_r
				Case BFILE_ag_r
					ag_r = BinRead.GetSingle(nfile)

					'zone
				Case BFILE_zone
					' zone and PortugalArea are read as integers and stored into enum fields, so
					' any integer in the file is accepted as is.
					zone = BinRead.GetInteger(nfile)

					'PortugalArea
				Case BFILE_PortugalArea
					PortugalArea = BinRead.GetInteger(nfile)

					'agrAmplifier
				Case BFILE_agrAmplifier
					agrAmplifier = BinRead.GetSingle(nfile)

					'IsPGAAmplified
				Case BFILE_IsPGAAmplified
					IsPGAAmplified = BinRead.GetBoolean(nfile)

				Case Else
					' An unknown tag raises runtime error 200 and aborts the load, since its value
					' length cannot be known.
					Error 200

			End Select

		Loop Until bend = True

		' One further code is read after the closing bracket, leaving the stream past it for the
		' next reader.
		BinRead.GetCode(nfile)

	End Sub

End Class
