' Declares the designer-generated part of a form that derives from ThemeManagementUI.FormBase,
' holding the designer's component container and one more private field.
Imports _3DMCore
Imports Res3dm
Imports lang3dm

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDettaglioVerificaGeoA
    Inherits ThemeManagementUI.FormBase

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private rA As _3DMGeoCore.ReportSLUgeoA

End Class
