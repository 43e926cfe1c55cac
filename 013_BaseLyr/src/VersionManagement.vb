''' <summary>
''' Defines the edition codes and the add-on bit flags used by the license handling. It adds helpers
''' that test a bit, turn codes into localized labels and parse an edition name. The add-on code is
''' a bit set, so each helper tests members with And and relies on a nonzero result converting to
''' True. GetAddonCodeString and GetAddonCodeStrings apply the same rules, one building text and the
''' other filling a list box.
''' </summary>
Module VersionManagement
    Friend Enum VersionCodeEnum
        Inactive = 0
        Light = 1
        Extended = 2
        Academy = 3
        StartUp = 4
        NoReport = 5
        StartUpNoReport = 6
        Developer = 7
    End Enum
    Friend Enum AddonCodeEnum
        Vulnerability = 1
        MixedStructures = 2
        CAM = 4
        OutOfPlane = 8
        MixedStructuresLight = 16 'Non deve stare in MandorlaAddoncode
        Geo = 32
    End Enum
    Friend Function GetVersionCodeString(ByVal versioncode As VersionCodeEnum) As String
        ' StartUp, NoReport, StartUpNoReport and Developer have no case of their own and get the
        ' unrecognized-code message.
        Select Case versioncode
            Case VersionCodeEnum.Inactive
                Return lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg001") 'Codice non attivato
            Case VersionCodeEnum.Extended
                Return "Full"
            Case VersionCodeEnum.Light
                Return lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg002") 'Starter
            Case VersionCodeEnum.Academy
                Return lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg003") 'Academy
            Case Else
                Return lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg004") 'Codice non riconosciuto
        End Select
    End Function
    Friend Function GetAddonCodeString(ByVal addoncode As AddonCodeEnum) As String
        Dim s As String
        s = ""
        If addoncode And AddonCodeEnum.Vulnerability Then s = s + lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg005") + vbNewLine '- Sc.ralsalix e rinf.
        ' Bit 2 picks one of two labels depending on bit 16: 2 alone gives the first label and 18
        ' gives the second. Bit 16 without bit 2 adds nothing.
        If (addoncode And 2) > 0 And (addoncode And AddonCodeEnum.MixedStructuresLight) = 0 Then s = s + lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg006") + vbNewLine
        If (addoncode And 2) > 0 And (addoncode And 16) > 0 Then s = s + lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg007") + vbNewLine
        If addoncode And AddonCodeEnum.OutOfPlane Then s = s + lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg008") + vbNewLine  '- Rinforzi out-of-plane
        ' The CAM label is fixed text rather than a dictionary lookup.
        If addoncode And AddonCodeEnum.CAM Then s = s + "- Rinfozi CAM" + vbNewLine
        If addoncode And AddonCodeEnum.Geo Then s = s + lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg009") + vbNewLine
        ' Each label ends with a newline. When no bit matches, the localized "none" message is
        ' returned instead of an empty string.
        If s = "" Then
            Return lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg010") 'Nessuno
        Else
            Return s
        End If
    End Function
    Friend Sub GetAddonCodeStrings(ByVal addoncode As AddonCodeEnum, ByVal listbox As ListBox, Optional ByVal prefix As String = "")
        Dim nulla As Boolean
        nulla = True
        If addoncode And AddonCodeEnum.Vulnerability Then listbox.Items.Add(prefix + lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg011")) : nulla = False '- Sc.ralsalix e rinf
        If (addoncode And 2) > 0 And (addoncode And AddonCodeEnum.MixedStructuresLight) = 0 Then listbox.Items.Add(prefix + lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg012")) : nulla = False
        If (addoncode And 2) > 0 And (addoncode And 16) > 0 Then listbox.Items.Add(prefix + lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg013")) : nulla = False
        If addoncode And AddonCodeEnum.OutOfPlane Then listbox.Items.Add(prefix + lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg014")) : nulla = False '- Rinforzi out-of-plane
        If addoncode And AddonCodeEnum.CAM Then listbox.Items.Add(prefix + lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg015")) : nulla = False '- Rinforzi a fasce CAM
        If addoncode And AddonCodeEnum.Geo Then listbox.Items.Add(prefix + lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg016")) : nulla = False
        ' nulla stays True only when no bit matched, and then a single "none" entry is added.
        If nulla Then listbox.Items.Add(prefix + lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg017")) 'Nessuno
    End Sub
    Friend Function CheckAddOn(ByVal addoncodePresent As Integer, ByVal addoncodeToCheck As AddonCodeEnum) As Boolean
        ' A nonzero And means the bit is present. CheckAddOn(10, CAM) is False because 10 And 4 =
        ' 0, while CheckAddOn(10, OutOfPlane) is True.
        If addoncodePresent And addoncodeToCheck Then Return True Else Return False
    End Function
    Friend Function GetVersionCodeByString(ByVal versioncode As String) As VersionCodeEnum
        ' The name must match a member exactly. GetNames lists the names in value order, and the
        ' values run from 0 to 7 without gaps, so the index equals the value and "StartUp" gives
        ' 4. A name with no match reaches the end without a Return and yields the default,
        ' Inactive.
        If [Enum].GetNames(GetType(VersionCodeEnum)).Contains(versioncode) Then
            Return CType(Array.IndexOf([Enum].GetNames(GetType(VersionCodeEnum)).ToArray, versioncode), VersionCodeEnum)
        End If
    End Function
End Module
