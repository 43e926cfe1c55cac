/*
 * Gives every report table a fixed integer identity: None at 0, then the chapter tables, the Input
 * and Output runs, a block of Geo-suffixed tables, and the push set tables at the end. Callers
 * pick or store a table by that single value.
 */
namespace ReportLibrary {
    /// <summary>
    /// Values are explicit and run without gaps from 0 to 137. A stored or cast number keeps its
    /// meaning only while existing values stay unchanged, so new members go after 137.
    /// </summary>
    public enum ReportTableEnum {
        
        /// <summary>
        /// None is 0, so default(ReportTableEnum), an unset field and a zeroed array element all
        /// read as None rather than as a real table.
        /// </summary>
        None = 0,
        
        GeneralReport = 1,
        
        Index = 2,
        
        /// <summary>
        /// Ch1 to Ch14 hold 3 to 16, so Ch n is n plus 2; for example, Ch5 is 7, and a loop from 3
        /// to 16 visits all fourteen in order.
        /// </summary>
        Ch1 = 3,
        
        Ch2 = 4,
        
        Ch3 = 5,
        
        Ch4 = 6,
        
        Ch5 = 7,
        
        Ch6 = 8,
        
        Ch7 = 9,
        
        Ch8 = 10,
        
        Ch9 = 11,
        
        Ch10 = 12,
        
        Ch11 = 13,
        
        Ch12 = 14,
        
        Ch13 = 15,
        
        Ch14 = 16,
        
        /// <summary>
        /// Input here is 17 while ReportTypeEnum.Input is 0, so a numeric cast between the two
        /// enums does not keep the name: casting ReportTypeEnum.Output (1) gives GeneralReport.
        /// </summary>
        Input = 17,
        
        /// <summary>
        /// ToString and Enum.Parse go by the exact spelling and case, so INDEXIN parses only as
        /// written unless ignoreCase is passed, and renaming any member breaks values kept as text.
        /// </summary>
        INDEXIN = 18,
        
        GEOMETRIA = 19,
        
        Level = 20,
        
        Node = 21,
        
        Walls = 22,
        
        MATERIALI = 23,
        
        Oldmasonry = 24,
        
        Newmasonry = 25,
        
        MasonrySettings = 26,
        
        Concrete = 27,
        
        SteelFrame = 28,
        
        SteellBar = 29,
        
        UserMaterial = 30,
        
        TIPOLOGIE = 31,
        
        MasonryTemplate = 32,
        
        RCWallTemplate = 33,
        
        BeamSectionTemplateGeneral = 34,
        
        BeamSectionTemplateDimension = 35,
        
        BeamSectionTemplateSettings = 36,
        
        BeamSectionTemplateReinforce = 37,
        
        BeamTemplate = 38,
        
        FoundationTemplate = 39,
        
        FloorSectionTemplate = 40,
        
        FloorTemplate = 41,
        
        CamTemplate = 42,
        
        FiberTemplate = 43,
        
        DalteRenTemplate = 44,
        
        DalteRenTemplateAdv = 45,
        
        ReinforcedMasonryTemplate = 46,
        
        ArmoxTemplate = 47,
        
        ReinfNodiToCheckTemplate = 48,
        
        ELEMENTI = 49,
        
        Panels = 50,
        
        ReinforcedPanelsSettings = 51,
        
        Bodies = 52,
        
        LoadPanels = 53,
        
        Frames = 54,
        
        Foundations = 55,
        
        Floors = 56,
        
        NodeToCheck = 57,
        
        ElementGroups = 58,
        
        CARICHI = 59,
        
        Arealoads = 60,
        
        LineLoads = 61,
        
        PointLoads = 62,
        
        ANALISI = 63,
        
        ModelJoint = 64,
        
        LoadCombinations = 65,
        
        NonSeismicAnalysis = 66,
        
        SeismicAnalysis = 67,
        
        MECCANISMI = 68,
        
        Outofplane = 69,
        
        /// <summary>
        /// Output is 70, and the names from here to SLVChecks at 98 are contiguous, so the check 70
        /// &lt;= v &lt;= 98 covers exactly this run.
        /// </summary>
        Output = 70,
        
        INDEXOUT = 71,
        
        PANNELLI = 72,
        
        DispPanelNodes = 73,
        
        StressAndStrainPanelEdges = 74,
        
        OnPlaneBehaviourPanels = 75,
        
        SETTI = 76,
        
        DispRCWallNodes = 77,
        
        StressAndStrainRCWallEdges = 78,
        
        OnPlaneBehaviourRCWalls = 79,
        
        SOLAI = 80,
        
        DispAndForceDeformableFloor = 81,
        
        DispAndForceRigidFloor = 82,
        
        ASTE = 83,
        
        DispAndForceNodeBeams = 84,
        
        ShearChecks = 85,
        
        PlasticHinges = 86,
        
        NodeChecks = 87,
        
        FONDAZIONI = 88,
        
        DispAndForceNodeFoundations = 89,
        
        SCARICHI = 90,
        
        DischargesConstraints = 91,
        
        VERIFICHE = 92,
        
        ShearChecksInPlane = 93,
        
        BucklingChecksInPlane = 94,
        
        BucklingChecksOutOfPlane = 95,
        
        OutOfPlaneChecks = 96,
        
        SLDChecks = 97,
        
        SLVChecks = 98,
        
        /// <summary>
        /// GeneralReportGeo (99) and IndexGeo (100) sit 98 above GeneralReport (1) and Index (2).
        /// </summary>
        GeneralReportGeo = 99,
        
        IndexGeo = 100,
        
        /// <summary>
        /// The same offset of 98 maps Ch n to Ch n Geo for n from 1 to 11, so Ch3 (5) plus 98 gives
        /// Ch3Geo (103); Ch12 plus 98 is 112, which is TabGeo, not a chapter.
        /// </summary>
        Ch1Geo = 101,
        
        Ch2Geo = 102,
        
        Ch3Geo = 103,
        
        Ch4Geo = 104,
        
        Ch5Geo = 105,
        
        Ch6Geo = 106,
        
        Ch7Geo = 107,
        
        Ch8Geo = 108,
        
        Ch9Geo = 109,
        
        Ch10Geo = 110,
        
        Ch11Geo = 111,
        
        TabGeo = 112,
        
        InputGeo = 113,
        
        Litotipi = 114,
        
        Stratigrafie = 115,
        
        FondazioniGeo = 116,
        
        OutpGeo = 117,
        
        Sollecitazioni = 118,
        
        LimitSLUA = 119,
        
        CorrectSLUA = 120,
        
        Scorrimento = 121,
        
        CedGranaGrossa = 122,
        
        CedGranaFine = 123,
        
        CedGranaFineCons = 124,
        
        CedGranaFineEnd = 125,
        
        Envelop = 126,
        
        DischargesConstraintsEnv = 127,
        
        BucklingChecksOutOfPlaneEnv = 128,
        
        CapcityDominium = 129,
        
        ReactionCalculations = 130,

        /// <summary>
        /// The push set tables the pushover forms of PushsetUI (009) ask for: frmPOvr (model points,
        /// push set, vulnerability) and frmPOvr18 (results, display settings, MPF image or CAD,
        /// curve image). No chapter of this library writes them yet.
        /// </summary>
        ModelPointTable = 131,

        PushSetTable = 132,

        VulnerabilityTable = 133,

        PushsetResults = 134,

        PushsetDisplaySettings = 135,

        PushsetMPFImageOrCAD = 136,

        /// <summary>
        /// PushsetCurveImage at 137 is the highest value, so Enum.GetValues returns 138 members and
        /// an array indexed by the cast value needs length 138; Enum.IsDefined is false for 138 and
        /// for any negative number.
        /// </summary>
        PushsetCurveImage = 137,
    }
}
