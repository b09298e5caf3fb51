' Default value tables for general and administrative settings, each a list of two-element string
' arrays pairing a key's enum member name with its default text.
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.CompilerServices

Public Class SettingDefaults
    ''' <summary>
    ''' Every default is held as text: booleans as "True" or "False", the count as "10", and the
    ''' window placement as four comma-separated integers.
    ''' </summary>
    Public Shared Values As String()() = {
        New String() {SettingKey.UserInterFaceFont.ToString, "Verdana"},
        New String() {SettingKey.RemoteFolder.ToString, ""},
        New String() {SettingKey.MainWindowPlacement.ToString, "0,0,0,0"},
        New String() {SettingKey.MonitorOnStartup.ToString, "False"},
        New String() {SettingKey.FileExtensions.ToString, "OTF, TTF, TTC, PFM, PFB"},
        New String() {SettingKey.MinimizeToTray.ToString, "True"},
        New String() {SettingKey.StartMinimized.ToString, "False"},
        New String() {SettingKey.ShowDetails.ToString, "True"},
        New String() {SettingKey.LoadWithWindows.ToString, "False"},
        New String() {SettingKey.ManyFontsWarning.ToString, "True"},
        New String() {SettingKey.ManyFontsCount.ToString, "10"}
        }
End Class
Public Class AdminSettingDefaults
    ''' <summary>
    ''' Uses the same pairing of key name and default text as the general table, built from
    ''' AdminSettingKey members.
    ''' </summary>
    Public Shared Values As String()() = {
        New String() {AdminSettingKey.UserName.ToString, ""},
        New String() {AdminSettingKey.LicenseKey.ToString, ""},
        New String() {AdminSettingKey.UserSpecificSettings.ToString, "True"}
    }
End Class
