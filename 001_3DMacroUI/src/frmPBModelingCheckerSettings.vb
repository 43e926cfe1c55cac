Namespace Global._3DMCore

    ''' <summary>
    ''' The settings of the plan editor's modelling checker (model.TDBModelingChecker): which checks
    ''' run and their tolerances, edited in a property grid; the checker keeps them.
    ''' </summary>
    Public Class frmPBModelingCheckerSettings
        Inherits ThemeManagementUI.FormBase

        Private ReadOnly PropertyGrid1 As New PropertyGrid With {.Dock = DockStyle.Fill, .ToolbarVisible = False}

        Public Sub New()
            Controls.Add(PropertyGrid1)
            ClientSize = New Size(360, 400)
            StartPosition = FormStartPosition.CenterParent
        End Sub

        Public Sub Prepare(ByVal m As Model)
            PropertyGrid1.SelectedObject = New Settings(m.TDBModelingChecker)
        End Sub

        ''' <summary>
        ''' The checker's switches and tolerances as properties the grid can show.
        ''' </summary>
        Private Class Settings
            Private ReadOnly c As TDBModelingChecker
            Public Sub New(ByVal c_ As TDBModelingChecker)
                c = c_
            End Sub
            Public Property CheckPlanLineVertexProximity As Boolean
                Get
                    Return c.CheckPlanLineVertexProximity
                End Get
                Set(value As Boolean)
                    c.CheckPlanLineVertexProximity = value
                End Set
            End Property
            Public Property TolPlanLineProximity As Single
                Get
                    Return c.TolPlanLineProximity
                End Get
                Set(value As Single)
                    c.TolPlanLineProximity = value
                End Set
            End Property
            Public Property CheckFloorVertexSnap As Boolean
                Get
                    Return c.CheckFloorVertexSnap
                End Get
                Set(value As Boolean)
                    c.CheckFloorVertexSnap = value
                End Set
            End Property
            Public Property TolFloorVertexSnap As Single
                Get
                    Return c.TolFloorVertexSnap
                End Get
                Set(value As Single)
                    c.TolFloorVertexSnap = value
                End Set
            End Property
            Public Property CheckRegionAlmostAligned As Boolean
                Get
                    Return c.CheckRegionAlmostAligned
                End Get
                Set(value As Boolean)
                    c.CheckRegionAlmostAligned = value
                End Set
            End Property
            Public Property TolRegionAlignment As Single
                Get
                    Return c.TolRegionAlignment
                End Get
                Set(value As Single)
                    c.TolRegionAlignment = value
                End Set
            End Property
            Public Property CheckOpeningOnBorder As Boolean
                Get
                    Return c.CheckOpeningOnBorder
                End Get
                Set(value As Boolean)
                    c.CheckOpeningOnBorder = value
                End Set
            End Property
            Public Property TolOpeningOnBorder As Single
                Get
                    Return c.TolOpeningOnBorder
                End Get
                Set(value As Single)
                    c.TolOpeningOnBorder = value
                End Set
            End Property
            Public Property CheckOpeningAlmostAligned As Boolean
                Get
                    Return c.CheckOpeningAlmostAligned
                End Get
                Set(value As Boolean)
                    c.CheckOpeningAlmostAligned = value
                End Set
            End Property
            Public Property TolOpeningAlignment As Single
                Get
                    Return c.TolOpeningAlignment
                End Get
                Set(value As Single)
                    c.TolOpeningAlignment = value
                End Set
            End Property
            Public Property CheckFrameAlmostAligned As Boolean
                Get
                    Return c.CheckFrameAlmostAligned
                End Get
                Set(value As Boolean)
                    c.CheckFrameAlmostAligned = value
                End Set
            End Property
            Public Property TolFrameAlignment As Single
                Get
                    Return c.TolFrameAlignment
                End Get
                Set(value As Single)
                    c.TolFrameAlignment = value
                End Set
            End Property
        End Class
    End Class

    ''' <summary>
    ''' The plan editor's calculator: an arithmetic expression (+ - * / and brackets, decimal point)
    ''' and its value.
    ''' </summary>
    Public Class frmCalculator
        Inherits ThemeManagementUI.FormBase

        Friend WithEvents TextBox1 As New TextBox With {.Dock = DockStyle.Top}
        Friend ReadOnly Label1 As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleRight}

        Public Sub New()
            Controls.AddRange(New Control() {Label1, TextBox1})
            ClientSize = New Size(260, 60)
            StartPosition = FormStartPosition.CenterParent
        End Sub

        Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
            Try
                Label1.Text = Convert.ToDouble(New System.Data.DataTable().Compute(TextBox1.Text, Nothing), Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
            Catch ex As Exception
                Label1.Text = ""
            End Try
        End Sub
    End Class

End Namespace
