Partial Public Class frmDetailsOnCAMTemplates

    ''' <summary>
    ''' Digits FormatStd keeps when the derived diagonal spacing (CalcDdensity) is rounded before
    ''' it is shown: the same 6 significant digits UnitsControl73.Assign then displays.
    ''' </summary>
    Public Enum TypeROUNDEV
        round_per_element = 6
    End Enum

    ''' <summary>
    ''' Menu item whose Enabled state Prepare hands to the theme as "skip the
    ''' DataGridViews"; it is never enabled, so the grids are themed too.
    ''' </summary>
    Private ReadOnly SkipDataGridViewsItem As New ToolStripMenuItem() With {.Enabled = False}

    ''' <summary>
    ''' Handed to the theme as "skip the ListViews"; left False, so the lists are themed too.
    ''' </summary>
    Private SkipListViews As Boolean = False

End Class
