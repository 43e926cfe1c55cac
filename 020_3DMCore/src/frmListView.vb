Imports System.Windows.Forms
Imports BelleLio
Public Class frmListView
    Inherits ThemeManagementUI.FormBase

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Sets the caption and the header of the single column that the designer creates.
    ''' </summary>
    Public Sub Sett(ByVal title As String, ByVal column As String)
        Me.Text = title
        Me.ListView1.Columns(0).Text = column
    End Sub

End Class
