' The job tests (tests/3DMacroUI.Tests) drive the main window through its own menu items and
' buttons, which are Friend fields of the forms.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("3DMacroUI.Tests")>
