' Loads the interface results of a wall analysis from binary files into response objects. The file
' for each kind of result and segment is located by GetFileName under the tags "IntD", "IntF",
' "IntS" and "IntSt". Each step record lists every interface of the wall in collection order;
' within an interface, spring types run from Diagonal to NumberOfSpringTypes, and Transv0 and
' Transv1 springs are paired with file positions in reverse collection order. The GetSL routines
' first rewind the targeted responses, can skip OnlyStep whole steps, and then read a single step.
' GetInterfaceSpringsResponse and GetInterfaceSpringsStatus read every step of a chain of files,
' naming each next file by the running step total, so every reader must follow the writer's exact
' record layout.
Imports System.Drawing.Point
Imports System.IO
Imports BaseLyr.Logger
Imports BaseLyr.UtilBase
Imports BaseLyr.BinRead
Imports Microsoft.VisualBasic.FileIO

Imports ThemeManagementUI.ShowMessage
Imports lang3dm.Language

Imports dxidat
Imports BaseLyr.NumericList

Imports System.IO.Compression
Imports System.Buffer
Imports BaseLyr.Math

Partial Public Module _3DOutFile
#Region "GetSLIntD"
	''' <summary>
	''' Reads one step of interface displacement parameters from the "IntD" file. Each interface
	''' contributes NParamInPlane Singles and then NParamOutPlane Singles. A negative SegmentStart
	''' raises error 200. When the wall has no interfaces or the file is missing, the method returns
	''' before any response is touched.
	''' </summary>
	Private Sub GetSLIntD(ByVal An As Analysis, ByVal Wall As Surface, ByVal SegmentStart As Integer, ByVal OnlyStep As Integer, ByVal AfterExecution As Boolean)
		If Wall.model.Response.IsSimpleMode = False Then
			Dim FileName As String
			Dim SIdx As Single

			Dim BStream As FileStream
			Dim TheInterface As _Interface
			Dim TheInterfaceResponse As InterfaceResponse

			' Each buffer holds indices 0 to 20, so NParamInPlane and NParamOutPlane may not
			' exceed 21 or the read loops go out of range.
			Dim ParamBuffInPlane(20) As Single
			Dim ParamBuffOutPlane(20) As Single

			Dim x As Integer

			'*************************
			'*** INITIAL CHECK
			'*************************
			If SegmentStart < 0 Then Error 200

			'Create file name
			FileName = GetFileName(An, Wall, "IntD", SegmentStart)

			' No interfaces means no records and no responses, so nothing is rewound.
			If Wall.Elements.Interfaces.Count = 0 Then Exit Sub

			' A negative SegmentStart has already raised an error here, so in practice this exits
			' only when the file is missing, and existing responses keep their contents.
			If SegmentStart >= 0 AndAlso FileExists(FileName) = False Then Exit Sub

			'*************************
			'*** FORCE DEFAULT VALUES
			'*************************
			'Set default values for force parameters for all interfaces
			If Wall.model.Response.IsSimpleMode = False AndAlso FileExists(FileName) Then
				' Every interface response is rewound to 0 before the read, so all of them are
				' reset before any value is added.
				For ifc As Integer = 0 To Wall.Elements.Interfaces.Count - 1
					TheInterface = Wall.Elements.Interfaces.InterfaceCollection(ifc)
					TheInterfaceResponse = An.model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(ifc)

					TheInterfaceResponse.RewindDisplacementParameters(0)
				Next
			End If

			'*************************
			'*** READ RESULTS
			'*************************
			'Check if result should be read
			If SegmentStart >= 0 Then

				BStream = New FileStream(FileName, FileMode.Open, FileAccess.Read)

				'Skip requested number of strides
				If OnlyStep > 0 Then
					' One step occupies the sum of in-plane and out-of-plane counts over all
					' interfaces. Example: two interfaces with 3+2 and 4+1 parameters give NParam
					' = 10; with Len of a Single equal to 4 and OnlyStep = 5, the seek moves
					' 5*10*4 = 200 bytes from the freshly opened start.
					Dim NParam As Integer = 0
					For ifc As Integer = 0 To Wall.Elements.Interfaces.Count - 1
						NParam += Wall.Elements.Interfaces.InterfaceCollection(ifc).NParamInPlane + Wall.Elements.Interfaces.InterfaceCollection(ifc).NParamOutPlane
					Next
					' SIdx is used only for Len, which gives the 4-byte size of a Single.
					xSeek(BStream, OnlyStep * NParam * Len(SIdx))
				End If

				' Values are read in the order they were written: interfaces in collection order,
				' in-plane before out-of-plane. Only the one step at the current position is
				' consumed.
				For ifc As Integer = 0 To Wall.Elements.Interfaces.Count - 1
					TheInterface = Wall.Elements.Interfaces.InterfaceCollection(ifc)
					TheInterfaceResponse = An.model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(ifc)

					' displacement parameters
					For x = 0 To TheInterface.NParamInPlane - 1
						ParamBuffInPlane(x) = GetSingle(BStream)
					Next x
					For x = 0 To TheInterface.NParamOutPlane - 1
						ParamBuffOutPlane(x) = GetSingle(BStream)
					Next x

					' Only the first NParamInPlane and NParamOutPlane entries of the buffers come
					' from this interface. Later entries may still hold values from an earlier
					' interface, so the interface is passed along with the buffers.
					TheInterfaceResponse.AddDisplacementParameters(TheInterface, ParamBuffInPlane, ParamBuffOutPlane)
				Next

				BStream.Close()
			End If
		End If

	End Sub
	''' <summary>
	''' Reads the force parameters the same way GetSLIntD reads displacements, but from the "IntF"
	''' file, and passes IgnoreSimplemode on to IsSimpleMode. Any exception is logged and shown to
	''' the user with the file name and is not rethrown. Responses may then be left rewound and only
	''' partly filled.
	''' </summary>
	Public Sub GetSLIntF(ByVal An As Analysis, ByVal Wall As Surface, ByVal SegmentStart As Integer, ByVal OnlyStep As Integer, Optional ByVal IgnoreSimplemode As Boolean = False)
		If Wall.model.Response.IsSimpleMode(IgnoreSimplemode) = False Then
			Dim FileName As String
			Dim SIdx As Single

			Dim BStream As FileStream = Nothing
			Dim TheInterface As _Interface
			Dim TheInterfaceResponse As InterfaceResponse

			Dim ParamBuffInPlane(20) As Single
			Dim ParamBuffOutPlane(20) As Single

			Dim x As Integer

			'*************************
			'*** INITIAL CHECK
			'*************************
			If SegmentStart < 0 Then Error 200

			'Create file name
			FileName = GetFileName(An, Wall, "IntF", SegmentStart)

			' This return sits outside the Try, so an empty interface list never reaches the error
			' handler.
			If Wall.Elements.Interfaces.Count = 0 Then Exit Sub

			Try
				' Inside the Try, this Exit Sub skips the rewind and the read when the segment
				' file is absent.
				If SegmentStart >= 0 AndAlso FileExists(FileName) = False Then Exit Sub

				'Set default values for force parameters for all interfaces
				For ifc As Integer = 0 To Wall.Elements.Interfaces.Count - 1
					TheInterface = Wall.Elements.Interfaces.InterfaceCollection(ifc)
					TheInterfaceResponse = An.model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(ifc)

					' Rewinding happens before the file is opened, so a read that fails still
					' leaves every interface reset to 0.
					TheInterfaceResponse.RewindForceParameters(0)
				Next

				'*************************
				'*** READ RESULTS
				'*************************
				'Check if result should be read
				If SegmentStart >= 0 Then

					BStream = New FileStream(FileName, FileMode.Open, FileAccess.Read)

					'Skip requested number of strides
					If OnlyStep > 0 Then
						Dim NParam As Integer = 0
						For ifc As Integer = 0 To Wall.Elements.Interfaces.Count - 1
							NParam += Wall.Elements.Interfaces.InterfaceCollection(ifc).NParamInPlane + Wall.Elements.Interfaces.InterfaceCollection(ifc).NParamOutPlane
						Next
						' The stride formula matches GetSLIntD because force records have the same
						' per-interface layout of in-plane and then out-of-plane Singles.
						xSeek(BStream, OnlyStep * NParam * Len(SIdx))
					End If

					For ifc As Integer = 0 To Wall.Elements.Interfaces.Count - 1
						TheInterface = Wall.Elements.Interfaces.InterfaceCollection(ifc)
						TheInterfaceResponse = An.model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(ifc)

						' vera funzione
						For x = 0 To TheInterface.NParamInPlane - 1
							ParamBuffInPlane(x) = GetSingle(BStream)
						Next x
						For x = 0 To TheInterface.NParamOutPlane - 1
							ParamBuffOutPlane(x) = GetSingle(BStream)
						Next x

						' The force buffers are passed with the interface so that only its own
						' parameter counts are taken from them.
						TheInterfaceResponse.AddForceParameters(TheInterface, ParamBuffInPlane, ParamBuffOutPlane)
					Next

					BStream.Close()
				End If

			Catch ex As Exception
				' The stream is closed in the handler because an exception can occur after
				' opening, for example while reading past the end.
				Log(ex, "", 2, False)
				If BStream IsNot Nothing Then BStream.Close()
				ShowMsg(GetFromDictionary("_3DOutFile", "_3DOutFile_Msg015") & FileName, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)

			End Try
		End If
	End Sub
#End Region

#Region "GetSLintS"
	''' <summary>
	''' Reads one step of spring results from the "IntS" file. Each spring record holds an in-plane
	''' Single, an out-of-plane Single and then GetNParam parameter Singles. The in-plane value goes
	''' to displacement, the out-of-plane value goes to force, and the parameters go into the spring
	''' response's Params list.
	''' </summary>
	Private Sub GetSLIntS(ByVal An As Analysis, ByVal Wall As Surface, ByVal SegmentStart As Integer, ByVal OnlyStep As Integer, ByVal AfterExecution As Boolean)

		If Wall.model.Response.IsSimpleMode = False Then
			Dim FileName As String
			Dim i, ifc, j As Integer
			Dim SpringIdx As Integer
			Dim SpringType As Model.SpringType
			Dim BStream As FileStream
			Dim TheInterface As _Interface
			Dim TheInterfaceResponse As InterfaceResponse
			Dim Spring As Spring
			Dim SpringCol As SpringCollection
			Dim SpringResponse As SpringResponse
			Dim NPar As Integer = 0

			Dim InPlane As Single
			Dim OutPlane As Single
			Dim ParamVal As Single
			Dim FromSequenceNumber As Integer
			Dim s As Single

			'*************************
			'*** INITIAL CHECK
			'*************************
			If SegmentStart < 0 Then Error 200

			'Create file name
			FileName = GetFileName(An, Wall, "IntS", SegmentStart)

			If Wall.Elements.Interfaces.Count = 0 Then Exit Sub

			' Because a negative SegmentStart has already raised an error, this branch runs only
			' when the segment file exists.
			If SegmentStart < 0 OrElse FileExists(FileName) Then
				'*************************
				'*** STATUS AND RESPONSE DEFAULT
				'*************************
				'Set default values for force parameters for all interfaces
				For ifc = 0 To Wall.Elements.Interfaces.Count - 1
					TheInterface = Wall.Elements.Interfaces.InterfaceCollection(ifc)
					TheInterfaceResponse = An.model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(ifc)

					'Check for status and response parameters from all springs
					For SpringType = SpringType.Diagonal To SpringType.NumberOfSpringTypes
						'Retrieve spring of specified type
						SpringCol = TheInterface.GetSpringsOfType(SpringType)
						' Missing or empty spring collections are skipped, since they have no
						' responses to rewind.
						If SpringCol Is Nothing OrElse SpringCol.Count <= 0 Then Continue For ' processing here remove an indentation level

						'Set default values for force parameters
						For i = 0 To SpringCol.Count - 1
							SpringResponse = TheInterfaceResponse.GetSpringResponse(SpringType, i)
							' Every spring response is rewound to 0 in collection order before the
							' read.
							SpringResponse.Rewind(0)

						Next
					Next

				Next

				'*************************
				'*** READ RESULTS
				'*************************
				' skip steps response
				BStream = New FileStream(FileName, FileMode.Open, FileAccess.Read)
				' The Finally below closes the stream on both normal and failed reads, and any
				' exception still propagates to the caller.
				Try
				'Skip requested number of strides
				If OnlyStep > 0 Then
					Dim NParam As Integer = 0
					For ifc = 0 To Wall.Elements.Interfaces.Count - 1
						For SpringType = SpringType.Diagonal To SpringType.NumberOfSpringTypes
							SpringCol = Wall.Elements.Interfaces.InterfaceCollection(ifc).GetSpringsOfType(SpringType)
							' Only a Nothing collection is skipped here; an empty one adds 0 to
							' the stride anyway.
							If SpringCol Is Nothing Then Continue For
							For i = 0 To SpringCol.Count - 1
								' Each spring adds two Singles plus its parameter count. Example:
								' three springs with GetNParam = 4 give 3*(2+4) = 18 Singles,
								' which is 72 bytes per step for that interface.
								NParam += 2 + SpringCol.SpringCollection(i).GetNParam
							Next
						Next
					Next
					' Len(s) is the 4-byte size of a Single, so the seek skips OnlyStep whole
					' steps.
					xSeek(BStream, OnlyStep * NParam * Len(s))
				End If
				'************************
				'********* RESPONSE *********
				'************************

				'Read displacement parameters
				FromSequenceNumber = 0
				' The traversal order (interfaces, then spring types, then springs) must match the
				' stride count above and the writer's layout.
				For ifc = 0 To Wall.Elements.Interfaces.Count - 1
					TheInterface = Wall.Elements.Interfaces.InterfaceCollection(ifc)
					TheInterfaceResponse = An.model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(ifc)

					'Read force parameters
					For SpringType = SpringType.Diagonal To SpringType.NumberOfSpringTypes
						'Retrieve spring of specified type
						SpringCol = TheInterface.GetSpringsOfType(SpringType)
						If SpringCol Is Nothing Then Continue For

						'Read parameters and add them to responses
						For i = 0 To SpringCol.Count - 1

							' For Transv0 and Transv1, file position i belongs to collection index
							' Count-1-i. Example: with 4 springs, the first record read goes to
							' index 3 and the last to index 0.
							If SpringType = SpringType.Transv0 Or SpringType = SpringType.Transv1 Then
								SpringIdx = SpringCol.Count - 1 - i
							Else
								SpringIdx = i
							End If
							Spring = SpringCol.SpringCollection(SpringIdx)
							SpringResponse = TheInterfaceResponse.GetSpringResponse(SpringType, SpringIdx)
							'read from file
							InPlane = GetSingle(BStream)
							FromSequenceNumber += 1
							OutPlane = GetSingle(BStream)
							FromSequenceNumber += 1
							'Add to responses
							NPar = Spring.GetNParam
							' Params is set up with SetNumericList for NPar values before they are
							' added; springs with no parameters leave Params untouched.
							If NPar > 0 Then SetNumericList(SpringResponse.Params, "", 0, 0, NPar, False)
							For j = 0 To NPar - 1
								ParamVal = GetSingle(BStream)
								SpringResponse.Params.Add(ParamVal)

							Next
							' The in-plane value is stored as the displacement and the
							' out-of-plane value as the force of the spring.
							SpringResponse.AddDisplacementParameters(Spring, InPlane)
							SpringResponse.AddForceParameters(Spring, OutPlane)
						Next
					Next
				Next

				Finally
					BStream.Close()
				End Try
			End If
		End If

	End Sub

	''' <summary>
	''' Reads the whole time history of one spring type from the chain of "IntS" files. When AllWall
	''' is given, every interface of that wall fills its own SpringResponsesTransv0, Transv1,
	''' TransvOut0 or TransvOut1 array. When AllWall is Nothing, only Int0's springs are written
	''' into the caller's SpringResponses array. Alloc first creates the responses with capacity
	''' TotalStepsForAllocation.
	''' </summary>
	Public Sub GetInterfaceSpringsResponse(ByVal An As Analysis, ByVal Int0 As _Interface, ByVal SpringTypeSought As Model.SpringType, ByVal SegmentStart As Integer, ByVal SpringResponses As SpringResponse(), ByVal Alloc As Boolean, ByVal TotalStepsForAllocation As Integer, Optional ByVal AllWall As Surface = Nothing)

		Dim CrStep As Integer = 0
		Dim localnStep As Integer
		Dim FileName As String
		Dim ifc, i As Integer
		Dim SpringType As Model.SpringType
		Dim BStream As FileStream
		Dim TheInterface As _Interface
		Dim Spring As Spring
		Dim SpringCol As SpringCollection
		Dim NPar As Integer = 0
		Dim j As Integer

		Dim InPlane As Single
		Dim OutPlane As Single
		Dim ParamVal As Single
		Dim FromSequenceNumber As Integer
		Dim AllWallParam As Surface
		Dim LastSequenceRead As Integer = 0

		' called for all interfce connected to a Wall
		If AllWall Is Nothing Then
			AllWallParam = Int0.Wall
		Else
			AllWallParam = AllWall
		End If

		'Create file name
		FileName = GetFileName(An, AllWallParam, "IntS", SegmentStart)

		If AllWallParam.Elements.Interfaces.Count = 0 Then Exit Sub
		If SegmentStart < 0 OrElse FileExists(FileName) Then

			If Alloc Then
				' Only the four transverse spring types are allocated. Any other sought type falls
				' to Case Else and leaves the interface arrays unchanged.
				If AllWall Is Nothing = False Then
					For ifc = 0 To AllWall.Elements.Interfaces.Count - 1
						SpringCol = AllWall.Elements.Interfaces.InterfaceCollection(ifc).GetSpringsOfType(SpringTypeSought)
						If SpringCol IsNot Nothing AndAlso SpringCol.Count > 0 Then
							Select Case SpringTypeSought
								Case Model.SpringType.Transv1
									' ReDim replaces the array with a new one of Count elements,
									' which drops any earlier responses of this type on the
									' interface.
									ReDim AllWall.Elements.Interfaces.InterfaceCollection(ifc).SpringResponsesTransv1(SpringCol.Count - 1)
									With AllWall.Elements.Interfaces.InterfaceCollection(ifc)
										For i = 0 To SpringCol.Count - 1
											.SpringResponsesTransv1(i) = New SpringResponse(TotalStepsForAllocation)
											' Every response in the collection is allocated from
											' the model of the first spring.
											.SpringResponsesTransv1(i).AllocDisplacementParameters(SpringCol.SpringCollection(0).model)
											.SpringResponsesTransv1(i).AllocForceParameters(SpringCol.SpringCollection(0).model)
											.SpringResponsesTransv1(i).AllocStateParameters(SpringCol.SpringCollection(0).model)
											.SpringResponsesTransv1(i).Rewind(0)
										Next
									End With
								Case Model.SpringType.Transv0
									ReDim AllWall.Elements.Interfaces.InterfaceCollection(ifc).SpringResponsesTransv0(SpringCol.Count - 1)
									With AllWall.Elements.Interfaces.InterfaceCollection(ifc)
										For i = 0 To SpringCol.Count - 1
											.SpringResponsesTransv0(i) = New SpringResponse(TotalStepsForAllocation)
											.SpringResponsesTransv0(i).AllocDisplacementParameters(SpringCol.SpringCollection(0).model)
											.SpringResponsesTransv0(i).AllocForceParameters(SpringCol.SpringCollection(0).model)
											.SpringResponsesTransv0(i).AllocStateParameters(SpringCol.SpringCollection(0).model)
											.SpringResponsesTransv0(i).Rewind(0)
										Next
									End With
								Case Model.SpringType.TransvOut0
									ReDim AllWall.Elements.Interfaces.InterfaceCollection(ifc).SpringResponsesTransvOut0(SpringCol.Count - 1)
									With AllWall.Elements.Interfaces.InterfaceCollection(ifc)
										For i = 0 To SpringCol.Count - 1
											.SpringResponsesTransvOut0(i) = New SpringResponse(TotalStepsForAllocation)
											.SpringResponsesTransvOut0(i).AllocDisplacementParameters(SpringCol.SpringCollection(0).model)
											.SpringResponsesTransvOut0(i).AllocForceParameters(SpringCol.SpringCollection(0).model)
											.SpringResponsesTransvOut0(i).AllocStateParameters(SpringCol.SpringCollection(0).model)
											.SpringResponsesTransvOut0(i).Rewind(0)
										Next
									End With
								Case Model.SpringType.TransvOut1
									ReDim AllWall.Elements.Interfaces.InterfaceCollection(ifc).SpringResponsesTransvOut1(SpringCol.Count - 1)
									With AllWall.Elements.Interfaces.InterfaceCollection(ifc)
										For i = 0 To SpringCol.Count - 1
											.SpringResponsesTransvOut1(i) = New SpringResponse(TotalStepsForAllocation)
											.SpringResponsesTransvOut1(i).AllocDisplacementParameters(SpringCol.SpringCollection(0).model)
											.SpringResponsesTransvOut1(i).AllocForceParameters(SpringCol.SpringCollection(0).model)
											.SpringResponsesTransvOut1(i).AllocStateParameters(SpringCol.SpringCollection(0).model)
											.SpringResponsesTransvOut1(i).Rewind(0)
										Next
									End With
								Case Else
							End Select
						Else
							' no springs of the sought type: clear the responses
							Select Case SpringTypeSought
								Case Model.SpringType.Transv1
									AllWall.Elements.Interfaces.InterfaceCollection(ifc).SpringResponsesTransv1 = Nothing
								Case Model.SpringType.Transv0
									AllWall.Elements.Interfaces.InterfaceCollection(ifc).SpringResponsesTransv0 = Nothing
								Case Model.SpringType.TransvOut0
									AllWall.Elements.Interfaces.InterfaceCollection(ifc).SpringResponsesTransvOut0 = Nothing
								Case Model.SpringType.TransvOut1
									AllWall.Elements.Interfaces.InterfaceCollection(ifc).SpringResponsesTransvOut1 = Nothing
								Case Else
							End Select
						End If
					Next
				Else ' AllWall Is Nothing
					' SpringResponses is an array reference, so elements assigned here are seen by
					' the caller. The caller must supply at least Count elements.
					SpringCol = Int0.GetSpringsOfType(SpringTypeSought)

					If SpringCol IsNot Nothing AndAlso SpringCol.Count > 0 Then
						For i = 0 To SpringCol.Count - 1
							SpringResponses(i) = New SpringResponse(TotalStepsForAllocation)
							SpringResponses(i).AllocDisplacementParameters(SpringCol.SpringCollection(0).model)
							SpringResponses(i).AllocForceParameters(SpringCol.SpringCollection(0).model)
							SpringResponses(i).AllocStateParameters(SpringCol.SpringCollection(0).model)
							SpringResponses(i).Rewind(0)
						Next
					End If
				End If
			End If


			' Each pass reads one file of the chain. The next file is named by the running step
			' total CrStep, not by SegmentStart. Example: if the first file holds 120 steps,
			' CrStep becomes 120 and the "IntS" file for 120 is tried next; if that one holds 80,
			' the next name uses 200.
			While FileExists(FileName)
				'Open the file at the beginning of the stream
				BStream = New FileStream(FileName, FileMode.Open, FileAccess.Read)
				Try

				localnStep = 0
				FromSequenceNumber = 0

				'************************
				'********* RESPONSE *********
				'************************
				'Read all the remaining Int0 steps
				While (BStream.Position < BStream.Length)
					'----------------------------------------------------
					For ifc = 0 To AllWallParam.Elements.Interfaces.Count - 1
						TheInterface = AllWallParam.Elements.Interfaces.InterfaceCollection(ifc)
						'----------------------------------------------------
						'Read force parameters
						For SpringType = SpringType.Diagonal To SpringType.NumberOfSpringTypes
							'Retrieve spring of specified type
							SpringCol = TheInterface.GetSpringsOfType(SpringType)
							If SpringCol Is Nothing Then Continue For

							'Read parameters and add them to responses
							For i = 0 To SpringCol.Count - 1

								' The same reversal as in GetSLIntS maps file position i to
								' collection index j for Transv0 and Transv1.
								If SpringType = SpringType.Transv0 Or SpringType = SpringType.Transv1 Then
									j = SpringCol.Count - 1 - i
								Else
									j = i
								End If
								Spring = SpringCol.SpringCollection(j)
								'read from file
								InPlane = GetSingle(BStream)
								FromSequenceNumber += 1
								OutPlane = GetSingle(BStream)
								FromSequenceNumber += 1
								NPar = Spring.GetNParam

								' In wall mode, values for the sought type go to the interface's
								' own array at index j. That array must already be allocated,
								' either by Alloc above or by an earlier call.
								If AllWall Is Nothing = False And SpringType = SpringTypeSought Then
									'----------------------------------------------------
									' Copia azzeccata in SpringResponses o SpringResponse
									Select Case SpringType
										Case Model.SpringType.Transv1
											If NPar > 0 Then SetNumericList(TheInterface.SpringResponsesTransv1(j).Params, "", 0, 0, NPar, False)
											For k As Integer = 0 To NPar - 1
												ParamVal = GetSingle(BStream)
												TheInterface.SpringResponsesTransv1(j).Params.Add(ParamVal)
											Next
											TheInterface.SpringResponsesTransv1(j).AddDisplacementParameters(Spring, InPlane)
											TheInterface.SpringResponsesTransv1(j).AddForceParameters(Spring, OutPlane)
											'----------------------------------------------------
										Case Model.SpringType.Transv0
											If NPar > 0 Then SetNumericList(TheInterface.SpringResponsesTransv0(j).Params, "", 0, 0, NPar, False)
											For k As Integer = 0 To NPar - 1
												ParamVal = GetSingle(BStream)
												TheInterface.SpringResponsesTransv0(j).Params.Add(ParamVal)
											Next
											TheInterface.SpringResponsesTransv0(j).AddDisplacementParameters(Spring, InPlane)
											TheInterface.SpringResponsesTransv0(j).AddForceParameters(Spring, OutPlane)
										Case Model.SpringType.TransvOut1
											If NPar > 0 Then SetNumericList(TheInterface.SpringResponsesTransvOut1(j).Params, "", 0, 0, NPar, False)
											For k As Integer = 0 To NPar - 1
												ParamVal = GetSingle(BStream)
												TheInterface.SpringResponsesTransvOut1(j).Params.Add(ParamVal)
											Next
											TheInterface.SpringResponsesTransvOut1(j).AddDisplacementParameters(Spring, InPlane)
											TheInterface.SpringResponsesTransvOut1(j).AddForceParameters(Spring, OutPlane)
											'----------------------------------------------------
										Case Model.SpringType.TransvOut0
											If NPar > 0 Then SetNumericList(TheInterface.SpringResponsesTransvOut0(j).Params, "", 0, 0, NPar, False)
											For k As Integer = 0 To NPar - 1
												ParamVal = GetSingle(BStream)
												TheInterface.SpringResponsesTransvOut0(j).Params.Add(ParamVal)
											Next
											TheInterface.SpringResponsesTransvOut0(j).AddDisplacementParameters(Spring, InPlane)
											TheInterface.SpringResponsesTransvOut0(j).AddForceParameters(Spring, OutPlane)
											'----------------------------------------------------
										Case Else
											For k As Integer = 0 To NPar - 1
												ParamVal = GetSingle(BStream)
											Next
									End Select
								ElseIf TheInterface Is Int0 And SpringType = SpringTypeSought Then
									If NPar > 0 Then SetNumericList(SpringResponses(j).Params, "", 0, 0, NPar, False)
									For k As Integer = 0 To NPar - 1
										ParamVal = GetSingle(BStream)
										SpringResponses(j).Params.Add(ParamVal)
									Next
									SpringResponses(j).AddDisplacementParameters(Spring, InPlane)
									SpringResponses(j).AddForceParameters(Spring, OutPlane)
								Else
									' Records that are not needed are still read to the end, so
									' the next record starts at the right offset.
									For k As Integer = 0 To NPar - 1
										ParamVal = GetSingle(BStream)
									Next
								End If
							Next
						Next
						'----------------------------------------------------
					Next
					' localnStep counts the steps in the current file and is added to CrStep once
					' the file is closed.
					localnStep = localnStep + 1
				End While

				Finally
					BStream.Close()
				End Try

				' aggiornamento cumulatore step analisi
				CrStep += localnStep

				'Create file name
				FileName = GetFileName(An, AllWallParam, "IntS", CrStep)

				' A file that adds no steps leaves CrStep equal to LastSequenceRead, and the loop
				' stops instead of reopening the same name forever. An empty first file gives 0 =
				' 0 and ends at once.
				If CrStep = LastSequenceRead Then Exit While ' reads while file created

				LastSequenceRead = CrStep
			End While

		End If

	End Sub

	''' <summary>
	''' Reads spring status codes from the chain of "IntSt" files. Each step record holds one
	''' Integer per spring and no parameters. Values for the sought type are written straight into
	''' State.data at StartStep + CrStep + StepsRead, with no allocation. Example: StartStep = 10,
	''' 120 steps in earlier files and the third step of the current file give index 132, so
	''' State.data must already be large enough.
	''' </summary>
	Public Sub GetInterfaceSpringsStatus(ByVal An As Analysis, ByVal Int0 As _Interface,
						 ByVal SpringTypeSought As Model.SpringType,
						 ByVal SegmentStart As Integer,
						 ByVal SpringResponses As SpringResponse(),
						 ByVal StartStep As Integer,
						 Optional ByVal AllWall As Surface = Nothing)
		Dim CrStep As Integer = 0
		Dim StepsRead As Integer
		Dim FileName As String
		Dim ifc, i As Integer
		Dim SpringType As Model.SpringType
		Dim BStream As FileStream
		Dim TheInterface As _Interface
		Dim Spring As SpringState
		Dim SpringCol As SpringCollection
		Dim j As Integer
		Dim AllWallParam As Surface
		Dim LastSequenceRead As Integer = 0

		If AllWall Is Nothing Then
			' As in GetInterfaceSpringsResponse, the wall decides the file name and the record
			' layout, even when only Int0 is wanted.
			AllWallParam = Int0.Wall
		Else
			AllWallParam = AllWall
		End If

		'Create file name
		FileName = GetFileName(An, AllWallParam, "IntSt", SegmentStart)

		If AllWallParam.Elements.Interfaces.Count = 0 Then Exit Sub

		If SegmentStart < 0 OrElse FileExists(FileName) Then
			While FileExists(FileName)
				' Open the file
				BStream = New FileStream(FileName, FileMode.Open, FileAccess.Read)

				' StepsRead restarts for each file, and CrStep carries the offset from earlier
				' files into the index.
				StepsRead = 0

				Dim FromSequenceNumber As Integer = 0

				'************************
				'********* RESPONSE *********
				'************************
				'Read all the remaining Int0 stepes
				While BStream.Position < BStream.Length
					'----------------------------------------------------
					For ifc = 0 To AllWallParam.Elements.Interfaces.Count - 1
						TheInterface = AllWallParam.Elements.Interfaces.InterfaceCollection(ifc)
						'----------------------------------------------------

						'Read status parameters
						For SpringType = SpringType.Diagonal To SpringType.NumberOfSpringTypes

							'Retrieve spring of specified type
							SpringCol = TheInterface.GetSpringsOfType(SpringType)

							If SpringCol Is Nothing Then
								Continue For
							End If

							'Read status parameters and add them to responses
							For i = 0 To SpringCol.Count - 1

								' Status records use the same reversed order for Transv0 and
								' Transv1 as the response records.
								If SpringType = SpringType.Transv0 Or SpringType = SpringType.Transv1 Then
									j = SpringCol.Count - 1 - i
								Else
									j = i
								End If
								'read from file
								Spring = GetInteger(BStream)
								FromSequenceNumber += 1

								' In wall mode, a sought type of Transv1 writes to
								' SpringResponsesTransv1, and any other sought type writes to
								' SpringResponsesTransv0.
								If AllWall Is Nothing = False And SpringType = SpringTypeSought Then
									If SpringType = Model.SpringType.Transv1 Then
										TheInterface.SpringResponsesTransv1(j).State.data(StartStep + CrStep + StepsRead) = Spring
									Else
										TheInterface.SpringResponsesTransv0(j).State.data(StartStep + CrStep + StepsRead) = Spring
									End If

								ElseIf TheInterface Is Int0 And SpringType = SpringTypeSought Then
									' In single-interface mode, the status of Int0's springs of
									' the sought type goes to the caller's array at index j.
									SpringResponses(j).State.data(StartStep + CrStep + StepsRead) = Spring

								End If
							Next
						Next
						'----------------------------------------------------
					Next
					StepsRead += 1
				End While

				BStream.Close()

				' aggiornamento cumulator istanti analisi
				CrStep += StepsRead

				'************************
				'********* RESPONSE *********
				'************************
				'Create file name
				FileName = GetFileName(An, AllWallParam, "IntSt", CrStep)

				' The chain ends when a file adds no steps, just as in
				' GetInterfaceSpringsResponse; otherwise FileExists on the next name ends the
				' loop.
				If CrStep = LastSequenceRead Then Exit While ' sono arrivato alla sequenza piu' alta, finito!

				LastSequenceRead = CrStep

			End While
		End If ' esce del file esiste

	End Sub
	''' <summary>
	''' Reads one step of spring status codes from the "IntSt" file into the wall's interface
	''' responses. The state of every spring response is rewound to 0 first. Errors are logged and
	''' reported through CustomBoxMsgs with the file name, and are not rethrown.
	''' </summary>
	Private Sub GetSLIntSt(ByVal An As Analysis, ByVal Wall As Surface, ByVal SegmentStart As Integer, ByVal OnlyStep As Integer, ByVal AfterExecution As Boolean)

		' Unlike the other GetSL readers, this one passes True to IsSimpleMode.
		If Wall.model.Response.IsSimpleMode(True) = False Then
			Dim FileName As String
			Dim ifc, i, j As Integer
			Dim SpringType As Model.SpringType
			Dim BStream As FileStream = Nothing
			Dim TheInterface As _Interface
			Dim TheInterfaceResponse As InterfaceResponse
			Dim SpringCol As SpringCollection
			Dim Spring As Spring
			Dim SpringResponse As SpringResponse
			Dim StatusRead As Integer

			'*************************
			'*** INITIAL CHECK
			'*************************
			If SegmentStart < 0 Then Error 200

			'Create file name
			FileName = GetFileName(An, Wall, "IntSt", SegmentStart)

			If Wall.Elements.Interfaces.Count = 0 Then Exit Sub

			Try
				' A missing file returns from inside the Try without rewinding any state.
				If SegmentStart >= 0 AndAlso FileExists(FileName) = False Then Exit Sub

				'Set default values for force parameters for all interfaces
				For ifc = 0 To Wall.Elements.Interfaces.Count - 1

					TheInterface = Wall.Elements.Interfaces.InterfaceCollection(ifc)
					TheInterfaceResponse = An.model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(ifc)

					'Check for status and response parameters from all springs
					For SpringType = SpringType.Diagonal To SpringType.NumberOfSpringTypes
						'Retrieve spring of specified type
						SpringCol = TheInterface.GetSpringsOfType(SpringType)

						If SpringCol Is Nothing Then
							Continue For
						End If

						'Set default values for force parameters and status
						For i = 0 To SpringCol.Count - 1

							' State parameters are rewound by collection index i, before any
							' status is read.
							SpringResponse = TheInterfaceResponse.GetSpringResponse(SpringType, i)
							SpringResponse.RewindStateParameters(0)

						Next

					Next
				Next

				'*************************
				'*** READ RESULTS
				'*************************
				'Check if result should be read
				'Open the file at the beginning of the stream
				If SegmentStart >= 0 Then

					BStream = New FileStream(FileName, FileMode.Open, FileAccess.Read)

					'Skip requested number of strides
					If OnlyStep > 0 Then
						'----------------------------------------------------
						Dim NParam As Integer = 0
						For ifc = 0 To Wall.Elements.Interfaces.Count - 1
							TheInterface = Wall.Elements.Interfaces.InterfaceCollection(ifc)
							'----------------------------------------------------
							For SpringType = SpringType.Diagonal To SpringType.NumberOfSpringTypes
								SpringCol = TheInterface.GetSpringsOfType(SpringType)
								If SpringCol Is Nothing Then
									Continue For
								End If
								' Each spring adds one Integer to the status stride, so the stride
								' is the total spring count.
								NParam += SpringCol.Count
							Next
							'----------------------------------------------------
							xSeek(BStream, OnlyStep * NParam * Len(StatusRead))
						Next
						'----------------------------------------------------
					End If

					'Read
					For ifc = 0 To Wall.Elements.Interfaces.Count - 1

						'----------------------------------------------------
						TheInterface = Wall.Elements.Interfaces.InterfaceCollection(ifc)
						TheInterfaceResponse = An.model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(ifc)
						'----------------------------------------------------
						For SpringType = SpringType.Diagonal To SpringType.NumberOfSpringTypes
							SpringCol = TheInterface.GetSpringsOfType(SpringType)
							If SpringCol Is Nothing Then
								Continue For
							End If
							'----------------------------------------------------
							For i = 0 To SpringCol.Count - 1

								If SpringType = SpringType.Transv0 Or SpringType = SpringType.Transv1 Then
									j = SpringCol.Count - 1 - i
								Else
									j = i
								End If
								' The Integer from GetInteger is passed with the spring to
								' AddStateParameters at index j, so the Transv0/Transv1 reversal
								' applies here as well.
								Spring = SpringCol.SpringCollection(j)
								'Add to responses
								TheInterfaceResponse.GetSpringResponse(SpringType, j).AddStateParameters(Spring, GetInteger(BStream))

							Next
						Next
						'----------------------------------------------------
					Next

					BStream.Close()
				End If

			Catch ex As Exception
				' The stream is closed in the handler because the exception may come from a read
				' after it was opened.
				Log(ex, "", 2, False)
				If BStream IsNot Nothing Then BStream.Close()
				CustomBoxMsgs("3DOutFile_readfileerr", MsgBoxStyle.Exclamation, "3DMacro", FileName)

			End Try
		End If

	End Sub

#End Region

End Module
