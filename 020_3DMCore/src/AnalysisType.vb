''' <summary>
''' Analysis type codes, the Model.an* constants under enum names: the values Analysis.type()
''' returns (the model file reads the analysis list by them) and the kind AnStep.AnType holds:
''' NullAnalysis (anInitial) when no analysis is shown, GDL (anGdl) for the generalised
''' displacement response (Model.GdlResponse), which has no Analysis object. The modal unit
''' (AUModal), with no Model constant, is 12.
''' </summary>
Public Enum AnalysisType
    NullAnalysis = Model.anInitial
    None = Model.anInitial
    StaticAnalysis = Model.anStatic
    static_pushover = Model.anStatic
    Static_NL = Model.anStatic
    Dynamic = Model.anDynamic
    Pushover = Model.anGdl
    GDL = Model.anGdl
    Rgdl = Model.anGdl
    GeneralDiagram = Model.anGdl
    Modes = Model.anModes
    AUStatic = Model.anUserPushover
    combined = Model.anUserPushover
    AUDynamic = Model.anUserDynamic
    Modal = 12
End Enum
