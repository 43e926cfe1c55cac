' Stand-in for the licence client and the licence server, which cannot be had here. It makes no
' key and lets nothing pass: no local licence is ever valid and every activation is refused, so
' the program runs in Demo.

''' <summary>
''' Client of the local (legacy) licence behind BaseMain.licenseController.
''' </summary>
Public Class LicenseController
    Public LastError As String = ""
    Public Username As String = ""
    Public Iduser As Integer
    Public VersionCode As Integer
    Public AddonCode As Integer
    Public UpdateAllow As String = ""
    Public LeaseDate As String = ""

    ''' <summary>
    ''' Looks for a local licence; there is none.
    ''' </summary>
    Public Sub Init()
        LastError = lang3dm.Language.GetFromDictionary("UserInfo", "UserInfo_Msg003")
    End Sub

    Public Function isLicenseValid(Optional ByVal showMsg As Boolean = True) As Boolean
        Return False
    End Function
End Class

Namespace Global.Lorvemex.Classes

    ''' <summary>
    ''' Client of the licence server behind BaseMain.newlic. Activate asks the server; the
    ''' stand-in server refuses every key.
    ''' </summary>
    Public Class CryptlexHelper

        Public Enum LicenseStatusEnum
            NotActivated = 0
            Activated = 1
        End Enum

        Public licenseStatus As LicenseStatusEnum = LicenseStatusEnum.NotActivated
        Public name As String = ""
        Public type As String = ""
        Public subscriptionId As Integer
        Public expires As Date = Date.MinValue
        Public updateExpires As Date = Date.MinValue
        ''' <summary>
        ''' How long a licence stays usable when the server cannot be reached.
        ''' </summary>
        Public serverCheckExpires As TimeSpan = TimeSpan.Zero

        Public Sub Activate(ByVal key As String, ByVal force As Boolean)
            licenseStatus = LicenseStatusEnum.NotActivated
        End Sub

        Public Function hasModule(ByVal moduleName As String) As Boolean
            Return False
        End Function
    End Class

End Namespace
