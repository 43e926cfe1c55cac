' Loads the saved seismic sheet `ss` into the controls of tabs 26–30 and keeps `ss` in step with
' the location, cadastral, coordinate, owner and building-history fields as the user edits them.
' `PrepareTab26_30` copies values from `ss` into the controls. The change handlers go the other
' way, each writing one control back into `ss`, and most of them do nothing while `ss` is Nothing.
' Location is a three-level cascade: choosing a region refills the province list, choosing a
' province reads a binary data file to refill the municipality list, and choosing a municipality
' shows its code. The shared flag `combofirst` decides whether each level selects its first entry
' on its own, which in turn drives the next level.
Imports System.IO
Imports BaseLyr
Imports lang3dm

Partial Public Class frmSettingSeismicSheet
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' CARICAMENTO DATI SCHEDA TAB26-30
    ''' </summary>
    Public Sub PrepareTab26_30()

        ' The customize flag is restored first and its value is passed straight to
        ' `UpdateParametersTab26_28`, before any of the other tab fields are filled.
        CheckBox89.Checked = ss.CustomizeTab26_28

        UpdateParametersTab26_28(ss.CustomizeTab26_28)

        ' Each critical-element flag maps one to one onto a check box. Setting `Checked` here
        ' fires that box's `CheckedChanged` event if the value actually changes.
        CheckBox57.Checked = ss.CriticalFoundation
        CheckBox56.Checked = ss.CriticalBeam
        CheckBox55.Checked = ss.CriticalColumn
        CheckBox60.Checked = ss.CriticalRCWall
        CheckBox59.Checked = ss.CriticalMasonry
        CheckBox58.Checked = ss.CriticalFloorSlab
        CheckBox63.Checked = ss.CriticalRoof
        CheckBox62.Checked = ss.CriticalStaircase
        CheckBox61.Checked = ss.CriticalOtherElement
        ' The free-text name box for "other element" is enabled only when that flag is set, so it
        ' can be edited only while the option is on.
        TextBox121.Enabled = ss.CriticalOtherElement
        TextBox121.Text = ss.CriticalOtherElementName

        CheckBox72.Checked = ss.ImprovingFoundation
        CheckBox71.Checked = ss.ImprovingDuctility
        CheckBox70.Checked = ss.ImprovingNode
        CheckBox69.Checked = ss.ImprovingWall
        CheckBox68.Checked = ss.ImprovingChain
        CheckBox67.Checked = ss.ImprovingSlapOrRoof
        CheckBox66.Checked = ss.ImprovingThrustDeleted
        CheckBox65.Checked = ss.ImprovingOther1
        CheckBox64.Checked = ss.ImprovingOther2
        ' Each of the two "other" improvement names gets the same treatment: its text box is
        ' enabled only by its own flag.
        TextBox123.Enabled = ss.ImprovingOther1
        TextBox122.Enabled = ss.ImprovingOther2
        TextBox123.Text = ss.ImprovingOther1Name
        TextBox122.Text = ss.ImprovingOther2Name
        ' Three code/percent pairs are restored as text into paired boxes: code 1 with percent 1,
        ' and so on.
        TextBox127.Text = ss.ImprovingCode1
        TextBox124.Text = ss.ImprovingCode2
        TextBox128.Text = ss.ImprovingCode3
        TextBox126.Text = ss.ImprovingCode1_Percent
        TextBox125.Text = ss.ImprovingCode2_Percent
        TextBox129.Text = ss.ImprovingCode3_Percent

        ' Capacity flags for the three limit states come first. The same three `ImprovingCode`
        ' values then fill a second set of boxes, next to the PGA and approximation values of each
        ' row.
        CheckBox75.Checked = ss.Capacity_SLC
        CheckBox74.Checked = ss.Capacity_SLV
        CheckBox73.Checked = ss.Capacity_SLD
        TextBox134.Text = ss.ImprovingCode1
        TextBox132.Text = ss.ImprovingCode2
        TextBox130.Text = ss.ImprovingCode3
        TextBox135.Text = ss.ImprovingPGA1
        TextBox133.Text = ss.ImprovingPGA2
        TextBox131.Text = ss.ImprovingPGA3
        TextBox136.Text = ss.ImprovingApproximation1
        TextBox137.Text = ss.ImprovingApproximation2
        TextBox138.Text = ss.ImprovingApproximation3

        TextBox139.Text = ss.Note

    End Sub


    ''' <summary>
    ''' `Val` reads the leading number and ignores the rest: "12a" stores 12, and an empty box
    ''' stores 0.
    ''' </summary>
    Private Sub TextBox14_TextChanged(sender As Object, e As EventArgs) Handles TextBox14.TextChanged
        ' The guard skips the write while `ss` is not yet assigned, for example when text is set
        ' before a sheet is attached to the form.
        If ss IsNot Nothing Then
            ss.SheetNum = Val(TextBox14.Text)
        End If
    End Sub

    Private Sub LetterBox1_Load(sender As Object, e As EventArgs) Handles LetterBox1.Load

    End Sub

    ''' <summary>
    ''' Runs when the region changes. It builds the two-digit region code, refills the province list
    ''' for that region, and stores the selected region in `ss`.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim prefix As String = ""
        If ComboBox1.SelectedIndex < 9 Then prefix = "0"
        ' The region code is SelectedIndex + 1 with a "0" in front for indices below 9. Index 0
        ' gives "01" and index 4 gives "05". With no selection (index -1) it gives "00".
        TextBox1.Text = prefix & Trim(Str(ComboBox1.SelectedIndex + 1))
        SetProvinceInCombobox2(ComboBox1.SelectedIndex)
        ' When `combofirst` is True, selecting index 0 fires the `ComboBox2` handler, which loads
        ' the municipalities and may in turn select the first one. A single region change can
        ' therefore update all three levels.
        If combofirst Then ComboBox2.SelectedIndex = 0
        If ss IsNot Nothing Then
            ' The selected item object itself is stored, not its index or code.
            ss.Regione = ComboBox1.SelectedItem
        End If
    End Sub

    ''' <summary>
    ''' Fills `ComboBox2` with the provinces of the region at list index `i`. Each entry pairs a
    ''' display name with a three-digit code string. Names taken from the language dictionary are
    ''' shown in the current language.
    ''' </summary>
    Private Sub SetProvinceInCombobox2(ByVal i As Integer)
        ' Clearing first keeps one region's provinces from piling up on another's. Clearing also
        ' drops the selection, so the `ComboBox2` handler runs with no item and leaves at once.
        ComboBox2.Items.Clear()

        ' The case value is `i + 1`, so list index 0 is case 1. An index of -1 (no region
        ' selected) becomes case 0.
        Select Case i + 1
            ' With no region selected, the list stays empty and `combofirst` is set to False.
            ' Later cascade steps then stop selecting first entries on their own.
            Case Is = 0
                ComboBox2.SelectedItem = -1
                combofirst = False
            ' Codes are stored as strings with leading zeros, such as "001", and are not in list
            ' order. Within a region, a later code can come before an earlier one.
            Case Is = 1 'Piemonte 
                ComboBox2.Items.Add(New IstatLocationCode("Torino", "001"))
                ComboBox2.Items.Add(New IstatLocationCode("Vercelli", "002"))
                ComboBox2.Items.Add(New IstatLocationCode("Novara", "003"))
                ComboBox2.Items.Add(New IstatLocationCode("Cuneo", "004"))
                ComboBox2.Items.Add(New IstatLocationCode("Asti", "005"))
                ComboBox2.Items.Add(New IstatLocationCode(Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg022"), "006"))
                ComboBox2.Items.Add(New IstatLocationCode("Biella", "096"))
                ComboBox2.Items.Add(New IstatLocationCode("Verbano - Cusio - Ossola", "103"))
            Case Is = 2 'Valle d' Aosta
                ComboBox2.Items.Add(New IstatLocationCode("Aosta", "007"))
            Case Is = 3 'Lombardia 
                ComboBox2.Items.Add(New IstatLocationCode("Varese", "012"))
                ComboBox2.Items.Add(New IstatLocationCode("Como", "013"))
                ComboBox2.Items.Add(New IstatLocationCode("Sondrio", "014"))
                ComboBox2.Items.Add(New IstatLocationCode("Milano", "015"))
                ComboBox2.Items.Add(New IstatLocationCode("Bergamo", "016"))
                ComboBox2.Items.Add(New IstatLocationCode("Brescia", "017"))
                ComboBox2.Items.Add(New IstatLocationCode("Pavia", "018"))
                ComboBox2.Items.Add(New IstatLocationCode("Cremona", "019"))
                ComboBox2.Items.Add(New IstatLocationCode("Mantova", "020"))
                ComboBox2.Items.Add(New IstatLocationCode("Lecco", "097"))
                ComboBox2.Items.Add(New IstatLocationCode("Lodi", "098"))
                ComboBox2.Items.Add(New IstatLocationCode(Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg023"), "108"))
            Case Is = 4 'TAA
                ComboBox2.Items.Add(New IstatLocationCode("Bolzano", "021"))
                ComboBox2.Items.Add(New IstatLocationCode("Trento", "022"))
            Case Is = 5 'Veneto 
                ComboBox2.Items.Add(New IstatLocationCode("Verona", "023"))
                ComboBox2.Items.Add(New IstatLocationCode("Vicenza", "024"))
                ComboBox2.Items.Add(New IstatLocationCode("Belluno", "025"))
                ComboBox2.Items.Add(New IstatLocationCode("Treviso", "026"))
                ComboBox2.Items.Add(New IstatLocationCode(Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg024"), "027"))
                ComboBox2.Items.Add(New IstatLocationCode(Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg025"), "028"))
                ComboBox2.Items.Add(New IstatLocationCode("Rovigo", "029"))
            Case Is = 6 'Friuli 
                ComboBox2.Items.Add(New IstatLocationCode("Udine", "030"))
                ComboBox2.Items.Add(New IstatLocationCode("Gorizia", "031"))
                ComboBox2.Items.Add(New IstatLocationCode("Trieste", "032"))
                ComboBox2.Items.Add(New IstatLocationCode("Pordenone", "093"))
            Case Is = 7 'Liguria 
                ComboBox2.Items.Add(New IstatLocationCode("Imperia", "008"))
                ComboBox2.Items.Add(New IstatLocationCode("Savona", "009"))
                ComboBox2.Items.Add(New IstatLocationCode("Genova", "010"))
                ComboBox2.Items.Add(New IstatLocationCode("La Spezia", "011"))
            Case Is = 8 'Emilia 
                ComboBox2.Items.Add(New IstatLocationCode("Piacenza", "033"))
                ComboBox2.Items.Add(New IstatLocationCode("Parma", "034"))
                ComboBox2.Items.Add(New IstatLocationCode("Reggio Emilia", "035"))
                ComboBox2.Items.Add(New IstatLocationCode("Modena", "036"))
                ComboBox2.Items.Add(New IstatLocationCode("Bologna", "037"))
                ComboBox2.Items.Add(New IstatLocationCode("Ferrara", "038"))
                ComboBox2.Items.Add(New IstatLocationCode("Ravenna", "039"))
                ComboBox2.Items.Add(New IstatLocationCode(Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg026"), "040"))
                ComboBox2.Items.Add(New IstatLocationCode("Rimini", "099"))
            Case Is = 9 'Toscana
                ComboBox2.Items.Add(New IstatLocationCode("Massa Carrara", "045"))
                ComboBox2.Items.Add(New IstatLocationCode("Lucca", "046"))
                ComboBox2.Items.Add(New IstatLocationCode("Pistoia", "047"))
                ComboBox2.Items.Add(New IstatLocationCode(Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg027"), "048"))
                ComboBox2.Items.Add(New IstatLocationCode("Livorno", "049"))
                ComboBox2.Items.Add(New IstatLocationCode("Pisa", "050"))
                ComboBox2.Items.Add(New IstatLocationCode("Arezzo", "051"))
                ComboBox2.Items.Add(New IstatLocationCode("Siena", "052"))
                ComboBox2.Items.Add(New IstatLocationCode("Grosseto", "053"))
                ComboBox2.Items.Add(New IstatLocationCode("Prato", "100"))
            Case Is = 10 'Umbria
                ComboBox2.Items.Add(New IstatLocationCode("Perugia", "054"))
                ComboBox2.Items.Add(New IstatLocationCode("Terni", "055"))
            Case Is = 11 'Marche
                ComboBox2.Items.Add(New IstatLocationCode("Pesaro", "041"))
                ComboBox2.Items.Add(New IstatLocationCode("Urbino", "041"))
                ComboBox2.Items.Add(New IstatLocationCode("Ancona", "042"))
                ComboBox2.Items.Add(New IstatLocationCode(Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg028"), "043"))
                ComboBox2.Items.Add(New IstatLocationCode("Ascoli Piceno", "044"))
                ComboBox2.Items.Add(New IstatLocationCode(Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg029"), "109"))
            Case Is = 12 'Lazio
                ComboBox2.Items.Add(New IstatLocationCode("Viterbo", "056"))
                ComboBox2.Items.Add(New IstatLocationCode("Rieti", "057"))
                ComboBox2.Items.Add(New IstatLocationCode(Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg030"), "058"))
                ComboBox2.Items.Add(New IstatLocationCode("Latina", "059"))
                ComboBox2.Items.Add(New IstatLocationCode("Frosinone", "060"))
            Case Is = 13 'Abruzzo
                ComboBox2.Items.Add(New IstatLocationCode(Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg031"), "066"))
                ComboBox2.Items.Add(New IstatLocationCode("Teramo", "067"))
                ComboBox2.Items.Add(New IstatLocationCode("Pescara", "068"))
                ComboBox2.Items.Add(New IstatLocationCode("Chieti", "069"))
            Case Is = 14 'Molise
                ComboBox2.Items.Add(New IstatLocationCode("Campobasso", "070"))
                ComboBox2.Items.Add(New IstatLocationCode("Isernia", "094"))
            Case Is = 15 'Campania
                ComboBox2.Items.Add(New IstatLocationCode("Caserta", "061"))
                ComboBox2.Items.Add(New IstatLocationCode("Benevento", "062"))
                ComboBox2.Items.Add(New IstatLocationCode("Napoli", "063"))
                ComboBox2.Items.Add(New IstatLocationCode("Avellino", "064"))
                ComboBox2.Items.Add(New IstatLocationCode("Salerno", "065"))
            Case Is = 16 'Puglia
                ComboBox2.Items.Add(New IstatLocationCode("Foggia", "071"))
                ComboBox2.Items.Add(New IstatLocationCode("Bari", "072"))
                ComboBox2.Items.Add(New IstatLocationCode("Taranto", "073"))
                ComboBox2.Items.Add(New IstatLocationCode("Brindisi", "074"))
                ComboBox2.Items.Add(New IstatLocationCode("Lecce", "075"))
                ComboBox2.Items.Add(New IstatLocationCode("Barletta - Andria -Trani", "110"))
            Case Is = 17 'Basilicata
                ComboBox2.Items.Add(New IstatLocationCode(Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg032"), "076"))
                ComboBox2.Items.Add(New IstatLocationCode("Matera", "077"))
            Case Is = 18 'Calabria
                ComboBox2.Items.Add(New IstatLocationCode("Cosenza", "078"))
                ComboBox2.Items.Add(New IstatLocationCode("Catanzaro", "079"))
                ComboBox2.Items.Add(New IstatLocationCode("Reggio Calabria", "080"))
                ComboBox2.Items.Add(New IstatLocationCode("Crotone", "101"))
                ComboBox2.Items.Add(New IstatLocationCode("Vibo Valentia", "102"))
            Case Is = 19 'Sicilia
                ComboBox2.Items.Add(New IstatLocationCode("Trapani", "081"))
                ComboBox2.Items.Add(New IstatLocationCode("Palermo", "082"))
                ComboBox2.Items.Add(New IstatLocationCode("Messina", "083"))
                ComboBox2.Items.Add(New IstatLocationCode("Agrigento", "084"))
                ComboBox2.Items.Add(New IstatLocationCode(Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg033"), "085"))
                ComboBox2.Items.Add(New IstatLocationCode("Enna", "086"))
                ComboBox2.Items.Add(New IstatLocationCode("Catania", "087"))
                ComboBox2.Items.Add(New IstatLocationCode("Ragusa", "088"))
                ComboBox2.Items.Add(New IstatLocationCode("Siracusa", "089"))
            Case Is = 20 'Sardegna
                ComboBox2.Items.Add(New IstatLocationCode("Sassari", "090"))
                ComboBox2.Items.Add(New IstatLocationCode("Nuoro", "091"))
                ComboBox2.Items.Add(New IstatLocationCode("Cagliari", "092"))
                ComboBox2.Items.Add(New IstatLocationCode("Oristano", "095"))
                ComboBox2.Items.Add(New IstatLocationCode("Carbonia-Iglesias", "107"))
                ComboBox2.Items.Add(New IstatLocationCode("Olbia-Tempio", "104"))
                ComboBox2.Items.Add(New IstatLocationCode(Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg034"), "106"))
                ComboBox2.Items.Add(New IstatLocationCode("Ogliastra", "105"))
            ' Any other index, that is 20 or more, raises run-time error 111 through the `Error`
            ' statement. The province list is left empty.
            Case Else
                Error 111
        End Select
    End Sub

    ''' <summary>
    ''' Runs when the province changes. It shows the province code, then scans the region's data
    ''' file and keeps only the municipalities of this province.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        ' Needed because clearing the list in `SetProvinceInCombobox2` fires this event with no
        ' selected item.
        If ComboBox2.SelectedItem Is Nothing Then Exit Sub
        Dim part As IstatLocationCode = ComboBox2.SelectedItem
        TextBox2.Text = part.IstatCode
        ' The first three characters of the region item's text choose the file, which is named
        ' "istat_" plus those characters plus ".dat" under the res\geo folder of the application
        ' data folder.
        Dim s As String = Strings.Left(ComboBox1.SelectedItem, 3)
        'comune
        Dim path2 As String = BaseMain.ApplicationDataFolder & "res\geo\" & "istat_" & s & ".dat"
        Dim f2 As Integer
        f2 = FreeFile()
        ' The whole file is read into memory at once. A missing file throws here, before
        ' `ComboBox3` is cleared, so the old municipality list stays in place.
        Dim buffer2 As Byte() = My.Computer.FileSystem.ReadAllBytes(path2)
        Dim index2 As Integer = 0
        Dim nl2 As Integer
        Dim l1 As Integer
        Dim t As Byte
        Dim srec2 As String
        Dim cod_prov As Integer
        Dim cod_comu As Integer
        Dim s1 As String

        ' The municipality list is rebuilt from scratch on every province change.
        ComboBox3.Items.Clear()
        Do
            srec2 = ""
            ' Each record is: a 4-byte length n, then n single-byte name characters, then a 4-byte
            ' province code, then a 4-byte municipality code. `index2` moves forward by exactly
            ' these sizes.
            nl2 = BitConverter.ToInt32(buffer2, index2)
            index2 += 4
            ' A length of zero ends the scan. This is the only exit from the loop, so the data is
            ' expected to end with a zero-length record.
            If nl2 = 0 Then 'record non esistente file corrotto
                Exit Do
            Else
                ' Each byte becomes one character through `Chr`, so names are read as single-byte
                ' text with no further decoding.
                For h = 1 To nl2
                    t = buffer2(index2)
                    index2 += 1
                    srec2 &= Chr(t)
                Next
                cod_prov = BitConverter.ToInt32(buffer2, index2)
                index2 += 4
                cod_comu = BitConverter.ToInt32(buffer2, index2)
                index2 += 4
                ' The integer read from the file is compared with the province's code string. VB
                ' compares them as numbers, so a stored 15 matches "015".
                If cod_prov = CType(ComboBox2.SelectedItem, IstatLocationCode).IstatCode Then
                    ' Pads the municipality code to three digits: `Str(7)` is " 7", trimmed to
                    ' "7", then "0007" gives "007". A value of 123 gives "123".
                    s1 = Strings.Right("000" & Trim(Str(cod_comu)), 3)
                    ComboBox3.Items.Add(New IstatLocationCode(srec2, s1))
                End If
            End If
        Loop
        ' With `combofirst` set, this selects the first municipality and fires the `ComboBox3`
        ' handler. The line throws if no record matched this province.
        If combofirst Then ComboBox3.SelectedIndex = 0
        ComboBox3.EndUpdate()
        If ss IsNot Nothing Then
            ' Stores the province name, not its code.
            ss.Provincia = CType(ComboBox2.SelectedItem, IstatLocationCode).Name
        End If
    End Sub

    ''' <summary>
    ''' Shows the chosen municipality's code and stores its name in `ss`. Nothing happens when the
    ''' list is cleared and no item is selected.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox3.SelectedIndexChanged
        If ComboBox3.SelectedItem IsNot Nothing Then
            Dim part As IstatLocationCode = ComboBox3.SelectedItem
            TextBox3.Text = part.IstatCode
            If ss IsNot Nothing Then
                ss.Comune = part.Name
            End If
        End If
    End Sub

    ''' <summary>
    ''' The building count and building number are numeric. `Val` turns any non-numeric text into 0.
    ''' </summary>
    Private Sub TextBox8_TextChanged(sender As Object, e As EventArgs) Handles TextBox8.TextChanged
        If ss IsNot Nothing Then
            ss.BuildingsCount = Val(TextBox8.Text)
        End If
    End Sub

    Private Sub TextBox13_TextChanged(sender As Object, e As EventArgs) Handles TextBox13.TextChanged
        If ss IsNot Nothing Then
            ss.BuildingNum = Val(TextBox13.Text)
        End If
    End Sub

    ''' <summary>
    ''' Address and locality are copied as raw text, with no trimming.
    ''' </summary>
    Private Sub TextBox5_TextChanged(sender As Object, e As EventArgs) Handles TextBox5.TextChanged
        If ss IsNot Nothing Then
            ss.Address = TextBox5.Text
        End If
    End Sub

    Private Sub TextBox4_TextChanged(sender As Object, e As EventArgs) Handles TextBox4.TextChanged
        If ss IsNot Nothing Then
            ss.Fraz_Loc = TextBox4.Text
        End If
    End Sub

    ''' <summary>
    ''' The house number is stored as a number, so "12/B" becomes 12.
    ''' </summary>
    Private Sub TextBox6_TextChanged(sender As Object, e As EventArgs) Handles TextBox6.TextChanged
        If ss IsNot Nothing Then
            ss.Civico = Val(TextBox6.Text)
        End If
    End Sub

    ''' <summary>
    ''' Any leading zeros of a postal code are lost: `Val("00100")` is 100.
    ''' </summary>
    Private Sub TextBox7_TextChanged(sender As Object, e As EventArgs) Handles TextBox7.TextChanged
        If ss IsNot Nothing Then
            ss.CAP = Val(TextBox7.Text)
        End If
    End Sub

    ''' <summary>
    ''' This button and `RadioButton116` both write `InsideCenter`. This one stores its own state,
    ''' the other stores the inverse of its state, so either event leaves the same value.
    ''' </summary>
    Private Sub RadioButton115_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton115.CheckedChanged
        If ss IsNot Nothing Then
            ss.InsideCenter = RadioButton115.Checked
        End If
    End Sub

    Private Sub RadioButton116_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton116.CheckedChanged
        If ss IsNot Nothing Then
            ss.InsideCenter = Not RadioButton116.Checked
        End If
    End Sub

    ''' <summary>
    ''' The cadastral sheet, annex and four particle fields are kept as text, so values like "12a"
    ''' are stored as typed.
    ''' </summary>
    Private Sub TextBox10_TextChanged(sender As Object, e As EventArgs) Handles TextBox10.TextChanged
        If ss IsNot Nothing Then
            ss.Foglio = TextBox10.Text
        End If
    End Sub

    Private Sub TextBox11_TextChanged(sender As Object, e As EventArgs) Handles TextBox11.TextChanged
        If ss IsNot Nothing Then
            ss.All = TextBox11.Text
        End If
    End Sub

    Private Sub TextBox9_TextChanged(sender As Object, e As EventArgs) Handles TextBox9.TextChanged
        If ss IsNot Nothing Then
            ss.par1 = TextBox9.Text
        End If
    End Sub

    Private Sub TextBox12_TextChanged(sender As Object, e As EventArgs) Handles TextBox12.TextChanged
        If ss IsNot Nothing Then
            ss.par2 = TextBox12.Text
        End If
    End Sub

    Private Sub TextBox15_TextChanged(sender As Object, e As EventArgs) Handles TextBox15.TextChanged
        If ss IsNot Nothing Then
            ss.par3 = TextBox15.Text
        End If
    End Sub

    Private Sub TextBox16_TextChanged(sender As Object, e As EventArgs) Handles TextBox16.TextChanged
        If ss IsNot Nothing Then
            ss.par4 = TextBox16.Text
        End If
    End Sub

    ''' <summary>
    ''' East and north coordinates go through `Val`, which reads only a period as the decimal
    ''' separator: "4,5" stores 4.
    ''' </summary>
    Private Sub TextBox17_TextChanged(sender As Object, e As EventArgs) Handles TextBox17.TextChanged
        If ss IsNot Nothing Then
            ss.East = Val(TextBox17.Text)
        End If
    End Sub

    Private Sub TextBox18_TextChanged(sender As Object, e As EventArgs) Handles TextBox18.TextChanged
        If ss IsNot Nothing Then
            ss.North = Val(TextBox18.Text)
        End If
    End Sub

    ''' <summary>
    ''' The altitude value is numeric. The use code below stays text.
    ''' </summary>
    Private Sub TextBox141_TextChanged(sender As Object, e As EventArgs) Handles TextBox141.TextChanged
        If ss IsNot Nothing Then
            ss.slm = Val(TextBox141.Text)
        End If
    End Sub

    Private Sub TextBox143_TextChanged(sender As Object, e As EventArgs) Handles TextBox143.TextChanged
        If ss IsNot Nothing Then
            ss.UseCode = TextBox143.Text
        End If
    End Sub

    ''' <summary>
    ''' Both reference-system buttons run the same logic, so the result depends only on which button
    ''' is checked, not on which one raised the event. With neither checked, the third system
    ''' applies and the zone selection moves from `ComboBox5` to `ComboBox6`.
    ''' </summary>
    Private Sub RadioButton118_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton118.CheckedChanged
        If ss IsNot Nothing Then
            If RadioButton118.Checked Then
                ss.SystemRef = SeismicSheet.SystemRefEnum.UTM
                ComboBox5.Enabled = True
                ComboBox6.Enabled = False
                ' Selecting the stored zone fires `ComboBox5_SelectedIndexChanged`, which writes
                ' the same value back into `ss.FusoNum`.
                ComboBox5.SelectedItem = ss.FusoNum
            ElseIf RadioButton117.Checked Then
                ss.SystemRef = SeismicSheet.SystemRefEnum.ED50
                ComboBox5.Enabled = True
                ComboBox6.Enabled = False
                ComboBox5.SelectedItem = ss.FusoNum
            Else
                ss.SystemRef = SeismicSheet.SystemRefEnum.GB
                ComboBox5.Enabled = False
                ComboBox6.Enabled = True
                ComboBox6.SelectedItem = ss.FusoEW
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same derivation as the `RadioButton118` handler. Both are needed because unchecking one
    ''' button also raises an event.
    ''' </summary>
    Private Sub RadioButton117_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton117.CheckedChanged
        If ss IsNot Nothing Then
            If RadioButton118.Checked Then
                ss.SystemRef = SeismicSheet.SystemRefEnum.UTM
                ComboBox5.Enabled = True
                ComboBox6.Enabled = False
                ComboBox5.SelectedItem = ss.FusoNum
            ElseIf RadioButton117.Checked Then
                ss.SystemRef = SeismicSheet.SystemRefEnum.ED50
                ComboBox5.Enabled = True
                ComboBox6.Enabled = False
                ComboBox5.SelectedItem = ss.FusoNum
            Else
                ss.SystemRef = SeismicSheet.SystemRefEnum.GB
                ComboBox5.Enabled = False
                ComboBox6.Enabled = True
                ComboBox6.SelectedItem = ss.FusoEW
            End If
        End If
    End Sub

    ''' <summary>
    ''' The selected item is stored as it is. With nothing selected, Nothing is assigned.
    ''' </summary>
    Private Sub ComboBox5_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox5.SelectedIndexChanged
        If ss IsNot Nothing Then
            ss.FusoNum = ComboBox5.SelectedItem
        End If
    End Sub

    Private Sub ComboBox6_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox6.SelectedIndexChanged
        If ss IsNot Nothing Then
            ss.FusoEW = ComboBox6.SelectedItem
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all four position buttons. A switch raises two events, one for the button
    ''' being unchecked and one for the button being checked, and both store the same checked
    ''' position. With none checked, `Position` is left as it was.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles _
        RadioButton1.CheckedChanged, RadioButton2.CheckedChanged, RadioButton3.CheckedChanged, RadioButton4.CheckedChanged
        If ss IsNot Nothing Then
            If RadioButton1.Checked Then
                ss.Position = SeismicSheet.BuildingPosition.Isolato
            ElseIf RadioButton2.Checked Then
                ss.Position = SeismicSheet.BuildingPosition.Interno
            ElseIf RadioButton3.Checked Then
                ss.Position = SeismicSheet.BuildingPosition.Estremo
            ElseIf RadioButton4.Checked Then
                ss.Position = SeismicSheet.BuildingPosition.Angolo
            End If
        End If
    End Sub

    ''' <summary>
    ''' Building name, owner and user are copied as raw text.
    ''' </summary>
    Private Sub TextBox23_TextChanged(sender As Object, e As EventArgs) Handles TextBox23.TextChanged
        If ss IsNot Nothing Then
            ss.BuildingName = TextBox23.Text
        End If
    End Sub

    Private Sub TextBox22_TextChanged(sender As Object, e As EventArgs) Handles TextBox22.TextChanged
        If ss IsNot Nothing Then
            ss.Owner = TextBox22.Text
        End If
    End Sub

    Private Sub TextBox24_TextChanged(sender As Object, e As EventArgs) Handles TextBox24.TextChanged
        If ss IsNot Nothing Then
            ss.User = TextBox24.Text
        End If
    End Sub

    ''' <summary>
    ''' Only this button is wired. Whenever another button in its group takes the check, this one
    ''' unchecks and `OwnerIsPublic` becomes False.
    ''' </summary>
    Private Sub RadioButton121_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton121.CheckedChanged
        If ss IsNot Nothing Then
            ss.OwnerIsPublic = RadioButton121.Checked
        End If
    End Sub

    ''' <summary>
    ''' This handler has no Nothing check on `ss`, so it relies on `ss` being assigned before the
    ''' box changes. It enables the object-type box and the three hierarchy buttons only when the
    ''' flag is on, then shows the stored hierarchy.
    ''' </summary>
    Private Sub CheckBox76_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox76.CheckedChanged
        ss.IsBCA = CheckBox76.Checked
        If ss.IsBCA Then
            TextBox148.Enabled = True
            RadioButton124.Enabled = True
            RadioButton123.Enabled = True
            RadioButton122.Enabled = True
            TextBox148.Text = ss.ObjectType
        Else
            TextBox148.Enabled = False
            RadioButton124.Enabled = False
            RadioButton123.Enabled = False
            RadioButton122.Enabled = False
            ' Clearing this button fires its handler, which recomputes `ss.Hierarchy` from the
            ' remaining buttons before the check below reads it.
            RadioButton124.Checked = False
        End If
        ' The stored hierarchy is pushed back onto the buttons. Any value that is neither
        ' `Individuo` nor `Complesso` checks `RadioButton122`.
        If ss.Hierarchy = SeismicSheet.HierarchyEnum.Individuo Then
            RadioButton124.Checked = True
        ElseIf ss.Hierarchy = SeismicSheet.HierarchyEnum.Complesso Then
            RadioButton123.Checked = True
        Else
            RadioButton122.Checked = True
        End If
    End Sub

    Private Sub TextBox148_TextChanged(sender As Object, e As EventArgs) Handles TextBox148.TextChanged
        If ss IsNot Nothing Then
            ss.ObjectType = TextBox148.Text
        End If
    End Sub

    ''' <summary>
    ''' `RadioButton122` has no handler here. Checking it unchecks 124 or 123, and their handlers
    ''' fall through to `Componente`.
    ''' </summary>
    Private Sub RadioButton124_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton124.CheckedChanged
        If ss IsNot Nothing Then
            If RadioButton124.Checked Then
                ss.Hierarchy = SeismicSheet.HierarchyEnum.Individuo
            ElseIf RadioButton123.Checked Then
                ss.Hierarchy = SeismicSheet.HierarchyEnum.Complesso
            Else
                ss.Hierarchy = SeismicSheet.HierarchyEnum.Componente
            End If
        End If
    End Sub

    Private Sub RadioButton123_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton123.CheckedChanged
        If ss IsNot Nothing Then
            If RadioButton124.Checked Then
                ss.Hierarchy = SeismicSheet.HierarchyEnum.Individuo
            ElseIf RadioButton123.Checked Then
                ss.Hierarchy = SeismicSheet.HierarchyEnum.Complesso
            Else
                ss.Hierarchy = SeismicSheet.HierarchyEnum.Componente
            End If
        End If
    End Sub

    ''' <summary>
    ''' Floors, height, area and the three years are all parsed with `Val`: empty text stores 0.
    ''' </summary>
    Private Sub TextBox25_TextChanged(sender As Object, e As EventArgs) Handles TextBox25.TextChanged
        If ss IsNot Nothing Then
            ss.FloorsCount = Val(TextBox25.Text)
        End If
    End Sub

    Private Sub TextBox26_TextChanged(sender As Object, e As EventArgs) Handles TextBox26.TextChanged
        If ss IsNot Nothing Then
            ss.FloorHeigth = Val(TextBox26.Text)
        End If
    End Sub

    Private Sub TextBox29_TextChanged(sender As Object, e As EventArgs) Handles TextBox29.TextChanged
        If ss IsNot Nothing Then
            ss.FloorArea = Val(TextBox29.Text)
        End If
    End Sub

    Private Sub TextBox27_TextChanged(sender As Object, e As EventArgs) Handles TextBox27.TextChanged
        If ss IsNot Nothing Then
            ss.ProjectYear = Val(TextBox27.Text)
        End If
    End Sub

    Private Sub TextBox144_TextChanged(sender As Object, e As EventArgs) Handles TextBox144.TextChanged
        If ss IsNot Nothing Then
            ss.BuildingEndYear = Val(TextBox144.Text)
        End If
    End Sub

    Private Sub TextBox30_TextChanged(sender As Object, e As EventArgs) Handles TextBox30.TextChanged
        If ss IsNot Nothing Then
            ss.LastIntervYear = Val(TextBox30.Text)
        End If
    End Sub

    ''' <summary>
    ''' Copies the before-seismic-classification flag directly.
    ''' </summary>
    Private Sub CheckBox77_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox77.CheckedChanged
        If ss IsNot Nothing Then
            ss.BeforeSeismicClass = CheckBox77.Checked
        End If
    End Sub

    ''' <summary>
    ''' This handler also has no Nothing check on `ss`. When "no intervention" is on, the
    ''' last-intervention year and the three intervention-type buttons are disabled.
    ''' </summary>
    Private Sub CheckBox84_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox84.CheckedChanged
        ss.NoIntervention = CheckBox84.Checked
        If ss.NoIntervention Then
            TextBox30.Enabled = False
            RadioButton5.Enabled = False
            RadioButton6.Enabled = False
            RadioButton7.Enabled = False
        Else
            TextBox30.Enabled = True
            RadioButton5.Enabled = True
            RadioButton6.Enabled = True
            RadioButton7.Enabled = True
        End If
        ' The stored intervention type is shown again. Setting `Checked` fires the matching button
        ' handler, which writes the same value back. Any value other than `Adeguamento` or
        ' `Miglioramento` checks `RadioButton7`.
        If ss.Intervention = SeismicSheet.InterventionEnum.Adeguamento Then
            RadioButton5.Checked = True
        ElseIf ss.Intervention = SeismicSheet.InterventionEnum.Miglioramento Then
            RadioButton6.Checked = True
        Else
            RadioButton7.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' `RadioButton7` has no handler here. Its effect shows up when 5 or 6 unchecks and the
    ''' fallback stores `Altro`.
    ''' </summary>
    Private Sub RadioButton5_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton5.CheckedChanged
        If ss IsNot Nothing Then
            If RadioButton5.Checked Then
                ss.Intervention = SeismicSheet.InterventionEnum.Adeguamento
            ElseIf RadioButton6.Checked Then
                ss.Intervention = SeismicSheet.InterventionEnum.Miglioramento
            Else
                ss.Intervention = SeismicSheet.InterventionEnum.Altro
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same logic as the `RadioButton5` handler, so either button's events lead to the same value.
    ''' </summary>
    Private Sub RadioButton6_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton6.CheckedChanged
        If ss IsNot Nothing Then
            If RadioButton5.Checked Then
                ss.Intervention = SeismicSheet.InterventionEnum.Adeguamento
            ElseIf RadioButton6.Checked Then
                ss.Intervention = SeismicSheet.InterventionEnum.Miglioramento
            Else
                ss.Intervention = SeismicSheet.InterventionEnum.Altro
            End If
        End If
    End Sub


End Class
