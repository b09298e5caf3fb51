''' <summary>
''' Default settings, with a fresh temporary folder saved as the folder to watch.
''' </summary>
Public MustInherit Class WatchedFolder
    Implements IDisposable

    Protected ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "vff-watch-" & Guid.NewGuid.ToString("N"))

    Protected Sub New()
        oGlobal.Settings.RestoreDefaults()
        Directory.CreateDirectory(_folder)
        oGlobal.Settings.SetValue(SettingKey.RemoteFolder, _folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(_folder) Then Directory.Delete(_folder, True)
    End Sub

End Class
