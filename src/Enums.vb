''' <summary>
''' Result codes of a font operation; FontManagerResult maps each to its message.
''' </summary>
Public Enum fmResultCode
    Success
    FontAlreadyInstalled
    FontNotInstalled
    ApiAddFontResourceError
    ApiRemoveFontResourceError
    ApiRegistryError
    Type1MissingPFM
    Type1MissingPFB
    DeleteError
    UnknownError
    CopyError
    ReadFontError
End Enum

''' <summary>
''' User settings. The member names are the keys stored in the settings file.
''' </summary>
Public Enum SettingKey
    UserInterFaceFont
    RemoteFolder
    MainWindowPlacement
    MonitorOnStartup
    FileExtensions
    MinimizeToTray
    StartMinimized
    ShowDetails
    LoadWithWindows
    ManyFontsWarning
    ManyFontsCount
End Enum

''' <summary>
''' Admin settings, stored in the "_admin.config" file.
''' </summary>
Public Enum AdminSettingKey
    UserName
    LicenseKey
    UserSpecificSettings
End Enum

Public Enum FontType
    Unknown
    TrueType
    OpenType
    TrueTypeCollection
    Type1
End Enum

Public Enum FontUninstallTargetOption
    nCopyOnly
    nMoveOnly
    nCopyFonts
    nMoveFonts
    nDeleteFonts
    nLeaveInPlace
End Enum

Public Enum FontOutlineType
    TrueType
    Postscript
End Enum

Public Enum FontFileFormat
    fmtNone
    fmtTrueType
    fmtOpenType
    fmtTrueTypeCollection
End Enum
