''' <summary>
''' Analysis type codes: the values Analysis.type() returns (static 1, dynamic 2, modes 4, static
''' unit 10, dynamic unit 11, modal unit 12; the model file reads the analysis list by them) and
''' the kind AnStep.AnType holds: 0 when no analysis is shown, 3 for the generalised displacement
''' response (Model.GdlResponse), which has no Analysis object.
''' </summary>
Public Enum AnalysisType
    NullAnalysis = 0
    None = 0
    StaticAnalysis = 1
    static_pushover = 1
    Static_NL = 1
    Dynamic = 2
    Pushover = 3
    GDL = 3
    Rgdl = 3
    GeneralDiagram = 3
    Modes = 4
    AUStatic = 10
    combined = 10
    AUDynamic = 11
    Modal = 12
End Enum
