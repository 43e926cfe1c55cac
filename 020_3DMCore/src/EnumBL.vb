''' <summary>
''' Enumerations of the binary model file.
''' </summary>
Public NotInheritable Class EnumBL

    ''' <summary>
    ''' Section codes of the .tdm model file, written after 255 by FileUtilities.BDataFileStartBlock
    ''' (ModelSerializer.Serialize) and read back by the Select Case of ModelSerializer.inSerialize:
    ''' each value is the code of the case that reads that section, so a value can't change
    ''' without making saved models unreadable. BSerialTag opens the file with the general data;
    ''' BSerialPreviewImage (12) ends the sections, and the preview image follows it.
    ''' </summary>
    Public Enum BDataTag As Byte
        BSerialNodes = 1
        BSerialSections = 3
        BSerialWalls = 4
        BSerialTag = 11
        BSerialPreviewImage = 12
        BSerialLCombos = 15
        BSerialAnalysisList = 16
        BSerialRecorderList = 17
        BSerialElementGroups = 18
        BSerialViewOptions = 21
        BSerialUICurrentView = 22
        BSerialSavedViews = 24
        BSerialUserAnalysisStaticList = 30
        BSerialMasonryMaterial = 41
        BSerialMasonryWallTemplatesList = 42
        BSerialFrameTemplatesList = 43
        BSerialFloorTemplatesList = 45
        BSerialFloorLoadsSets = 46
        BSerialAccLeyes = 47
        BSerialFloorSections = 48
        BSerialLoadSpan = 49
        BSerialSteelMaterial = 80
        BSerialConcreteMAterial = 81
        BSerialFULinear = 82
        BSerialFUElastoPlastic = 83
        BSerialMRLinear = 84
        BSerialMRElastoPlastic = 85
        BSerialAccelerograph = 86
        BSerialNLinkTemplatesList = 87
        BSerialPBRefPoint = 88
        BSerialPBGuideline = 89
        BSerialWBRefPoint = 90
        BSerialWBGuideline = 91
        BSerialLoads = 92
        BSerialCornerStones = 93
        BSerialXGuides = 94
        BSerialYGuides = 95
        BSerialComputationalNodes = 96
        BSerialTraceCaps = 97
        BSerialTabOutput = 100
        BSerialComputationalCornerStones = 101
        BSerialCAMStripesList = 102
        BSerialPlanPoints = 103
        BSerialCBAggregates = 104
        BSerialFoundationTemplatesList = 105
        BSerialPushsetInfo = 106
        BSerialRCWallTemplatesList = 107
        BSerialComponentByWall = 108
        BSerialFrameIndex = 109
        BSerialFrameChecker = 110
        BSerialFrameEnvelopeChecker = 111
        BSerialStrips = 113
        BSerialSurfaceKinemCheckerWallIndex = 115
        BSerialSurfaceKinemChecker = 116
        BSerialUserAnalysisDynamicList = 120
        BSerialPilasters = 121
        BSerialReinforcementSchemes = 128
        BSerialPointFoundation = 129
        BSerialLoadPoint = 130
        BSerialFibersList = 131
        BSerialSurfaceOOPStressCheckerWallIndex = 132
        BSerialOOPStressCheckerScheme = 133
        BSerialWindSettings = 134
        BSerialChecker = 135
        BSerialTerrainThrustTemplatesList = 136
        BSerialSeismicSheet = 137
        BSerialShearChecksOptions = 138
        BSerialThirdPartyModels = 139
        BSerialUserAnalysisModalItem = 140
        BSerialPlanIntersections = 141
        BSerialReinforcementNodesList = 142
        BSerialFrameCheckNodes = 143
    End Enum

End Class
