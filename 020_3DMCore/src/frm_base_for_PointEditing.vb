' Base form with an overridable DoPointsProcessing hook that does nothing by default.
Option Strict Off
Option Explicit On
Public Class frm_base_for_PointEditing
  Inherits ThemeManagementUI.FormBase

  Public Overridable Sub DoPointsProcessing()
  End Sub
End Class
