' Detects pier limit events in static analyses and saves them to binary event files that can later
' be read back into the analysis event lists. SetEvents drives the work: for each static analysis
' with no event file yet, it runs the rotation check and then the shear strength check, which
' share one list of EventRecord, and then writes that list. Both checks step through every
' analysis step with Model.CurrentAn set to a shared AnStep. Each check groups the pier element
' groups of one wall on one level and scans the panels strip by strip. ReadFilePiersEvent reads
' back the record layout that WriteFilePiersEvent produces.
Imports ModelState
Imports Microsoft.VisualBasic
Imports BaseLyr
Public Class EventOperations

#Region "Definition of Events"

	''' <summary>
	''' For each AUStatic, the force and displacement analyses each get their own event list. Events
	''' are computed only when that analysis has no event file yet and its state is executed or
	''' incomplete. Displacement steps are numbered after the force analysis's steps, so step0 is
	''' ForceAnalysis.nStep.
	''' </summary>
	Public Shared Sub SetEvents(ByVal Model As Model)
		Dim EventsInfovertical As List(Of EventRecord)
		Dim EventsInfoPier As List(Of EventRecord)
		Dim ForceFileName As String
		Dim DisplFileName As String

		For Each OneAStatic As AUStatic In Model.Elements.AUStatics
			EventsInfovertical = New List(Of EventRecord)()
			EventsInfoPier = New List(Of EventRecord)()
			If (OneAStatic.ForceAnalysis IsNot Nothing) Then
				ForceFileName = OneAStatic.ForceAnalysis.Get3DNFilename(Model)
			End If
			If (OneAStatic.DisplacementAnalysis IsNot Nothing) Then
				DisplFileName = OneAStatic.DisplacementAnalysis.Get3DNFilename(Model)
			End If

			If (OneAStatic.ForceAnalysis IsNot Nothing AndAlso (Not UtilBase.FileExists(ForceFileName))) Then
				With OneAStatic.ForceAnalysis
					If .CurrentState = Analysis.anExec OrElse .CurrentState = Analysis.anIncomplete Then
						' Rotation events are added before shear strength events, so within each
						' file the rotation records come first.
						EventOperations.SetAngularDeformationsEvents(Model, OneAStatic.ForceAnalysis, 0, EventsInfovertical)
					End If
				End With
			End If
			If (OneAStatic.DisplacementAnalysis IsNot Nothing AndAlso (Not UtilBase.FileExists(DisplFileName))) Then
				With OneAStatic.DisplacementAnalysis
					If .CurrentState = Analysis.anExec OrElse .CurrentState = Analysis.anIncomplete Then
						EventOperations.SetAngularDeformationsEvents(Model, OneAStatic.DisplacementAnalysis, OneAStatic.ForceAnalysis.nStep, EventsInfoPier)
					End If
				End With

			End If
			If (OneAStatic.ForceAnalysis IsNot Nothing AndAlso (Not UtilBase.FileExists(ForceFileName))) Then
				With OneAStatic.ForceAnalysis
					If .CurrentState = Analysis.anExec OrElse .CurrentState = Analysis.anIncomplete Then
						EventOperations.SetLimitShearOfGroupOfPanelsEvents(Model, OneAStatic.ForceAnalysis, 0, EventsInfovertical)
					End If
				End With
			End If
			If (OneAStatic.DisplacementAnalysis IsNot Nothing AndAlso (Not UtilBase.FileExists(DisplFileName))) Then
				With OneAStatic.DisplacementAnalysis
					If .CurrentState = Analysis.anExec OrElse .CurrentState = Analysis.anIncomplete Then
						EventOperations.SetLimitShearOfGroupOfPanelsEvents(Model, OneAStatic.DisplacementAnalysis, OneAStatic.ForceAnalysis.nStep, EventsInfoPier)
					End If
				End With
			End If

			' The file is written for any state other than not executed, even when the list is
			' empty, in which case it holds only the end marker.
			If (Not UtilBase.FileExists(ForceFileName)) AndAlso OneAStatic.ForceAnalysis IsNot Nothing AndAlso OneAStatic.ForceAnalysis.CurrentState <> Analysis.anNotExec Then
				EventOperations.WriteFilePiersEvent(Model, ForceFileName, EventsInfovertical)
			End If
			If (Not UtilBase.FileExists(DisplFileName)) AndAlso OneAStatic.DisplacementAnalysis IsNot Nothing AndAlso OneAStatic.DisplacementAnalysis.CurrentState <> Analysis.anNotExec Then
				EventOperations.WriteFilePiersEvent(Model, DisplFileName, EventsInfoPier)
			End If
		Next
	End Sub
	''' <summary>
	''' Returns False with no events when no limit state enables criterion 23 or 25. Otherwise, at
	''' each step it records an event for a wall/level group when every panel strip of all its piers
	''' is over the rotation limit. A group that stays over the limit gets a new record at each such
	''' step.
	''' </summary>
	Public Shared Function SetAngularDeformationsEvents(ByVal Model As Model, ByVal an As StaticAnalysis, ByVal step0 As Integer, ByRef EventsInfo As List(Of EventRecord)) As Boolean

		Dim GammaMax As Single = Single.PositiveInfinity
		Dim PhiMax As Single = Single.PositiveInfinity
		Dim Phi1 As Single
		Dim Gamma1 As Single
		Dim bPhiGammaCase As Boolean
		Dim p As Panel

		' Each limit is the smallest argument divided by 100 over all limit states that enable it.
		' Example: arguments 0.6 and 0.4 give PhiMax = min(0.006, 0.004) = 0.004. A criterion that
		' no limit state enables stays at +Infinity and is skipped in the panel loop.
		For Each LimitState As LimitStateDefinition In Model.Regulations.RegulationCollection(Model.CurrentRegulation).LimitStateDefinitions
			If LimitState.LimitDisplacementCriteria(23) Then
				PhiMax = UtilBase.Min(PhiMax, LimitState.LimitDisplacementArguments(23) / 100.0F)
			End If
			If LimitState.LimitDisplacementCriteria(25) Then
				GammaMax = UtilBase.Min(GammaMax, LimitState.LimitDisplacementArguments(25) / 100.0F)
			End If
		Next

		If (Single.IsPositiveInfinity(PhiMax) AndAlso Single.IsPositiveInfinity(GammaMax)) Then
			Return False
		End If

		' The combined phi-or-gamma event can only be recorded when both limits are active.
		bPhiGammaCase = (Not Single.IsPositiveInfinity(PhiMax) AndAlso Not Single.IsPositiveInfinity(GammaMax))

		Dim nStep As Integer = 0
		Dim nEv As Integer = 0
		Dim nEvGamma As Integer = 0
		Dim nEvPhiAndGamma As Integer = 0

		Dim ov As New OutParameterFilter()
		' Only panel displacement results are loaded for each step, and CurrentPhi and
		' CurrentGamma read these.
		ov.PanD = True

		Dim Step_ As New AnStep(Model)

		Model.CurrentAn = Step_

		For i As Integer = 1 To an.nStep
			Step_.SetTo(an, (step0 + i), ov, False)
			For Each Wal As Wall In Model.Elements.Walls

				' Walls with Id 0 are skipped.
				If Wal.Id <> 0 Then

					For Each Lev As TDBFloorLevel In Model.Levels


						' The counters cover one wall/level group. nStep is the total number of
						' strips over all matching piers, and the nEv counters are the strips that
						' exceeded.
						nStep = 0
						nEv = 0
						nEvGamma = 0
						nEvPhiAndGamma = 0

						Dim OneEleGrp As New ElementGroup(Model)
						OneEleGrp.Name = Wal.ToString() & " - " & Lev.ToString()
						OneEleGrp.Walls.Add(Wal)

						For Each Pier As ElementGroup In Model.Elements.ElementGroups

							If Pier.TypeGroup = ElementGroup.TypeGroupEnum.MaschioMurario AndAlso Pier.Panels.Count() > 0 AndAlso Pier.BelongsToWall(Wal) AndAlso Pier.IsOnLevel(Lev) Then
								OneEleGrp.Groups.Add(Pier)
								' The distinct panel X edges, sorted, mark strip boundaries.
								' Example: panels spanning 0..1 and 1..2 give keys 0, 1, 2, so n =
								' 2 strips. When a key is shared, only the first panel with it is
								' stored; the stored panel is never read, only the keys.
								Dim SOP As New SortedList(Of Single, Panel)


								For t As Integer = 0 To Pier.Panels.Count() - 1
									p = Pier.Panels.PanelCollection(t)
									If (Not SOP.ContainsKey(p.XMin)) Then
										SOP.Add(p.XMin, p)
									End If
									If (Not SOP.ContainsKey(p.XMax)) Then
										SOP.Add(p.XMax, p)
									End If
								Next

								Dim n As Integer = SOP.Count - 1

								nStep += n
								Dim nStep1 As Integer = 0
								Dim SectionXmin As Single = SOP.Keys.FirstOrDefault()
								Dim SectionXMax As Single = 0.0
								Dim SectionYmin As Single = Single.PositiveInfinity
								Dim SectionYmax As Single = Single.PositiveInfinity
								Dim LastSectionYMin As Single = Single.PositiveInfinity
								Dim LastSectionYMax As Single = Single.PositiveInfinity

								' The loop walks strips from the left. It stops at the first strip
								' where no panel exceeds a limit, so the strips after it are never
								' counted, nEv stays below nStep, and no event is raised for the
								' group.
								Do While (nStep1 < n)

									SectionXMax = SOP.Keys(nStep1)
									nStep1 += 1
									Dim SectionXMin1 As Single = SOP.Keys(nStep1)

									SectionYmin = Single.PositiveInfinity
									SectionYmax = Single.PositiveInfinity

									Dim nPhiMax As Single = 0

									Dim nGammaMax As Single = 0
									For k As Integer = 0 To Pier.Panels.Count() - 1
										p = Pier.Panels.PanelCollection(k)
										' A panel belongs to the strip if it starts at the strip's
										' left edge. It also belongs if it reaches exactly to
										' SectionXmin while starting at or before the strip, which
										' covers panels already inside the span of exceeding
										' panels.
										If p.XMin = SectionXMax OrElse (SectionXMax < SectionXmin AndAlso p.XMax = SectionXmin AndAlso p.XMin <= SectionXMax) Then
											If Single.IsPositiveInfinity(PhiMax) = False Then
												Phi1 = Math.Abs(p.CurrentPhi())
												If Phi1 > PhiMax Then
													nPhiMax = UtilBase.Max(nPhiMax, Phi1)
													' Each panel over the limit pushes SectionXmin right
													' to its XMax and widens the pair
													' SectionYmin/SectionYmax. The first such panel sets
													' the pair, and later ones take the larger YMax and
													' the smaller YMin.
													SectionXmin = UtilBase.Max(SectionXmin, p.XMax)
													If Single.IsPositiveInfinity(SectionYmin) Then
														SectionYmin = p.YMax
														SectionYmax = p.YMin
													Else
														SectionYmin = UtilBase.Max(SectionYmin, p.YMax)
														SectionYmax = UtilBase.Min(SectionYmax, p.YMin)
													End If
												End If
											End If
											If Single.IsPositiveInfinity(GammaMax) = False Then
												Gamma1 = Math.Abs(p.CurrentGamma())
												If Gamma1 > GammaMax Then
													nGammaMax = UtilBase.Max(Gamma1, nGammaMax)
													SectionXmin = UtilBase.Max(SectionXmin, p.XMax)
													If Single.IsPositiveInfinity(SectionYmin) Then
														SectionYmin = p.YMax
														SectionYmax = p.YMin
													Else
														SectionYmin = UtilBase.Max(SectionYmin, p.YMax)
														SectionYmax = UtilBase.Min(SectionYmax, p.YMin)
													End If
												End If
											End If

										End If
									Next
									Dim nPhiandGamma As Integer = 0
									' nPhiMax and nGammaMax stay at 0 unless a panel passed the
									' limit, so these tests are true only when the strip had such
									' a panel.
									If nPhiMax > PhiMax Then
										nEv += 1
										nPhiandGamma += 1
									End If

									If nGammaMax > GammaMax Then
										nEvGamma += 1
										nPhiandGamma += 1
									End If

									If nPhiandGamma = 0 Then
										Exit Do
									End If

									nEvPhiAndGamma += 1

									' Stops the walk when the band of this strip, taken as the
									' interval SectionYmin..SectionYmax, differs from the previous
									' band and does not overlap it. Example: previous 2..5 and
									' current 6..8 stops. Current 4..7 continues, because 5 lies
									' inside it.
									If Single.IsPositiveInfinity(LastSectionYMax) = False AndAlso (SectionYmax <> LastSectionYMax OrElse SectionYmin <> LastSectionYMin) AndAlso Not (LastSectionYMin <= SectionYmin AndAlso SectionYmax <= LastSectionYMax) AndAlso Not (SectionYmin <= LastSectionYMin AndAlso LastSectionYMin <= SectionYmax) AndAlso Not (SectionYmin <= LastSectionYMax AndAlso LastSectionYMax <= SectionYmax) Then Exit Do

									LastSectionYMax = SectionYmax
									LastSectionYMin = SectionYmin

								Loop


							End If

						Next

						' Pure rotation or pure shear events take precedence. The combined event
						' is recorded only when neither limit alone covers every strip.
						If (nStep > 0) Then

							If nStep = nEv Or nStep = nEvGamma Then
								' The event is stamped one step earlier than the step just loaded,
								' and a result below zero is clamped to 0.
								Dim nnStep As Integer = (step0 + i - 1)
								If nnStep < 0 Then
									nnStep = 0
								End If
								If nStep = nEv Then
									EventsInfo.Add(New EventRecord(nnStep, EventRecord.EventTypeEnum.PIERS_FLEXIONAL_LIMIT_ROTATION, OneEleGrp, nStep, "", ""))
								End If
								If nStep = nEvGamma Then
									EventsInfo.Add(New EventRecord((nnStep), EventRecord.EventTypeEnum.PIERS_SHEAR_LIMIT_ROTATION, OneEleGrp, nStep, "", ""))
								End If
							ElseIf bPhiGammaCase AndAlso nStep = nEvPhiAndGamma Then
								Dim nnStep As Integer = (step0 + i - 1)
								If nnStep < 0 Then
									nnStep = 0
								End If
								EventsInfo.Add(New EventRecord((nnStep), EventRecord.EventTypeEnum.PIERS_SHEAR_AND_FLEXIONAL_LIMIT_ROTATION, OneEleGrp, nStep, "", ""))
							End If
						End If

					Next
				End If
			Next
		Next

	End Function
	''' <summary>
	''' Works like SetAngularDeformationsEvents but tests diagonal spring states instead of
	''' rotations. It runs only if some limit state enables criterion 24, and returns False
	''' otherwise. Walls are not filtered by Id here.
	''' </summary>
	Public Shared Function SetLimitShearOfGroupOfPanelsEvents(ByVal Model As Model, ByVal an As StaticAnalysis, ByVal step0 As Integer, ByRef EventsInfo As List(Of EventRecord)) As Boolean

		Dim bPhiGammaCase As Boolean = False
		Dim p As Panel
		Dim MaxSpringState As Integer

		For Each LimitState As LimitStateDefinition In Model.Regulations.RegulationCollection(Model.CurrentRegulation).LimitStateDefinitions
			If LimitState.LimitDisplacementCriteria(24) Then
				bPhiGammaCase = True
			End If
		Next

		If (Not bPhiGammaCase) Then
			Return False
		End If

		Dim nStep As Integer = 0
		Dim nEv As Integer = 0

		Dim ov As New OutParameterFilter()
		ov.PanSt = True

		Dim Step_ As New AnStep(Model)

		Model.CurrentAn = Step_

		For i As Integer = 1 To an.nStep
			' Loads panel state results, and the final argument is True here unlike in the
			' rotation check.
			Step_.SetTo(an, (step0 + i), ov, True)
			For Each Wal As Wall In Model.Elements.Walls

				For Each Lev As TDBFloorLevel In Model.Levels


					nStep = 0
					nEv = 0

					Dim OneEleGrp As New ElementGroup(Model)
					OneEleGrp.Name = Wal.ToString() & " - " & Lev.ToString()
					OneEleGrp.Walls.Add(Wal)

					For Each Pier As ElementGroup In Model.Elements.ElementGroups

						If Pier.TypeGroup = ElementGroup.TypeGroupEnum.MaschioMurario AndAlso Pier.Panels.Count() > 0 AndAlso Pier.BelongsToWall(Wal) AndAlso Pier.IsOnLevel(Lev) Then
							OneEleGrp.Groups.Add(Pier)
							Dim SOP As New SortedList(Of Single, Panel)

							For t As Integer = 0 To Pier.Panels.Count() - 1
								p = Pier.Panels.PanelCollection(t)
								If (Not SOP.ContainsKey(p.XMin)) Then
									SOP.Add(p.XMin, p)
								End If
								If (Not SOP.ContainsKey(p.XMax)) Then
									SOP.Add(p.XMax, p)
								End If
							Next

							Dim n As Integer = SOP.Count - 1

							nStep += n
							Dim nStep1 As Integer = 0
							Dim SectionXmin As Single = SOP.Keys.FirstOrDefault()
							Dim SectionXMax As Single = 0.0
							Dim SectionYmin As Single = Single.PositiveInfinity
							Dim SectionYmax As Single = Single.PositiveInfinity
							Dim LastSectionYMin As Single = Single.PositiveInfinity
							Dim LastSectionYMax As Single = Single.PositiveInfinity

							Do While (nStep1 < n)

								SectionXMax = SOP.Keys(nStep1)
								nStep1 += 1
								Dim SectionXMin1 As Single = SOP.Keys(nStep1)

								SectionYmin = Single.PositiveInfinity
								SectionYmax = Single.PositiveInfinity

								MaxSpringState = 0

								For k As Integer = 0 To Pier.Panels.Count() - 1
									p = Pier.Panels.PanelCollection(k)
									If p.XMin = SectionXMax OrElse (SectionXMax < SectionXmin AndAlso p.XMax = SectionXmin AndAlso p.XMin <= SectionXMax) Then

										' The first diagonal spring's state is ranked 0 for
										' elastic or unloaded, 1 for slip or plastic, and 2 for
										' any other state. A strip counts as failed when its
										' highest rank is above 0.
										Dim PanelSpringState As Integer = 0
										Select Case p.SpringsDiagonal(0).CurrentState()
											Case SpringState.ElasticCompression, SpringState.Unloaded, SpringState.ElasticTraction, SpringState.CoulombElastic
												PanelSpringState = 0
											Case SpringState.SlipCompression, SpringState.PlasticCompression, SpringState.PlasticTraction, SpringState.SlipTraction, SpringState.CoulombPlastic1, SpringState.CoulombPlastic2
												PanelSpringState = 1
											Case Else
												PanelSpringState = 2
										End Select
										MaxSpringState = Math.Max(MaxSpringState, PanelSpringState)

										If PanelSpringState > 0 Then
											SectionXmin = UtilBase.Max(SectionXmin, p.XMax)
											If Single.IsPositiveInfinity(SectionYmin) Then
												SectionYmin = p.YMax
												SectionYmax = p.YMin
											Else
												SectionYmin = UtilBase.Max(SectionYmin, p.YMax)
												SectionYmax = UtilBase.Min(SectionYmax, p.YMin)
											End If
										End If

									End If
								Next

								' A strip with no yielded panel ends the walk, leaving nEv below
								' nStep so that no event is raised for the group.
								If MaxSpringState <= 0 Then
									Exit Do
								End If

								nEv += 1
								If Single.IsPositiveInfinity(LastSectionYMax) = False AndAlso (SectionYmax <> LastSectionYMax OrElse SectionYmin <> LastSectionYMin) AndAlso Not (LastSectionYMin <= SectionYmin AndAlso SectionYmax <= LastSectionYMax) AndAlso Not (SectionYmin <= LastSectionYMin AndAlso LastSectionYMin <= SectionYmax) AndAlso Not (SectionYmin <= LastSectionYMax AndAlso LastSectionYMax <= SectionYmax) Then Exit Do

								LastSectionYMax = SectionYmax
								LastSectionYMin = SectionYmin

							Loop


						End If

					Next


					' An event is recorded only when every strip of every matching pier failed
					' during the same step.
					If nStep > 0 AndAlso nStep = nEv Then
						Dim nnStep As Integer = (step0 + i - 1)
						If nnStep < 0 Then
							nnStep = 0
						End If
						EventsInfo.Add(New EventRecord(nnStep, EventRecord.EventTypeEnum.PIERS_SHEAR_LIMIT_STRENGTH, OneEleGrp, nStep, "", ""))
					End If

				Next
			Next
		Next

	End Function

#Region "Event outPut File"

	''' <summary>
	''' Each event becomes five integers: step, event type, the Id of the group's first wall, the
	''' level index and SubElement. The file ends with two -1 values. Nothing is written when
	''' FileName is empty.
	''' </summary>
	Public Shared Sub WriteFilePiersEvent(ByVal model As Model, ByVal FileName As String, ByVal EventsInfo As List(Of EventRecord))

		Dim iEle As Integer
		Dim Eve As EventRecord
		If FileName <> "" Then

			Dim wb As System.IO.FileStream = FileUtilities.BDataFileOpenWrite(FileName)
			For Each Eve In EventsInfo
				For Each Lev As TDBFloorLevel In model.Levels
					' The level index comes from the first level, in model order, holding any
					' group of the event. GoTo leaves both loops at the first match.
					For Each PierOrMasonry As ElementGroup In DirectCast(Eve.Element, ElementGroup).Groups
						If PierOrMasonry.IsOnLevel(Lev) Then
							iEle = model.Levels.FindLevel(Lev.Level, False)
							GoTo WriteData
						End If
					Next
				Next

WriteData:
				FileUtilities.BinaryWrite(wb, Eve.Step_)
				FileUtilities.BinaryWrite(wb, CInt(Eve.EventType))
				FileUtilities.BinaryWrite(wb, DirectCast(Eve.Element, ElementGroup).Walls.WallCollection(0).Id)
				FileUtilities.BinaryWrite(wb, iEle)
				FileUtilities.BinaryWrite(wb, Eve.SubElement)

			Next


			FileUtilities.BinaryWrite(wb, -1)
			FileUtilities.BinaryWrite(wb, -1)

			wb.Close()

		End If

	End Sub
	''' <summary>
	''' Reads the records written by WriteFilePiersEvent and rebuilds each pier group from the wall
	''' Id and level index. It adds the events to the parent push's event lists and dumps the same
	''' values in text form to FileName &amp; ".txt".
	''' </summary>
	Public Shared Sub ReadFilePiersEvent(ByVal model As Model, ByVal FileName As String, ByVal an As StaticAnalysis)
		Dim stp As Integer
		Dim eve As EventRecord.EventTypeEnum
		Dim idel As Integer
		Dim idLev As Integer
		Dim idSub As Integer
		If FileName <> "" Then
			If UtilBase.FileExists(FileName) Then
				Dim sw As New System.IO.StreamWriter(FileName + ".txt")
				Dim wb As New System.IO.FileStream(FileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
				' The two trailing end-marker integers are excluded from the bytes to read. Each
				' record is taken as five 4-byte values, 20 bytes.
				Dim nn As Integer = CInt(wb.Length - 2 * 4)
				Dim l As Integer = 0

				While (l < nn)
					stp = BinRead.GetInteger(wb)
					sw.WriteLine("step = " + stp.ToString())
					eve = DirectCast(BinRead.GetInteger(wb), EventRecord.EventTypeEnum)
					sw.WriteLine("evt = " + eve.ToString())
					If (eve <> EventRecord.EventTypeEnum.EOF) Then

						idel = BinRead.GetInteger(wb)
						sw.WriteLine("wall_id = " + idel.ToString())
						idLev = BinRead.GetInteger(wb)
						sw.WriteLine("elem_level_id = " + idLev.ToString())
						idSub = BinRead.GetInteger(wb)
						sw.WriteLine("elem_sub = " + idSub.ToString())
						l += 5 * 4
						Dim PierGroup As New ElementGroup(model)

						Dim w = model.Finder.FindWall(idel)
						PierGroup.Name = w.ToString() & " - " & model.Levels.TDBFloorLevelCollection(idLev).ToString()
						PierGroup.Walls.Add(w)
						Dim b As Boolean = False
						For Each Pier As ElementGroup In model.Elements.ElementGroups
							' Each pier keeps one flag per event type. If any matching pier
							' already holds an event of this type, the whole record is dropped, so
							' a pier is reported once per type across all files read.
							If Pier.TypeGroup = ElementGroup.TypeGroupEnum.MaschioMurario AndAlso Pier.Panels.Count() > 0 AndAlso Pier.BelongsToWall(w) AndAlso Pier.IsOnLevel(model.Levels.TDBFloorLevelCollection(idLev)) Then
								Select Case eve
									Case EventRecord.EventTypeEnum.PIERS_FLEXIONAL_LIMIT_ROTATION
										If (Pier.MultipleEventsFlexionalLimitRotation) Then
											b = True
										Else
											Pier.MultipleEventsFlexionalLimitRotation = True
										End If
									Case EventRecord.EventTypeEnum.PIERS_SHEAR_AND_FLEXIONAL_LIMIT_ROTATION
										If (Pier.MultipleEventsShearAndFlexionalLimitRotation) Then
											b = True
										Else
											Pier.MultipleEventsShearAndFlexionalLimitRotation = True
										End If
									Case EventRecord.EventTypeEnum.PIERS_SHEAR_LIMIT_ROTATION
										If (Pier.MultipleEventsShearLimitRotation) Then
											b = True
										Else
											Pier.MultipleEventsShearLimitRotation = True
										End If
									Case EventRecord.EventTypeEnum.PIERS_SHEAR_LIMIT_STRENGTH
										If (Pier.MultipleEventsShearLimitStrength) Then
											b = True
										Else
											Pier.MultipleEventsShearLimitStrength = True
										End If
								End Select

								If b Then
									Exit For
								End If
								PierGroup.Groups.Add(Pier)
							End If
						Next
						' The same event is added as two separate EventRecord objects, one to the
						' general list and one to the pier list.
						If Not b AndAlso PierGroup.Groups.Count > 0 Then
							an.ParentPush.Events.Events.Add(New EventRecord(stp, eve, PierGroup, idSub, "", ""))
							an.ParentPush.Events.EventsPiers.Add(New EventRecord(stp, eve, PierGroup, idSub, "", ""))
						End If
					End If
				End While

				wb.Close()

				sw.Close()
				sw.Dispose()
			End If
		End If

	End Sub
#End Region
#End Region

End Class
