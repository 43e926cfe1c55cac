''' <summary>
''' Lists the solver libraries found beside the executable so one can be picked. Prepare searches
''' only the top level of the startup folder for files matching 3dmsolver*.dll. It adds one row per
''' file, showing the file name and creation time.
''' </summary>
Public Class frmSelectSolver
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitDictionary()
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub
    Private Sub InitDictionary()
        Me.ColumnHeader1.Text = lang3dm.Language.GetFromDictionary("frmSelectSolver", "ColumnHeader1", "Text", "Controls")
        Me.ColumnHeader2.Text = lang3dm.Language.GetFromDictionary("frmSelectSolver", "ColumnHeader2", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmSelectSolver", "Text", "Text", "Controls")
    End Sub

    Public Sub Prepare()
        Dim Path As String = System.Windows.Forms.Application.StartupPath
        Dim FN As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        FN = My.Computer.FileSystem.GetFiles(Path, FileIO.SearchOption.SearchTopLevelOnly, "3dmsolver*.dll")
        Dim LVI As ListViewItem
        For Each FN1 As String In FN
            LVI = New ListViewItem(BaseLyr.UtilBase.FileNameOnly(FN1))
            LVI.SubItems.Add(My.Computer.FileSystem.GetFileInfo(FN1).CreationTime.ToString)
            ' The row text is only the file name, so the full path is kept in Tag for use once a
            ' row is chosen.
            LVI.Tag = FN1
            Me.ListView1.Items.Add(LVI)
        Next
        Me.ListView1.Columns(0).Width = -2
        Me.ListView1.Columns(1).Width = -2
    End Sub


    Private Sub ListView1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListView1.MouseDoubleClick

    End Sub
End Class
