'Session Version and Add-ons
Imports WindowsRun
Imports BaseLyr
Imports BaseLyr.BaseMain


''' <summary>
''' Holds the licence state for the session. CheckVersion fills the name, serial, version code,
''' AddOnCode bit mask and the per-module flags. The other methods in this class read these fields.
''' </summary>
Friend Class UserInfo
    Friend KeyPresent As Boolean
    Friend UserName As String
    Friend SerialNo As String
    Friend VersionCode_ As VersionManagement.VersionCodeEnum
    Friend UpdateAllowed As String
    Friend AddOnCode As Integer
    Friend VulnerabilityAddOn As Boolean
    Friend MixedStructuresAddOn As Boolean
    Friend MixedStructuresLightAddOn As Boolean
    Friend CAMAddOn As Boolean
    Friend OutOfPlaneAddOn As Boolean
    Friend GeoAddOn As Boolean
    Friend DispAddOn As Boolean
    Friend EUAddOn As Boolean
    Friend _3DAddOn As Boolean


    Public Sub CheckVersion()
        'First Part
        Dim newchecker As New WindowsRun.Checker
        ' Init runs before isLicenseValid so the checker can answer the licence query.
        newchecker.Init()

        ' KeyPresent is reset to False at the start of every check.
        KeyPresent = False
        ' The licence data is read from the checker only when it is valid and the session is not
        ' in Demo mode. Anything else falls through to the newer licence path, and then to the
        ' demo or unlicensed defaults.
        If newchecker.isLicenseValid(False) AndAlso Demo = False Then
            UserName = newchecker.Username
            ' The id is left-padded to six digits. Str puts a leading space before positive
            ' numbers and Trim removes it, so id 970 gives "000000970" and then "000970". Ids
            ' longer than six digits keep only their last six.
            SerialNo = Right("000000" & Trim(Str(newchecker.Iduser)), 6)
            Me.VersionCode = newchecker.VersionCode
            Me.AddOnCode = newchecker.AddonCode
            ' "99" is appended to the value from the checker, in the same way as CheckNewLicense
            ' does after formatting its date.
            Me.UpdateAllowed = newchecker.UpdateAllow & "99"

        Else
            ' On success, CheckNewLicense has already set every flag and AddOnCode directly.
            ' Returning here skips the mask decoding at the end of this method.
            If CheckNewLicense() Then
                'set options done by CheckNewLicense()
                Exit Sub
            Else
                ' Demo mode gets a fixed set of flags and the serial "000-0" instead of licence
                ' data.
                If Demo Then
                    VulnerabilityAddOn = True
                    MixedStructuresAddOn = True
                    MixedStructuresLightAddOn = False
                    OutOfPlaneAddOn = False
                    CAMAddOn = False
                    GeoAddOn = False
                    DispAddOn = True
                    EUAddOn = True
                    _3DAddOn = False
                    UserName = lang3dm.Language.GetFromDictionary("UserInfo", "UserInfo_Msg002")
                    SerialNo = "000-0"
                    Exit Sub
                Else
                    ' With no valid licence and no demo, only UserName is set. VersionCode,
                    ' AddOnCode and the flags keep whatever values they already had.
                    UserName = lang3dm.Language.GetFromDictionary("UserInfo", "UserInfo_Msg003")
                    Exit Sub
                End If

            End If

        End If

        ' Each flag is decoded from the AddOnCode mask. For example, a mask of 11 (1+2+8) turns on
        ' Vulnerability, MixedStructures and OutOfPlane, and leaves CAM and Geo off.
        VulnerabilityAddOn = CheckAddOn(Me.AddOnCode, AddonCodeEnum.Vulnerability)
        MixedStructuresAddOn = CheckAddOn(Me.AddOnCode, AddonCodeEnum.MixedStructures)
        MixedStructuresLightAddOn = CheckAddOn(Me.AddOnCode, AddonCodeEnum.MixedStructuresLight)
        CAMAddOn = CheckAddOn(Me.AddOnCode, AddonCodeEnum.CAM)
        OutOfPlaneAddOn = CheckAddOn(Me.AddOnCode, AddonCodeEnum.OutOfPlane)
        GeoAddOn = CheckAddOn(Me.AddOnCode, AddonCodeEnum.Geo)
        EUAddOn = CheckAddOn(Me.AddOnCode, AddonCodeEnum.EUVersion)

    End Sub

    ''' <summary>
    ''' Returns True for the Developer version code or for a fixed set of exact UserName or SerialNo
    ''' values. Any other combination returns False.
    ''' </summary>
    Function OneOfUs() As Boolean
        If Me.VersionCode = VersionManagement.VersionCodeEnum.Developer Then
            Return True
        ElseIf Me.UserName = "TeamMember-01" Then
            Return True
        ElseIf Me.UserName = "TeamMember-02" Then
            Return True
        ElseIf Me.UserName = "TeamMember-03" Then
            Return True
        ElseIf Me.UserName = "TeamMember-04" Then
            Return True
        ElseIf Me.UserName = "TeamMember-05" Then
            Return True
        ElseIf Me.UserName = "TeamMember-06" Then
            Return True
        ElseIf Me.UserName = "TestUser-01" Then
            Return True
        ElseIf Me.UserName = "TestUser-02" Then
            Return True
        ElseIf Me.UserName = "TestUser-03" Then
            Return True
        ElseIf Me.UserName = "TestUser-04" Then
            Return True
        ElseIf Me.UserName = "TeamMember-07" Then
            Return True
        ElseIf Me.UserName = "Laptop_User_01" Then
            Return True
        ElseIf Me.UserName = "TeamMember-08" Then
            Return True
        ElseIf Me.UserName = "University_User_01" Then
            Return True
        ElseIf Me.SerialNo = "001040" Then
            Return True
        ElseIf Me.SerialNo = "000970" Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns True only when SerialNo equals one of four listed strings.
    ''' </summary>
    Function IsDravilin() As Boolean
        If Me.SerialNo = "101-193" Then
            Return True
        ElseIf Me.SerialNo = "101-118" Then
            Return True
        ElseIf Me.SerialNo = "101-125" Then
            Return True
        ElseIf Me.SerialNo = "000299" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Always returns False, whatever the licence state.
    ''' </summary>
    Public Function HideWindAndStress() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Both checks are evaluated, because Or does not short-circuit. A match in either one makes
    ''' fibers visible (False); otherwise they are hidden.
    ''' </summary>
    Public Function HideFibers() As Boolean
        If OneOfUs() Or IsDravilin() Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Reads and writes the VersionCode_ field with no checks.
    ''' </summary>
    Public Property VersionCode() As VersionManagement.VersionCodeEnum
        Get
            Return Me.VersionCode_
        End Get
        Set(ByVal value As VersionManagement.VersionCodeEnum)
            Me.VersionCode_ = value
        End Set
    End Property

    ''' <summary>
    ''' Clears selected bits in AddOnCode. A bit is subtracted only when it is currently set, so it
    ''' can never be subtracted twice or borrow from another bit. For example, a mask of 6 with
    ''' RemoveRST gives 2. The Boolean add-on flags are not touched.
    ''' </summary>
    Private Sub RemoveAddonCode(ByVal RemoveSMCA As Boolean, ByVal RemoveRST As Boolean, ByVal RemoveFP As Boolean, ByVal RemoveGEO As Boolean, ByVal RemoveCFD As Boolean, ByVal RemoveEU As Boolean, ByVal Remove3D As Boolean)
        If CheckAddOn(Me.AddOnCode, AddonCodeEnum.MixedStructures) Then
            If RemoveSMCA Then Me.AddOnCode -= AddonCodeEnum.MixedStructures
        End If

        If CheckAddOn(Me.AddOnCode, AddonCodeEnum.CAM) Then
            If RemoveRST Then Me.AddOnCode -= AddonCodeEnum.CAM
        End If

        If CheckAddOn(Me.AddOnCode, AddonCodeEnum.OutOfPlane) Then
            If RemoveFP Then Me.AddOnCode -= AddonCodeEnum.OutOfPlane
        End If

        If CheckAddOn(Me.AddOnCode, AddonCodeEnum.Geo) Then
            If RemoveGEO Then Me.AddOnCode -= AddonCodeEnum.Geo
        End If

        If CheckAddOn(Me.AddOnCode, AddonCodeEnum.Displacement) Then
            If RemoveCFD Then Me.AddOnCode -= AddonCodeEnum.Displacement
        End If

        If CheckAddOn(Me.AddOnCode, AddonCodeEnum.EUVersion) Then
            If RemoveEU Then Me.AddOnCode -= AddonCodeEnum.EUVersion
        End If

    End Sub

    ''' <summary>
    ''' Returns False without changing any field when there is no key, the key is empty or
    ''' IsActiveted is False. Otherwise it activates with the key (force is passed through) and
    ''' copies the name, subscription id, type and modules into the session fields.
    ''' </summary>
    Private Function CheckNewLicense(Optional force As Boolean = False) As Boolean
        If newLicenseKey IsNot Nothing Then
            If newLicenseKey.Length > 0 Then
                If IsActiveted Then
                    newlic.Activate(newLicenseKey, force)
                    UserName = newlic.name
                    SerialNo = Right("000000" & Trim(Str(newlic.subscriptionId)), 6)
                    ' The licence type must match a VersionCodeEnum name exactly. An unknown name
                    ' maps to Inactive.
                    VersionCode = GetVersionCodeByString(newlic.type)
                    ' Without that module, the two full report variants are demoted. Extended
                    ' becomes NoReport and StartUp becomes StartUpNoReport. Other version codes
                    ' are unchanged.
                    If newlic.hasModule("3DM-R") = False Then
                        If VersionCode = VersionCodeEnum.Extended Then VersionCode = VersionCodeEnum.NoReport
                        If VersionCode = VersionCodeEnum.StartUp Then VersionCode = VersionCodeEnum.StartUpNoReport
                    End If
                    ' The update expiry date is formatted by UtilBase, and "99" is appended in the
                    ' same way as the legacy path.
                    UpdateAllowed = UtilBase.FormatDateToAAMMGG(newlic.updateExpires) & "99"
                    VulnerabilityAddOn = True
                    MixedStructuresAddOn = newlic.hasModule("3DM-SMCA")
                    CAMAddOn = newlic.hasModule("3DM-RST")
                    OutOfPlaneAddOn = True
                    GeoAddOn = newlic.hasModule("3DM-GEO-CFD")
                    DispAddOn = newlic.hasModule("3DM-GEO-CFD")
                    EUAddOn = newlic.hasModule("3DM-EU")
                    _3DAddOn = newlic.hasModule("3DM-3D")

                    ' The mask is rebuilt from the flags just set. It starts at 1, the
                    ' Vulnerability bit, and adds each enabled module's bit. For example, CAM and
                    ' Geo give 1+8+4+32 = 45, since OutOfPlane is always on here.
                    AddOnCode = 1
                    If MixedStructuresAddOn Then AddOnCode += AddonCodeEnum.MixedStructures
                    If CAMAddOn Then AddOnCode += AddonCodeEnum.CAM
                    If OutOfPlaneAddOn Then AddOnCode += AddonCodeEnum.OutOfPlane
                    If GeoAddOn Then AddOnCode += AddonCodeEnum.Geo
                    If DispAddOn Then AddOnCode += AddonCodeEnum.Displacement
                    If EUAddOn Then AddOnCode += AddonCodeEnum.EUVersion
                    ' 256 is one bit above the highest AddonCodeEnum value (128), so it cannot
                    ' collide with the other bits.
                    If _3DAddOn Then AddOnCode += 256
                    Return True
                End If
            End If
        End If


        Return False
    End Function
    Public Overrides Function ToString() As String
        ' Joins the user fields and the add-on flags with " - " in a fixed order. AddOnCode and
        ' MixedStructuresLightAddOn are not included.
        Return Me.UserName & " - " & Me.SerialNo & " - " & Me.VersionCode.ToString & " - " & Me.UpdateAllowed & " - " & VulnerabilityAddOn.ToString & " - " & MixedStructuresAddOn.ToString & " - " & CAMAddOn.ToString & " - " & OutOfPlaneAddOn.ToString &
            " - " & GeoAddOn.ToString & " - " & DispAddOn.ToString & " - " & EUAddOn.ToString & " - " & _3DAddOn.ToString

    End Function
End Class

Friend Module VersionManagement
    ''' <summary>
    ''' The values run contiguously from 0 to 7. GetVersionCodeByString relies on this, because it
    ''' uses a name's position as its value.
    ''' </summary>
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

    ''' <summary>
    ''' Each value is a distinct power of two, so any combination is a unique sum and can be tested
    ''' with And.
    ''' </summary>
    Friend Enum AddonCodeEnum
        Vulnerability = 1
        MixedStructures = 2
        CAM = 4
        OutOfPlane = 8
        MixedStructuresLight = 16
        Geo = 32
        Displacement = 64
        EUVersion = 128
    End Enum

    ''' <summary>
    ''' Only Inactive, Extended, Light and Academy have their own text. All other codes share the
    ''' generic message.
    ''' </summary>
    Friend Function GetVersionCodeString(ByVal versioncode As VersionCodeEnum) As String
        Select Case versioncode
            Case VersionCodeEnum.Inactive
                Return lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg001")
            Case VersionCodeEnum.Extended
                Return "Full"
            Case VersionCodeEnum.Light
                Return lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg002")
            Case VersionCodeEnum.Academy
                Return lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg003")
            Case Else
                Return lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg004")
        End Select
    End Function

    ''' <summary>
    ''' Builds one CRLF-terminated line per recognised bit. The MixedStructures text depends on the
    ''' Light bit: mask 2 gives Msg006 and mask 18 gives Msg007. The Light bit alone (16) adds
    ''' nothing. If no line was added, the fallback message is returned.
    ''' </summary>
    Friend Function GetAddonCodeString(ByVal addoncode As AddonCodeEnum) As String
        Dim temp As String = ""
        If addoncode And AddonCodeEnum.Vulnerability Then temp += lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg005") + vbCrLf
        If (addoncode And AddonCodeEnum.MixedStructures) > 0 And (addoncode And AddonCodeEnum.MixedStructuresLight) = 0 Then temp += lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg006") + vbCrLf
        If (addoncode And AddonCodeEnum.MixedStructures) > 0 And (addoncode And AddonCodeEnum.MixedStructuresLight) > 0 Then temp += lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg007") + vbCrLf
        If addoncode And AddonCodeEnum.OutOfPlane Then temp += lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg008") + vbCrLf
        If addoncode And AddonCodeEnum.CAM Then temp += "- Rinfozi CAM" & vbCrLf
        If addoncode And AddonCodeEnum.Geo Then temp += lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg009") + vbCrLf
        If temp = "" Then Return lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg010") Else Return temp
    End Function

    ''' <summary>
    ''' Adds one item per recognised bit to the listbox, with the same MixedStructures/Light choice
    ''' as GetAddonCodeString. Items are appended without clearing the list. newonly stays True only
    ''' when nothing was added, and in that case one fallback item is appended.
    ''' </summary>
    Friend Sub GetAddonCodeStrings(ByVal addoncode As AddonCodeEnum, ByVal listbox As ListBox, Optional ByVal prefix As String = "")
        Dim newonly As Boolean = True
        If addoncode And AddonCodeEnum.Vulnerability Then
            listbox.Items.Add(prefix & lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg011"))
            newonly = False
        End If
        If (addoncode And AddonCodeEnum.MixedStructures) > 0 And (addoncode And AddonCodeEnum.MixedStructuresLight) = 0 Then
            listbox.Items.Add(prefix & lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg012"))
            newonly = False
        End If
        If (addoncode And AddonCodeEnum.MixedStructures) > 0 And (addoncode And AddonCodeEnum.MixedStructuresLight) > 0 Then
            listbox.Items.Add(prefix & lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg013"))
            newonly = False
        End If
        If addoncode And AddonCodeEnum.OutOfPlane Then
            listbox.Items.Add(prefix & lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg014"))
            newonly = False
        End If

        If addoncode And AddonCodeEnum.CAM Then
            listbox.Items.Add(prefix & lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg015"))
            newonly = False
        End If
        If addoncode And AddonCodeEnum.Geo Then
            listbox.Items.Add(prefix & lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg016"))
            newonly = False
        End If
        If newonly Then listbox.Items.Add(prefix & lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg017"))
    End Sub

    ''' <summary>
    ''' Returns True when the And of the two values is non-zero. For example, present 10 with CAM
    ''' (4) gives 0 and returns False, while 10 with OutOfPlane (8) gives 8 and returns True.
    ''' </summary>
    Friend Function CheckAddOn(ByVal addoncodePresent As Integer, ByVal addoncodeToCheck As AddonCodeEnum) As Boolean
        If addoncodePresent And addoncodeToCheck Then Return True Else Return False
    End Function

    ''' <summary>
    ''' The name must match exactly. GetNames lists names in value order, so the index of "StartUp"
    ''' is 4, which is its value. If no name matches, the function falls through and returns the
    ''' default, 0 (Inactive).
    ''' </summary>
    Friend Function GetVersionCodeByString(ByVal versioncode As String) As VersionManagement.VersionCodeEnum
        If [Enum].GetNames(GetType(VersionManagement.VersionCodeEnum)).Contains(versioncode) Then
            Return Array.IndexOf([Enum].GetNames(GetType(VersionManagement.VersionCodeEnum)).ToArray(), versioncode)
        End If
    End Function

End Module
