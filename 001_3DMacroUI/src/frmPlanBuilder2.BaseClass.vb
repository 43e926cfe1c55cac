Imports TVComponent
Imports _3DMGeometrieCollection
Imports CDE.Localization.Spreadsheet
Imports System.Windows.Forms
Imports System.Math
Imports System.Data.SqlClient
Imports PushsetUI

Partial Public Class frmPlanBuilder2
    Inherits ThemeManagementUI.FormBase
End Class
