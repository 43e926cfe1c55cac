' Prepares a settings form for a model's seismic sheet. It fills a set of grids with row labels,
' locks and grays the cells that must not be edited, and then hands off to a chain of PrepareTab
' methods. Prepare must run before the form is used. It makes sure the model has a SeismicSheet,
' keeps references to the model and the sheet in fields, and rebuilds its hidden calendar control.
' Because every grid is cleared before rows are added, Prepare can be called again on the same
' form and it rebuilds the same layout instead of appending to it.
Imports lang3dm

Partial Public Class frmSettingSeismicSheet
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Set by Prepare to the model's SeismicSheet after a missing one has been created, so it is
    ''' not Nothing once Prepare has run.
    ''' </summary>
    Private ss As SeismicSheet
    ''' <summary>
    ''' Prepare sets all five flags to True, each just before filling its grid: data1first for
    ''' DataGridView1, data4first for DataGridView2, data5first for DataGridView3, data2first for
    ''' DataGridView6 and data3first for DataGridView7. The numbers in the names do not match the
    ''' grid numbers.
    ''' </summary>
    Private data1first, data2first, data3first, data4first, data5first As Boolean
    Private a, b, c As String
    ''' <summary>
    ''' Stored by Prepare from its argument, so later calls can reach the model without being passed
    ''' it.
    ''' </summary>
    Private model As Model

    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripLabel4 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents DataGridView3 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView5 As System.Windows.Forms.DataGridView

    ''' <summary>
    ''' Expects the grids to already have their columns. For example, DataGridView2 needs at least
    ''' six columns, because Item(5, row) is addressed.
    ''' </summary>
    Public Sub Prepare(ByVal m As Model)
        ' Runs before any label below is read through Language.GetFromDictionary.
        InitDictionary()
        model = m
        ' Creates the sheet only when the model has none, so an existing sheet and its contents
        ' are kept.
        If m.SeismicSheet Is Nothing Then
            m.SeismicSheet = New SeismicSheet
        End If
        ss = m.SeismicSheet

        ' Removes and disposes the calendar from an earlier call, so repeated Prepare calls leave
        ' only one calendar in Controls.
        If cal IsNot Nothing Then
            Me.Controls.Remove(cal)
            cal.Dispose()
        End If
        ' A fresh calendar is added but starts hidden.
        cal = New MonthCalendar
        Me.Controls.Add(cal)
        cal.Visible = False

        ' Shows the name of the regulation found in RegulationCollection under the model's
        ' CurrentRegulation.
        ToolStripLabel4.Text = m.Regulations.RegulationCollection(m.CurrentRegulation).GetName()

        'Identificazione_strutturale
        data1first = True
        ' Clearing first keeps the count at exactly 12 on a second call, not 24. Row i gets the
        ' message numbered i + 1, so row 0 gets Msg001 and row 11 gets Msg012.
        DataGridView1.Rows.Clear()
        DataGridView1.Rows.Add(12)

        DataGridView1.Item(0, 0).Value = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg001")
        DataGridView1.Item(0, 1).Value = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg002")
        DataGridView1.Item(0, 2).Value = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg003")
        DataGridView1.Item(0, 3).Value = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg004")
        DataGridView1.Item(0, 4).Value = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg005")
        DataGridView1.Item(0, 5).Value = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg006")
        DataGridView1.Item(0, 6).Value = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg007")
        DataGridView1.Item(0, 7).Value = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg008")
        DataGridView1.Item(0, 8).Value = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg009")
        DataGridView1.Item(0, 9).Value = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg010")
        DataGridView1.Item(0, 10).Value = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg011")
        DataGridView1.Item(0, 11).Value = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg012")

        'Vulnerabilita_problemi
        data4first = True
        ' Five rows labelled Msg013 to Msg017, continuing the numbering from DataGridView1.
        DataGridView2.Rows.Clear()
        DataGridView2.Rows.Add(5)

        DataGridView2.Item(0, 0).Value = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg013")
        DataGridView2.Item(0, 1).Value = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg014")
        DataGridView2.Item(0, 2).Value = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg015")
        DataGridView2.Item(0, 3).Value = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg016")
        DataGridView2.Item(0, 4).Value = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg017")

        ' Columns 3 to 5 are locked in rows 0 and 2 only. These steps come after Rows.Add, because
        ' the rows must exist before their cells can be set.
        DataGridView2.Item(3, 0).ReadOnly = True
        DataGridView2.Item(4, 0).ReadOnly = True
        DataGridView2.Item(5, 0).ReadOnly = True
        DataGridView2.Item(3, 2).ReadOnly = True
        DataGridView2.Item(4, 2).ReadOnly = True
        DataGridView2.Item(5, 2).ReadOnly = True

        ' The gray back color marks the same six cells that were just made read-only, so the user
        ' can see which cells cannot be edited.
        DataGridView2.Item(3, 0).Style.BackColor = System.Drawing.Color.Gray
        DataGridView2.Item(4, 0).Style.BackColor = System.Drawing.Color.Gray
        DataGridView2.Item(5, 0).Style.BackColor = System.Drawing.Color.Gray
        DataGridView2.Item(3, 2).Style.BackColor = System.Drawing.Color.Gray
        DataGridView2.Item(4, 2).Style.BackColor = System.Drawing.Color.Gray
        DataGridView2.Item(5, 2).Style.BackColor = System.Drawing.Color.Gray

        ' Eight rows with fixed symbol labels that do not go through the dictionary. Rows 0 to 3
        ' are the four PGA entries and rows 4 to 7 are the matching Tr entries.
        data5first = True
        DataGridView3.Rows.Clear()
        DataGridView3.Rows.Add(8)

        DataGridView3.Item(0, 0).Value = "PGAclc"
        DataGridView3.Item(0, 1).Value = "PGAclv"
        DataGridView3.Item(0, 2).Value = "PGAcld"
        DataGridView3.Item(0, 3).Value = "PGAclo"
        DataGridView3.Item(0, 4).Value = "Trclc"
        DataGridView3.Item(0, 5).Value = "Trclv"
        DataGridView3.Item(0, 6).Value = "Trcld"
        DataGridView3.Item(0, 7).Value = "Trclo"

        ' Rows 2, 3, 6 and 7 (PGAcld, PGAclo, Trcld, Trclo) are locked in columns 1 to 4. Column
        ' 0, which holds the labels, is left as it is.
        DataGridView3.Item(1, 2).ReadOnly = True
        DataGridView3.Item(2, 2).ReadOnly = True
        DataGridView3.Item(3, 2).ReadOnly = True
        DataGridView3.Item(4, 2).ReadOnly = True

        DataGridView3.Item(1, 3).ReadOnly = True
        DataGridView3.Item(2, 3).ReadOnly = True
        DataGridView3.Item(3, 3).ReadOnly = True
        DataGridView3.Item(4, 3).ReadOnly = True

        DataGridView3.Item(1, 6).ReadOnly = True
        DataGridView3.Item(2, 6).ReadOnly = True
        DataGridView3.Item(3, 6).ReadOnly = True
        DataGridView3.Item(4, 6).ReadOnly = True

        DataGridView3.Item(1, 7).ReadOnly = True
        DataGridView3.Item(2, 7).ReadOnly = True
        DataGridView3.Item(3, 7).ReadOnly = True
        DataGridView3.Item(4, 7).ReadOnly = True

        DataGridView3.Item(1, 2).Style.BackColor = System.Drawing.Color.Gray
        DataGridView3.Item(2, 2).Style.BackColor = System.Drawing.Color.Gray
        DataGridView3.Item(3, 2).Style.BackColor = System.Drawing.Color.Gray
        DataGridView3.Item(4, 2).Style.BackColor = System.Drawing.Color.Gray

        DataGridView3.Item(1, 3).Style.BackColor = System.Drawing.Color.Gray
        DataGridView3.Item(2, 3).Style.BackColor = System.Drawing.Color.Gray
        DataGridView3.Item(3, 3).Style.BackColor = System.Drawing.Color.Gray
        DataGridView3.Item(4, 3).Style.BackColor = System.Drawing.Color.Gray

        DataGridView3.Item(1, 6).Style.BackColor = System.Drawing.Color.Gray
        DataGridView3.Item(2, 6).Style.BackColor = System.Drawing.Color.Gray
        DataGridView3.Item(3, 6).Style.BackColor = System.Drawing.Color.Gray
        DataGridView3.Item(4, 6).Style.BackColor = System.Drawing.Color.Gray

        DataGridView3.Item(1, 7).Style.BackColor = System.Drawing.Color.Gray
        DataGridView3.Item(2, 7).Style.BackColor = System.Drawing.Color.Gray
        DataGridView3.Item(3, 7).Style.BackColor = System.Drawing.Color.Gray
        DataGridView3.Item(4, 7).Style.BackColor = System.Drawing.Color.Gray


        ' Also eight rows, with the same locked rows 2, 3, 6 and 7. Here columns 0 to 3 are
        ' locked, and no labels are written into this grid.
        DataGridView4.Rows.Clear()
        DataGridView4.Rows.Add(8)

        DataGridView4.Item(1, 2).ReadOnly = True
        DataGridView4.Item(2, 2).ReadOnly = True
        DataGridView4.Item(3, 2).ReadOnly = True
        DataGridView4.Item(0, 2).ReadOnly = True

        DataGridView4.Item(1, 3).ReadOnly = True
        DataGridView4.Item(2, 3).ReadOnly = True
        DataGridView4.Item(3, 3).ReadOnly = True
        DataGridView4.Item(0, 3).ReadOnly = True

        DataGridView4.Item(1, 6).ReadOnly = True
        DataGridView4.Item(2, 6).ReadOnly = True
        DataGridView4.Item(3, 6).ReadOnly = True
        DataGridView4.Item(0, 6).ReadOnly = True

        DataGridView4.Item(1, 7).ReadOnly = True
        DataGridView4.Item(2, 7).ReadOnly = True
        DataGridView4.Item(3, 7).ReadOnly = True
        DataGridView4.Item(0, 7).ReadOnly = True


        ' The gray applies to exactly the sixteen cells made read-only above.
        DataGridView4.Item(1, 2).Style.BackColor = System.Drawing.Color.Gray
        DataGridView4.Item(2, 2).Style.BackColor = System.Drawing.Color.Gray
        DataGridView4.Item(3, 2).Style.BackColor = System.Drawing.Color.Gray
        DataGridView4.Item(0, 2).Style.BackColor = System.Drawing.Color.Gray

        DataGridView4.Item(1, 3).Style.BackColor = System.Drawing.Color.Gray
        DataGridView4.Item(2, 3).Style.BackColor = System.Drawing.Color.Gray
        DataGridView4.Item(3, 3).Style.BackColor = System.Drawing.Color.Gray
        DataGridView4.Item(0, 3).Style.BackColor = System.Drawing.Color.Gray

        DataGridView4.Item(1, 6).Style.BackColor = System.Drawing.Color.Gray
        DataGridView4.Item(2, 6).Style.BackColor = System.Drawing.Color.Gray
        DataGridView4.Item(3, 6).Style.BackColor = System.Drawing.Color.Gray
        DataGridView4.Item(0, 6).Style.BackColor = System.Drawing.Color.Gray

        DataGridView4.Item(1, 7).Style.BackColor = System.Drawing.Color.Gray
        DataGridView4.Item(2, 7).Style.BackColor = System.Drawing.Color.Gray
        DataGridView4.Item(3, 7).Style.BackColor = System.Drawing.Color.Gray
        DataGridView4.Item(0, 7).Style.BackColor = System.Drawing.Color.Gray

        ' Eight rows, but only column 0 is locked, in rows 0, 1, 4 and 5. These are the opposite
        ' rows to the 2, 3, 6 and 7 locked in DataGridView3 and DataGridView4.
        DataGridView5.Rows.Clear()
        DataGridView5.Rows.Add(8)

        DataGridView5.Item(0, 0).ReadOnly = True
        DataGridView5.Item(0, 1).ReadOnly = True
        DataGridView5.Item(0, 4).ReadOnly = True
        DataGridView5.Item(0, 5).ReadOnly = True

        DataGridView5.Item(0, 0).Style.BackColor = System.Drawing.Color.Gray
        DataGridView5.Item(0, 1).Style.BackColor = System.Drawing.Color.Gray
        DataGridView5.Item(0, 4).Style.BackColor = System.Drawing.Color.Gray
        DataGridView5.Item(0, 5).Style.BackColor = System.Drawing.Color.Gray


        'Verifica_parete
        data2first = True
        ' Four rows labelled from the dictionary with Msg018 to Msg021. No cells here are locked.
        DataGridView6.Rows.Clear()
        DataGridView6.Rows.Add(4)

        DataGridView6.Item(0, 0).Value = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg018")
        DataGridView6.Item(0, 1).Value = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg019")
        DataGridView6.Item(0, 2).Value = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg020")
        DataGridView6.Item(0, 3).Value = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg021")

        'passo 3
        data3first = True
        ' Two rows with literal labels, the second of which is a formula text. As with
        ' DataGridView3, these labels are not translated.
        DataGridView7.Rows.Clear()
        DataGridView7.Rows.Add(2)

        DataGridView7.Item(0, 0).Value = "Ss"
        DataGridView7.Item(0, 1).Value = "Tc = CcT*c"

        ' Runs only after every grid above has its rows and locked cells, in this fixed order.
        ' PrepareTab1 is the only one given the model directly.
        PrepareTab1(m)
        PrepareTab2_6()
        PrepareTab7_11()
        PrepareTab12()
        PrepareTab13_18()
        PrepareTab19()
        PrepareTab20_21()
        PrepareTab22()
        PrepareTab23_25()
        PrepareTab26_30()

        ' Applied last, after the calendar has been added and the grids have been built.
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub

End Class
