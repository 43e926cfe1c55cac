''' <summary>
''' Defines the license add-on bit flags and version codes, and converts them to and from display
''' text. AddonCodeEnum values are powers of two, so a set of add-ons is their sum, and CheckAddOn
''' tests one bit with a bitwise And. GetVersionCodeByString maps a license type name to its enum
''' value. The other functions produce localized labels, either as one string of lines or as items
''' appended to a ListBox.
''' </summary>
Friend Module VersionManagement
    ''' <summary>
    ''' Because the values are distinct powers of two, any combination fits in one Integer without
    ''' overlap. The label functions read 16 only together with 2.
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
        _3D = 256
        Armox = 512
    End Enum

    ''' <summary>
    ''' Values run from 0 to 8 in declaration order, and GetVersionCodeByString relies on this when
    ''' it uses a name's position as its value.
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
        ' release-candidate build
        RC = 8
    End Enum

    Friend Function GetVersionCodeByString(ByVal versioncode As String) As VersionCodeEnum
        ' The name lookup is exact: "Extended" sits at index 2, which equals
        ' VersionCodeEnum.Extended. Any other string falls through, and Nothing converts to 0,
        ' which is Inactive.
        If [Enum].GetNames(GetType(VersionCodeEnum)).Contains(versioncode) Then
            Return Array.IndexOf([Enum].GetNames(GetType(VersionCodeEnum)).ToArray, versioncode)
        End If
        Return Nothing
    End Function

    Friend Function GetVersionCodeString(ByVal versioncode As VersionCodeEnum) As String
        ' Only Inactive, Extended, Light and Academy have their own text. Every other code,
        ' including Developer and RC, shares the Case Else message.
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
    ''' Adds one line per add-on, each ending with vbCrLf. Only Vulnerability, MixedStructures (full
    ''' or light), OutOfPlane, CAM and Geo are covered, so 11 (1+2+8) gives three lines.
    ''' </summary>
    Friend Function GetAddonCodeString(ByVal addoncode As AddonCodeEnum) As String
        Dim p As String = ""
        ' A non-zero Integer used as an If condition counts as true, so this line tests the bit.
        If (addoncode And AddonCodeEnum.Vulnerability) Then
            p = p & lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg005") & vbCrLf

        End If

        ' MixedStructures without the Light bit picks the full label, and with both bits set the
        ' next check picks the light label, so at most one of the two is added. The Light bit
        ' alone adds nothing.
        If (CInt(addoncode) And AddonCodeEnum.MixedStructures) > 0 And (addoncode And AddonCodeEnum.MixedStructuresLight) = 0 Then
            p = p & lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg006") & vbCrLf
        End If

        If (CInt(addoncode) And AddonCodeEnum.MixedStructures) > 0 And (CInt(addoncode) And AddonCodeEnum.MixedStructuresLight) > 0 Then
            p = p & lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg007") & vbCrLf
        End If

        If (addoncode And AddonCodeEnum.OutOfPlane) Then
            p = p & lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg008") & vbCrLf
        End If

        If (addoncode And AddonCodeEnum.CAM) Then
            p = p & "- Rinfozi CAM" & vbCrLf
        End If

        If (addoncode And AddonCodeEnum.Geo) Then
            p = p & lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg009") & vbCrLf
        End If

        ' When no bit matches, as with 0 or 16 alone, a fallback message is returned instead of an
        ' empty string.
        If p = "" Then
            Return lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg010")
        End If
        Return p
    End Function

    ''' <summary>
    ''' Adds one prefixed ListBox item per add-on and, unlike GetAddonCodeString, also covers
    ''' Displacement, 3D and Armox. EUVersion gets no item. p stays True only when nothing was
    ''' added, and then a single fallback item is added.
    ''' </summary>
    Friend Sub GetAddonCodeStrings(ByVal addoncode As AddonCodeEnum, ByVal listbox As ListBox, Optional ByVal prefix As String = "")
        Dim p As Boolean = True
        If (addoncode And AddonCodeEnum.Vulnerability) Then
            listbox.Items.Add(prefix & lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg011"))
            p = False
        End If

        If (CInt(addoncode) And AddonCodeEnum.MixedStructures) > 0 And (addoncode And AddonCodeEnum.MixedStructuresLight) = 0 Then
            listbox.Items.Add(prefix & lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg012"))
            p = False
        End If

        If (CInt(addoncode) And AddonCodeEnum.MixedStructures) > 0 And (CInt(addoncode) And AddonCodeEnum.MixedStructuresLight) > 0 Then
            listbox.Items.Add(prefix & lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg013"))
            p = False
        End If

        If (addoncode And AddonCodeEnum.OutOfPlane) Then
            listbox.Items.Add(prefix & lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg014"))
            p = False
        End If
        If (addoncode And AddonCodeEnum.CAM) Then
            listbox.Items.Add(prefix & lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg015"))
            p = False
        End If
        If (addoncode And AddonCodeEnum.Geo) Then
            listbox.Items.Add(prefix & lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg016"))
            p = False
        End If
        If (addoncode And AddonCodeEnum.Displacement) Then
            listbox.Items.Add(prefix & lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg017"))
            p = False
        End If
        If (addoncode And AddonCodeEnum._3D) Then
            listbox.Items.Add(prefix & "- 3D")
            p = False
        End If
        If (addoncode And AddonCodeEnum.Armox) Then
            listbox.Items.Add(prefix & "- Armox")
            p = False
        End If
        If p Then
            listbox.Items.Add(prefix & lang3dm.Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg018"))
        End If
    End Sub

    ''' <summary>
    ''' Takes a plain Integer so that stored masks can be tested directly. For example, mask 139
    ''' checked against Geo (32) gives False, because 139 And 32 = 0.
    ''' </summary>
    Friend Function CheckAddOn(ByVal addoncodePresent As Integer, ByVal addoncodeToCheck As AddonCodeEnum) As Boolean
        If (addoncodePresent And addoncodeToCheck) Then
            Return True
        Else
            Return False
        End If
    End Function
End Module
