' Reads the current analysis results for one frame of a wall and returns a single value each time:
' a spring state, a spring rotation or ultimate rotation, or one component (axial, shearing,
' torsional or bending) of an external action, internal action or external force at index i. Every
' accessor follows the same path, model.Response (or model.GdlResponse for GDL analyses) to
' WallResponses(Wall.ModelIndex) to FrameResponses(WallIndex), and returns element 0 of the Data
' series it finds there. The methods keep no state of their own. Each reads model.CurrentAn: its
' AnType chooses between the two response stores, and its An.CurrentState decides whether results
' are read at all. A missing analysis, a missing response or a state other than anIncomplete or
' anExec gives zero or Unloaded, as far as each method's own Nothing tests reach, and the spring
' methods also rely on GetNMInteraction and GetSpring.
Imports Model = ModelCore.Model
Imports CoreModels

Partial Public Class Frame
	Inherits WallElement
#Region "Rispostas TotaleTruss"

	''' <summary>
	''' Returns the state of spring i of the given type, taken from the first element of its State
	''' series. The checks run in a fixed order. No analysis, or AnType None, gives Unloaded. A GDL
	''' analysis reads GdlResponse at once, before An is examined. Otherwise each level of the
	''' Response path is tested before use. anIncomplete and anExec behave the same. Any other
	''' CurrentState reaches the final Return 0, which converts to the SpringState member whose
	''' value is 0.
	''' </summary>
	Public Function CurrentSpringStatus(ByVal type As Model.SpringType, ByVal i As Integer) As SpringState
		If model.CurrentAn Is Nothing OrElse model.CurrentAn.AnType = AnalysisType.None Then
			Return SpringState.Unloaded
		End If
		If model.CurrentAn.AnType = AnalysisType.GDL Then
			' The GDL path has no Nothing tests, so GdlResponse and every entry down to the
			' spring's State must exist, or a NullReferenceException is thrown instead of
			' returning Unloaded.
			Return model.GdlResponse.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i).State.data(0)
		End If
		If model.CurrentAn.An Is Nothing Then
			Return SpringState.Unloaded
		End If

		' From here on, only entries inside model.Response are tested, so model.Response itself
		' must be set whenever An is set.
		If model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then
			Return SpringState.Unloaded
		End If
		If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex) Is Nothing Then
			Return SpringState.Unloaded
		End If
		If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i) Is Nothing Then
			Return SpringState.Unloaded
		End If
		' A run that is still incomplete yields its stored state just like a finished one. Only
		' anNotExec is turned away explicitly.
		Select Case model.CurrentAn.An.CurrentState
			Case Analysis.anNotExec
				'Non ci sono risposte poichè l'analysys non esiste
				Return SpringState.Unloaded
			Case Analysis.anIncomplete
				' State can be Nothing even when the spring response exists, so it gets its own
				' test before data(0) is read.
				If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i).State IsNot Nothing Then
					Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i).State.data(0)
				Else
					Return SpringState.Unloaded
				End If
			Case Analysis.anExec
				If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i).State IsNot Nothing Then
					Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i).State.data(0)
				Else
					Return SpringState.Unloaded
				End If
			Case Else
		End Select
		Return 0
	End Function

	''' <summary>
	''' Returns the current rotation of spring i, or its elongation. Springs whose model is PMM give
	''' one rotation component from their SpringResponsePMM, and other models give
	''' Elongation.Data(0). The component read depends on the type after the PMM rewrite below. For
	''' example, asking for FrameFlex2 on a frame with PMM interaction becomes FrameFlex1 with f
	''' False and returns Rot2.Data(0) of the FrameFlex1 response. Asking for FrameFlex1 returns
	''' Rot3.Data(0) of the same response.
	''' </summary>
	Public Function CurrentSpringRotation(ByVal type As Model.SpringType, ByVal i As Integer) As Single
		' f stays True unless the request was rewritten. It tells the FrameFlex1 branch whether to
		' return Rot3 (a true FrameFlex1 request) or Rot2 (a FrameFlex2 request moved onto
		' FrameFlex1).
		Dim f As Boolean = True ' else PMM for flex2
		' With PMM interaction, both flexural directions are read from the FrameFlex1 spring, so a
		' FrameFlex2 request is rewritten here. Every later lookup, including the Nothing guard,
		' uses the rewritten type.
		If GetNMInteraction() = FrameTemplate.NMInteractionType.PMM Then
			If type = Model.SpringType.FrameFlex2 Then
				type = Model.SpringType.FrameFlex1
				f = False
			End If
		End If

		' AnType is compared here with raw numbers rather than AnalysisType members, and either value
		' gives zero. CurrentAn must be set before calling, since it is read without a Nothing
		' test.
		If Not model.CurrentAn.AnType = 0 Then
			' Both raw comparisons must fail before any response is read. A match on either falls
			' straight to the final Return 0.
			If Not model.CurrentAn.AnType = 3 Then
				' One combined guard returns zero for a missing An or any missing level down to
				' the spring response. model.Response itself is not tested, so it must be set.
				If model.CurrentAn.An Is Nothing OrElse model.Response.WallResponses(Wall.ModelIndex) Is Nothing OrElse model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex) Is Nothing OrElse model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i) Is Nothing Then
					Return 0
				End If
				Select Case model.CurrentAn.An.CurrentState
					Case Analysis.anNotExec
						'Non ci sono risposte poichè l'analysys non esiste
						Return 0
					Case Analysis.anIncomplete
						' GetSpring decides the spring model, not the response object. For PMM the
						' response is cast with CType, which throws InvalidCastException if the
						' stored response is not a SpringResponsePMM.
						If GetSpring(type,i).SpringModel = Spring.SpringModelType.PMM Then
							Dim s As Single = 0
							' Elongation acts as the presence test even though Rot3 or Rot2 is
							' what gets returned, so a PMM response without Elongation yields
							' zero.
							If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i).Elongation IsNot Nothing Then
								If type = Model.SpringType.FrameFlex1 Then
									If f Then ' PMM or euler
										Return CType(model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i),SpringResponsePMM).Rot3.Data(0)
									Else
										Return CType(model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i),SpringResponsePMM).Rot2.Data(0)
									End If
								Else
									' FrameFlex2 reaches this point only when the interaction is
									' not PMM, because otherwise it was rewritten to FrameFlex1.
									' Any other spring type returns s, which is still zero.
									If type = Model.SpringType.FrameFlex2 Then
										Dim ssss = CType(model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i),SpringResponsePMM).Rot2.Data(0)
										Return CType(model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i),SpringResponsePMM).Rot2.Data(0)
									Else
										Return s
									End If
								End If
							Else
								Return 0
							End If
						Else
							' Spring models other than PMM report the first element of Elongation
							' as their rotation value.
							If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i).Elongation IsNot Nothing Then
								Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i).Elongation.Data(0)
							Else
								Return 0
							End If
						End If
					' This branch repeats the anIncomplete logic line for line, so a change to one
					' branch has to be made in both.
					Case Analysis.anExec
						If GetSpring(type,i).SpringModel = Spring.SpringModelType.PMM Then
							Dim s As Single = 0
							If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i).Elongation IsNot Nothing Then
								If type = Model.SpringType.FrameFlex1 Then
									If f Then ' PMM or euler
										Return CType(model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i),SpringResponsePMM).Rot3.Data(0)
									Else
										Return CType(model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i),SpringResponsePMM).Rot2.Data(0)
									End If
								Else
									If type = Model.SpringType.FrameFlex2 Then
										Dim ssss = CType(model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i),SpringResponsePMM).Rot2.Data(0)
										Return CType(model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i),SpringResponsePMM).Rot2.Data(0)
									Else
										Return s
									End If
								End If
							Else
								Return 0
							End If
						Else
							If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i).Elongation IsNot Nothing Then
								Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i).Elongation.Data(0)
							Else
								Return 0
							End If
						End If
					Case Else
				End Select
			End If
		End If
		' Reached for the two raw AnType values tested above and for any CurrentState other than
		' the three named cases.
		Return 0
	End Function

	''' <summary>
	''' Returns one of four ultimate rotation limits of spring i, chosen by whatUltimateRotation
	''' (Pos3, Neg3, Pos2 or Neg2). The PMM rewrite of FrameFlex2 to FrameFlex1 applies here too,
	''' but no flag is kept, because the choice argument already names the direction. Zero is
	''' returned when there are no results, for anNotExec, for a Nothing limit series, for an
	''' unknown choice and for spring models other than PMM and ElastoPlastic.
	''' </summary>
	Public Function CurrentSpringUltimateRotation(ByVal type As Model.SpringType,
												  ByVal i As Integer, ByVal whatUltimateRotation As UltimateRotationChoice) As Single
		If GetNMInteraction() = FrameTemplate.NMInteractionType.PMM Then
			If type = Model.SpringType.FrameFlex2 Then
				type = Model.SpringType.FrameFlex1
			End If
		End If

		' CurrentAn is read without a Nothing test, so it must be set before this method is
		' called.
		If Not model.CurrentAn.AnType = AnalysisType.None Then
			If Not model.CurrentAn.AnType = AnalysisType.GDL Then
				If model.CurrentAn.An Is Nothing OrElse model.Response.WallResponses(Wall.ModelIndex) Is Nothing OrElse model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex) Is Nothing OrElse model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i) Is Nothing Then
					Return 0
				End If
				Select Case model.CurrentAn.An.CurrentState
					Case Analysis.anNotExec
						Return 0
					' Incomplete and finished runs share one case here, unlike in the two methods
					' above.
					Case Analysis.anIncomplete, Analysis.anExec
						If GetSpring(type,i).SpringModel = Spring.SpringModelType.PMM Then
							' For PMM springs, all four limits sit on the single SpringResponsePMM
							' of the possibly rewritten type. For example, Neg2 returns
							' UltimateRotation2neg.Data(0).
							Select Case whatUltimateRotation
								Case UltimateRotationChoice.Pos3
									If CType(model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i),SpringResponsePMM).UltimateRotation3pos IsNot Nothing Then
										Return CType(model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i),SpringResponsePMM).UltimateRotation3pos.Data(0)
									Else
										Return 0
									End If
								Case UltimateRotationChoice.Neg3
									If CType(model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i),SpringResponsePMM).UltimateRotation3neg IsNot Nothing Then
										Return CType(model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i),SpringResponsePMM).UltimateRotation3neg.Data(0)
									Else
										Return 0
									End If
								Case UltimateRotationChoice.Pos2
									If CType(model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i),SpringResponsePMM).UltimateRotation2pos IsNot Nothing Then
										Return CType(model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i),SpringResponsePMM).UltimateRotation2pos.Data(0)
									Else
										Return 0
									End If
								Case UltimateRotationChoice.Neg2
									If CType(model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i),SpringResponsePMM).UltimateRotation2neg IsNot Nothing Then
										Return CType(model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(type,i),SpringResponsePMM).UltimateRotation2neg.Data(0)
									Else
										Return 0
									End If
								Case Else
									Return 0
							End Select

						ElseIf GetSpring(type,i).SpringModel = Spring.SpringModelType.ElastoPlastic Then
							' For ElastoPlastic springs the type argument is ignored. Pos3 and
							' Neg3 always read the FrameFlex1 response, and Pos2 and Neg2 always
							' read the FrameFlex2 response, each cast to
							' SpringResponseElastoPlastic. The earlier Nothing guard tested
							' GetSpringResponse(type, i), so these fixed lookups fall under it
							' only when type matches the one read.
							Select Case whatUltimateRotation
								Case UltimateRotationChoice.Pos3
									If CType(model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(Model.SpringType.FrameFlex1,i),SpringResponseElastoPlastic).UltimateRotationPos IsNot Nothing Then
										Return CType(model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(Model.SpringType.FrameFlex1,i),SpringResponseElastoPlastic).UltimateRotationPos.Data(0)
									Else
										Return 0
									End If
								Case UltimateRotationChoice.Neg3
									If CType(model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(Model.SpringType.FrameFlex1,i),SpringResponseElastoPlastic).UltimateRotationNeg IsNot Nothing Then
										Return CType(model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(Model.SpringType.FrameFlex1,i),SpringResponseElastoPlastic).UltimateRotationNeg.Data(0)
									Else
										Return 0
									End If
								Case UltimateRotationChoice.Pos2
									If CType(model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(Model.SpringType.FrameFlex2,i),SpringResponseElastoPlastic).UltimateRotationPos IsNot Nothing Then
										Return CType(model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(Model.SpringType.FrameFlex2,i),SpringResponseElastoPlastic).UltimateRotationPos.Data(0)
									Else
										Return 0
									End If
								Case UltimateRotationChoice.Neg2
									If CType(model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(Model.SpringType.FrameFlex2,i),SpringResponseElastoPlastic).UltimateRotationNeg IsNot Nothing Then
										Return CType(model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).GetSpringResponse(Model.SpringType.FrameFlex2,i),SpringResponseElastoPlastic).UltimateRotationNeg.Data(0)
									Else
										Return 0
									End If
								Case Else
									Return 0
							End Select

						Else
							' Spring models other than PMM and ElastoPlastic give no ultimate
							' rotation and return zero.
							Return 0
						End If

					Case Else
				End Select
			End If
		End If
		Return 0
	End Function
	''' <summary>
	''' Returns the axial component of external action i for this frame. All the guards run before
	''' the GDL test, so even for GDL the External(i) slot in model.Response must exist. Only then
	''' is the value read from model.GdlResponse, whose own path is not checked. The WallResponses
	''' and FrameResponses entries are not tested and must exist.
	''' </summary>
	Public Function CurrentXAxialExternal(ByVal i As Integer) As Single
		If model.CurrentAn Is Nothing Then Return 0
		If model.CurrentAn.AnType = AnalysisType.None Then Return 0
		If model.CurrentAn.An Is Nothing Then Return 0
		If model.Response Is Nothing Then Return 0
		If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i) Is Nothing Then Return 0
		' GDL results come from their own store and skip the CurrentState switch entirely.
		If model.CurrentAn.AnType = AnalysisType.GDL Then Return model.GdlResponse.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i).xAxial.Data(0)


		Select Case model.CurrentAn.An.CurrentState
			Case Analysis.anNotExec
				'Non ci sono risposte poichè l'analysys non esiste
				Return 0
			Case Analysis.anIncomplete
				' This repeats the test made above, so the slot is already known to be set when
				' this branch is reached.
				If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i) IsNot Nothing Then
					Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i).xAxial.Data(0)
				Else
					Return 0
				End If
			Case Analysis.anExec
				If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i) IsNot Nothing Then
					Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i).xAxial.Data(0)
				Else
					Return 0
				End If
			Case Else
		End Select
		Return 0
	End Function

	''' <summary>
	''' Uses the same guards, guard order and GDL handling as CurrentXAxialExternal, but reads
	''' yShearing. The state branches index External(i) directly and rely on the Nothing test above.
	''' </summary>
	Public Function CurrentYShearingExternal(ByVal i As Integer) As Single
		If model.CurrentAn Is Nothing Then Return 0
		If model.CurrentAn.AnType = AnalysisType.None Then Return 0
		If model.CurrentAn.An Is Nothing Then Return 0
		If model.Response Is Nothing Then Return 0
		' If this slot is missing in model.Response, zero is returned for both the GDL and the
		' non-GDL path.
		If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i) Is Nothing Then Return 0
		If model.CurrentAn.AnType = AnalysisType.GDL Then Return model.GdlResponse.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i).yShearing.Data(0)


		Select Case model.CurrentAn.An.CurrentState
			Case Analysis.anNotExec
				'Non ci sono risposte poichè l'analysys non esiste
				Return 0
			Case Analysis.anIncomplete
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i).yShearing.Data(0)
			Case Analysis.anExec
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i).yShearing.Data(0)

			Case Else
		End Select
		Return 0
	End Function


	''' <summary>
	''' Mirrors CurrentYShearingExternal for the zShearing component, with the same preconditions on
	''' the wall and frame entries.
	''' </summary>
	Public Function CurrentZShearingExternal(ByVal i As Integer) As Single
		If model.CurrentAn Is Nothing Then Return 0
		If model.CurrentAn.AnType = AnalysisType.None Then Return 0
		If model.CurrentAn.An Is Nothing Then Return 0
		If model.Response Is Nothing Then Return 0
		If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i) Is Nothing Then Return 0
		If model.CurrentAn.AnType = AnalysisType.GDL Then Return model.GdlResponse.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i).zShearing.Data(0)


		Select Case model.CurrentAn.An.CurrentState
			Case Analysis.anNotExec
				'Non ci sono risposte poichè l'analysys non esiste
				Return 0
			Case Analysis.anIncomplete
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i).zShearing.Data(0)
			Case Analysis.anExec
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i).zShearing.Data(0)

			Case Else
		End Select

		Return 0
	End Function


	''' <summary>
	''' Mirrors the other external accessors for the xTorsional component. GDL values again come
	''' from GdlResponse once the Response slot has been found.
	''' </summary>
	Public Function CurrentXTorsionalExternal(ByVal i As Integer) As Single
		If model.CurrentAn Is Nothing Then Return 0
		If model.CurrentAn.AnType = AnalysisType.None Then Return 0
		If model.CurrentAn.An Is Nothing Then Return 0
		If model.Response Is Nothing Then Return 0
		If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i) Is Nothing Then Return 0
		If model.CurrentAn.AnType = AnalysisType.GDL Then Return model.GdlResponse.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i).xTorsional.Data(0)


		Select Case model.CurrentAn.An.CurrentState
			Case Analysis.anNotExec
				'Non ci sono risposte poichè l'analysys non esiste
				Return 0
			Case Analysis.anIncomplete
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i).xTorsional.Data(0)
			Case Analysis.anExec
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i).xTorsional.Data(0)

			Case Else
		End Select
		Return 0
	End Function


	''' <summary>
	''' Mirrors the other external accessors for the yBending component.
	''' </summary>
	Public Function CurrentYBendingExternal(ByVal i As Integer) As Single
		If model.CurrentAn Is Nothing Then Return 0
		If model.CurrentAn.AnType = AnalysisType.None Then Return 0
		If model.CurrentAn.An Is Nothing Then Return 0
		If model.Response Is Nothing Then Return 0
		If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i) Is Nothing Then Return 0
		If model.CurrentAn.AnType = AnalysisType.GDL Then Return model.GdlResponse.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i).yBending.Data(0)


		Select Case model.CurrentAn.An.CurrentState
			Case Analysis.anNotExec
				'Non ci sono risposte poichè l'analysys non esiste
				Return 0
			Case Analysis.anIncomplete
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i).yBending.Data(0)
			Case Analysis.anExec
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i).yBending.Data(0)

			Case Else
		End Select
		Return 0
	End Function

	''' <summary>
	''' Mirrors the other external accessors for the zBending component. As in each external
	''' accessor, the fallback Return 0 covers states other than the three named ones.
	''' </summary>
	Public Function CurrentZBendingExternal(ByVal i As Integer) As Single
		If model.CurrentAn Is Nothing Then Return 0
		If model.CurrentAn.AnType = AnalysisType.None Then Return 0
		If model.CurrentAn.An Is Nothing Then Return 0
		If model.Response Is Nothing Then Return 0
		If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i) Is Nothing Then Return 0
		If model.CurrentAn.AnType = AnalysisType.GDL Then Return model.GdlResponse.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i).zBending.Data(0)


		Select Case model.CurrentAn.An.CurrentState
			Case Analysis.anNotExec
				'Non ci sono risposte poichè l'analysys non esiste
				Return 0
			Case Analysis.anIncomplete
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i).zBending.Data(0)
			Case Analysis.anExec
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).External(i).zBending.Data(0)

			Case Else
		End Select
		Return 0
	End Function

	''' <summary>
	''' Internal actions are never read from GdlResponse: a GDL analysis returns zero before any
	''' lookup. Otherwise the guards and the state switch match the external accessors, here reading
	''' Internal(i).xAxial.
	''' </summary>
	Public Function CurrentXAxialInternal(ByVal i As Integer) As Single
		If model.CurrentAn Is Nothing Then Return 0
		If model.CurrentAn.AnType = AnalysisType.None Then Return 0
		' The GDL exit comes before the An test, so GDL gives zero even when An is Nothing.
		If model.CurrentAn.AnType = AnalysisType.GDL Then Return 0
		If model.CurrentAn.An Is Nothing Then Return 0
		If model.Response Is Nothing Then Return 0
		If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).Internal(i) Is Nothing Then Return 0


		Select Case model.CurrentAn.An.CurrentState
			Case Analysis.anNotExec
				'Non ci sono risposte poichè l'analysys non esiste
				Return 0
			Case Analysis.anIncomplete
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).Internal(i).xAxial.Data(0)
			Case Analysis.anExec
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).Internal(i).xAxial.Data(0)

			Case Else
		End Select
		Return 0
	End Function

	''' <summary>
	''' Same pattern as CurrentXAxialInternal for the yShearing component. GDL returns zero, and
	''' Internal(i) must be non-Nothing before a value is read.
	''' </summary>
	Public Function CurrentYShearingInternal(ByVal i As Integer) As Single
		If model.CurrentAn Is Nothing Then Return 0
		If model.CurrentAn.AnType = AnalysisType.None Then Return 0
		If model.CurrentAn.AnType = AnalysisType.GDL Then Return 0
		If model.CurrentAn.An Is Nothing Then Return 0
		If model.Response Is Nothing Then Return 0
		If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).Internal(i) Is Nothing Then Return 0


		Select Case model.CurrentAn.An.CurrentState
			Case Analysis.anNotExec
				'Non ci sono risposte poichè l'analysys non esiste
				Return 0
			Case Analysis.anIncomplete
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).Internal(i).yShearing.Data(0)
			Case Analysis.anExec
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).Internal(i).yShearing.Data(0)

			Case Else
		End Select
		Return 0
	End Function

	''' <summary>
	''' Same pattern as CurrentXAxialInternal for the zShearing component.
	''' </summary>
	Public Function CurrentZShearingInternal(ByVal i As Integer) As Single
		If model.CurrentAn Is Nothing Then Return 0
		If model.CurrentAn.AnType = AnalysisType.None Then Return 0
		If model.CurrentAn.AnType = AnalysisType.GDL Then Return 0
		If model.CurrentAn.An Is Nothing Then Return 0
		If model.Response Is Nothing Then Return 0
		If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).Internal(i) Is Nothing Then Return 0


		Select Case model.CurrentAn.An.CurrentState
			Case Analysis.anNotExec
				'Non ci sono risposte poichè l'analysys non esiste
				Return 0
			Case Analysis.anIncomplete
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).Internal(i).zShearing.Data(0)
			Case Analysis.anExec
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).Internal(i).zShearing.Data(0)

			Case Else
		End Select
		Return 0
	End Function

	''' <summary>
	''' Same pattern as CurrentXAxialInternal for the xTorsional component.
	''' </summary>
	Public Function CurrentXTorsionalInternal(ByVal i As Integer) As Single
		If model.CurrentAn Is Nothing Then Return 0
		If model.CurrentAn.AnType = AnalysisType.None Then Return 0
		If model.CurrentAn.AnType = AnalysisType.GDL Then Return 0
		If model.CurrentAn.An Is Nothing Then Return 0
		If model.Response Is Nothing Then Return 0
		If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).Internal(i) Is Nothing Then Return 0


		Select Case model.CurrentAn.An.CurrentState
			Case Analysis.anNotExec
				'Non ci sono risposte poichè l'analysys non esiste
				Return 0
			Case Analysis.anIncomplete
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).Internal(i).xTorsional.Data(0)
			Case Analysis.anExec
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).Internal(i).xTorsional.Data(0)

			Case Else
		End Select
		Return 0
	End Function

	''' <summary>
	''' Same pattern as CurrentXAxialInternal for the yBending component.
	''' </summary>
	Public Function CurrentYBendingInternal(ByVal i As Integer) As Single
		If model.CurrentAn Is Nothing Then Return 0
		If model.CurrentAn.AnType = AnalysisType.None Then Return 0
		If model.CurrentAn.AnType = AnalysisType.GDL Then Return 0
		If model.CurrentAn.An Is Nothing Then Return 0
		If model.Response Is Nothing Then Return 0
		If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).Internal(i) Is Nothing Then Return 0

		Select Case model.CurrentAn.An.CurrentState
			Case Analysis.anNotExec
				'Non ci sono risposte poichè l'analysys non esiste
				Return 0
			Case Analysis.anIncomplete
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).Internal(i).yBending.Data(0)
			Case Analysis.anExec
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).Internal(i).yBending.Data(0)

			Case Else
		End Select
		Return 0
	End Function

	''' <summary>
	''' Same pattern as CurrentXAxialInternal for the zBending component.
	''' </summary>
	Public Function CurrentZBendingInternal(ByVal i As Integer) As Single
		If model.CurrentAn Is Nothing Then Return 0
		If model.CurrentAn.AnType = AnalysisType.None Then Return 0
		If model.CurrentAn.AnType = AnalysisType.GDL Then Return 0
		If model.CurrentAn.An Is Nothing Then Return 0
		If model.Response Is Nothing Then Return 0
		If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).Internal(i) Is Nothing Then Return 0


		Select Case model.CurrentAn.An.CurrentState
			Case Analysis.anNotExec
				'Non ci sono risposte poichè l'analysys non esiste
				Return 0
			Case Analysis.anIncomplete
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).Internal(i).zBending.Data(0)
			Case Analysis.anExec
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).Internal(i).zBending.Data(0)

			Case Else
		End Select
		Return 0
	End Function

	''' <summary>
	''' Reads ExternalForces rather than External, with the same guard order and GDL handling as the
	''' external action accessors.
	''' </summary>
	Public Function CurrentForceXAxialExternal(ByVal i As Integer) As Single

		If model.CurrentAn Is Nothing Then Return 0
		If model.CurrentAn.AnType = AnalysisType.None Then Return 0
		If model.CurrentAn.An Is Nothing Then Return 0
		If model.Response Is Nothing Then Return 0
		' This is the only accessor here that bounds-checks i before indexing. With three stored
		' forces and i = 3, Count <= i holds and zero is returned, and OrElse keeps
		' ExternalForces(3) from being evaluated.
		If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).ExternalForces.Count <= i OrElse
	 model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).ExternalForces(i) Is Nothing Then Return 0

		' The Count test applies to the list in model.Response. The GDL list is indexed with the
		' same i and is not checked separately.
		If model.CurrentAn.AnType = AnalysisType.GDL Then Return model.GdlResponse.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).ExternalForces(i).xAxial.Data(0)


		Select Case model.CurrentAn.An.CurrentState
			Case Analysis.anNotExec
				'Non ci sono risposte poichè l'analysys non esiste
				Return 0
			Case Analysis.anIncomplete
				If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).ExternalForces(i) IsNot Nothing Then
					Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).ExternalForces(i).xAxial.Data(0)
				Else
					Return 0
				End If
			Case Analysis.anExec
				If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).ExternalForces(i) IsNot Nothing Then
					Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).ExternalForces(i).xAxial.Data(0)
				Else
					Return 0
				End If
			Case Else
		End Select
		Return 0
	End Function

	''' <summary>
	''' Same as CurrentForceXAxialExternal for yShearing, but without the Count test, so i must be a
	''' valid index into ExternalForces.
	''' </summary>
	Public Function CurrentForceYShearingExternal(ByVal i As Integer) As Single

		If model.CurrentAn Is Nothing Then Return 0
		If model.CurrentAn.AnType = AnalysisType.None Then Return 0
		If model.CurrentAn.An Is Nothing Then Return 0
		If model.Response Is Nothing Then Return 0
		If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).ExternalForces(i) Is Nothing Then Return 0
		If model.CurrentAn.AnType = AnalysisType.GDL Then Return model.GdlResponse.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).ExternalForces(i).yShearing.Data(0)


		Select Case model.CurrentAn.An.CurrentState
			Case Analysis.anNotExec
				'Non ci sono risposte poichè l'analysys non esiste
				Return 0
			Case Analysis.anIncomplete
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).ExternalForces(i).yShearing.Data(0)
			Case Analysis.anExec
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).ExternalForces(i).yShearing.Data(0)

			Case Else
		End Select
		Return 0
	End Function

	''' <summary>
	''' Same as CurrentForceYShearingExternal for zShearing. i must be a valid index, and the slot
	''' in model.Response must exist even for GDL.
	''' </summary>
	Public Function CurrentForceZShearingExternal(ByVal i As Integer) As Single
		If model.CurrentAn Is Nothing Then Return 0
		If model.CurrentAn.AnType = AnalysisType.None Then Return 0
		If model.CurrentAn.An Is Nothing Then Return 0
		If model.Response Is Nothing Then Return 0
		If model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).ExternalForces(i) Is Nothing Then Return 0
		If model.CurrentAn.AnType = AnalysisType.GDL Then Return model.GdlResponse.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).ExternalForces(i).zShearing.Data(0)


		Select Case model.CurrentAn.An.CurrentState
			Case Analysis.anNotExec
				'Non ci sono risposte poichè l'analysys non esiste
				Return 0
			Case Analysis.anIncomplete
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).ExternalForces(i).zShearing.Data(0)
			Case Analysis.anExec
				Return model.Response.WallResponses(Wall.ModelIndex).FrameResponses(WallIndex).ExternalForces(i).zShearing.Data(0)

			Case Else
		End Select
		Return 0
	End Function


#End Region

End Class
