' Shows product, licence and version details in a list on an About form, and writes a similar
' report to a text file. The owning MainForm, held in frm, supplies user and licence data through
' UserInfo and solver data through model, so frm must be assigned before the form loads or Save
' runs. About_Load adds plain strings to ListBox1 in display order; localised text comes from
' Language.GetFromDictionary under the About key. Button1 hands control back to the owner and
' disposes the form. About_Load and Save share the Eustring field.
Imports ThemeManagementUI
Imports BaseLyr
Imports lang3dm

Public Class About

    ''' <summary>
    ''' Owning form; Load and Save read UserInfo and model through it, and Button1_Click sets its
    ''' Enabled back to True and gives it focus.
    ''' </summary>
    Public frm As MainForm
    ''' <summary>
    ''' Suffix placed after product names; it stays empty unless UserInfo.EUAddOn is true, and once
    ''' set to "EU" nothing in this class clears it.
    ''' </summary>
    Dim Eustring As String = ""

    ''' <summary>
    ''' InitDictionary must run after InitializeComponent because it writes to Button1, which the
    ''' designer code creates.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitDictionary()
    End Sub

    ''' <summary>
    ''' Both lookups read the Controls section for the form key About: one gives the button caption,
    ''' the other the window title.
    ''' </summary>
    Public Sub InitDictionary()
        Button1.Text = Language.GetFromDictionary("About", "Button1", "Text", "Controls")
        Text = Language.GetFromDictionary("About", "this", "Text", "Controls")
    End Sub

    ''' <summary>
    ''' Lines of one space or two spaces serve as blank rows, so the order of the Add calls is the
    ''' on-screen layout.
    ''' </summary>
    Private Sub About_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        With ListBox1

            ' The theme is applied to the whole form before any items are added.
            ColorManagement.ApplyThemeToControl(Me, False, False)

            ' This overwrites the window title already set by InitDictionary in the constructor.
            Text = Language.GetFromDictionary("About", "About_Msg055")

            .Items.Add(" ")
            .Items.Add(Language.GetFromDictionary("About", "About_Msg056"))
            .Items.Add(" ")
            .Items.Add(Language.GetFromDictionary("About", "About_Msg057"))
            .Items.Add(Language.GetFromDictionary("About", "About_Msg058"))
            .Items.Add(" ")
            .Items.Add(" ")
            ' The licensee block appears only outside demo mode, and the lease line only when
            ' LeaseDate is not an empty string.
            If Not Demo Then
                .Items.Add(Language.GetFromDictionary("About", "About_Msg060"))
                .Items.Add(" ")
                ' The four leading spaces indent the user name under its heading.
                .Items.Add("    " & frm.UserInfo.UserName)
                If frm.UserInfo.OneOfUs Then
                    .Items.Add(Language.GetFromDictionary("About", "About_Msg061"))
                End If
                .Items.Add(Language.GetFromDictionary("About", "About_Msg062") & frm.UserInfo.SerialNo)
                .Items.Add(Language.GetFromDictionary("About", "About_Msg062b") & newLicenseKey)
                ' UpdateAllowed is a raw code that FormatAAGGMMnnVersion turns into display text;
                ' the True flag is also passed for the lease date and the build code.
                .Items.Add(Language.GetFromDictionary("About", "About_Msg063") & FormatAAGGMMnnVersion(frm.UserInfo.UpdateAllowed, True))
                If frm.UserInfo.LeaseDate <> "" Then
                    .Items.Add(Language.GetFromDictionary("About", "About_Msg064") & FormatAAGGMMnnVersion(frm.UserInfo.LeaseDate, True))
                End If
                .Items.Add("  ")
                .Items.Add(" ")
            Else
                .Items.Add(Language.GetFromDictionary("About", "About_Msg059"))
                .Items.Add("  ")
                .Items.Add("  ")
            End If
            .Items.Add(Language.GetFromDictionary("About", "About_Msg065"))
            .Items.Add(" ")
            ' This must be set before either Select below reads Eustring.
            If frm.UserInfo.EUAddOn Then Eustring = "EU"
            ' Product line chosen by VersionCode; any code not listed, Developer included, falls
            ' through to the generic "3DMacro" line.
            Select Case frm.UserInfo.VersionCode
                Case VersionManagement.VersionCodeEnum.Extended
                    .Items.Add("     3DMacro Extended " & Eustring & " - release " & Trim("4.13.1"))
                Case VersionManagement.VersionCodeEnum.Light
                    .Items.Add("     3DMacro Light " & Eustring & " - release " & Trim("4.13.1"))
                Case VersionManagement.VersionCodeEnum.Academy
                    ' For Academy the text between name and release comes from the dictionary
                    ' instead of the fixed " - release ".
                    .Items.Add("     3DMacro Academy " & Eustring & Language.GetFromDictionary("About", "About_Msg066") & Trim("4.13.1"))
                Case VersionManagement.VersionCodeEnum.StartUp
                    .Items.Add("     3DMacro StartUp " & Eustring & " - release " & Trim("4.13.1"))
                Case VersionManagement.VersionCodeEnum.NoReport
                    .Items.Add("     3DMacro Extended (NoReport) " & Eustring & " - release " & Trim("4.13.1"))
                Case VersionManagement.VersionCodeEnum.StartUpNoReport
                    .Items.Add("     3DMacro StartUp (NoReport) " & Eustring & " - release " & Trim("4.13.1"))
                Case Else
                    .Items.Add("     3DMacro " & Eustring & " - release " & Trim("4.13.1"))
            End Select
            .Items.Add(Language.GetFromDictionary("About", "About_Msg069") & "2026.1.1 (" & FormatAAGGMMnnVersion("26062401", True) & ")")
            ' The installed version is formatted with False, unlike the other version values in
            ' this list.
            .Items.Add(Language.GetFromDictionary("About", "About_Msg070") & FormatAAGGMMnnVersion(_3DMCore.UIConnection.InstalledVersion, False))
            ' Reading the solver version can throw; the error is logged and a fallback message
            ' replaces the line, so the rest of the list is still built.
            Try
                .Items.Add(Language.GetFromDictionary("About", "About_Msg071") & frm.model.GetSolverVersion(" - " & frm.model.GetSolverType))
            Catch ex As Exception
                Logger.Log(ex, "", DebugLevel.Error, False)
                .Items.Add(Language.GetFromDictionary("About", "About_Msg072"))
            End Try

            .Items.Add("  ")
            .Items.Add(" ")

            If Not Demo Then
                .Items.Add(Language.GetFromDictionary("About", "About_Msg073"))
                .Items.Add(" ")
                'imposto le info sulle licenze
                .Items.Add(Language.GetFromDictionary("About", "About_Msg074"))
                ' Unlike the Select above, Developer is grouped with Extended here, so it is
                ' listed as "3DMacro Extended".
                Select Case frm.UserInfo.VersionCode
                    Case VersionManagement.VersionCodeEnum.Extended, VersionManagement.VersionCodeEnum.Developer
                        .Items.Add("        - 3DMacro Extended " & Eustring)
                    Case VersionManagement.VersionCodeEnum.Light
                        .Items.Add("        - 3DMacro Light " & Eustring)
                    Case VersionManagement.VersionCodeEnum.Academy
                        .Items.Add("        - 3DMacro Academy " & Eustring)
                    Case VersionManagement.VersionCodeEnum.StartUp
                        .Items.Add("        - 3DMacro StartUp " & Eustring)
                    Case VersionManagement.VersionCodeEnum.NoReport
                        .Items.Add("        - 3DMacro Extended (NoReport) " & Eustring)
                    Case VersionManagement.VersionCodeEnum.StartUpNoReport
                        .Items.Add("        - 3DMacro StartUp (NoReport) " & Eustring)
                    Case Else
                        .Items.Add(Language.GetFromDictionary("About", "About_Msg077"))
                End Select
                .Items.Add(Language.GetFromDictionary("About", "About_Msg078"))
                ' GetAddonCodeStrings receives the ListBox itself and the indent string, and adds
                ' the add-on lines there after the AddOnCode value is cast to AddonCodeEnum.
                VersionManagement.GetAddonCodeStrings(CType(frm.UserInfo.AddOnCode, VersionManagement.AddonCodeEnum), ListBox1, "        ")

            End If

            .Items.Add(" ")
            .Items.Add(" ")
            .Items.Add(Language.GetFromDictionary("About", "About_Msg079"))
            .Items.Add(" ")
            .Items.Add(Language.GetFromDictionary("About", "About_Msg080"))
            .Items.Add(Language.GetFromDictionary("About", "About_Msg081"))
            .Items.Add(Language.GetFromDictionary("About", "About_Msg082"))
            .Items.Add(" ")
            .Items.Add(Language.GetFromDictionary("About", "About_Msg083"))
            .Items.Add(Language.GetFromDictionary("About", "About_Msg084"))
            .Items.Add(Language.GetFromDictionary("About", "About_Msg085"))
            ' The closing text block has three forms: demo, Academy licence, and any other
            ' licence.
            If Demo Then
                .Items.Add(" ")
                .Items.Add(Language.GetFromDictionary("About", "About_Msg086"))
                .Items.Add(Language.GetFromDictionary("About", "About_Msg087"))
            Else
                If frm.UserInfo.VersionCode = VersionManagement.VersionCodeEnum.Academy Then
                    .Items.Add(" ")
                    .Items.Add(Language.GetFromDictionary("About", "About_Msg088"))
                    .Items.Add(Language.GetFromDictionary("About", "About_Msg089"))
                    .Items.Add(Language.GetFromDictionary("About", "About_Msg090"))
                    .Items.Add(Language.GetFromDictionary("About", "About_Msg091"))
                    .Items.Add(Language.GetFromDictionary("About", "About_Msg092"))
                    .Items.Add(" ")
                Else
                    .Items.Add(Language.GetFromDictionary("About", "About_Msg093"))
                End If
            End If
            .Items.Add(Language.GetFromDictionary("About", "About_Msg094"))
            .Items.Add(" ")
            .Items.Add(" ")
            .Items.Add(Language.GetFromDictionary("About", "About_Msg095"))
            .Items.Add(Language.GetFromDictionary("About", "About_Msg096"))
            .Items.Add(Language.GetFromDictionary("About", "About_Msg097"))
            .Items.Add(" 12345 Exampletown")
            .Items.Add(Language.GetFromDictionary("About", "About_Msg098"))
            .Items.Add(Language.GetFromDictionary("About", "About_Msg099"))
            .Items.Add(" Web: www.structural-software.example")
            .Items.Add(" ")

        End With

    End Sub

    ''' <summary>
    ''' Application.DoEvents lets pending window messages, including those for the re-enabled owner,
    ''' be processed before this form is disposed.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        frm.Enabled = True
        frm.Focus()
        Application.DoEvents()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' The report is written as label/value line pairs through the VB runtime's numbered-file I/O
    ''' on fixed file number 1; OpenMode.Output creates the file or replaces its contents.
    ''' </summary>
    Public Overloads Sub Save(ByVal filename As String)
        If frm.UserInfo.EUAddOn Then Eustring = "EU"
        FileOpen(1, filename, OpenMode.Output)
        PrintLine(1, "3DMacro " & Eustring)
        PrintLine(1, Language.GetFromDictionary("About", "About_Msg110"))
        PrintLine(1, "CurrentDate")
        ' Now.ToString uses the current culture, so the date layout depends on the machine's
        ' settings.
        PrintLine(1, Now.ToString())
        If Demo Then
            PrintLine(1, "DemoVersion")
            PrintLine(1, Language.GetFromDictionary("About", "About_Msg111"))
        Else
            PrintLine(1, "DemoVersion")
            PrintLine(1, Language.GetFromDictionary("About", "About_Msg112"))
            PrintLine(1, Language.GetFromDictionary("About", "About_Msg113"))
            PrintLine(1, frm.UserInfo.UserName)
            PrintLine(1, "SerialNo")
            PrintLine(1, frm.UserInfo.SerialNo)
            PrintLine(1, "UpdateAllowed")
            ' From here on, values are written raw: UpdateAllowed, VersionCode and AddOnCode are
            ' not formatted or turned into product names as they are in the list.
            PrintLine(1, frm.UserInfo.UpdateAllowed)
            PrintLine(1, Language.GetFromDictionary("About", "About_Msg114"))
            PrintLine(1, frm.UserInfo.VersionCode)
            PrintLine(1, Language.GetFromDictionary("About", "About_Msg115"))
            PrintLine(1, frm.UserInfo.AddOnCode)
            PrintLine(1, "LeaseDate")
            PrintLine(1, frm.UserInfo.LeaseDate)
        End If
        PrintLine(1, "Release")
        PrintLine(1, "2026.1.1 - 4.13.1")
        PrintLine(1, "UpdatedTo")
        PrintLine(1, "26062401")
        PrintLine(1, "OriginallyInstalled")
        ' Written unformatted, while the About list formats the same value with
        ' FormatAAGGMMnnVersion.
        PrintLine(1, _3DMCore.UIConnection.InstalledVersion)
        PrintLine(1, "Solver")
        ' If the solver query throws, "00.00" is written in its place, so the Solver label still
        ' has a value line after it.
        Try
            PrintLine(1, frm.model.GetSolverVersion(" - " & frm.model.GetSolverType))
        Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.Error, False)
            PrintLine(1, "00.00")
        End Try
        ' Releases file number 1 once the last value line has been written.
        FileClose(1)
    End Sub
End Class
