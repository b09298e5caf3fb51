' Watches one folder for files being created, deleted or changed, and re-raises each as an event
' carrying the full path, optionally only for listed extensions. The constructor wires the
' watcher's handlers once. StartWatch checks that the folder exists and turns event raising on,
' and StopWatch turns it off. A watcher error also turns it off and raises FileWatchError. The
' events are raised from the watcher's notification thread.
Imports System.IO
Public Class cWatchFolder
  Public oWatch As New System.IO.FileSystemWatcher
  Public oTimer As Windows.Forms.Timer

  Private _watching As Boolean = False
  Private _folder As String = ""
  Private _FileExtensions As String = ""

  Public Event FileCreated(ByVal pFileName As String)
  Public Event FileDeleted(ByVal pFileName As String)
  Public Event FileChanged(ByVal pFileName As String)
  Public Event FileWatchError(ByVal pMessage As String)

  Public Enum WatchError
    OK
    FolderDoesNotExist
  End Enum

  Public Sub New(ByVal pWatchFolder As String)
    _folder = pWatchFolder
    ' Only file-name notifications are requested, so writes to a file's contents or timestamps are
    ' not reported.
    oWatch.NotifyFilter = IO.NotifyFilters.FileName
    AddHandler oWatch.Created, AddressOf ChangeEvent
    AddHandler oWatch.Deleted, AddressOf ChangeEvent
    AddHandler oWatch.Changed, AddressOf ChangeEvent
    AddHandler oWatch.Error, AddressOf ErrorEvent
  End Sub
  Public Function StartWatch() As WatchError
    ' Returns OK unless the folder is missing, in which case the watcher is left untouched.
    StartWatch = WatchError.OK
    If Not My.Computer.FileSystem.DirectoryExists(_folder) Then
      Return WatchError.FolderDoesNotExist
    End If
    oWatch.Path = _folder
    oWatch.EnableRaisingEvents = True
    _watching = True
  End Function

  Public Sub StopWatch()
    _watching = False
    oWatch.EnableRaisingEvents = False
  End Sub

  Public Property FileExtensions() As String
    Get
      Return _FileExtensions
    End Get
    Set(ByVal value As String)
      _FileExtensions = value
    End Set
  End Property

  Public Property Folder() As String
    Get
      Return _folder
    End Get
    Set(ByVal value As String)
      ' A trailing separator is added, so "C:\Fonts" is stored as "C:\Fonts\".
      If Right(value, 1) <> Path.DirectorySeparatorChar Then
        value = value & Path.DirectorySeparatorChar
      End If
      ' Changing the folder stops an active watch and does not restart it, so the caller must call
      ' StartWatch again.
      If _watching Then
        StopWatch()
      End If
      _folder = value
      ' The watcher takes only a folder that exists; StartWatch reports a missing one.
      If Directory.Exists(value) Then oWatch.Path = value
    End Set
  End Property

  Public ReadOnly Property Watching()
    Get
      Return _watching
    End Get
  End Property
  Private Sub ErrorEvent(ByVal source As Object, ByVal e As ErrorEventArgs)
    'shutdown watch and inform user! that they are no longer watching.
    Dim ex As Exception
    ex = e.GetException()
    _watching = False
    oWatch.EnableRaisingEvents = False
    RaiseEvent FileWatchError("The watched folder is not available.")
    ex = Nothing
  End Sub
  Private Sub ChangeEvent(ByVal source As Object, ByVal e As FileSystemEventArgs)
    Dim sFilePathName As String
    Dim sExt As String
    sFilePathName = e.FullPath

    ' The filter is a substring test on the extension list. With "pfm,ttf", a ".tt" file also
    ' passes, and a file with no extension passes because an empty string is always found.
    If _FileExtensions.Length > 0 Then
      Dim fInfo As New FileInfo(sFilePathName)

      'see if its one of the extensions
      sExt = fInfo.Extension
      sExt = sExt.Replace(".", "")
      If _FileExtensions.IndexOf(sExt, 0, StringComparison.CurrentCultureIgnoreCase) = -1 Then
        Return
      End If
    End If

    Select Case e.ChangeType
      Case WatcherChangeTypes.Created
        RaiseEvent FileCreated(sFilePathName)
      Case WatcherChangeTypes.Deleted
        RaiseEvent FileDeleted(sFilePathName)
      Case WatcherChangeTypes.Changed
        RaiseEvent FileChanged(sFilePathName)
    End Select
  End Sub
End Class
