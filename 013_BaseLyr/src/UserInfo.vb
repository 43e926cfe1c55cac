''' <summary>
''' Holds the current user's license details and the add-on flags that gate features, filled by
''' CheckVersion from whichever source applies. A valid license from the license controller, outside
''' demo mode, supplies the name, a padded serial, the edition and the add-on bits, and the flags
''' are then read from those bits through VersionManagement.CheckAddOn. Failing that,
''' CheckNewLicense tries an activation key, demo mode sets a fixed group of flags, and with none of
''' these only a localized user name is stored. OneOfUs, IsDravilin and HideFibers then decide
''' visibility from the stored edition, name and serial.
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
    Friend _3DAddOn As Boolean

    '----------------------------------------------------------------------------------------------------------------------------
    'Controllo dello stato della chiave
    '----------------------------------------------------------------------------------------------------------------------------
    Public Sub CheckVersion() 'APPELLARE QUANDO SI LEGGE DB
        ' KeyPresent is reset at the start of every check.
        KeyPresent = False
        If BaseMain.licenseController.isLicenseValid(False) AndAlso Not BaseMain.Demo Then
            UserName = BaseMain.licenseController.Username
            ' Str puts a leading space before positive numbers, which Trim removes. Right then
            ' keeps the last six characters, so user id 42 becomes 000042.
            SerialNo = Microsoft.VisualBasic.Right("000000" + Trim(Str(BaseMain.licenseController.Iduser)), 6)
            VersionCode = BaseMain.licenseController.VersionCode
            AddOnCode = BaseMain.licenseController.AddonCode
            ' With every flag False no bit is cleared, so AddOnCode keeps the controller's value.
            RemoveAddonCode(False, False, False, False, False, False, False)
            UpdateAllowed = BaseMain.licenseController.UpdateAllow + "99"

        Else
            ' Each branch below exits, so the add-on decoding after the If runs only for the
            ' license-controller path.
            If CheckNewLicense(False) Then
                'OK
                Exit Sub
            ElseIf BaseMain.Demo Then
                ' Demo mode turns on a fixed subset of add-ons and uses a fixed serial without
                ' reading any license.
                VulnerabilityAddOn = True
                MixedStructuresAddOn = True
                MixedStructuresLightAddOn = False
                OutOfPlaneAddOn = False
                CAMAddOn = False
                GeoAddOn = False
                DispAddOn = True
                _3DAddOn = False
                UserName = lang3dm.Language.GetFromDictionary("UserInfo", "UserInfo_Msg002") 'Demo
                SerialNo = "000-0" 'Demo
                Exit Sub
            Else
                ' With no valid license, no key and no demo mode, only the user name is set; the
                ' other fields keep their earlier values.
                UserName = lang3dm.Language.GetFromDictionary("UserInfo", "UserInfo_Msg003") 'Chiave non inserita
                Exit Sub
            End If
        End If

        ' Each flag reads one bit of AddOnCode; a code of 10 sets only MixedStructuresAddOn and
        ' OutOfPlaneAddOn.
        VulnerabilityAddOn = VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.Vulnerability)
        MixedStructuresAddOn = VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.MixedStructures)
        MixedStructuresLightAddOn = VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.MixedStructuresLight)
        CAMAddOn = VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.CAM)
        OutOfPlaneAddOn = VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.OutOfPlane)
        GeoAddOn = VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.Geo)
    End Sub
    '----------------------------------------------------------------------------------------------------------------------------
    Public Function OneOfUs() As Boolean
        ' Returns True for the Developer edition, for a fixed set of user names and for two
        ' specific serials.
        If VersionCode = VersionManagement.VersionCodeEnum.Developer Then Return True
        If UserName = "StaffUser-01" Then Return True
        If UserName = "StaffUser-02" Then Return True
        If UserName = "StaffUser-03" Then Return True
        If UserName = "StaffUser-04" Then Return True
        If UserName = "StaffUser-05" Then Return True
        If UserName = "StaffUser-06" Then Return True
        If UserName = "StaffUser-07" Then Return True
        If UserName = "StaffUser-08" Then Return True
        If UserName = "StaffUser-09" Then Return True
        If UserName = "StaffUser-10" Then Return True
        If UserName = "StaffUser-11" Then Return True
        If UserName = "StaffLaptop-01" Then Return True
        If UserName = "StaffUser-12" Then Return True
        If UserName = "GuestAcademic-01" Then Return True
        If SerialNo = "001040" Then Return True
        If SerialNo = "000970" Then Return True
        Return False
    End Function
    '----------------------------------------------------------------------------------------------------------------------------
    Public Function IsDravilin() As Boolean
        ' SerialNo must match one of these entries exactly.
        If SerialNo = "101-193" Then Return True
        If SerialNo = "101-118" Then Return True
        If SerialNo = "101-125" Then Return True
        If SerialNo = "000299" Then Return True
        Return False
    End Function
    '----------------------------------------------------------------------------------------------------------------------------
    Public Function HideWindAndStress() As Boolean
        ' Always returns False, so nothing is hidden through this check.
        Return False
    End Function
    '----------------------------------------------------------------------------------------------------------------------------
    Public Function HideFibers() As Boolean
        ' Fibers are shown only to internal users or the serials listed in IsDravilin.
        If OneOfUs() Or IsDravilin() Then Return False
        Return True
    End Function
    '----------------------------------------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------------------------------------
    Public Property VersionCode() As VersionManagement.VersionCodeEnum
        Get
            Return Me.VersionCode_
        End Get
        Set(ByVal code As VersionManagement.VersionCodeEnum)
            Me.VersionCode_ = code
        End Set
    End Property
    '----------------------------------------------------------------------------------------------------------------------------
    Private Sub RemoveAddonCode(ByVal RemoveSMCA As Boolean, ByVal RemoveRST As Boolean, ByVal RemoveFP As Boolean, ByVal RemoveGEO As Boolean, ByVal RemoveCFD As Boolean, ByVal RemoveEU As Boolean, ByVal Remove3D As Boolean)
        ' A bit is subtracted only after CheckAddOn confirms it is set, so the subtraction cannot
        ' borrow into other bits: AddOnCode 14 with RemoveRST leaves 10.
        If VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.MixedStructures) Then
            If RemoveSMCA Then
                AddOnCode -= VersionManagement.AddonCodeEnum.MixedStructures
            End If

        End If
        If VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.CAM) Then
            If RemoveRST Then
                AddOnCode -= VersionManagement.AddonCodeEnum.CAM
            End If
        End If
        If VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.OutOfPlane) Then
            If RemoveFP Then
                AddOnCode -= VersionManagement.AddonCodeEnum.OutOfPlane
            End If

        End If
        If VersionManagement.CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.Geo) Then
            If RemoveGEO Then
                AddOnCode -= VersionManagement.AddonCodeEnum.Geo
            End If
        End If
    End Sub
    '----------------------------------------------------------------------------------------------------------------------------
    Private Function CheckNewLicense(ByVal force As Boolean) As Boolean
        ' Runs only when a non-empty key is stored and BaseMain.IsActiveted is true. Otherwise it
        ' returns False and CheckVersion moves on to the demo or no-key branch.
        If BaseMain.newLicenseKey IsNot Nothing AndAlso BaseMain.newLicenseKey.Length > 0 AndAlso BaseMain.IsActiveted Then
            Call BaseMain.newlic.Activate(BaseMain.newLicenseKey, force)

            UserName = BaseMain.newlic.name
            SerialNo = Microsoft.VisualBasic.Right("000000" + Trim(Str(BaseMain.newlic.subscriptionId)), 6)
            VersionCode = VersionManagement.GetVersionCodeByString(BaseMain.newlic.type)
            ' Without this module, Extended and StartUp drop to their NoReport counterparts.
            If BaseMain.newlic.hasModule("3DM-R") = False Then
                If VersionCode = VersionManagement.VersionCodeEnum.Extended Then VersionCode = VersionManagement.VersionCodeEnum.NoReport
                If VersionCode = VersionManagement.VersionCodeEnum.StartUp Then VersionCode = VersionManagement.VersionCodeEnum.StartUpNoReport
            End If

            UpdateAllowed = UtilBase.FormatDateToAAMMGG(BaseMain.newlic.updateExpires) + "99"

            ' Vulnerability and out-of-plane are granted unconditionally; the other flags follow
            ' the license modules.
            VulnerabilityAddOn = True
            MixedStructuresAddOn = BaseMain.newlic.hasModule("3DM-SMCA")
            CAMAddOn = BaseMain.newlic.hasModule("3DM-RST")
            OutOfPlaneAddOn = True
            GeoAddOn = BaseMain.newlic.hasModule("3DM-GEO-CFD")
            DispAddOn = BaseMain.newlic.hasModule("3DM-GEO-CFD")
            _3DAddOn = BaseMain.newlic.hasModule("3DM-3D")

            ' AddOnCode is rebuilt from the flags, starting at 1 for vulnerability, so with
            ' out-of-plane always on it is at least 9. Mixed structures plus the geo module give 1
            ' + 2 + 8 + 32 + 64 = 107. Bits 64 and 256 have no AddonCodeEnum member.
            AddOnCode = 1
            If MixedStructuresAddOn Then AddOnCode += 2
            If CAMAddOn Then AddOnCode += 4
            If OutOfPlaneAddOn Then AddOnCode += 8
            If GeoAddOn Then AddOnCode += 32
            If DispAddOn Then AddOnCode += 64
            If _3DAddOn Then AddOnCode += 256

            Return True

        End If

        Return False
    End Function
End Class
