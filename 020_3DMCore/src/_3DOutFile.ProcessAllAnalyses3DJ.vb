' Loads the .3dj result files of the selected static and dynamic analysis units of a model into
' their analysis responses and model points. Unless ProcessSingleWalls is set, it first groups
' non-virtual model points under new virtual joints appended to each unit's ModelPoints. Points
' are grouped when they share a compound-body aggregate, or when they share a wall at nearly the
' same height. Each result file is then read in sequence: one mass per non-virtual point, then for
' every step storey shears, total shears, one displacement per non-virtual point and, optionally,
' per-wall shears. Only after all files are read does each virtual joint get a mass and, per step,
' the mean of its members' displacements. A read failure marks that unit not executed and may
' delete its outputs.
Imports BaseLyr
Imports ThemeManagementUI
Imports lang3dm
Imports System.IO
Imports Microsoft
Imports System.Windows.Forms

Partial Public Module _3DOutFile
	
	''' <summary>
	''' Returns nothing. It changes the model points (Index, BelongsTo, Mass), the
	''' VirtualMJGenerated flags, each analysis's AnalysisResponse and CurrentState, and the model's
	''' warnings. It reports failures only through logging and message boxes.
	''' </summary>
	Public Sub ProcessAllAnalyses3DJ(ByVal model As Model,  ByVal ExecutedNow As Boolean, Optional ByVal ProcessSingleWalls As Boolean = False)
		
		' Holds the last .3dj path built. The outermost Catch puts it in its error message, so it
		' may name a file from an earlier unit.
		Dim s As String
		
		' One stream variable is reused for every file, so each Catch can close whichever file was
		' open when reading failed. It is Nothing until the first file is opened.
		Dim f1 As System.IO.FileStream
		
		Dim a1 As Analysis
		Dim i, j As Integer
		Dim rdMassa As Single
		Dim mj, mj1, mj2 As AnalysisModelJoint
		Dim AddWarningMassa As Boolean = False
		
		Try
			
			' Grouping runs only when ProcessSingleWalls is False. Otherwise the virtual joints,
			' BelongsTo links and Index values already stored on the points are reused. The set of
			' virtual points decides how many values are read from each file below.
			If Not ProcessSingleWalls Then
				Dim mjc As New AnalysisModelJointCollection
				For Each au As AUStatic In model.Elements.AUStatics
					If au.ForceAnalysis IsNot Nothing Then
						' Selection rule used throughout: with ExecutedNow False every unit is
						' processed; with ExecutedNow True only units whose analysis has its own
						' ExecutedNow set are processed.
						If Not ExecutedNow Or au.ForceAnalysis.ExecutedNow Then
							' The generated flags are reset for each selected unit, so every
							' unit's points are grouped on their own. An aggregate grouped for one
							' unit can be grouped again for the next.
							For Each cba As CBAggregate In model.Elements.CBAggregates
								cba.VirtualMJGenerated = False
							Next
							For Each w As Surface In model.Elements.Walls
								w.VirtualMJGenerated = False
							Next
							' New virtual joints get IDs above the highest existing one. For
							' existing IDs 1, 4 and 7 the first new joint gets 8; an empty
							' collection starts at 1.
							Dim mjID As Integer = 1
							For i = 0 To au.ModelPoints.Count - 1
								If au.ModelPoints.FLNamedCollection(i).ID >= mjID Then
									mjID = au.ModelPoints.FLNamedCollection(i).ID + 1
								End If
							Next
							' Points are scanned from last to first, and each one gathers partners
							' only at lower indexes. The loop bound is fixed when the loop starts,
							' so virtual joints appended during the scan are never visited as
							' starting points.
							For i = au.ModelPoints.Count - 1 To 0 Step -1
								mj = au.ModelPoints.FLNamedCollection(i)
								' Index records the point's position in ModelPoints. The averaging
								' passes use it to find each member's displacement series in
								' mjDisp.
								mj.Index = i
								' Virtual points never start a group.
								If Not mj.Virtual Then
									If mj.Element.Type = ElementType.CompoundBody Then
										' The first point met for an aggregate starts its group.
										' Once the group is built, the aggregate's flag stops any
										' later point of that aggregate from starting another
										' group.
										If mj.Element.GetAsCompoundBody.CBAggregate IsNot Nothing AndAlso Not mj.Element.GetAsCompoundBody.CBAggregate.VirtualMJGenerated Then
											mjc = New AnalysisModelJointCollection
											mjc.Add(mj)
											For j = i - 1 To 0 Step -1
												mj1 = au.ModelPoints.FLNamedCollection(j)
												' Gathers every lower-indexed compound-body point
												' whose aggregate is the very same object, compared
												' by reference, and not yet flagged.
												If mj1.Element.Type = ElementType.CompoundBody AndAlso mj1.Element.GetAsCompoundBody.CBAggregate IsNot Nothing AndAlso Not mj1.Element.GetAsCompoundBody.CBAggregate.VirtualMJGenerated AndAlso mj1.Element.GetAsCompoundBody.CBAggregate Is mj.Element.GetAsCompoundBody.CBAggregate Then
													mjc.Add(mj1)
												End If
											Next
											' A lone point gets no virtual joint and keeps
											' BelongsTo empty, so a near-zero mass read for it
											' later still raises a warning.
											If mjc.Count > 1 Then
												' The virtual joint takes the direction of the
												' highest-indexed member, which started the group,
												' and receives the member collection.
												mj2 = New AnalysisModelJoint(model, mjID, mj.Element.GetAsCompoundBody.CBAggregate, mj.Direction.x, mj.Direction.y, mj.Direction.z, mjc)
												au.ModelPoints.Add(mj2)
												mjID += 1
												mj.Element.GetAsCompoundBody.CBAggregate.VirtualMJGenerated = True
												' BelongsTo links each member to its virtual joint.
												' The mass reading below relies on it to suppress
												' the low-mass warning for grouped points.
												For Each mj1 In mjc
													mj1.BelongsTo = mj2
												Next
											End If
										End If
									ElseIf (mj.Element.Type = ElementType.Frame) Or (mj.Element.Type = ElementType.Body) Or (mj.Element.Type = ElementType.Panel) Or (mj.Element.Type = ElementType.Vertex) Or (mj.Element.Type = ElementType.Quad) Then
										'quando ho un mj di un muro centrale gli cerco tutti gli altri mj essendo sempre a z minore sono gia stati gestiti quelli di una parte e sopra
										If mj.BelongsTo Is Nothing Then
											' Only points not yet claimed by a wall group can
											' start one. Points that were gathered from a higher
											' index are not used as starts here.
											mjc = New AnalysisModelJointCollection
											mjc.Add(mj)
											For j = i - 1 To 0 Step -1
												mj1 = au.ModelPoints.FLNamedCollection(j)
												' A partner must be a wall-type element of the same
												' wall object and lie within 10 in z of the starting
												' point. Its wall must also have a ModelIndex above
												' zero, a test that Vertex and Quad points skip.
												' With the start at z 300, a point at 305 joins and
												' one at 312 does not.
												If ((mj1.Element.Type = ElementType.Frame) Or (mj1.Element.Type = ElementType.Body) Or (mj1.Element.Type = ElementType.Panel) Or (mj1.Element.Type = ElementType.Vertex) Or (mj1.Element.Type = ElementType.Quad)) AndAlso (mj1.Element.GetAsWallElement.Wall.ModelIndex > 0 Or (mj1.Element.Type = ElementType.Vertex) Or (mj1.Element.Type = ElementType.Quad)) AndAlso mj1.Element.GetAsWallElement.Wall Is mj.Element.GetAsWallElement.Wall AndAlso Math.Abs(mj.GetZ - mj1.GetZ) < 10 Then
													mjc.Add(mj1)
												End If
											Next
											' As with aggregates, a virtual joint is made only
											' when at least one partner was found. The wall's flag
											' is set here, while this branch chooses starts by
											' BelongsTo.
											If mjc.Count > 1 Then
												mj2 = New AnalysisModelJoint(model, mjID, mj.Element.GetAsWallElement.Wall, mj.Direction.x, mj.Direction.y, mj.Direction.z, mjc)
												au.ModelPoints.Add(mj2)
												mjID += 1
												mj.Element.GetAsWallElement.Wall.VirtualMJGenerated = True
												For Each mj1 In mjc
													mj1.BelongsTo = mj2
												Next
											End If
										End If
									End If
								End If
							Next
						End If
					End If
				Next
				' Same grouping for dynamic units. Since each of these units carries its own
				' analysis, its own ExecutedNow decides selection.
				For Each au As AUDynamic In model.Elements.AUDynamics
					' A dynamic unit may have no point collection yet. An empty one makes the
					' loops below run zero times.
					If au.ModelPoints Is Nothing Then
						au.ModelPoints = New AnalysisModelJointCollection
					End If
					If Not ExecutedNow Or au.ExecutedNow Then
						For Each cba As CBAggregate In model.Elements.CBAggregates
							cba.VirtualMJGenerated = False
						Next
						For Each w As Surface In model.Elements.Walls
							w.VirtualMJGenerated = False
						Next
						Dim mjID As Integer = 1
						For i = 0 To au.ModelPoints.Count - 1
							If au.ModelPoints.FLNamedCollection(i).ID >= mjID Then
								mjID = au.ModelPoints.FLNamedCollection(i).ID + 1
							End If
						Next
						For i = au.ModelPoints.Count - 1 To 0 Step -1
							mj = au.ModelPoints.FLNamedCollection(i)
							mj.Index = i
							If Not mj.Virtual Then
								If mj.Element.Type = ElementType.CompoundBody Then
									If mj.Element.GetAsCompoundBody.CBAggregate IsNot Nothing AndAlso Not mj.Element.GetAsCompoundBody.CBAggregate.VirtualMJGenerated Then
										mjc = New AnalysisModelJointCollection
										mjc.Add(mj)
										For j = i - 1 To 0 Step -1
											mj1 = au.ModelPoints.FLNamedCollection(j)
											If mj1.Element.Type = ElementType.CompoundBody AndAlso mj1.Element.GetAsCompoundBody.CBAggregate IsNot Nothing AndAlso Not mj1.Element.GetAsCompoundBody.CBAggregate.VirtualMJGenerated AndAlso mj1.Element.GetAsCompoundBody.CBAggregate Is mj.Element.GetAsCompoundBody.CBAggregate Then
												mjc.Add(mj1)
											End If
										Next
										If mjc.Count > 1 Then
											mj2 = New AnalysisModelJoint(model, mjID, mj.Element.GetAsCompoundBody.CBAggregate, mj.Direction.x, mj.Direction.y, mj.Direction.z, mjc)
											au.ModelPoints.Add(mj2)
											mjID += 1
											mj.Element.GetAsCompoundBody.CBAggregate.VirtualMJGenerated = True
											For Each mj1 In mjc
												mj1.BelongsTo = mj2
											Next
										End If
									End If
								ElseIf (mj.Element.Type = ElementType.Frame) Or (mj.Element.Type = ElementType.Body) Or (mj.Element.Type = ElementType.Panel) Or (mj.Element.Type = ElementType.Vertex) Or (mj.Element.Type = ElementType.Quad) Then
									'quando ho un mj di un muro centrale gli cerco tutti gli altri mj essendo sempre a z minore sono gia stati gestiti quelli di una parte e sopra
									If mj.BelongsTo Is Nothing Then
										mjc = New AnalysisModelJointCollection
										mjc.Add(mj)
										For j = i - 1 To 0 Step -1
											mj1 = au.ModelPoints.FLNamedCollection(j)
											If ((mj1.Element.Type = ElementType.Frame) Or (mj1.Element.Type = ElementType.Body) Or (mj1.Element.Type = ElementType.Panel) Or (mj1.Element.Type = ElementType.Vertex) Or (mj1.Element.Type = ElementType.Quad)) AndAlso (mj1.Element.GetAsWallElement.Wall.ModelIndex > 0 Or (mj1.Element.Type = ElementType.Vertex) Or (mj1.Element.Type = ElementType.Quad)) AndAlso mj1.Element.GetAsWallElement.Wall Is mj.Element.GetAsWallElement.Wall AndAlso Math.Abs(mj.GetZ - mj1.GetZ) < 10 Then
												mjc.Add(mj1)
											End If
										Next
										If mjc.Count > 1 Then
											mj2 = New AnalysisModelJoint(model, mjID, mj.Element.GetAsWallElement.Wall, mj.Direction.x, mj.Direction.y, mj.Direction.z, mjc)
											au.ModelPoints.Add(mj2)
											mjID += 1
											mj.Element.GetAsWallElement.Wall.VirtualMJGenerated = True
											For Each mj1 In mjc
												mj1.BelongsTo = mj2
											Next
										End If
									End If
								End If
							End If
						Next
					End If
				Next
			End If
			
			' First read pass, for static units. Force and displacement results sit in separate
			' files with the same layout. An error inside the Try affects only this unit.
			For Each au As AUStatic In model.Elements.AUStatics
				
				If AddWarningMassa Then
					If au.Name = "Vert" Then
						model.SaveWallShear = True
					Else
						model.SaveWallShear = False
					End If
				End If
				
				If au.ForceAnalysis IsNot Nothing Then
					If Not ExecutedNow Or au.ForceAnalysis.ExecutedNow Then
						
						Try
							If au.ForceAnalysis IsNot Nothing Then
								a1 = au.ForceAnalysis
								' Analyses never run are skipped, and their response is left
								' untouched.
								If a1.CurrentState <> Analysis.anNotExec Then
									If Not ExecutedNow Or a1.ExecutedNow Then
										
										' Init is called before any value is added to the response
										' series. It receives ProcessSingleWalls, the same flag
										' that decides below whether per-wall shears are stored.
										a1.AnalysisResponse.Init(model, a1, a1.nStep, ProcessSingleWalls)
										
										' The path joins GetWorkPath, the model's native file name
										' and the analysis name, each name passed through
										' SubSpacesWithUnderscore, with a dot between the names
										' and .3dj at the end. Every file in this routine is named
										' by this rule.
										s = model.GetWorkPath & SubSpacesWithUnderscore(model.ModelSource.NativeFileName) & "." & SubSpacesWithUnderscore(a1.Name) & ".3dj"
										' No existence check is made here. A missing force file
										' throws, and the Catch below handles it like any other
										' read error.
										f1 = New System.IO.FileStream(s, FileMode.Open, FileAccess.Read)
										
										'lettura massa punti modello
										For i = 0 To au.ModelPoints.Count - 1
											' The file holds one mass per non-virtual point, in
											' ModelPoints order. Virtual points have no entry.
											If Not au.ModelPoints.FLNamedCollection(i).Virtual Then
												rdMassa = BinRead.GetSingle(f1)
												rdMassa = Math.Abs(rdMassa)
												' A near-zero mass on an ungrouped point is reported
												' and raised to 0.00001, while grouped points keep
												' the read value with its sign dropped. For example,
												' -0.000003 becomes 0.000003, then 0.00001 with a
												' warning if the point is ungrouped.
												If au.ModelPoints.FLNamedCollection(i).BelongsTo Is Nothing AndAlso rdMassa <= 0.00001 Then
													au.model.AddWarning(Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg019") & au.ModelPoints.FLNamedCollection(i).Element.ElementName & Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg020") & au.ModelPoints.FLNamedCollection(i).Element.GetWallName & Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg021"))
													rdMassa = 0.00001
												End If
												' User-defined points always end at 0.00001,
												' whatever was read and after any warning.
												If au.ModelPoints.FLNamedCollection(i).IsUserDefined Then
													rdMassa = 0.00001
												End If
												au.ModelPoints.FLNamedCollection(i).Mass = rdMassa
											End If
										Next
										
										'lettura TDBAU values
										For j = 0 To a1.nStep - 1 'step column
											
											' Each step's record is read strictly in this order.
											' First come Vx, Vy and Vz for each seismic level,
											' then the total Vx, Vy and Vz, then one displacement
											' per non-virtual point, then wall blocks when
											' SaveWallShear is set. filolvl counts only seismic
											' levels, so storey series run from 0 to S-1 whatever
											' the levels' positions.
											Dim filolvl As Integer = 0
											For i = 0 To model.Levels.Count - 1
												If model.Levels.TDBFloorLevelCollection(i).Seismic Then
													rdMassa = BinRead.GetSingle(f1)
													a1.AnalysisResponse.VxStorey(filolvl).Add(rdMassa)
													rdMassa = BinRead.GetSingle(f1)
													a1.AnalysisResponse.VyStorey(filolvl).Add(rdMassa)
													rdMassa = BinRead.GetSingle(f1)
													a1.AnalysisResponse.VzStorey(filolvl).Add(rdMassa)
													filolvl += 1
												End If
											Next
											rdMassa = BinRead.GetSingle(f1)
											a1.AnalysisResponse.Vx.Add(rdMassa)
											rdMassa = BinRead.GetSingle(f1)
											a1.AnalysisResponse.Vy.Add(rdMassa)
											rdMassa = BinRead.GetSingle(f1)
											a1.AnalysisResponse.Vz.Add(rdMassa)
											
											'read joints displacements
											For i = 0 To au.ModelPoints.Count - 1
												' Each displacement goes to mjDisp at the point's
												' own position i. Virtual slots stay empty until the
												' averaging pass fills them.
												If Not au.ModelPoints.FLNamedCollection(i).Virtual Then
													rdMassa = BinRead.GetSingle(f1)
													a1.AnalysisResponse.mjDisp(i).Add(rdMassa)
												End If
											Next
											
											'reading of wall shear tdb output
											If ProcessSingleWalls Then
												' Wall blocks cover walls 0 to Count-2, one fewer
												' than the wall count. Each block holds 3 values per
												' seismic level plus 3 totals, so 4 walls and 2
												' seismic levels give 3 blocks of 9 values per step.
												If model.SaveWallShear Then
													For wallindex As Integer = 0 To model.Elements.Walls.Count - 2
														Dim wallLvl As Integer = 0
														For i = 0 To model.Levels.Count - 1
															If model.Levels.TDBFloorLevelCollection(i).Seismic Then
																rdMassa = BinRead.GetSingle(f1)
																a1.AnalysisResponse.VxStoreyWall(wallindex, wallLvl).Add(rdMassa)
																rdMassa = BinRead.GetSingle(f1)
																a1.AnalysisResponse.VyStoreyWall(wallindex, wallLvl).Add(rdMassa)
																rdMassa = BinRead.GetSingle(f1)
																a1.AnalysisResponse.VzStoreyWall(wallindex, wallLvl).Add(rdMassa)
																wallLvl += 1
															End If
														Next
														rdMassa = BinRead.GetSingle(f1)
														a1.AnalysisResponse.VxWall(wallindex).Add(rdMassa)
														rdMassa = BinRead.GetSingle(f1)
														a1.AnalysisResponse.VyWall(wallindex).Add(rdMassa)
														rdMassa = BinRead.GetSingle(f1)
														a1.AnalysisResponse.VzWall(wallindex).Add(rdMassa)
													Next
												End If
											Else
												' Without ProcessSingleWalls the wall blocks are
												' still in the file whenever SaveWallShear is set.
												' The same count of values is read and thrown away
												' to keep the next step aligned. For example, 2
												' seismic levels, 10 non-virtual points and 4 walls
												' give 6 + 3 + 10 + 27 = 46 values per step.
												If model.SaveWallShear Then
													For wallindex As Integer = 0 To model.Elements.Walls.Count - 2
														For i = 0 To model.Levels.Count - 1
															If model.Levels.TDBFloorLevelCollection(i).Seismic Then
																rdMassa = BinRead.GetSingle(f1)
																rdMassa = BinRead.GetSingle(f1)
																rdMassa = BinRead.GetSingle(f1)
															End If
														Next
														rdMassa = BinRead.GetSingle(f1)
														rdMassa = BinRead.GetSingle(f1)
														rdMassa = BinRead.GetSingle(f1)
													Next
												End If
											End If
										Next
										
										' The file is closed here only on success. On failure the
										' Catch closes it.
										f1.Close()
									End If
								End If
							End If
							
							' The displacement analysis of the same unit is read with the
							' identical layout into its own response.
							If au.DisplacementAnalysis IsNot Nothing Then
								a1 = au.DisplacementAnalysis
								If a1.CurrentState <> Analysis.anNotExec Then
									If Not ExecutedNow Or a1.ExecutedNow Then
										
										a1.AnalysisResponse.Init(model, a1, a1.nStep, ProcessSingleWalls)
										
										s = model.GetWorkPath & SubSpacesWithUnderscore(model.ModelSource.NativeFileName) & "." & SubSpacesWithUnderscore(a1.Name) & ".3dj"
										' Unlike the force file, a missing displacement file is
										' not treated as an error. The analysis is marked not
										' executed, and Continue For moves straight to the next
										' static unit.
										If Not File.Exists(s) Then
											a1.CurrentState = Analysis.anNotExec
											Continue For
										End If
										f1 = New System.IO.FileStream(s, FileMode.Open, FileAccess.Read)
										
										'lettura massa punti modello
										For i = 0 To au.ModelPoints.Count - 1
											If Not au.ModelPoints.FLNamedCollection(i).Virtual Then
												rdMassa = BinRead.GetSingle(f1)
												rdMassa = Math.Abs(rdMassa)
												If au.ModelPoints.FLNamedCollection(i).BelongsTo Is Nothing AndAlso rdMassa <= 0.00001 Then
													au.model.AddWarning(Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg022") & au.ModelPoints.FLNamedCollection(i).Element.ElementName & Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg023") & au.ModelPoints.FLNamedCollection(i).Element.GetWallName & Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg024"))
													rdMassa = 0.00001
												End If
												If au.ModelPoints.FLNamedCollection(i).IsUserDefined Then
													rdMassa = 0.00001
												End If
												au.ModelPoints.FLNamedCollection(i).Mass = rdMassa
											End If
										Next
										
										'lettura TDBAU values
										For j = 0 To a1.nStep - 1 'step column
											
											Dim filolvl As Integer = 0
											For i = 0 To model.Levels.Count - 1
												If model.Levels.TDBFloorLevelCollection(i).Seismic Then
													rdMassa = BinRead.GetSingle(f1)
													a1.AnalysisResponse.VxStorey(filolvl).Add(rdMassa)
													rdMassa = BinRead.GetSingle(f1)
													a1.AnalysisResponse.VyStorey(filolvl).Add(rdMassa)
													rdMassa = BinRead.GetSingle(f1)
													a1.AnalysisResponse.VzStorey(filolvl).Add(rdMassa)
													filolvl += 1
												End If
											Next
											rdMassa = BinRead.GetSingle(f1)
											a1.AnalysisResponse.Vx.Add(rdMassa)
											rdMassa = BinRead.GetSingle(f1)
											a1.AnalysisResponse.Vy.Add(rdMassa)
											rdMassa = BinRead.GetSingle(f1)
											a1.AnalysisResponse.Vz.Add(rdMassa)
											
											'read joints displacements
											For i = 0 To au.ModelPoints.Count - 1
												If Not au.ModelPoints.FLNamedCollection(i).Virtual Then
													rdMassa = BinRead.GetSingle(f1)
													a1.AnalysisResponse.mjDisp(i).Add(rdMassa)
												End If
											Next
											
											'reading of wall shear tdb output
											If ProcessSingleWalls Then
												If model.SaveWallShear Then
													For wallindex As Integer = 0 To model.Elements.Walls.Count - 2
														Dim wallLvl As Integer = 0
														For i = 0 To model.Levels.Count - 1
															If model.Levels.TDBFloorLevelCollection(i).Seismic Then
																rdMassa = BinRead.GetSingle(f1)
																a1.AnalysisResponse.VxStoreyWall(wallindex, wallLvl).Add(rdMassa)
																rdMassa = BinRead.GetSingle(f1)
																a1.AnalysisResponse.VyStoreyWall(wallindex, wallLvl).Add(rdMassa)
																rdMassa = BinRead.GetSingle(f1)
																a1.AnalysisResponse.VzStoreyWall(wallindex, wallLvl).Add(rdMassa)
																wallLvl += 1
															End If
														Next
														rdMassa = BinRead.GetSingle(f1)
														a1.AnalysisResponse.VxWall(wallindex).Add(rdMassa)
														rdMassa = BinRead.GetSingle(f1)
														a1.AnalysisResponse.VyWall(wallindex).Add(rdMassa)
														rdMassa = BinRead.GetSingle(f1)
														a1.AnalysisResponse.VzWall(wallindex).Add(rdMassa)
													Next
												End If
											Else
												If model.SaveWallShear Then
													For wallindex As Integer = 0 To model.Elements.Walls.Count - 2
														For i = 0 To model.Levels.Count - 1
															If model.Levels.TDBFloorLevelCollection(i).Seismic Then
																rdMassa = BinRead.GetSingle(f1)
																rdMassa = BinRead.GetSingle(f1)
																rdMassa = BinRead.GetSingle(f1)
															End If
														Next
														rdMassa = BinRead.GetSingle(f1)
														rdMassa = BinRead.GetSingle(f1)
														rdMassa = BinRead.GetSingle(f1)
													Next
												End If
											End If
										Next
										f1.Close()
									End If
								End If
							End If
						Catch ex As Exception
							' Any failure while reading either file of this unit lands here. The
							' stream in f1 is closed before the user is asked anything.
							Logger.Log(ex)
							If f1 IsNot Nothing Then
								f1.Close()
							End If
							' With GetOneOfUs and at least one work path, only an OK notice is
							' shown, with 5000 passed as an extra argument, and nothing is
							' removed. Otherwise the user chooses whether to delete this unit's
							' results.
							If model.GetOneOfUs AndAlso model.NumOfWorkPath > 0 Then
								ShowMessage.ShowMsg(Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg025") & au.Name & vbCrLf & vbCrLf & Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg027") & ex.Message & ")", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "3DMacro", , , 5000)
							Else
								' Yes removes the last state and the output files of both
								' analyses. Each removal has its own Try, so a failure on the
								' force analysis still lets the displacement one be attempted.
								If ShowMessage.ShowMsg(Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg025") & au.Name & Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg026") & vbCrLf & vbCrLf & Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg027") & ex.Message & ")", MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, "3DMacro") = MsgBoxResult.Yes Then
									If f1 IsNot Nothing Then
										f1.Close()
									End If
									If au.ForceAnalysis IsNot Nothing Then
										s = model.GetWorkPath & SubSpacesWithUnderscore(model.ModelSource.NativeFileName) & "." & SubSpacesWithUnderscore(au.ForceAnalysis.Name) & ".3dj"
									End If
									Try
										au.ForceAnalysis.RemoveLastState()
										_3DOutFile.RemoveOutFiles(au.ForceAnalysis)
									Catch ex1 As Exception
										Logger.Log(ex1)
									End Try
									If au.DisplacementAnalysis IsNot Nothing Then
										s = model.GetWorkPath & SubSpacesWithUnderscore(model.ModelSource.NativeFileName) & "." & SubSpacesWithUnderscore(au.DisplacementAnalysis.Name) & ".3dj"
									End If
									Try
										au.DisplacementAnalysis.RemoveLastState()
										_3DOutFile.RemoveOutFiles(au.DisplacementAnalysis)
									Catch ex1 As Exception
										Logger.Log(ex1)
									End Try
								End If
							End If
							' Whatever the answer, both analyses and the unit are marked not
							' executed, and Continue For moves to the next static unit.
							If au.ForceAnalysis IsNot Nothing Then
								au.ForceAnalysis.CurrentState = Analysis.anNotExec
							End If
							If au.DisplacementAnalysis IsNot Nothing Then
								au.DisplacementAnalysis.CurrentState = Analysis.anNotExec
							End If
							au.CurrentState = Analysis.anNotExec
							Continue For
						End Try
						
					End If
				End If
				
			Next
			
			' Second pass for static units. It runs after all files are read, because a virtual
			' joint's values come from its members' loaded displacements.
			For Each au As AUStatic In model.Elements.AUStatics
				
				If au.ForceAnalysis IsNot Nothing Then
					If Not ExecutedNow Or au.ForceAnalysis.ExecutedNow Then
						If au.ForceAnalysis IsNot Nothing AndAlso au.ForceAnalysis.AnalysisResponse IsNot Nothing Then
							For i = 0 To au.ModelPoints.Count - 1
								If au.ModelPoints.FLNamedCollection(i).Virtual Then
									' SetVirtualMass gives the virtual joint its mass. A zero
									' result is shown only in debug execution mode.
									au.ModelPoints.FLNamedCollection(i).SetVirtualMass()
									If au.ModelPoints.FLNamedCollection(i).Mass = 0 Then
										Dim s1 As String = "" & i & " - " & au.ModelPoints.FLNamedCollection(i).ToString & ", "
										If au.ModelPoints.FLNamedCollection(i).CBAggregate Is Nothing Then
											If BaseMain.ExecutionMode = BaseMain.ExecutionModeType.Debug Then
												ShowMessage.CustomBoxMsgs("3DOutFile_nullmasscheckpoint1", MsgBoxStyle.Exclamation, au.Name & " - Debug", s1)
											End If
										Else
											If BaseMain.ExecutionMode = BaseMain.ExecutionModeType.Debug Then
												ShowMessage.CustomBoxMsgs("3DOutFile_nullmasscheckpoint2", MsgBoxStyle.Exclamation, au.Name & " - Debug", i, au.ModelPoints.FLNamedCollection(i).ID)
											End If
										End If
									End If
									' For each step, the virtual joint's displacement is the plain
									' mean of its VirtualList members' values at that step, found
									' through each member's Index. Members holding 0.2, 0.4 and
									' 0.9 give 1.5 / 3 = 0.5.
									For j = 0 To au.ForceAnalysis.nStep - 1
										rdMassa = 0
										' Averaging is skipped when a read failure marked the
										' force analysis not executed, and the virtual slot then
										' gets no values.
										If au.ForceAnalysis.AnalysisResponse.mjDisp IsNot Nothing AndAlso au.ForceAnalysis.CurrentState <> Analysis.anNotExec Then
											For Each mj In au.ModelPoints.FLNamedCollection(i).VirtualList
												rdMassa += au.ForceAnalysis.AnalysisResponse.mjDisp(mj.Index).Data(j)
											Next
											au.ForceAnalysis.AnalysisResponse.mjDisp(i).Add(rdMassa / au.ModelPoints.FLNamedCollection(i).VirtualList.Count)
										End If
									Next
									' The displacement analysis is averaged the same way, but only
									' if it is still marked executed.
									If au.DisplacementAnalysis IsNot Nothing AndAlso au.DisplacementAnalysis.AnalysisResponse IsNot Nothing AndAlso au.DisplacementAnalysis.CurrentState <> Analysis.anNotExec Then
										If au.DisplacementAnalysis.AnalysisResponse.mjDisp IsNot Nothing Then
											For j = 0 To au.DisplacementAnalysis.nStep - 1
												rdMassa = 0
												For Each mj In au.ModelPoints.FLNamedCollection(i).VirtualList
													rdMassa += au.DisplacementAnalysis.AnalysisResponse.mjDisp(mj.Index).Data(j)
												Next
												au.DisplacementAnalysis.AnalysisResponse.mjDisp(i).Add(rdMassa / au.ModelPoints.FLNamedCollection(i).VirtualList.Count)
											Next
										End If
									End If
								End If
							Next
						End If
					End If
				End If
				
			Next
			
			' Read pass for dynamic units. It uses the same layout and mass rules as the static
			' files, but the unit is itself the analysis and has one .3dj file named after it.
			For Each au As AUDynamic In model.Elements.AUDynamics
				
				If Not ExecutedNow Or au.ExecutedNow Then
					Try
						
						' Units never run have no file and are skipped.
						If au.CurrentState <> Analysis.anNotExec Then
							If Not ExecutedNow Or au.ExecutedNow Then
								
								au.AnalysisResponse.Init(model, au, au.nStep, ProcessSingleWalls)
								
								s = model.GetWorkPath & SubSpacesWithUnderscore(model.ModelSource.NativeFileName) & "." & SubSpacesWithUnderscore(au.Name) & ".3dj"
								' No existence check is made. A missing file throws and is handled
								' by the Catch below.
								f1 = New System.IO.FileStream(s, FileMode.Open, FileAccess.Read)
								
								'lettura massa punti modello
								For i = 0 To au.ModelPoints.Count - 1
									' The mass block works as for static units: one value per
									' non-virtual point, sign dropped, near-zero ungrouped masses
									' warned about and raised to 0.00001, and user-defined points
									' set to 0.00001.
									If Not au.ModelPoints.FLNamedCollection(i).Virtual Then
										rdMassa = BinRead.GetSingle(f1)
										rdMassa = Math.Abs(rdMassa)
										If au.ModelPoints.FLNamedCollection(i).BelongsTo Is Nothing AndAlso rdMassa <= 0.00001 Then
											au.model.AddWarning(Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg028") & au.ModelPoints.FLNamedCollection(i).Element.ElementName & Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg029") & au.ModelPoints.FLNamedCollection(i).Element.GetWallName & Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg030"))
											rdMassa = 0.00001
										End If
										If au.ModelPoints.FLNamedCollection(i).IsUserDefined Then
											rdMassa = 0.00001
										End If
										au.ModelPoints.FLNamedCollection(i).Mass = rdMassa
									End If
								Next
								
								'lettura TDBAU values
								For j = 0 To au.nStep - 1 'step column
									' The per-step order matches the static files: storey shears
									' for seismic levels, totals, non-virtual displacements, then
									' the optional wall blocks.
									Dim filolvl As Integer = 0
									For i = 0 To model.Levels.Count - 1
										If model.Levels.TDBFloorLevelCollection(i).Seismic Then
											rdMassa = BinRead.GetSingle(f1)
											au.AnalysisResponse.VxStorey(filolvl).Add(rdMassa)
											rdMassa = BinRead.GetSingle(f1)
											au.AnalysisResponse.VyStorey(filolvl).Add(rdMassa)
											rdMassa = BinRead.GetSingle(f1)
											au.AnalysisResponse.VzStorey(filolvl).Add(rdMassa)
											filolvl += 1
										End If
									Next
									rdMassa = BinRead.GetSingle(f1)
									au.AnalysisResponse.Vx.Add(rdMassa)
									rdMassa = BinRead.GetSingle(f1)
									au.AnalysisResponse.Vy.Add(rdMassa)
									rdMassa = BinRead.GetSingle(f1)
									au.AnalysisResponse.Vz.Add(rdMassa)
									
									'read joints displacements
									For i = 0 To au.ModelPoints.Count - 1
										If Not au.ModelPoints.FLNamedCollection(i).Virtual Then
											rdMassa = BinRead.GetSingle(f1)
											au.AnalysisResponse.mjDisp(i).Add(rdMassa)
										End If
									Next
									
									'reading of wall shear tdb output
									If ProcessSingleWalls Then
										If model.SaveWallShear Then
											For wallindex As Integer = 0 To model.Elements.Walls.Count - 2
												Dim wallLvl As Integer = 0
												For i = 0 To model.Levels.Count - 1
													If model.Levels.TDBFloorLevelCollection(i).Seismic Then
														rdMassa = BinRead.GetSingle(f1)
														au.AnalysisResponse.VxStoreyWall(wallindex, wallLvl).Add(rdMassa)
														rdMassa = BinRead.GetSingle(f1)
														au.AnalysisResponse.VyStoreyWall(wallindex, wallLvl).Add(rdMassa)
														rdMassa = BinRead.GetSingle(f1)
														au.AnalysisResponse.VzStoreyWall(wallindex, wallLvl).Add(rdMassa)
														wallLvl += 1
													End If
												Next
												rdMassa = BinRead.GetSingle(f1)
												au.AnalysisResponse.VxWall(wallindex).Add(rdMassa)
												rdMassa = BinRead.GetSingle(f1)
												au.AnalysisResponse.VyWall(wallindex).Add(rdMassa)
												rdMassa = BinRead.GetSingle(f1)
												au.AnalysisResponse.VzWall(wallindex).Add(rdMassa)
											Next
										End If
									Else
										' When wall shears are not stored, their values are read
										' and thrown away one by one so each step stays aligned.
										If model.SaveWallShear Then
											For wallindex As Integer = 0 To model.Elements.Walls.Count - 2
												For i = 0 To model.Levels.Count - 1
													If model.Levels.TDBFloorLevelCollection(i).Seismic Then
														rdMassa = BinRead.GetSingle(f1)
														rdMassa = BinRead.GetSingle(f1)
														rdMassa = BinRead.GetSingle(f1)
													End If
												Next
												rdMassa = BinRead.GetSingle(f1)
												rdMassa = BinRead.GetSingle(f1)
												rdMassa = BinRead.GetSingle(f1)
											Next
										End If
									End If
								Next
								f1.Close()
							End If
						End If
						
					Catch ex As Exception
						' Dynamic failures always ask the user; there is no notice-only branch. On
						' Yes the unit's last state and output files are removed.
						Logger.Log(ex)
						If f1 IsNot Nothing Then
							f1.Close()
						End If
						If ShowMessage.ShowMsg(Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg031") & au.Name & Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg032") & vbCrLf & vbCrLf & Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg033") & ex.Message & ")", MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, "3DMacro") = MsgBoxResult.Yes Then
							If f1 IsNot Nothing Then
								f1.Close()
							End If
							s = model.GetWorkPath & SubSpacesWithUnderscore(model.ModelSource.NativeFileName) & "." & SubSpacesWithUnderscore(au.Name) & ".3dj"
							Try
								au.RemoveLastState()
								_3DOutFile.RemoveOutFiles(au)
							Catch ex1 As Exception
								Logger.Log(ex1)
							End Try
						End If
						' The unit is marked not executed whatever the answer, and the loop moves
						' to the next dynamic unit.
						au.CurrentState = Analysis.anNotExec
						Continue For
					End Try
					
				End If
				
			Next
			
			' Averaging pass for dynamic units, run after all their files have been read.
			For Each au As AUDynamic In model.Elements.AUDynamics
				
				If Not ExecutedNow Or au.ExecutedNow Then
					If au.AnalysisResponse IsNot Nothing Then
						For i = 0 To au.ModelPoints.Count - 1
							If au.ModelPoints.FLNamedCollection(i).Virtual Then
								au.ModelPoints.FLNamedCollection(i).SetVirtualMass()
								' Unlike the static pass, a zero virtual mass is reported in every
								' execution mode.
								If au.ModelPoints.FLNamedCollection(i).Mass = 0 Then
									If au.ModelPoints.FLNamedCollection(i).CBAggregate Is Nothing Then
										ShowMessage.CustomBoxMsgs("3DOutFile_nullmasscheckpoint1", MsgBoxStyle.Exclamation, au.Name, i)
									Else
										ShowMessage.CustomBoxMsgs("3DOutFile_nullmasscheckpoint2", MsgBoxStyle.Exclamation, au.Name, i, au.ModelPoints.FLNamedCollection(i).ID)
									End If
								End If
								' Each step appends the mean of the members' displacements, as for
								' static units. This pass checks only that AnalysisResponse
								' exists, not CurrentState.
								For j = 0 To au.nStep - 1
									rdMassa = 0
									For Each mj In au.ModelPoints.FLNamedCollection(i).VirtualList
										rdMassa += au.AnalysisResponse.mjDisp(mj.Index).Data(j)
									Next
									
									au.AnalysisResponse.mjDisp(i).Add(rdMassa / au.ModelPoints.FLNamedCollection(i).VirtualList.Count)
								Next
							End If
						Next
					End If
				End If
				
			Next
			
			
		Catch ex As Exception
			' Errors outside the per-unit handlers end the whole call, including errors from
			' grouping and averaging. The message shows s, the last file path built, which may
			' belong to an earlier unit or not be set yet.
			Logger.Log(ex)
			ShowMessage.CustomBoxMsgs("3DOutFile_readoutputfileerr", MsgBoxStyle.Exclamation, "3DMacro", s, ex.Message)
		End Try
		
	End Sub
	
End Module
