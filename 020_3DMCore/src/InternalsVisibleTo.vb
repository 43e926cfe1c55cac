' The parts above 020 that use its Friend UserInfo and VersionManagement (the licence and version
' checks of the pushover forms) reach them through these attributes.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("PushsetUI")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("ModelManagement")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("3DMacro")>
