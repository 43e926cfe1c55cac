''' <summary>
''' Holds the current user's license details and add-on flags, which CheckVersion fills from one of
''' three sources. If the license controller reports a valid license outside demo mode, it supplies
''' the name, serial, version and an add-on bit mask, and CheckAddons decodes that mask into the
''' Boolean flags. Otherwise CheckNewLicense tries the new activation key and builds both the flags
''' and the mask from module names. If that also fails, demo mode gets a fixed set of flags, and any
''' other case only sets the user name. The Is/Hide functions compare UserName, SerialNo and
''' VersionCode against fixed values, so their answers depend on CheckVersion having run first.
''' </summary>
Class UserInfo
    Friend KeyPresent As Boolean
    Friend UserName As String
    Friend SerialNo As String
    ''' <summary>
    ''' Backing field for the VersionCode property, which both license paths assign.
    ''' </summary>
    Friend VersionCode_ As VersionManagement.VersionCodeEnum
    ''' <summary>
    ''' Both license paths append the two digits "99" to the date digits.
    ''' </summary>
    Friend UpdateAllowed As String ' AAMMGG, 99
    Friend LeaseDate As String ' AAMMGG
    ''' <summary>
    ''' Bit mask of VersionManagement.AddonCodeEnum values. CheckNewLicense always sets bit 1.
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
    ''' Set True only on the license controller path. The new-license, demo and fallback paths leave
    ''' it False.
    ''' </summary>
    Friend LicenseActive As Boolean

    Sub New()
    End Sub

    ''' <summary>
    ''' Only KeyPresent and LicenseActive are reset first. Any other field not assigned by the
    ''' branch taken keeps its value from an earlier call.
    ''' </summary>
    Sub CheckVersion()
        KeyPresent = False
        LicenseActive = False
        If BaseLyr.BaseMain.licenseController.isLicenseValid(False) AndAlso Not BaseLyr.BaseMain.Demo Then
            LicenseActive = True
            UserName = BaseLyr.BaseMain.licenseController.Username
            ' Pads the numeric id to six digits by keeping the rightmost six characters, so id 42
            ' gives "000042". Str puts a leading space before non-negative numbers, and Trim
            ' removes it.
            SerialNo = Right("000000" & Trim(Str(BaseLyr.BaseMain.licenseController.Iduser)), 6)
            VersionCode = BaseLyr.BaseMain.licenseController.VersionCode
            AddOnCode = BaseLyr.BaseMain.licenseController.AddonCode
            ' The "99" suffix matches the format that CheckNewLicense builds for the same field.
            UpdateAllowed = BaseLyr.BaseMain.licenseController.UpdateAllow & "99"
            LeaseDate = BaseLyr.BaseMain.licenseController.LeaseDate
            CheckAddons(AddOnCode)

        Else
            ' When CheckNewLicense succeeds it fills every user field itself. The branches below
            ' run only when neither license source applies.
            If Not CheckNewLicense(False) Then

                ' Demo mode turns on a fixed subset of add-ons. AddOnCode and VersionCode are not
                ' changed here.
                If BaseLyr.BaseMain.Demo Then
                    VulnerabilityAddOn = True
                    MixedStructuresAddOn = True
                    MixedStructuresLightAddOn = False
                    OutOfPlaneAddOn = False
                    CAMAddOn = False
                    ArmoXAddOn = False
                    GeoAddOn = False
                    DispAddOn = True
                    EUAddOn = True
                    _3DAddOn = False
                    UserName = "Demo"
                    SerialNo = "000-0"
                    LeaseDate = ""
                Else
                    UserName = "User"
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Each flag is true when its bit is set in the mask. For example, 3 (1+2) sets only
    ''' VulnerabilityAddOn and MixedStructuresAddOn.
    ''' </summary>
    Private Sub CheckAddons(ByVal _addOnCode As Integer)
        VulnerabilityAddOn = CheckAddOn(_addOnCode, VersionManagement.AddonCodeEnum.Vulnerability)
        MixedStructuresAddOn = CheckAddOn(_addOnCode, VersionManagement.AddonCodeEnum.MixedStructures)
        MixedStructuresLightAddOn = CheckAddOn(_addOnCode, VersionManagement.AddonCodeEnum.MixedStructuresLight)
        CAMAddOn = CheckAddOn(_addOnCode, VersionManagement.AddonCodeEnum.CAM)
        OutOfPlaneAddOn = CheckAddOn(_addOnCode, VersionManagement.AddonCodeEnum.OutOfPlane)
        GeoAddOn = CheckAddOn(_addOnCode, VersionManagement.AddonCodeEnum.Geo)
        DispAddOn = CheckAddOn(_addOnCode, VersionManagement.AddonCodeEnum.Displacement)
        EUAddOn = CheckAddOn(_addOnCode, VersionManagement.AddonCodeEnum.EUVersion)
        _3DAddOn = CheckAddOn(_addOnCode, VersionManagement.AddonCodeEnum._3D)
        ArmoXAddOn = CheckAddOn(_addOnCode, VersionManagement.AddonCodeEnum.Armox)
    End Sub

    ''' <summary>
    ''' Returns True for the developer version code or for an exact match on any listed user name or
    ''' serial number.
    ''' </summary>
    Function OneOfUs() As Boolean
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
        If UserName = "StaffUser-12" Then Return True
        If UserName = "StaffUser-13" Then Return True
        If UserName = "StaffUser-14" Then Return True
        If SerialNo = "001040" Then Return True
        If SerialNo = "000970" Then Return True
        If SerialNo = "000399" Then Return True
        If SerialNo = "000831" Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Exact comparison against fixed serial values. HideFibers uses the result.
    ''' </summary>
    Function IsDravilin() As Boolean
        If SerialNo = "101-193" Then Return True
        If SerialNo = "101-118" Then Return True
        If SerialNo = "101-125" Then Return True
        If SerialNo = "000299" Then Return True
        Return False
    End Function

    Function IsQuareLin() As Boolean
        If SerialNo = "000088" Then Return True
        Return False
    End Function

    Function HideWindAndStress() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Fibers stay hidden unless OneOfUs or IsDravilin matches. Or evaluates both calls even when
    ''' the first one is already true.
    ''' </summary>
    Function HideFibers() As Boolean
        If OneOfUs() Or IsDravilin() Then
            Return False
        Else
            Return True
        End If

    End Function

    Property VersionCode() As VersionManagement.VersionCodeEnum
        Get
            Return VersionCode_
        End Get
        Set(value As VersionManagement.VersionCodeEnum)
            VersionCode_ = value
        End Set
    End Property

    ''' <summary>
    ''' Clears the selected bits from AddOnCode. Each subtraction is guarded by CheckAddOn, so a bit
    ''' is subtracted only when it is set: 11 (1+2+8) with RemoveSMCA and RemoveFP gives 1. The
    ''' amounts match the enum values 2, 4, 8, 32, 64, 128 and 256, so bits 1, 16 and 512 are left
    ''' untouched.
    ''' </summary>
    Private Sub RemoveAddonCode(ByVal RemoveSMCA As Boolean, ByVal RemoveRST As Boolean, ByVal RemoveFP As Boolean, ByVal RemoveGEO As Boolean, ByVal RemoveCFD As Boolean, ByVal RemoveEU As Boolean, ByVal Remove3D As Boolean)
        If CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.MixedStructures) Then
            If RemoveSMCA Then
                AddOnCode -= 2
            End If
        End If
        If CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.CAM) Then
            If RemoveRST Then
                AddOnCode -= 4
            End If
        End If

        If CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.OutOfPlane) Then
            If RemoveFP Then
                AddOnCode -= 8
            End If
        End If

        If CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.Geo) Then
            If RemoveGEO Then
                AddOnCode -= 32
            End If
        End If


        If CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.Displacement) Then
            If RemoveCFD Then
                AddOnCode -= 64
            End If
        End If

        If CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum.EUVersion) Then
            If RemoveEU Then
                AddOnCode -= 128
            End If
        End If

        If CheckAddOn(AddOnCode, VersionManagement.AddonCodeEnum._3D) Then
            If Remove3D Then
                AddOnCode -= 256
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only when a non-empty new license key exists and the activation flag is set, and it
    ''' passes force to Activate. It returns True after filling the user fields from the activated
    ''' license, and returns False without touching any field.
    ''' </summary>
    Private Function CheckNewLicense(ByVal force As Boolean) As Boolean
        If BaseLyr.BaseMain.newLicenseKey IsNot Nothing AndAlso BaseLyr.BaseMain.newLicenseKey.Length > 0 AndAlso BaseLyr.BaseMain.IsActiveted Then

            BaseLyr.BaseMain.newlic.Activate(BaseLyr.BaseMain.newLicenseKey, force)

            UserName = BaseLyr.BaseMain.newlic.name
            SerialNo = Right("000000" & Trim(Str(BaseLyr.BaseMain.newlic.subscriptionId)), 6)

            ' A type string that does not exactly match an enum name gives Inactive (0).
            VersionCode = VersionManagement.GetVersionCodeByString(BaseLyr.BaseMain.newlic.type)

            ' Without this module, Extended becomes NoReport and StartUp becomes StartUpNoReport.
            ' Other version codes are kept.
            If Not (BaseLyr.BaseMain.newlic.hasModule("3DM-R")) Then

                If VersionCode = VersionManagement.VersionCodeEnum.Extended Then
                    VersionCode = VersionManagement.VersionCodeEnum.NoReport
                End If
                If VersionCode = VersionManagement.VersionCodeEnum.StartUp Then
                    VersionCode = VersionManagement.VersionCodeEnum.StartUpNoReport
                End If
            End If
            UpdateAllowed = BaseLyr.UtilBase.FormatDateToAAMMGG(BaseLyr.BaseMain.newlic.updateExpires) & "99"
            LeaseDate = BaseLyr.UtilBase.FormatDateToAAMMGG(BaseLyr.BaseMain.newlic.expires)
            ' Vulnerability and OutOfPlane are granted on every new license. Geo and Disp share
            ' one module, and so do CAM and ArmoX.
            VulnerabilityAddOn = True
            MixedStructuresAddOn = BaseLyr.BaseMain.newlic.hasModule("3DM-SMCA")
            CAMAddOn = BaseLyr.BaseMain.newlic.hasModule("3DM-RST")
            OutOfPlaneAddOn = True
            GeoAddOn = BaseLyr.BaseMain.newlic.hasModule("3DM-GEO-CFD")
            DispAddOn = BaseLyr.BaseMain.newlic.hasModule("3DM-GEO-CFD")
            EUAddOn = BaseLyr.BaseMain.newlic.hasModule("3DM-EU")
            _3DAddOn = BaseLyr.BaseMain.newlic.hasModule("3DM-3D")
            ArmoXAddOn = BaseLyr.BaseMain.newlic.hasModule("3DM-RST")

            ' Rebuilds the mask from the flags so that readers of AddOnCode see the same add-ons.
            ' For example, the SMCA and EU modules alone give 1+2+8+128 = 139, since OutOfPlane is
            ' always on. Bit 16 is never set on this path.
            AddOnCode = 1
            If MixedStructuresAddOn Then
                AddOnCode += 2
            End If
            If CAMAddOn Then
                AddOnCode += 4
            End If
            If OutOfPlaneAddOn Then
                AddOnCode += 8
            End If
            If GeoAddOn Then
                AddOnCode += 32
            End If
            If DispAddOn Then
                AddOnCode += 64
            End If
            If EUAddOn Then
                AddOnCode += 128
            End If
            If _3DAddOn Then
                AddOnCode += 256
            End If
            If ArmoXAddOn Then
                AddOnCode += 512
            End If
            Return True
        Else
            Return False
        End If
    End Function

End Class
