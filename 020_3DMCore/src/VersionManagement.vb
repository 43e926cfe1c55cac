' Maps version codes and add-on flag sets to display text. VersionCodeEnum members are looked up
' by name. AddonCodeEnum values are bit flags combined into one integer and decoded into a text
' block, into list box rows, or into a single membership test.
Option Strict Off
Option Explicit On

Imports lang3dm
Imports BaseLyr.FileUtilities
Imports BaseLyr.BinRead

Module VersionManagement
    ''' <summary>
    ''' The values run 0 to 7 without gaps, and GetVersionCodeByString relies on this because it
    ''' returns a name's position as its value.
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
    ''' Each add-on is a distinct power of two, so a set is their bitwise Or; for example,
    ''' Vulnerability plus CAM is 5.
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

    Friend Function GetVersionCodeByString(ByVal versioncode As String) As VersionCodeEnum
        ' Enum.GetNames lists names in value order, so the index equals the value; "Academy" gives
        ' 3. The match is exact and case-sensitive, and an unknown name returns -1, which is not a
        ' defined member.
        If [Enum].GetNames(GetType(VersionCodeEnum)).Contains(versioncode) Then
            Return Array.IndexOf([Enum].GetNames(GetType(VersionCodeEnum)).ToArray, versioncode)
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' StartUp, NoReport, StartUpNoReport, Developer and -1 all fall into Case Else; Extended
    ''' returns a fixed text rather than a dictionary entry.
    ''' </summary>
    Friend Function GetVersionCodeString(ByVal versioncode As VersionCodeEnum) As String
        Select Case versioncode
            Case VersionCodeEnum.Inactive
                Return Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg001")
            Case VersionCodeEnum.Extended
                Return "Full"
            Case VersionCodeEnum.Light
                Return Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg002")
            Case VersionCodeEnum.Academy
                Return Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg003")
            Case Else
                Return Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg004")
        End Select
    End Function
    ''' <summary>
    ''' Adds one line per recognized flag, each ending in vbCrLf. Displacement, EUVersion, _3D and
    ''' Armox add nothing. Example: 2 gives the Msg006 line, 18 (2 + 16) gives the Msg007 line
    ''' instead, and 16 alone gives nothing, so the result falls back to Msg010.
    ''' </summary>
    Friend Function GetAddonCodeString(ByVal addoncode As AddonCodeEnum) As String
        Dim s As String = ""

        ' With Option Strict Off, the masked integer converts to Boolean, and any nonzero value
        ' counts as True.
        If (addoncode And AddonCodeEnum.Vulnerability) Then
            s += Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg005") + vbCrLf
        End If
        If (addoncode And AddonCodeEnum.MixedStructures) > 0 And (addoncode And AddonCodeEnum.MixedStructuresLight) = 0 Then
            s += Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg006") + vbCrLf
        End If
        If (addoncode And AddonCodeEnum.MixedStructures) > 0 And (addoncode And AddonCodeEnum.MixedStructuresLight) > 0 Then
            s += Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg007") + vbCrLf
        End If
        If (addoncode And AddonCodeEnum.OutOfPlane) Then
            s += Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg008") + vbCrLf
        End If
        If (addoncode And AddonCodeEnum.CAM) Then
            s += "- Rinfozi CAM" + vbCrLf
        End If
        If (addoncode And AddonCodeEnum.Geo) Then
            s += Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg009") + vbCrLf
        End If

        If s = "" Then
            Return Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg010")
        Else
            Return s
        End If
    End Function
    ''' <summary>
    ''' Decodes the flags in the same way but adds one list item per flag, each with prefix, and
    ''' also reports Displacement. Example: 64 adds a single Displacement row instead of the
    ''' empty-set row. Existing items in listbox are kept.
    ''' </summary>
    Friend Sub GetAddonCodeStrings(ByVal addoncode As AddonCodeEnum, ByVal listbox As ListBox, Optional ByVal prefix As String = "")
        Dim empty As Boolean = True
        If (addoncode And AddonCodeEnum.Vulnerability) Then
            listbox.Items.Add(prefix + Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg011"))
            empty = False
        End If
        If (addoncode And AddonCodeEnum.MixedStructures) > 0 And (addoncode And AddonCodeEnum.MixedStructuresLight) = 0 Then
            listbox.Items.Add(prefix + Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg012"))
            empty = False
        End If
        If (addoncode And AddonCodeEnum.MixedStructures) > 0 And (addoncode And AddonCodeEnum.MixedStructuresLight) > 0 Then
            listbox.Items.Add(prefix + Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg013"))
            empty = False
        End If
        If (addoncode And AddonCodeEnum.OutOfPlane) Then
            listbox.Items.Add(prefix + Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg014"))
            empty = False
        End If
        If (addoncode And AddonCodeEnum.CAM) Then
            listbox.Items.Add(prefix + Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg015"))
            empty = False
        End If
        If (addoncode And AddonCodeEnum.Geo) Then
            listbox.Items.Add(prefix + Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg016"))
            empty = False
        End If
        If (addoncode And AddonCodeEnum.Displacement) Then
            listbox.Items.Add(prefix + Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg017"))
            empty = False
        End If

        ' Added only when no checked flag matched, so the list always gets at least one row.
        If empty Then
            listbox.Items.Add(prefix + Language.GetFromDictionary("VersionManagement", "VersionManagement_Msg018"))
        End If
    End Sub


    ''' <summary>
    ''' Returns True if any bit of addoncodeToCheck is present. Example: present 36 (CAM + Geo)
    ''' checked against 4 gives True, and a combined check value passes when any one of its flags is
    ''' set.
    ''' </summary>
    Friend Function CheckAddOn(ByVal addoncodePresent As Integer, ByVal addoncodeToCheck As AddonCodeEnum) As Boolean
        If CBool(addoncodePresent And addoncodeToCheck) Then
            Return True
        Else
            Return False
        End If

    End Function
End Module
