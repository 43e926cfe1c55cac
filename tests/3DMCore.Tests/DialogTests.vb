Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports _3DMCore

Public Class DialogTests

    ' The designer's controls of a form, as the user reaches them.
    Private Function Ctl(Of T)(f As Form, name As String) As T
        Return CType(f.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f), T)
    End Function

    ' What frmPointLoadDirection reads of its wall (late bound): the model, the selected point loads,
    ' and SetModified.
    Public Class WallWithSelectedLoads
        Public model As Model
        Public SelectedPointLoads As New List(Of TDBPointLoad)
        Public Sub SetModified(a As Boolean, b As Boolean)
        End Sub
    End Class

    ' A perpendicular point load (0, 0, 1) whose dialog is switched to in-plane, which clears z, and
    ' then confirmed with all three fields zero: the load keeps its direction instead of taking the
    ' zero vector.
    <Fact>
    Public Sub APointLoadKeepsItsDirectionWhenTheDialogHoldsNone()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim pl As New TDBPointLoad(m) With {.Dir = New BaseLyr.Vector3F(0, 0, 1)}
            Dim w As New WallWithSelectedLoads With {.model = m}
            w.SelectedPointLoads.Add(pl)
            Using d As New frmPointLoadDirection
                d.Prepare(w)
                d.Show()
                Ctl(Of RadioButton)(d, "RadioButton1").Checked = True
                Assert.Equal(0.0F, Ctl(Of UnitsControl)(d, "UnitsControl3").GetValue(0))
                Ctl(Of Button)(d, "Button1").PerformClick()
                Assert.Equal(0.0F, pl.Dir.x)
                Assert.Equal(0.0F, pl.Dir.y)
                Assert.Equal(1.0F, pl.Dir.z)
            End Using
        End Using
    End Sub

    ' The work path dialog as a model opens with a base path and one numbered result folder (check
    ' column hidden): the user selects the numbered row and presses Ok, and the model reads from it.
    <Fact>
    Public Sub OkTakesTheSelectedWorkPath()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Using d As New frmWorkPath
                Assert.True(d.Prepare(m, New List(Of String) From {"C:\casa\Risultati di casa\", "C:\casa\Risultati di casa_01"}))
                d.Show()
                Dim grid As DataGridView = Ctl(Of DataGridView)(d, "DataGridView1")
                grid.CurrentCell = grid(0, 1)
                Ctl(Of Button)(d, "Button1").PerformClick()
                Assert.Equal("_01", m.CurrentWorkPath)
            End Using
        End Using
    End Sub

End Class
