Imports System.Xml
Imports System.IO

''' <summary>
''' Defaults load first and file entries override them. Hashtable order is unspecified, so entries
''' are written in no fixed order.
''' </summary>
Public Class Settings
    ' A simple XML config class that acts somewhat like an INI file.

    Private _list As New Hashtable
    Private _filePath As String = ""
    Private _autoWrite As Boolean = True
    Private _defaultValues As String()()
    Private _UserSpecific As Boolean = True
    Private _UserFolder As String = ""
    Private _UserConfigFile As String = ""
    Private _AllUserFolder As String = ""
    Private _AllUserConfigFile As String = ""

    Public Enum ConfigType
        Admin
        User
    End Enum

    Private _ConfigType As ConfigType = ConfigType.User

    Public Property UserSpecific() As Boolean
        Get
            Return _UserSpecific
        End Get
        Set(ByVal value As Boolean)
            _UserSpecific = value
            ' Only the path changes. Current values stay in memory until Read is called.
            InitFilePath()
        End Set
    End Property

    Public Property AutoWrite() As Boolean
        Get
            Return _autoWrite
        End Get
        Set(ByVal value As Boolean)
            _autoWrite = value
        End Set
    End Property

    Public Property FilePath() As String
        Get
            ' Every Read and Write goes through this getter, so the folder is created on demand.
            Dim folderName As String = Path.GetDirectoryName(_filePath)
            If Not Directory.Exists(folderName) Then
                Directory.CreateDirectory(folderName)
            End If
            Return _filePath
        End Get
        Set(ByVal value As String)
            _filePath = value
        End Set
    End Property

    ' Initializes config in %appdata%\appName\appName.config file
    Public Sub New()
        InitFilePath()
        Read()
    End Sub
    ' Initializes with defaults and %appdata%\appName\appName.config file
    Public Sub New(ByVal defaultValues As String()(), ByVal pUserSpecific As Boolean, ByVal pConfigType As ConfigType)
        _defaultValues = defaultValues
        _UserSpecific = pUserSpecific
        _ConfigType = pConfigType
        ' _ConfigType must be set before InitFilePath, since it picks the file name.
        InitFilePath()
        Read()
    End Sub

    ' Sets a value by key, which is typically from an enumeration
    Public Sub SetValue(ByVal key As SettingKey, ByVal value As Object)
        ' Keys are stored by enum member name, so SettingKey and AdminSettingKey members with the
        ' same name share one entry. With AutoWrite on, each call rewrites the whole file.
        _list(key.ToString) = value
        If _autoWrite Then
            Write()
        End If
    End Sub

    Public Sub SetValue(ByVal key As AdminSettingKey, ByVal value As Object)
        _list(key.ToString) = value
        If _autoWrite Then
            Write()
        End If
    End Sub

    Public Function GetString(ByVal key As SettingKey) As String
        Dim result As Object = _list(key.ToString)
        If result Is Nothing Then
            Return ""
        End If
        Return result.ToString
    End Function

    Public Function GetString(ByVal key As AdminSettingKey) As String
        Dim result As Object = _list(key.ToString)
        If result Is Nothing Then
            Return ""
        End If
        Return result.ToString
    End Function

    Public Function GetInt(ByVal key As SettingKey) As Integer
        Dim result As String = GetString(key)
        ' Nothing in an Integer function returns 0. Non-numeric text throws when converted.
        If result = "" Then Return Nothing
        Return result
    End Function

    Public Function GetInt(ByVal key As AdminSettingKey) As Integer
        Dim result As String = GetString(key)
        If result = "" Then Return Nothing
        Return result
    End Function

    Public Function GetBool(ByVal key As SettingKey) As Boolean
        Dim result As String = GetString(key)
        ' Nothing returns False. Text that is neither True, False nor a number throws when
        ' converted.
        If result = "" Then Return Nothing
        Return result
    End Function

    Public Function GetBool(ByVal key As AdminSettingKey) As Boolean
        Dim result As String = GetString(key)
        If result = "" Then Return Nothing
        Return result
    End Function

    Public Sub Read()
        _list.Clear()

        If _defaultValues IsNot Nothing Then
            ' Each default is a two-element array: key, then value.
            For i As Integer = 0 To _defaultValues.GetLength(0) - 1
                _list(_defaultValues(i)(0)) = _defaultValues(i)(1)
            Next
        End If

        'Fill it list with config data from config file
        If File.Exists(FilePath) Then

            Dim rXml As New XmlTextReader(FilePath)
            ' No external resources are resolved while reading.
            rXml.XmlResolver = Nothing
            Try
                While rXml.Read()
                    ' Any add element counts, whatever its nesting, and a later duplicate key wins.
                    ' An add element without a key attribute throws, because Hashtable rejects a
                    ' Nothing key. The reader is closed all the same.
                    If rXml.NodeType = XmlNodeType.Element And rXml.Name = "add" Then
                        _list(rXml.GetAttribute("key")) = rXml.GetAttribute("value")
                    End If
                End While
            Finally
                rXml.Close()
            End Try
        End If

    End Sub

    ' Writes list collection to config file
    Public Sub Write()
        ' Replaces the whole file. Values are written as text, so after a reload every value is a
        ' string, and a value of Nothing is written as an empty string.
        Dim oXmlWriter As XmlTextWriter = New XmlTextWriter(FilePath, Nothing)
        oXmlWriter.Formatting = Formatting.Indented
        oXmlWriter.WriteStartElement("configuration")
        oXmlWriter.WriteStartElement("appSettings")
        Dim enu As IDictionaryEnumerator = _list.GetEnumerator
        Dim sKey As String
        While enu.MoveNext
            oXmlWriter.WriteStartElement("add")
            sKey = enu.Key.ToString
            oXmlWriter.WriteStartAttribute("key", Nothing)
            oXmlWriter.WriteString(enu.Key.ToString)
            oXmlWriter.WriteEndAttribute()
            oXmlWriter.WriteStartAttribute("value", Nothing)
            oXmlWriter.WriteString(Convert.ToString(enu.Value))
            oXmlWriter.WriteEndAttribute()
            oXmlWriter.WriteEndElement()
        End While
        oXmlWriter.WriteEndElement()
        oXmlWriter.WriteEndElement()
        oXmlWriter.Flush()
        oXmlWriter.Close()
    End Sub

    ' Deletes the config file and read again
    Public Sub RestoreDefaults()
        ' Only the file currently in use is deleted. Read then reloads the defaults. A failed
        ' delete reaches the caller, whose old values are still in place.
        File.Delete(FilePath)
        Read()
    End Sub

    ' Initializes the file path of the %appdata%\appName dir and xml config file.
    Private Sub InitFilePath()
    Dim sProductName As String = System.Windows.Forms.Application.ProductName
    ' The file name keeps the executable's extension, for example "App.exe.config" or
    ' "App.exe_admin.config".
    Dim sFileName As String = System.IO.Path.GetFileName(Application.ExecutablePath)
        ' initialize the path to the appdata dir (%appdata%\appName)
        _UserFolder = System.IO.Path.Combine(Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData), sProductName)
        ' init the dir if it doesn't exist
        If Not System.IO.Directory.Exists(_UserFolder) Then
            ' Both the per-user and the machine-wide folders are created, even though only one
            ' file is used.
            System.IO.Directory.CreateDirectory(_UserFolder)
        End If

        Select Case _ConfigType
            Case ConfigType.Admin
                _UserConfigFile = System.IO.Path.Combine(_UserFolder, sFileName & "_admin.config")
            Case ConfigType.User
                _UserConfigFile = System.IO.Path.Combine(_UserFolder, sFileName & ".config")
        End Select

    _AllUserFolder = IO.Path.Combine(Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), sProductName)
    If Not IO.Directory.Exists(_AllUserFolder) Then
      IO.Directory.CreateDirectory(_AllUserFolder)
    End If

    Select Case _ConfigType
      Case ConfigType.Admin
        _AllUserConfigFile = IO.Path.Combine(_AllUserFolder, sFileName & "_admin.config")
      Case ConfigType.User
        _AllUserConfigFile = IO.Path.Combine(_AllUserFolder, sFileName & ".config")
    End Select

    ' Assigning through FilePath means Read and Write create the chosen folder on demand.
    If _UserSpecific Then
    FilePath = _UserConfigFile
  Else
    FilePath = _AllUserConfigFile
  End If
End Sub

End Class
