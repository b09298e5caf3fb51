Imports System
Imports System.IO
''' <summary>
''' Holds the application details, the admin and user settings stores, and the registration state.
''' New checks the stored licence, then reads user settings.
''' </summary>
Public Class cGlobal

    ''' <summary>
    ''' These application details are plain fields with read-write accessors, so a caller can change
    ''' any of them at run time. No code in this class reads them back except those accessors.
    ''' </summary>
    Private _appName As String = "Virtual Font Folder"
    Private _appTag As String = "Software for Windows Vista & XP"
    Private _appCopyright As String = "Copyright © 2006-2008 by Sample Author"
    Private _appVersion As String = "1.04 - November 11, 2008"
    Private _appBuild As String = "081111"
    Private _appCompany As String = "Sample Font Works"
    ''' <summary>
    ''' The help file path is built from the executable's folder when the instance is created. It
    ''' therefore follows wherever the program is installed, not the current working directory.
    ''' </summary>
    Private _appHelpfile As String = Path.Combine( _
        Path.GetDirectoryName(Application.ExecutablePath), _
        "virtualfontfolder.chm")

    ''' <summary>
    ''' This field has no initializer, so it starts as FormWindowState.Normal, the enum's zero
    ''' value, until a caller sets it through appStartupWindowState.
    ''' </summary>
    Private _appStartupWindowState As FormWindowState

    ''' <summary>
    ''' New sets this from the stored licence. Each later call to CheckRegistration, or to the
    ''' bIsRegistered setter, overwrites it.
    ''' </summary>
    Private _bIsRegistered As Boolean = False

    ''' <summary>
    ''' The name and code are filled only when CheckRegistration succeeds. New never copies the
    ''' stored admin values into them directly.
    ''' </summary>
    Private _sUserName As String = ""
    Private _sRegCode As String = ""

    Private _CompanyHomePage As String = "http://www.samplefontworks.example"

    Private _appHomePage As String = ""
    Private _appPurchaseLink As String = ""
    Private _appOrderForm As String = "https://secure.avangate.com/order/cart.php?PRODS=PRODUCT_ID&QTY=1&SRC=VFF10"

    ''' <summary>
    ''' Both stores are built in field initializers, which run before the body of New. That order
    ''' lets the constructor read the admin store first and then configure the user store.
    ''' </summary>
    Private _AdminSettings As New Settings(AdminSettingDefaults.Values, False, VirtualFontFolder.Settings.ConfigType.Admin)
    Private _settings As New Settings(SettingDefaults.Values, True, VirtualFontFolder.Settings.ConfigType.User)

    Public Sub New()
        Dim sUserName As String
        Dim sLicenseKey As String
        Dim bUserSpecific As Boolean = True

        ' If either value read here is empty, CheckRegistration returns False and the program
        ' starts unregistered.
        sUserName = _AdminSettings.GetString(AdminSettingKey.UserName)
        sLicenseKey = _AdminSettings.GetString(AdminSettingKey.LicenseKey)
        ' CheckRegistration already sets _bIsRegistered, _sUserName and _sRegCode itself, so this
        ' assignment only repeats its result.
        _bIsRegistered = CheckRegistration(sUserName, sLicenseKey)

        ' UserSpecific is set before Read so the read follows the admin choice.
        bUserSpecific = _AdminSettings.GetBool(AdminSettingKey.UserSpecificSettings)
        _settings.UserSpecific = bUserSpecific

        _settings.Read()

    End Sub

    ''' <summary>
    ''' A key is valid when it splits on "-" into exactly five groups, the first equals the fixed
    ''' prefix ignoring case, and groups two to five equal the second, fourth, sixth and eighth
    ''' four-character chunks of the user name's hash. The hash string must have at least 32
    ''' characters, or Substring throws.
    ''' </summary>
    Public Function CheckRegistration(ByVal pUserName As String, ByVal pRegCode As String) As Boolean
        Dim bIsValid As Boolean = False
        Dim sMD5 As String = modHash.getMd5Hash(pUserName)
        Dim saKey() As String
        ' The array has eight slots, indexes 0 to 7, one for each four-character chunk of the hash
        ' string.
        Dim saHash(7) As String

        ' Or evaluates both lengths, so neither argument may be Nothing.
        If pUserName.Length = 0 Or pRegCode.Length = 0 Then
            Return False
        End If

        ' With a one-character delimiter, Split keeps empty pieces. A doubled or trailing dash
        ' therefore changes the count and fails the five-group test.
        saKey = Split(pRegCode, "-")
        If saKey.Length <> 5 Then
            Return False
        End If

        ' Both sides are lowered, so the prefix matches in any mix of case.
        If saKey(0).ToLower <> "VFFERK".ToLower Then
            Return False
        End If

        ' Each chunk starts at its index times four. For example, chunk 7 starts at 28 and covers
        ' characters 28 to 31.
        saHash(0) = sMD5.Substring(0, 4)
        saHash(1) = sMD5.Substring(4, 4)
        saHash(2) = sMD5.Substring(8, 4)
        saHash(3) = sMD5.Substring(12, 4)
        saHash(4) = sMD5.Substring(16, 4)
        saHash(5) = sMD5.Substring(20, 4)
        saHash(6) = sMD5.Substring(24, 4)
        saHash(7) = sMD5.Substring(28, 4)

        ' And, unlike AndAlso, evaluates all four comparisons. Each side is lowered first, so
        ' letter case in the key's groups does not matter.
        bIsValid = (saKey(1).ToLower = saHash(1).ToLower) And _
            (saKey(2).ToLower = saHash(3).ToLower) And _
                (saKey(3).ToLower = saHash(5).ToLower) And _
                    (saKey(4).ToLower = saHash(7).ToLower)

        ' A failed check also clears the stored name and code, so one bad attempt drops an earlier
        ' valid registration for this session.
        If bIsValid Then
            ' The name and code are stored as passed in, not as the lowered text used for
            ' comparison.
            _sUserName = pUserName
            _sRegCode = pRegCode
            _bIsRegistered = True
        Else
            _sUserName = ""
            _sRegCode = ""
            _bIsRegistered = False
        End If

        Return bIsValid

    End Function

#Region "Accessors"

    Public Property appStartupWindowState() As FormWindowState
        Get
            Return _appStartupWindowState
        End Get
        Set(ByVal WindowState As FormWindowState)
            _appStartupWindowState = WindowState
        End Set
    End Property

    Public Property appName() As String
        Get
            Return (_appName)
        End Get
        Set(ByVal Value As String)
            _appName = Value
        End Set
    End Property

    Public Property appTag() As String
        Get
            Return (_appTag)
        End Get
        Set(ByVal Value As String)
            _appTag = Value
        End Set
    End Property

    Public Property appVersion() As String
        Get
            Return (_appVersion)
        End Get
        Set(ByVal Value As String)
            _appVersion = Value
        End Set
    End Property

    Public Property appBuild() As String
        Get
            Return (_appBuild)
        End Get
        Set(ByVal Value As String)
            _appBuild = Value
        End Set
    End Property

    Public Property appCompany() As String
        Get
            Return (_appCompany)
        End Get
        Set(ByVal Value As String)
            _appCompany = Value
        End Set
    End Property

    Public Property appCopyright() As String
        Get
            Return (_appCopyright)
        End Get
        Set(ByVal Value As String)
            _appCopyright = Value
        End Set
    End Property

    Public Property appHelpFile() As String
        Get
            Return (_appHelpfile)
        End Get
        Set(ByVal Value As String)
            _appHelpfile = Value
        End Set
    End Property

    ''' <summary>
    ''' The property is read-only, so the user store built in the field initializer stays in place
    ''' for the life of this object.
    ''' </summary>
    Public ReadOnly Property Settings() As Settings
        Get
            Return _settings
        End Get
    End Property

    Public ReadOnly Property AdminSettings() As Settings
        Get
            Return _AdminSettings
        End Get
    End Property

    ''' <summary>
    ''' This setter bypasses CheckRegistration. Setting True here checks nothing and leaves
    ''' sUserName and sRegCode unchanged.
    ''' </summary>
    Public Property bIsRegistered() As Boolean
        Get
            Return _bIsRegistered
        End Get
        Set(ByVal Value As Boolean)
            _bIsRegistered = Value
        End Set
    End Property

    ''' <summary>
    ''' Writing this property alone changes neither the registration state nor the admin store.
    ''' </summary>
    Public Property sUserName() As String
        Get
            Return _sUserName
        End Get
        Set(ByVal Value As String)
            _sUserName = Value
        End Set
    End Property

    Public Property sRegCode() As String
        Get
            Return _sRegCode
        End Get
        Set(ByVal Value As String)
            _sRegCode = Value
        End Set
    End Property

    ''' <summary>
    ''' This returns an empty string, because no code in the class assigns _appHomePage after its
    ''' initializer.
    ''' </summary>
    Public ReadOnly Property appHomePage() As String
        Get
            Return _appHomePage
        End Get
    End Property

    Public ReadOnly Property companyHomePage() As String
        Get
            Return _CompanyHomePage
        End Get
    End Property

    ''' <summary>
    ''' Like appHomePage, this returns the initializer's empty value, because nothing in the class
    ''' assigns the field.
    ''' </summary>
    Public ReadOnly Property appPurchaseLink() As String
        Get
            Return (_appPurchaseLink)
        End Get
    End Property

    Public ReadOnly Property appOrderForm() As String
        Get
            Return (_appOrderForm)
        End Get
    End Property

#End Region

End Class
