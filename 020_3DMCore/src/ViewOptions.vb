' Holds the display settings of the 3D model view, gives them starting values, and saves and loads
' them as one bracketed block of tagged binary records. New calls RevertToDefault. Serialize opens
' a bracket, writes one record per setting tagged with a byte constant declared in the class, and
' closes the bracket. inSerialize reads tags in a loop and assigns the matching field until it
' meets the closing tag. The tag constants are the contract between the two methods and the saved
' files, and record order is free except where two settings share a tag.
Imports System.IO
Imports BaseLyr
Imports lang3dm.Lang3dm
''' <summary>
''' All settings are public fields, so any code may change them between a load and a save. Only
''' fields with a tag constant reach the file; DefScaleTotal and the LoadAnalysis object itself are
''' never written.
''' </summary>
Public Class ViewOptions
	Public QuickRegen As Boolean
	Public UseQuickRegen As Boolean
	Public ShowElementThickness As Boolean
	Public ShowInterfaceThickness As Boolean
	Public ShowNodeRadius As Boolean
	Public ShowNodesOnlySelected As Boolean
	Public Render As Boolean
	Public DrawSpringsIndipendently As Boolean
	Public ShowInterfaceAsSprings As Boolean
	Public InterfaceThickness As Single
	Public NodeRadius As Single
	Public LightEffects As Boolean
	Public ShowAxes As Boolean
	Public AxesOnOrigin As Boolean
	Public AxesSize As Single
	Public ViewFollowsConstructionPlane As Boolean
	Public Transparency As Boolean
	''' <summary>
	''' Clipping mode for nodes, with NodeClipMin and NodeClipMax as its range. All three are saved
	''' and loaded, but RevertToDefault only sets the mode back to None and leaves both range values
	''' as they were.
	''' </summary>
	Public NodeClip As ClipType
	Public NodeClipMin As Single
	Public NodeClipMax As Single
	Public FrameClip As ClipType
	Public FrameClipMin As Single
	Public FrameClipMax As Single
	Public ShowFloorTextures As Boolean
	Public PlasticHingesRadius As Single
	Public ShowTraceCaps As Boolean
	Public ShowRenderContours As Boolean
	Public ShowGround As Boolean
	''' <summary>
	''' Tag bytes for the saved records. A tag's number must never change once files exist, because
	''' inSerialize picks the field to fill from the tag alone. Renumbering a tag makes old files
	''' load into the wrong field or stop with error 200.
	''' </summary>
	Const BFILE_QUICKREGEN As Byte = 1
	Const BFILE_USEQUICKREGEN As Byte = 2
	Const BFILE_AXESLEN As Byte = 3
	Const BFILE_SHOWELEMENTTHICKNESS As Byte = 4
	Const BFILE_SHOWINTERFACETHICKNESS As Byte = 5
	Const BFILE_RENDER As Byte = 6
	Const BFILE_DRAWSPRINGSINDIPENDENTLY As Byte = 7
	Const BFILE_SHOWINTERFACEASSPRINGS As Byte = 8
	Const BFILE_INTERFACETHICKNESS As Byte = 9
	Const BFILE_LIGHTEFFECTS As Byte = 10
	Const BFILE_VIEWFOLLOWSCONSTRUCTIONPLANE As Byte = 11
	Const BFILE_TRANSPARENCY As Byte = 12
	Const BFILE_NODECLIP As Byte = 13
	Const BFILE_NODECLIP_MIN As Byte = 14
	Const BFILE_NODECLIP_MAX As Byte = 15
	Const BFILE_FRAMECLIP As Byte = 16
	Const BFILE_FRAMECLIP_MIN As Byte = 17
	Const BFILE_FRAMECLIP_MAX As Byte = 18
	Const BFILE_SHOWTEXTURES As Byte = 19
	Const BFILE_SHOWNODERADIUS As Byte = 20
	Const BFILE_NODERADIUS As Byte = 21
	Const BFILE_PLASTICHINGESRADIUS As Byte = 22
	Const BFILE_NODESONLYSELECTED As Byte = 23
	Const BFILE_AXESONORIGIN As Byte = 24
	Const BFILE_SHOWTRACECAPS As Byte = 25
	Const BFILE_SHOWRENDERCONTOURS As Byte = 26
	Const BFILE_SHOWGROUND As Byte = 27
	''' <summary>
	''' Saved as its integer value and cast back without a range check, so members must keep their
	''' numbers.
	''' </summary>
	Public Enum ClipType
		None = 0
		Z = 1
	End Enum
	Const BFILE_SKYCOLOR As Byte = 28
	Const BFILE_APPLYMASONRYALPHA As Byte = 29
	Const BFILE_MASONRYALPHA As Byte = 30
	Const BFILE_SHOWNODESID As Byte = 31
	Const BFILE_COLORINGCRITERION As Byte = 32
	Const BFILE_COLORPANELS As Byte = 33
	Const BFILE_COLORFLOORS As Byte = 34
	Const BFILE_COLORFRAMES As Byte = 35
	Const BFILE_SHOWAXES As Byte = 36
	''' <summary>
	''' Has the same byte as BFILE_SHOWAXES, so inSerialize has no Case of its own for it. A second
	''' Case with this value would never be reached, since the first matching Case wins.
	''' </summary>
	Const BFILE_COLORQUADS As Byte = 36
	Const BFILE_COLORVERTEXES As Byte = 37
	Const BFILE_SHOWTEXT As Byte = 38
	Const BFILE_TEXT As Byte = 39
	Const BFILE_HIDDENWALLSINZOOM As Byte = 40
	''' <summary>
	''' Saved through its integer value like the other enums here, so the member numbers are part of
	''' the file format.
	''' </summary>
	Public Enum ShowNodesIDEnum
		Never = 0
		OnlyComputational = 1
		All = 2
	End Enum
	Public SkyColor As Color
	Public ApplyMasonryAlpha As Boolean
	Public MasonryAlpha As Integer
	Public ShowNodesID As ShowNodesIDEnum
	Public ShowText As Boolean
	Public Text As String

	Const BFILE_GROUNDTYPE As Byte = 41

	''' <summary>
	''' The integer value is what goes to the file; adding members is harmless but renumbering
	''' changes the meaning of saved grounds.
	''' </summary>
	Public Enum GroundTypeEnum
		Grid = 0
		Picture = 1
	End Enum

	Public GroundType As GroundTypeEnum

	Public ColorPanels As Boolean
	Public ColorFloors As Boolean
	Public ColorFrames As Boolean
	Const BFILE_DRAWAREALOADS As Byte = 42
	Const BFILE_LOADSSCALE As Byte = 43
	Const BFILE_LOADANALYSIS As Byte = 44
	Const BFILE_DrawNodes As Byte = 45
	Const BFILE_DrawPanels As Byte = 46
	Const BFILE_DrawFloors As Byte = 47
	Const BFILE_DrawQuads As Byte = 48
	Const BFILE_DrawVertexes As Byte = 49
	Const BFILE_DrawFrames As Byte = 50
	Const BFILE_DrawRestraints As Byte = 51
	Const BFILE_DrawTraces As Byte = 52
	Const BFILE_DrawHiddenTraces As Byte = 53
	Const BFILE_DrawNLinks As Byte = 54
	Const BFILE_DrawInterfaces As Byte = 55
	Const BFILE_DrawCorners As Byte = 56
	Const BFILE_DrawVectorialDwgOnPanels As Byte = 58
	Const BFILE_DrawVectorialDwgOnQuads As Byte = 59
	Const BFILE_DrawVectorialDwgOnVertexes As Byte = 60
	Const BFILE_DrawWallPlane As Byte = 62
	Const BFILE_DrawEntireWalls As Byte = 64
	Const BFILE_CalculateZOrderForWalls As Byte = 65
	Const BFILE_FacesOpacity As Byte = 66
	Const BFILE_ShowOnlyTraces As Byte = 67
	Const BFILE_HiddenWallsAreTransparent As Byte = 68
	Public ColorQuads As Boolean
	Public ColorVertexes As Boolean
	Public IncludeHiddenWallsInZoom As Boolean
	Public DrawAreaLoads As Boolean
	Public DrawLineLoads As Boolean
	Public DrawPointLoads As Boolean
	Public DrawWindLoads As Boolean
	Public DrawTerrainLoads As Boolean
	Public LoadsScale As Single
	''' <summary>
	''' Filled only by inSerialize. If a file was saved with LoadAnalysis set to Nothing, it holds
	''' no such record, and this keeps whatever value the instance already had.
	''' </summary>
	Public LoadAnalysisIndex As Integer
	''' <summary>
	''' Reaches the file only through its Index, and only when it is not Nothing.
	''' </summary>
	Public LoadAnalysis As AUStatic
	''' <summary>
	''' Gets no default in RevertToDefault and is neither saved nor loaded by this class.
	''' </summary>
	Public DefScaleTotal As Single
	Public DefReportScale As Single
	Public DrawNodes As Boolean
	Public DrawPanels As Boolean
	Public DrawFloors As Boolean
	Public DrawQuads As Boolean
	Public DrawVertexes As Boolean
	Public DrawFrames As Boolean
	Public DrawRestraints As Boolean
	Public DrawTraces As Boolean
	Public DrawHiddenTraces As Boolean
	Public DrawNLinks As Boolean
	Public DrawInterfaces As Boolean
	Public DrawCorners As Boolean


	Public DrawVectorialDwgOnPanels As Boolean
	Public DrawVectorialDwgOnQuads As Boolean
	Public DrawVectorialDwgOnVertexes As Boolean
	Public DrawWallPlane As Boolean
	Public DrawEntireWalls As Boolean
	Public CalculateZOrderForWalls As Boolean
	Public FacesOpacity As Integer
	Public ShowOnlyTraces As Boolean
	Public HiddenWallsAreTransparent As Boolean
	Const BFILE_DEFREPORTSCALE As Byte = 69
	Const BFILE_SHOWATTACH As Byte = 70

	''' <summary>
	''' The initializer and RevertToDefault both give True, so a new instance ends up True either
	''' way.
	''' </summary>
	Public ShowAttach As Boolean = True

	''' <summary>
	''' Every new instance starts from RevertToDefault. Fields it does not touch, such as
	''' QuickRegen, Render, InterfaceThickness, the clip ranges and LoadAnalysis, keep the language
	''' defaults of False, 0 and Nothing.
	''' </summary>
	Public Sub New()
		RevertToDefault()
	End Sub

	''' <summary>
	''' Resets only the fields assigned below. Called on an instance already in use, it leaves the
	''' others, for example UseQuickRegen, DrawHiddenTraces, ShowInterfaceAsSprings and
	''' LoadAnalysisIndex, at their current values. inSerialize assigns only fields whose tags it
	''' finds, so a tag missing from a file leaves the value set here.
	''' </summary>
	Public Sub RevertToDefault()
		FacesOpacity = 225
		ShowOnlyTraces = False
		DrawNodes = True
		DrawPanels = True
		DrawFloors = True
		DrawQuads = True
		DrawVertexes = True
		DrawTraces = False
		DrawFrames = True
		DrawRestraints = True
		DrawNLinks = True
		DrawInterfaces = True
		DrawCorners = True
		DrawAreaLoads = False
		DrawLineLoads = False
		DrawPointLoads = False
		DrawWindLoads = False
		DrawTerrainLoads = False

		DrawVectorialDwgOnPanels = True
		DrawVectorialDwgOnQuads = True
		DrawVectorialDwgOnVertexes = True

		DrawWallPlane = False
		LightEffects = False
		ViewFollowsConstructionPlane = True
		ShowElementThickness = True
		Transparency = False
		NodeClip = ViewOptions.ClipType.None
		FrameClip = ViewOptions.ClipType.None
		ShowFloorTextures = True
		ShowNodesOnlySelected = True
		NodeRadius = 10
		PlasticHingesRadius = 15
		ShowAxes = True
		AxesOnOrigin = False
		AxesSize = 5
		ShowTraceCaps = False
		ShowRenderContours = False
		ShowGround = False
		GroundType = ViewOptions.GroundTypeEnum.Grid
		ShowFloorTextures = True
		SkyColor = Color.SkyBlue
		ApplyMasonryAlpha = False
		MasonryAlpha = 150
		ShowNodesID = ShowNodesIDEnum.Never
		ColoringCriterion = ViewOptions.ColoringCriterionEnum.Standard
		ColorPanels = True
		ColorFloors = True
		ColorFrames = True
		ColorQuads = True
		ColorVertexes = True
		ShowText = False
		IncludeHiddenWallsInZoom = True
		' Default caption; it is written as a string record on every save, even while ShowText is
		' False.
		Text = "3DMacro"
		DrawAreaLoads = False
		DrawLineLoads = False
		DrawPointLoads = False
		DrawWindLoads = False
		DrawTerrainLoads = False
		LoadsScale = 1
		DefReportScale = 50
		DrawEntireWalls = False
		CalculateZOrderForWalls = False
		HiddenWallsAreTransparent = False
		ShowAttach = True

	End Sub

	Const BFILE_DRAWLINELOADS As Byte = 71
	Const BFILE_DRAWPOINTLOADS As Byte = 72
	Const BFILE_DRAWWINDLOADS As Byte = 73
	Const BFILE_DRAWTERRAINLOADS As Byte = 74

	Public Enum ColoringCriterionEnum
		Standard = 0
		Formats = 1
		Loads = 2
	    ' Read by 001_3DMacroUI (frmViewOpt)
	    ErrorCodes = 3
	End Enum

	Public ColoringCriterion As ColoringCriterionEnum


	''' <summary>
	''' Writes all settings as one bracketed block at the current position of a stream the caller
	''' has opened for writing. Every tagged field is written on each call, except the load analysis
	''' index. Each value goes through the BinaryWrite overload that matches the field's declared
	''' type.
	''' </summary>
	Public Sub Serialize(nfile As FileStream)

		' Opens the block before any record. It must pair with BDataFileBracketClose at the end,
		' whose marker is what stops the reading loop.
		FileUtilities.BDataFileBracketAdd(nfile)


		FileUtilities.BinaryWrite(nfile, BFILE_QUICKREGEN, QuickRegen)
		FileUtilities.BinaryWrite(nfile, BFILE_USEQUICKREGEN, UseQuickRegen)
		FileUtilities.BinaryWrite(nfile, BFILE_AXESLEN, AxesSize)
		FileUtilities.BinaryWrite(nfile, BFILE_SHOWELEMENTTHICKNESS, ShowElementThickness)
		FileUtilities.BinaryWrite(nfile, BFILE_SHOWINTERFACETHICKNESS, ShowInterfaceThickness)
		FileUtilities.BinaryWrite(nfile, BFILE_RENDER, Render)
		FileUtilities.BinaryWrite(nfile, BFILE_DRAWSPRINGSINDIPENDENTLY, DrawSpringsIndipendently)

		FileUtilities.BinaryWrite(nfile, BFILE_SHOWINTERFACEASSPRINGS, ShowInterfaceAsSprings)

		FileUtilities.BinaryWrite(nfile, BFILE_INTERFACETHICKNESS, InterfaceThickness)
		FileUtilities.BinaryWrite(nfile, BFILE_LIGHTEFFECTS, LightEffects)
		FileUtilities.BinaryWrite(nfile, BFILE_VIEWFOLLOWSCONSTRUCTIONPLANE, ViewFollowsConstructionPlane)
		FileUtilities.BinaryWrite(nfile, BFILE_TRANSPARENCY, Transparency)
		FileUtilities.BinaryWrite(nfile, BFILE_NODECLIP, NodeClip)
		FileUtilities.BinaryWrite(nfile, BFILE_NODECLIP_MIN, NodeClipMin)
		FileUtilities.BinaryWrite(nfile, BFILE_NODECLIP_MAX, NodeClipMax)
		FileUtilities.BinaryWrite(nfile, BFILE_FRAMECLIP, FrameClip)
		FileUtilities.BinaryWrite(nfile, BFILE_FRAMECLIP_MIN, FrameClipMin)
		FileUtilities.BinaryWrite(nfile, BFILE_FRAMECLIP_MAX, FrameClipMax)
		FileUtilities.BinaryWrite(nfile, BFILE_SHOWTEXTURES, ShowFloorTextures)
		FileUtilities.BinaryWrite(nfile, BFILE_SHOWNODERADIUS, ShowNodeRadius)
		FileUtilities.BinaryWrite(nfile, BFILE_NODERADIUS, NodeRadius)
		FileUtilities.BinaryWrite(nfile, BFILE_PLASTICHINGESRADIUS, PlasticHingesRadius)
		FileUtilities.BinaryWrite(nfile, BFILE_NODESONLYSELECTED, ShowNodesOnlySelected)
		FileUtilities.BinaryWrite(nfile, BFILE_SHOWAXES, ShowAxes)
		FileUtilities.BinaryWrite(nfile, BFILE_AXESONORIGIN, AxesOnOrigin)
		FileUtilities.BinaryWrite(nfile, BFILE_SHOWTRACECAPS, ShowTraceCaps)
		FileUtilities.BinaryWrite(nfile, BFILE_SHOWRENDERCONTOURS, ShowRenderContours)
		FileUtilities.BinaryWrite(nfile, BFILE_SHOWGROUND, ShowGround)
		FileUtilities.BinaryWrite(nfile, BFILE_GROUNDTYPE, GroundType)

		FileUtilities.BinaryWrite(nfile, BFILE_SKYCOLOR, SkyColor)
		FileUtilities.BinaryWrite(nfile, BFILE_APPLYMASONRYALPHA, ApplyMasonryAlpha)
		FileUtilities.BinaryWrite(nfile, BFILE_MASONRYALPHA, MasonryAlpha)
		FileUtilities.BinaryWrite(nfile, BFILE_SHOWNODESID, ShowNodesID)
		FileUtilities.BinaryWrite(nfile, BFILE_COLORINGCRITERION, ColoringCriterion)
		FileUtilities.BinaryWrite(nfile, BFILE_COLORPANELS, ColorPanels)
		FileUtilities.BinaryWrite(nfile, BFILE_COLORFLOORS, ColorFloors)
		FileUtilities.BinaryWrite(nfile, BFILE_COLORFRAMES, ColorFrames)
		' Uses the same tag as ShowAxes and is read back as ColorQuads only because it comes
		' second. Moving it above the ShowAxes write would swap the two values on load.
		FileUtilities.BinaryWrite(nfile, BFILE_COLORQUADS, ColorQuads)
		FileUtilities.BinaryWrite(nfile, BFILE_COLORVERTEXES, ColorVertexes)
		FileUtilities.BinaryWrite(nfile, BFILE_SHOWTEXT, ShowText)
		FileUtilities.BinaryWrite(nfile, BFILE_TEXT, Text)
		FileUtilities.BinaryWrite(nfile, BFILE_HIDDENWALLSINZOOM, IncludeHiddenWallsInZoom)
		FileUtilities.BinaryWrite(nfile, BFILE_DRAWAREALOADS, DrawAreaLoads)
		FileUtilities.BinaryWrite(nfile, BFILE_LOADSSCALE, LoadsScale)
		' With no analysis selected, no record is written. Loading that file then leaves
		' LoadAnalysisIndex untouched.
		If LoadAnalysis IsNot Nothing Then
			FileUtilities.BinaryWrite(nfile, BFILE_LOADANALYSIS, LoadAnalysis.Index)
		End If
		FileUtilities.BinaryWrite(nfile, BFILE_DrawNodes, DrawNodes)
		FileUtilities.BinaryWrite(nfile, BFILE_DrawPanels, DrawPanels)
		FileUtilities.BinaryWrite(nfile, BFILE_DrawFloors, DrawFloors)
		FileUtilities.BinaryWrite(nfile, BFILE_DrawQuads, DrawQuads)
		FileUtilities.BinaryWrite(nfile, BFILE_DrawVertexes, DrawVertexes)
		FileUtilities.BinaryWrite(nfile, BFILE_DrawFrames, DrawFrames)
		FileUtilities.BinaryWrite(nfile, BFILE_DrawRestraints, DrawRestraints)
		FileUtilities.BinaryWrite(nfile, BFILE_DrawTraces, DrawTraces)
		FileUtilities.BinaryWrite(nfile, BFILE_DrawHiddenTraces, DrawHiddenTraces)
		FileUtilities.BinaryWrite(nfile, BFILE_DrawNLinks, DrawNLinks)
		FileUtilities.BinaryWrite(nfile, BFILE_DrawInterfaces, DrawInterfaces)
		FileUtilities.BinaryWrite(nfile, BFILE_DrawCorners, DrawCorners)
		FileUtilities.BinaryWrite(nfile, BFILE_DrawVectorialDwgOnPanels, DrawVectorialDwgOnPanels)
		FileUtilities.BinaryWrite(nfile, BFILE_DrawVectorialDwgOnQuads, DrawVectorialDwgOnQuads)
		FileUtilities.BinaryWrite(nfile, BFILE_DrawVectorialDwgOnVertexes, DrawVectorialDwgOnVertexes)
		FileUtilities.BinaryWrite(nfile, BFILE_DrawWallPlane, DrawWallPlane)
		FileUtilities.BinaryWrite(nfile, BFILE_DrawEntireWalls, DrawEntireWalls)
		FileUtilities.BinaryWrite(nfile, BFILE_CalculateZOrderForWalls, CalculateZOrderForWalls)
		FileUtilities.BinaryWrite(nfile, BFILE_FacesOpacity, FacesOpacity)
		FileUtilities.BinaryWrite(nfile, BFILE_ShowOnlyTraces, ShowOnlyTraces)
		FileUtilities.BinaryWrite(nfile, BFILE_HiddenWallsAreTransparent, HiddenWallsAreTransparent)
		FileUtilities.BinaryWrite(nfile, BFILE_DEFREPORTSCALE, DefReportScale)
		FileUtilities.BinaryWrite(nfile, BFILE_SHOWATTACH, ShowAttach)

		' These four tags follow ShowAttach in the file. For distinct tags the reader does not
		' depend on record order, so their position can change freely.
		FileUtilities.BinaryWrite(nfile, BFILE_DRAWLINELOADS, DrawLineLoads)
		FileUtilities.BinaryWrite(nfile, BFILE_DRAWPOINTLOADS, DrawPointLoads)
		FileUtilities.BinaryWrite(nfile, BFILE_DRAWWINDLOADS, DrawWindLoads)
		FileUtilities.BinaryWrite(nfile, BFILE_DRAWTERRAINLOADS, DrawTerrainLoads)


		' Writes the marker that ends inSerialize's loop. Without it the reader would take the
		' bytes that follow as further record tags.
		FileUtilities.BDataFileBracketClose(nfile)


	End Sub


	''' <summary>
	''' Reads records until the end marker 253 and assigns each value to the field named by its
	''' code. It then checks the closing bytes and returns the byte that follows them. If a code
	''' appears twice, the last value read wins, except code 36, whose second record is ColorQuads.
	''' </summary>
	Public Function inSerialize(nfile As FileStream) As Byte

		' Runs before the first tag is read, mirroring the bracket that Serialize opens first.
		FileUtilities.BFileCheckAdd(nfile)

		Dim nc As Byte
		Dim ns As Single
		' Local, so it starts False on every call. The first tag-36 record of each load goes to
		' ShowAxes and any later one to ColorQuads. A file with only one such record therefore
		' sets ShowAxes and leaves ColorQuads unchanged.
		Dim ShowAxesRead As Boolean = False
		' Each pass reads one tag, then exactly one value of the type that tag implies. Reading
		' the wrong type would shift the stream, and every later tag would be misread.
		Do
			nc = BinRead.GetCode(nfile)
			Select Case nc
				Case BFILE_QUICKREGEN
					QuickRegen = BinRead.GetBoolean(nfile)
				Case BFILE_USEQUICKREGEN
					UseQuickRegen = BinRead.GetBoolean(nfile)
				Case BFILE_AXESLEN
					AxesSize = BinRead.GetSingle(nfile)
				Case BFILE_SHOWELEMENTTHICKNESS
					ShowElementThickness = BinRead.GetBoolean(nfile)
				Case BFILE_SHOWNODERADIUS
					ShowNodeRadius = BinRead.GetBoolean(nfile)
				Case BFILE_SHOWINTERFACETHICKNESS
					ShowInterfaceThickness = BinRead.GetBoolean(nfile)
				Case BFILE_RENDER
					Render = BinRead.GetBoolean(nfile)
				Case BFILE_DRAWSPRINGSINDIPENDENTLY
					DrawSpringsIndipendently = BinRead.GetBoolean(nfile)
				Case BFILE_SHOWINTERFACEASSPRINGS
					ShowInterfaceAsSprings = BinRead.GetBoolean(nfile)
				Case BFILE_INTERFACETHICKNESS
					InterfaceThickness = BinRead.GetSingle(nfile)
				Case BFILE_NODERADIUS
					NodeRadius = BinRead.GetSingle(nfile)
				Case BFILE_PLASTICHINGESRADIUS
					PlasticHingesRadius = BinRead.GetSingle(nfile)
				Case BFILE_LIGHTEFFECTS
					LightEffects = BinRead.GetBoolean(nfile)
				Case BFILE_VIEWFOLLOWSCONSTRUCTIONPLANE
					ViewFollowsConstructionPlane = BinRead.GetBoolean(nfile)
				Case BFILE_TRANSPARENCY
					Transparency = BinRead.GetBoolean(nfile)
					' The stored value is still read so that the stream stays aligned with the
					' next tag. It is then overwritten, so a load never turns transparency on.
					Transparency = False
				Case BFILE_NODECLIP
					' CType does not check the range: a stored 5 becomes a ClipType holding 5,
					' which matches neither None nor Z.
					NodeClip = CType(BinRead.GetInteger(nfile), ClipType)
				Case BFILE_NODECLIP_MIN
					NodeClipMin = BinRead.GetSingle(nfile)
				Case BFILE_NODECLIP_MAX
					NodeClipMax = BinRead.GetSingle(nfile)
				Case BFILE_FRAMECLIP
					FrameClip = CType(BinRead.GetInteger(nfile), ClipType)
				Case BFILE_FRAMECLIP_MIN
					FrameClipMin = BinRead.GetSingle(nfile)
				Case BFILE_FRAMECLIP_MAX
					FrameClipMax = BinRead.GetSingle(nfile)
				Case BFILE_SHOWTEXTURES
					ShowFloorTextures = BinRead.GetBoolean(nfile)
				Case BFILE_NODESONLYSELECTED
					' Read as a Single and turned into a flag by a nonzero test: 0 gives False,
					' while 1 or 0.5 gives True.
					ns = BinRead.GetSingle(nfile)
					ShowNodesOnlySelected = (ns <> 0)
				Case BFILE_SHOWAXES
					' ShowAxes and ColorQuads share code 36; Serialize writes ShowAxes first.
					If Not ShowAxesRead Then
						ShowAxes = BinRead.GetBoolean(nfile)
						ShowAxesRead = True
					Else
						ColorQuads = BinRead.GetBoolean(nfile)
					End If
				Case BFILE_AXESONORIGIN
					' Same nonzero test as ShowNodesOnlySelected: a stored -1 sets AxesOnOrigin to
					' True.
					ns = BinRead.GetSingle(nfile)
					AxesOnOrigin = (ns <> 0)
				Case BFILE_SHOWTRACECAPS
					ShowTraceCaps = BinRead.GetBoolean(nfile)

				Case BFILE_SHOWRENDERCONTOURS
					ShowRenderContours = BinRead.GetBoolean(nfile)
				Case BFILE_SHOWGROUND
					ShowGround = BinRead.GetBoolean(nfile)

				Case BFILE_GROUNDTYPE
					GroundType = CType(BinRead.GetInteger(nfile), GroundTypeEnum)

				Case BFILE_SKYCOLOR
					SkyColor = BinRead.GetColor(nfile)
				Case BFILE_APPLYMASONRYALPHA
					ApplyMasonryAlpha = BinRead.GetBoolean(nfile)
				Case BFILE_MASONRYALPHA
					' MasonryAlpha, like FacesOpacity further down, is taken exactly as stored,
					' with no clamping to any range.
					MasonryAlpha = BinRead.GetInteger(nfile)
				Case BFILE_SHOWNODESID
					ShowNodesID = CType(BinRead.GetInteger(nfile), ShowNodesIDEnum)
				Case BFILE_COLORINGCRITERION
					' Cast without validation like the other enum fields, so an integer with no
					' member passes straight into ColoringCriterion.
					ColoringCriterion = CType(BinRead.GetInteger(nfile), ColoringCriterionEnum)
				Case BFILE_COLORPANELS
					ColorPanels = BinRead.GetBoolean(nfile)

				Case BFILE_COLORFLOORS
					ColorFloors = BinRead.GetBoolean(nfile)
				Case BFILE_COLORFRAMES
					ColorFrames = BinRead.GetBoolean(nfile)
				Case BFILE_COLORVERTEXES
					ColorVertexes = BinRead.GetBoolean(nfile)
				Case BFILE_SHOWTEXT
					ShowText = BinRead.GetBoolean(nfile)
				Case BFILE_TEXT
					Text = BinRead.GetString(nfile, False)
				Case BFILE_HIDDENWALLSINZOOM
					IncludeHiddenWallsInZoom = BinRead.GetBoolean(nfile)
				Case BFILE_DRAWAREALOADS
					DrawAreaLoads = BinRead.GetBoolean(nfile)
				Case BFILE_DRAWLINELOADS
					DrawLineLoads = BinRead.GetBoolean(nfile)
				Case BFILE_DRAWPOINTLOADS
					DrawPointLoads = BinRead.GetBoolean(nfile)
				Case BFILE_DRAWWINDLOADS
					DrawWindLoads = BinRead.GetBoolean(nfile)
				Case BFILE_DRAWTERRAINLOADS
					DrawTerrainLoads = BinRead.GetBoolean(nfile)
				Case BFILE_LOADSSCALE
					LoadsScale = BinRead.GetSingle(nfile)
				Case BFILE_LOADANALYSIS
					' Only the index is restored. LoadAnalysis itself is not assigned here, so it
					' keeps whatever object the instance held before the load.
					LoadAnalysisIndex = BinRead.GetInteger(nfile)
				Case BFILE_DEFREPORTSCALE
					DefReportScale = BinRead.GetSingle(nfile)
				Case BFILE_DrawNodes
					DrawNodes = BinRead.GetBoolean(nfile)
				Case BFILE_DrawPanels
					DrawPanels = BinRead.GetBoolean(nfile)
				Case BFILE_DrawFloors
					DrawFloors = BinRead.GetBoolean(nfile)
				Case BFILE_DrawQuads
					DrawQuads = BinRead.GetBoolean(nfile)
				Case BFILE_DrawVertexes
					DrawVertexes = BinRead.GetBoolean(nfile)
				Case BFILE_DrawFrames
					DrawFrames = BinRead.GetBoolean(nfile)
				Case BFILE_DrawRestraints
					DrawRestraints = BinRead.GetBoolean(nfile)
				Case BFILE_DrawTraces
					DrawTraces = BinRead.GetBoolean(nfile)
				Case BFILE_DrawHiddenTraces
					DrawHiddenTraces = BinRead.GetBoolean(nfile)
				Case BFILE_DrawNLinks
					DrawNLinks = BinRead.GetBoolean(nfile)
				Case BFILE_DrawInterfaces
					DrawInterfaces = BinRead.GetBoolean(nfile)
				Case BFILE_DrawCorners
					DrawCorners = BinRead.GetBoolean(nfile)
				Case BFILE_DrawVectorialDwgOnPanels
					DrawVectorialDwgOnPanels = BinRead.GetBoolean(nfile)
				Case BFILE_DrawVectorialDwgOnQuads
					DrawVectorialDwgOnQuads = BinRead.GetBoolean(nfile)
				Case BFILE_DrawVectorialDwgOnVertexes
					DrawVectorialDwgOnVertexes = BinRead.GetBoolean(nfile)
				Case BFILE_DrawWallPlane
					DrawWallPlane = BinRead.GetBoolean(nfile)
				Case BFILE_DrawEntireWalls
					DrawEntireWalls = BinRead.GetBoolean(nfile)
				Case BFILE_CalculateZOrderForWalls
					CalculateZOrderForWalls = BinRead.GetBoolean(nfile)

				Case BFILE_FacesOpacity
					FacesOpacity = BinRead.GetInteger(nfile)
				Case BFILE_ShowOnlyTraces
					ShowOnlyTraces = BinRead.GetBoolean(nfile)
				Case BFILE_HiddenWallsAreTransparent
					HiddenWallsAreTransparent = BinRead.GetBoolean(nfile)
				Case BFILE_SHOWATTACH
					ShowAttach = BinRead.GetBoolean(nfile)

				' The marker written by BDataFileBracketClose ends the loop, and it is the only
				' normal way out of it.
				Case FileUtilities.BDATAFILE_BRACKET_CLOSE
					Exit Do

				Case Else
					' Any tag with no Case here, for example 57, raises run-time error 200 and
					' aborts the load. The loop cannot learn an unknown value's type to skip it.
					' Fields assigned from earlier records keep their new values.
					Error 200

			End Select
		Loop

		' The byte right after the close tag is read and dropped without a check. The byte after
		' it must equal BDATAFILE_START_BLOCK, or error 200 is raised.
		BinRead.GetCode(nfile)
		If BinRead.GetCode(nfile) <> FileUtilities.BDATAFILE_START_BLOCK Then Error 200
		' The returned byte has already been consumed from the stream, so the caller must act on
		' this value rather than read the tag again.
		Return BinRead.GetCode(nfile)

	End Function

End Class
