' Declares the frmPlanLineWall class, which has no members here.
Imports BaseLyr
Imports ThemeManagementUI

Public Class frmPlanLineWall

End Class
