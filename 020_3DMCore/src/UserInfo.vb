' Fills the license identity and add-on flags and answers feature questions from them.
' CheckVersion is the entry point. A valid license from licenseController outside demo mode
' supplies the version and a packed add-on code, and every flag is then decoded from that code.
' Otherwise CheckNewLicense tries the newer license key and sets the flags directly, and failing
' that, demo mode gets fixed flags. OneOfUs, IsDravilin and HideFibers only read UserName,
' SerialNo and VersionCode, so their answers depend on CheckVersion having run.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms

Friend Class UserInfo
    Friend KeyPresent As Boolean
    Friend UserName As String
    Friend SerialNo As String
    Friend VersionCode_ As VersionManagement.VersionCodeEnum
    ''' <summary>
    ''' Both license paths append the literal "99" to the update limit they store here.
    ''' </summary>
    Friend UpdateAllowed As String
    ''' <summary>
    ''' Packed add-on bits: CheckNewLicense builds the value as a sum of powers of two, and
    ''' CheckVersion decodes it through VersionManagement.CheckAddOn.
    ''' </summary>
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
    Friend ArmoXAddOn As Boolean
    ''' <summary>
    ''' Only the first branch reaches the CheckAddOn decoding at the end. The other branches return
    ''' early, with the flags either already set or, when neither a new license nor demo mode
    ''' applies, left unchanged apart from UserName.
    ''' </summary>
    Public Sub CheckVersion()
        KeyPresent = False
        If BaseLyr.BaseMain.licenseController.isLicenseValid(False) AndAlso Not BaseLyr.BaseMain.Demo Then
            UserName = BaseLyr.BaseMain.licenseController.Username
            ' Str puts a leading space before non-negative numbers, which Trim removes. Padding to
            ' six digits turns Iduser 1234 into "001234", while 1234567 keeps only its last six
            ' digits, "234567".
            SerialNo = Right("000000" & Trim(Str(BaseLyr.BaseMain.licenseController.Iduser)), 6)
            VersionCode = CType(BaseLyr.BaseMain.licenseController.VersionCode, VersionManagement.VersionCodeEnum)
            AddOnCode = BaseLyr.BaseMain.licenseController.AddonCode
            UpdateAllowed = BaseLyr.BaseMain.licenseController.UpdateAllow & "99"
        Else
            ' A True result means CheckNewLicense has already set the identity and flags, so only
            ' its failure leads to the demo or unlicensed defaults.
            If Not CheckNewLicense(False) Then
                ' Demo mode gets a fixed add-on set and a placeholder identity. Its SerialNo
                ' "000-0" matches none of the serials tested by OneOfUs and IsDravilin.
                If BaseLyr.BaseMain.Demo Then
                    VulnerabilityAddOn = True
                    MixedStructuresAddOn = True
                    MixedStructuresLightAddOn = False
                    OutOfPlaneAddOn = False
                    CAMAddOn = False
                    GeoAddOn = False
                    DispAddOn = True
                    EUAddOn = True
                    _3DAddOn = False
                    ArmoXAddOn = False
                    UserName = lang3dm.Language.GetFromDictionary("UserInfo", "UserInfo_Msg002")
                    SerialNo = "000-0"
                Else
                    UserName = lang3dm.Language.GetFromDictionary("UserInfo", "UserInfo_Msg003")
                End If
            End If
            Return
        End If

        ' Each flag is a separate CheckAddOn test on the same AddOnCode. MixedStructuresLight is
        ' decoded only on this path; demo mode sets it to False.
        VulnerabilityAddOn = VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.Vulnerability)
        MixedStructuresAddOn = VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.MixedStructures)
        MixedStructuresLightAddOn = VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.MixedStructuresLight)
        CAMAddOn = VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.CAM)
        OutOfPlaneAddOn = VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.OutOfPlane)
        GeoAddOn = VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.Geo)
        DispAddOn = VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.Displacement)

        EUAddOn = VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.EUVersion)
        _3DAddOn = VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum._3D)
        ArmoXAddOn = VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.Armox)
    End Sub

    ''' <summary>
    ''' Runs only with a non-empty newLicenseKey and IsActiveted set. The force argument goes
    ''' straight to Activate, and CheckVersion passes False.
    ''' </summary>
    Private Function CheckNewLicense(ByVal force As Boolean) As Boolean
        If Not BaseLyr.BaseMain.newLicenseKey Is Nothing AndAlso BaseLyr.BaseMain.newLicenseKey.Length > 0 AndAlso BaseLyr.BaseMain.IsActiveted Then
            BaseLyr.BaseMain.newlic.Activate(BaseLyr.BaseMain.newLicenseKey, force)
            UserName = BaseLyr.BaseMain.newlic.name
            SerialNo = Right("000000" & Trim(Str(BaseLyr.BaseMain.newlic.subscriptionId)), 6)
            VersionCode = VersionManagement.GetVersionCodeByString(BaseLyr.BaseMain.newlic.type)
            ' Without the "3DM-R" module, Extended drops to NoReport and StartUp drops to
            ' StartUpNoReport; other version codes are kept.
            If BaseLyr.BaseMain.newlic.hasModule("3DM-R") = False Then
                If VersionCode = VersionManagement.VersionCodeEnum.Extended Then
                    VersionCode = VersionManagement.VersionCodeEnum.NoReport
                End If
                If VersionCode = VersionManagement.VersionCodeEnum.StartUp Then
                    VersionCode = VersionManagement.VersionCodeEnum.StartUpNoReport
                End If
            End If
            UpdateAllowed = BaseLyr.UtilBase.FormatDateToAAMMGG(BaseLyr.BaseMain.newlic.updateExpires) & "99"
            ' Vulnerability and OutOfPlane are always on here. "3DM-RST" drives both CAM and
            ' ArmoX, and "3DM-GEO-CFD" drives both Geo and Disp. MixedStructuresLight keeps its
            ' previous value.
            VulnerabilityAddOn = True
            MixedStructuresAddOn = BaseLyr.BaseMain.newlic.hasModule("3DM-SMCA")
            CAMAddOn = BaseLyr.BaseMain.newlic.hasModule("3DM-RST")
            OutOfPlaneAddOn = True
            GeoAddOn = BaseLyr.BaseMain.newlic.hasModule("3DM-GEO-CFD")
            DispAddOn = BaseLyr.BaseMain.newlic.hasModule("3DM-GEO-CFD")
            EUAddOn = BaseLyr.BaseMain.newlic.hasModule("3DM-EU")
            _3DAddOn = BaseLyr.BaseMain.newlic.hasModule("3DM-3D")
            ArmoXAddOn = BaseLyr.BaseMain.newlic.hasModule("3DM-RST")
            ' Rebuilds the packed code from the flags just set. With only the SMCA and EU modules,
            ' the code is 1 + 2 + 8 (OutOfPlane is always on) + 128 = 139.
            AddOnCode = 1
            If MixedStructuresAddOn Then AddOnCode += 2
            If CAMAddOn Then AddOnCode += 4
            If OutOfPlaneAddOn Then AddOnCode += 8
            If GeoAddOn Then AddOnCode += 32
            If DispAddOn Then AddOnCode += 64
            If EUAddOn Then AddOnCode += 128
            If _3DAddOn Then AddOnCode += 256
            If ArmoXAddOn Then AddOnCode += 512
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' True for the Developer version code or for any of a fixed set of exact UserName or SerialNo
    ''' values; the checks run in order and the first match returns.
    ''' </summary>
    Public Function OneOfUs() As Boolean
        If VersionCode = VersionManagement.VersionCodeEnum.Developer Then
            Return True
        ElseIf UserName = "DevStation-01" Then
            Return True
        ElseIf UserName = "DevStation-02" Then
            Return True
        ElseIf UserName = "DevStation-03" Then
            Return True
        ElseIf UserName = "DevStation-04" Then
            Return True
        ElseIf UserName = "DevStation-05" Then
            Return True
        ElseIf UserName = "DevStation-06" Then
            Return True
        ElseIf UserName = "TestStation-01" Then
            Return True
        ElseIf UserName = "TestStation-02" Then
            Return True
        ElseIf UserName = "TestStation-03" Then
            Return True
        ElseIf UserName = "TestStation-04" Then
            Return True
        ElseIf UserName = "DevStation-07" Then
            Return True
        ElseIf UserName = "Dev_Notebook_01" Then
            Return True
        ElseIf UserName = "DevStation-08" Then
            Return True
        ElseIf UserName = "Lab_User_01" Then
            Return True
        ElseIf SerialNo = "001040" Then
            Return True
        ElseIf SerialNo = "000970" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' True only for an exact match with one of four fixed SerialNo strings.
    ''' </summary>
    Public Function IsDravilin() As Boolean
        If SerialNo = "101-193" Then
            Return True
        ElseIf SerialNo = "101-118" Then
            Return True
        ElseIf SerialNo = "101-125" Then
            Return True
        ElseIf SerialNo = "000299" Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Always returns False.
    ''' </summary>
    Public Function HideWindAndStress() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Fibres are shown only when OneOfUs or IsDravilin matches. Or evaluates both calls.
    ''' </summary>
    Public Function HideFibers() As Boolean
        If OneOfUs() Or IsDravilin() Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Wraps the Friend field VersionCode_, which other code can also set directly. CheckNewLicense
    ''' sets and reads back this property to apply the report downgrade.
    ''' </summary>
    Public Property VersionCode() As VersionManagement.VersionCodeEnum
        Get
            VersionCode = VersionCode_
        End Get
        Set(ByVal Value As VersionManagement.VersionCodeEnum)
            VersionCode_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Subtracts an add-on's value only when CheckAddOn reports it present and its Remove flag is
    ''' True, using the same values that CheckNewLicense adds. For example, 139 with RemoveSMCA and
    ''' RemoveEU becomes 9 when both are reported present. The Boolean add-on fields are not
    ''' touched.
    ''' </summary>
    Private Sub RemoveAddonCode(ByVal RemoveSMCA As Boolean, ByVal RemoveRST As Boolean, ByVal RemoveFP As Boolean, ByVal RemoveGEO As Boolean, ByVal RemoveCFD As Boolean, ByVal RemoveEU As Boolean, ByVal Remove3D As Boolean)
        If VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.MixedStructures) Then
            If RemoveSMCA Then AddOnCode -= 2
        End If
        If VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.CAM) Then
            If RemoveRST Then AddOnCode -= 4
        End If
        If VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.OutOfPlane) Then
            If RemoveFP Then AddOnCode -= 8
        End If
        If VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.Geo) Then
            If RemoveGEO Then AddOnCode -= 32
        End If
        If VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.Displacement) Then
            If RemoveCFD Then AddOnCode -= 64
        End If
        If VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.EUVersion) Then
            If RemoveEU Then AddOnCode -= 128
        End If
        If VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum._3D) Then
            If Remove3D Then AddOnCode -= 256
        End If
    End Sub
End Class
