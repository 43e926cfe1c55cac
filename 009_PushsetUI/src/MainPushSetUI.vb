' Shared helpers for the pushover post-processing screens: a user-info version check, a factory
' for the model post-processor, setup of the pushover-curve panel for an analysis, and off-screen
' capture of pushover graphs. SetGraph walks the parent analysis of a StaticAnalysis through a
' chain of checks. Each failing check hides the chart, collapses Panel1 and writes a two-part
' localized message into the label. Each passing case prepares the chart, adds one curve and
' collapses Panel2 instead. CaptureImages picks one of two pushover forms by the current
' regulation type and disposes it after capturing.
Imports _3DMCore
Imports _3DMCore.Analysis
Imports ThemeManagementUI
Imports lang3dm


Public Module MainPushSetUI

#Region "Richiesta info e aggiornamento versione"

	''' <summary>
	''' Set by GetUserInfo and stays Nothing until that method has run.
	''' </summary>
	Friend UserInfo As UserInfo
	Friend Sub GetUserInfo()
		UserInfo = New UserInfo

		' The version check runs on the instance already stored in the field, so UserInfo is set
		' while the check runs.
		UserInfo.CheckVersion()
	End Sub
#End Region

	''' <summary>
	''' Each call returns a new ModelPostProcessor; the module caches nothing.
	''' </summary>
	Public Function CreateModelPostProcessor(ByVal model As _3DMCore.Model) As ModelPostProcessor
		Return New ModelPostProcessor(model)
	End Function

	''' <summary>
	''' Rejects, in order, a missing parent, a non-seismic parent, a non-displacement parent without
	''' a PushSet, and a parent with no model points. Otherwise it plots a single pushover curve
	''' with length on X and Cb=Vb/W on Y.
	''' </summary>
	Public Sub SetGraph(ByVal An As StaticAnalysis, ByVal cGraph1 As _3DMCore.cGraphPushSet, ByVal SplitContainer3 As System.Windows.Forms.SplitContainer, ByVal label2 As Label)
		'GRAFICO PUSHOVER
		If An.ParentPush Is Nothing Then
			'la parent è stata cancellata => non sono interessato al grafico push
			cGraph1.Visible = False
			SplitContainer3.Panel1Collapsed = True
			label2.Text = lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg001") & vbCrLf & vbCrLf & lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg002")
			' This is the only early exit, because An.ParentPush cannot be read here; every other
			' branch reaches the final block.
			Exit Sub
		Else
			If An.ParentPush.AUAnalysisType = AUAnalysisTypeEnum.NotSeismic Then
				'la parent è una analisi oggetto ma non di push => non sono interessato al grafico push
				cGraph1.Visible = False
				SplitContainer3.Panel1Collapsed = True
				label2.Text = lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg003") & vbCrLf & vbCrLf & lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg004")
			Else
				' A displacement parent passes even without a PushSet, because its curve is drawn from
				' the parent's own ModelPoints.
				If An.ParentPush.PushSet Is Nothing AndAlso An.ParentPush.AUAnalysisType <> AUAnalysisTypeEnum.Displacement Then
					'coniugata ma senza pushset singolo associato => non sono interessato al grafico push
					cGraph1.Visible = False
					SplitContainer3.Panel1Collapsed = True
					label2.Text = lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg005") & vbCrLf & vbCrLf & lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg006")

				Else
					If An.ParentPush.AUAnalysisType = AUAnalysisTypeEnum.Displacement Then
						'coniugata di tipo modale => grafico NL
						cGraph1.Prepare(Color.LightYellow, lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg007") & " (" & An.model.CurrentUnits.Len.Symbol & ")", "Cb=Vb/W", True, True)
						cGraph1.Area.XAxis.NoExponent = True
						cGraph1.Area.YAxis.NoExponent = True
						cGraph1.Area.Title = lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg008")
						' A missing list and an empty one give the same message pair here, unlike
						' the PushSet branch below.
						If An.ParentPush.ModelPoints Is Nothing OrElse An.ParentPush.ModelPoints.Count = 0 Then
							cGraph1.Visible = False
							SplitContainer3.Panel1Collapsed = True
							label2.Text = lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg009") & vbCrLf & vbCrLf & lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg010")
						Else
							'l'analisi è modale e la coniugata è analisi push => il ModelPoint può essere uno qualsiasi di quelli coniugati
							cGraph1.AddPushover("Push", An.ParentPush, An.ParentPush.ModelPoints.Count - 1, 1)
							cGraph1.Visible = True
							' This collapses the panel opposite to the one the failure branches
							' collapse.
							SplitContainer3.Panel2Collapsed = True
						End If

					Else
						'grafico Pushover
						cGraph1.Prepare(Color.LightYellow, lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg007") & " (" & An.model.CurrentUnits.Len.Symbol & ")", "Cb=Vb/W", True, True)
						cGraph1.Area.XAxis.NoExponent = True
						cGraph1.Area.YAxis.NoExponent = True
						cGraph1.Area.Title = lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg008")
						' Not Nothing here, because the outer test already rejected a null PushSet
						' for every non-displacement parent.
						Dim PushSet As PushSet = An.ParentPush.PushSet
						If PushSet.ModelPoints Is Nothing Then
							cGraph1.Visible = False
							SplitContainer3.Panel1Collapsed = True
							label2.Text = lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg009") & vbCrLf & vbCrLf & lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg010")
						Else
							' A missing collection shows messages 009/010 and an empty one shows
							' 011/012.
							If PushSet.ModelPoints.Count = 0 Then
								cGraph1.Visible = False
								SplitContainer3.Panel1Collapsed = True
								label2.Text = lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg011") & vbCrLf & vbCrLf & lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg012")
							Else
								'cerco il punto master maggiormente caricato
								Dim MJmaxC As Integer = PushSet.ModelPoints.Count - 1
								For i As Integer = 0 To PushSet.ModelPoints.Count - 1
									If PushSet.ModelPoints.ModelPointCollection(i).MJ.Control Then
										MJmaxC = i
										Exit For
									End If
								Next
								cGraph1.AddPushover("Push", PushSet, MJmaxC, 1)
								cGraph1.Visible = True
								SplitContainer3.Panel2Collapsed = True
							End If
						End If
					End If

				End If
			End If

		End If
		' Runs only when cGraph1 holds at least one series. It marks value points on the first
		' series, selects point 0 of series 0, rescales and redraws.
		If Not cGraph1.Series Is Nothing AndAlso cGraph1.Series.Count > 0 Then
			cGraph1.Series.OutputPlotSeriesCollection(0).ValuePoints = True
			cGraph1.SetCurrentPoint(0, 0)
			cGraph1.AutoScale()
			cGraph1.Refresh()
		End If
	End Sub

	''' <summary>
	''' The two branches build the same two charts and differ only in the form type and the extra
	''' argument passed to InitPushsets.
	''' </summary>
	Public Sub CaptureImages(ByVal model As _3DMCore.Model, ByVal UIForm As System.Windows.Forms.Form, ByVal FormatRepositories As _3DMCore.FormatRepositories)
		'se non ci sono pushset esce
		If model.PostProcessor.GetPushsetsCount = 0 Then Exit Sub

		Dim FormsVulnerability As New FormsVulnerability(UIForm, model, FormatRepositories)
		If model.Regulations.RegulationCollection(model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 Then
			Dim frmPOvr18 As New frmPOvr18
			If (frmPOvr18.Prepare(model, UIForm, FormsVulnerability, FormatRepositories)) Then
				frmPOvr18.CGraph1.Prepare(Color.LightYellow, lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg013"), lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg014"), False, True)
				frmPOvr18.CGraph1.Area.Title = lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg015")
				frmPOvr18.CGraph1.BorderColor = Color.White
				frmPOvr18.CGraph2.Prepare(Color.LightYellow, lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg016") & Chr(137) & ")", lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg017"), False, True)
				frmPOvr18.CGraph2.Area.Title = lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg018")
				frmPOvr18.CGraph2.BorderColor = Color.White
				' Capture runs only when both Prepare and InitPushsets return True. DoEvents then
				' lets pending window messages be handled before the form is disposed.
				If frmPOvr18.InitPushsets(Nothing, False, False, Nothing) Then
					frmPOvr18.CaptureGraphs("")
					Application.DoEvents()
				End If
			End If
			' The form is disposed whether Prepare succeeded or not.
			frmPOvr18.Dispose()
		Else
			Dim frmPOvr As New frmPOvr
			If (frmPOvr.Prepare(model, UIForm, FormsVulnerability, FormatRepositories)) Then
				frmPOvr.CGraph1.Prepare(Color.LightYellow, lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg013"), lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg014"), False, True)
				frmPOvr.CGraph1.Area.Title = lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg015")
				frmPOvr.CGraph1.BorderColor = Color.White
				frmPOvr.CGraph2.Prepare(Color.LightYellow, lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg016") & Chr(137) & ")", lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg017"), False, True)
				frmPOvr.CGraph2.Area.Title = lang3dm.Language.GetFromDictionary("MainPushSetUI", "MainPushSetUI_Msg018")
				frmPOvr.CGraph2.BorderColor = Color.White
				If frmPOvr.InitPushsets(Nothing, False, False) Then
					frmPOvr.CaptureGraphs("")
					Application.DoEvents()
				End If
			End If
			' The form is disposed whether Prepare succeeded or not.
			frmPOvr.Dispose()
		End If
	End Sub

End Module
