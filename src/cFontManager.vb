Imports System.IO
Imports System.runtime.InteropServices
Imports Microsoft.Win32


Public Class cFontManager

    'p/invoke to make add/remove font resource API calls
    Private Declare Function AddFontResource Lib "gdi32" Alias "AddFontResourceA" (ByVal lpszFileName As String) As Integer
    Private Declare Function RemoveFontResource Lib "gdi32" Alias "RemoveFontResourceA" (ByVal lpFileName As String) As Integer

    'p/invoke to broadcast a font change to the system
    'from Microsoft KB article# Q84276
    Private Const HWND_BROADCAST As Integer = &HFFFF
    Private Const WM_FONTCHANGE As Integer = &H1D
    Private Const SMTO_ABORTIFHUNG As Integer = &H2
    ''' <summary>
    ''' Used only by xxBroadcastFontChange; a plain SendMessage broadcast waits until every
    ''' receiving window has handled the message.
    ''' </summary>
    Declare Function SendMessage Lib "User32.dll" Alias "SendMessageA" _
        (ByVal hWnd As IntPtr, ByVal Msg As Integer, _
        ByVal wParam As Integer, ByVal lParam As Integer) As IntPtr
    ''' <summary>
    ''' Used by BroadcastFontChange, so a per-window timeout keeps a hung window from stalling the
    ''' broadcast.
    ''' </summary>
    Declare Function SendMessageTimeout Lib "user32" Alias "SendMessageTimeoutA" (ByVal hwnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr, _
        ByVal fuFlags As Integer, ByVal uTimeout As Integer, ByVal lpdwResult As Integer) As IntPtr

    ''' <summary>
    ''' Path to the font file, which is the PFB for Type 1; UninstallType1 replaces it with the
    ''' fonts-folder path of the same file name.
    ''' </summary>
    Private _FontFile As String = ""
    ''' <summary>
    ''' Path to the Type 1 PFM; it is read only by the Type 1 install and uninstall paths, and
    ''' UninstallType1 rewrites it the same way as _FontFile.
    ''' </summary>
    Private _MetricFile As String = ""
    ''' <summary>
    ''' Registry value name: used as is for Type 1, and with " (TrueType)" or " (OpenType)" appended
    ''' for other types.
    ''' </summary>
    Private _FontName As String = ""
    ''' <summary>
    ''' Read only by the TrueType install and uninstall paths; InstallType1 copies into the fonts
    ''' folder regardless of this flag.
    ''' </summary>
    Private _CopyToFontsFolder As Boolean = True
    ''' <summary>
    ''' Filled once by the constructor; every copy, delete and fonts-folder path in the class is
    ''' built on it.
    ''' </summary>
    Private _FontsFolder As String = ""
    ''' <summary>
    ''' Unknown, the default, is handled like TrueType by Install, Uninstall and the registry
    ''' helpers.
    ''' </summary>
    Private _FontType As FontType = FontType.Unknown
    Private _IniEntry As String = ""
    Private _IniValue As String = ""

    ''' <summary>
    ''' Read only by UninstallType1; the default deletes the font files after unloading them.
    ''' </summary>
    Private _UninstallTargetOption As FontUninstallTargetOption = FontUninstallTargetOption.nDeleteFonts

    ''' <summary>
    ''' Nothing until set; when empty, UninstallType1 leaves its target paths empty, File.Copy
    ''' throws on them and the copy and move options end in CopyError.
    ''' </summary>
    Private _TargetFolder As String

    ''' <summary>
    ''' The fonts folder is resolved here rather than per call, so it is fixed for the life of the
    ''' object.
    ''' </summary>
    Public Sub New()
        _FontsFolder = GetSystemFontsFolder()
    End Sub

    ''' <summary>
    ''' Installs the font specified by sFontFile and related properties
    ''' </summary>
    ''' <returns>FontManagerResult object that includes rich information
    ''' about the install process</returns>
    Public Function Install() As FontManagerResult
        Dim r As FontManagerResult = Nothing

        ' Only Type1 takes its own path; every other value, Unknown included, goes to the
        ' single-file TrueType path.
        Select Case _FontType
            Case FontType.Type1
                r = InstallType1()
            Case Else
                'TrueType, OpenType, TrueType Collection
                r = InstallTruetype()
        End Select

        Return r

    End Function

    ''' <summary>
    ''' Uninstalls the font specified by sFontFile, sMetricFile,
    ''' and related properties.
    ''' </summary>
    ''' <returns>FontManagerResult object that includes rich information
    ''' about the operation</returns>
    Public Function Uninstall() As FontManagerResult
        Dim r As FontManagerResult = Nothing

        ' Same dispatch as Install, so the type set before Uninstall has to be the one used at
        ' install time for the same key and file handling to apply.
        Select Case _FontType
            Case FontType.Type1
                r = UninstallType1()
            Case Else
                'TrueType, OpenType, TrueTypeCollection
                r = UninstallTrueType()
        End Select

        Return r
    End Function

    ''' <summary>
    ''' Runs check, copy, load and register stages in order; each later stage runs only while
    ''' ResultCode is still Success, so the first failing stage stops the rest. The checks only set
    ''' failure codes and each overwrites the last, so when the font is already installed and the
    ''' PFM is missing the result is Type1MissingPFM.
    ''' </summary>
    Private Function InstallType1() As FontManagerResult
        Dim r As New FontManagerResult
        Dim data As String()
        Dim key As String = ""
        Dim bIsInstalled As Boolean = False
        Dim FontFileCopy As String = ""
        Dim MetricFileCopy As String = ""
        Dim AddFontResourceValue As String = ""
        Dim bFoundMetricFile As Boolean = False
        Dim bFoundFontFile As Boolean = False

        'check if already installed
        bIsInstalled = IsFontInstalled(_FontFile)
        ' Unlike InstallTruetype this does not return at once; the code set here only keeps the
        ' later stages from running.
        If bIsInstalled Then
            r.ResultCode = fmResultCode.FontAlreadyInstalled
        End If

        'verify pfb and pfm exist
        bFoundFontFile = File.Exists(_FontFile)
        If Not bFoundFontFile Then
            r.ResultCode = fmResultCode.Type1MissingPFB
        End If

        bFoundMetricFile = File.Exists(_MetricFile)
        If Not bFoundMetricFile Then
            r.ResultCode = fmResultCode.Type1MissingPFM
        End If

        'copy fonts into fonts folder
        If r.ResultCode = fmResultCode.Success Then
            ' Destinations are the fonts folder plus the source file names, e.g. with fonts folder
            ' C:\Windows\Fonts, D:\src\Foo.pfb becomes C:\Windows\Fonts\Foo.pfb.
            FontFileCopy = Path.GetFileName(_FontFile)
            MetricFileCopy = Path.GetFileName(_MetricFile)
            FontFileCopy = Path.Combine(_FontsFolder, FontFileCopy)
            MetricFileCopy = Path.Combine(_FontsFolder, MetricFileCopy)

            If File.Exists(_FontFile) Then
                Try
                    ' The case-insensitive comparison skips the copy when the source already sits
                    ' in the fonts folder, since File.Copy onto the same file throws.
                    If _FontFile.ToLower <> FontFileCopy.ToLower Then
                        ' Overwrites any same-named file already in the fonts folder.
                        File.Copy(_FontFile, FontFileCopy, True)
                    End If
                Catch ex As Exception
                    r.ResultCode = fmResultCode.CopyError
                    r.ResultMessage = ex.Message
                End Try
            Else
                r.ResultCode = fmResultCode.CopyError
                r.ResultMessage = "Source file '" & _FontFile & "' does not exist."
            End If

            ' The metric copy is tried even after the font copy failed, so ResultMessage ends up
            ' holding the later failure.
            If File.Exists(_MetricFile) Then
                Try
                    If _MetricFile.ToLower <> MetricFileCopy.ToLower Then
                        File.Copy(_MetricFile, MetricFileCopy, True)
                    End If
                Catch ex As Exception
                    r.ResultCode = fmResultCode.CopyError
                    r.ResultMessage = ex.Message
                End Try
            Else
                r.ResultCode = fmResultCode.CopyError
                r.ResultMessage = "Source file '" & _MetricFile & "' does not exist."
            End If
        End If

        'add font resource
        If r.ResultCode = fmResultCode.Success Then
            ' The PFM path comes first in the '|'-separated pair, and UninstallType1 passes the
            ' pair in the same order to unload it.
            AddFontResourceValue = MetricFileCopy & "|" & FontFileCopy
            Dim result As Long = AddFontResource(AddFontResourceValue)
            ' AddFontResource returns the number of fonts added, so zero means nothing was loaded.
            If result <= 0 Then
                r.ResultCode = fmResultCode.ApiAddFontResourceError
            End If
        End If

        'add membership in fonts keys within registry
        If r.ResultCode = fmResultCode.Success Then
            ' The value data is built from the copied paths, so only lower-cased bare file names
            ' are stored; the value name is the font name with no type suffix.
            data = BuildType1RegistryValue(MetricFileCopy, FontFileCopy)
            key = sFontName

            If AddFontRegistryEntry(key, data) Then
                r.ResultCode = fmResultCode.Success
            Else
                r.ResultCode = fmResultCode.ApiRegistryError
            End If
        End If

        If r.ResultCode <> fmResultCode.Success Then
        End If


        Return r

    End Function

    ''' <summary>
    ''' Each failing stage returns at once. The stages are: skip if already installed, copy when
    ''' enabled, load with AddFontResource, then write the registry value.
    ''' </summary>
    Public Function InstallTruetype() As FontManagerResult
        Dim result As New FontManagerResult
        Dim lAdded As Long
        Dim FontFileCopy As String = ""
        Dim key As String = ""
        Dim FontCheck As String = ""
        Dim bIsInstalled As Boolean = False

        ' Matching is by file name only, so any installed font with the same file name counts as
        ' this one.
        bIsInstalled = IsFontInstalled(_FontFile)
        If bIsInstalled Then
            result.ResultCode = fmResultCode.FontAlreadyInstalled
            Return result
        End If

        ' When copying is off, the font is loaded and registered from sFontFile where it stands.
        If _CopyToFontsFolder Then
            ' first copy the font file to the fonts folder
            FontFileCopy = Path.GetFileName(_FontFile)
            FontFileCopy = Path.Combine(_FontsFolder, FontFileCopy)
            If File.Exists(_FontFile) Then
                Try
                    ' Overwrites an existing same-named file in the fonts folder.
                    File.Copy(_FontFile, FontFileCopy, True)
                Catch ex As Exception
                    result.ResultCode = fmResultCode.CopyError
                    result.ResultMessage = ex.Message
                    Return result
                End Try
            Else
                result.ResultCode = fmResultCode.CopyError
                result.ResultMessage = "Source file '" & _FontFile & "' does not exist."
                Return result
            End If
        Else
            FontFileCopy = _FontFile
        End If

        ' next add the font resource
        lAdded = AddFontResource(FontFileCopy)
        If lAdded > 0 Then

            ' first determine registry value, to add via AddFontRegistryEntry below
            If _CopyToFontsFolder Then
                ' The registry data is the bare file name for a copied font and the full source
                ' path otherwise; IsFontInstalled and RemoveFontRegistryEntry reduce both forms to
                ' a file name when matching.
                FontCheck = Path.GetFileName(_FontFile)
            Else
                FontCheck = _FontFile
            End If

            ' The suffix comes from the source extension, e.g. sFontName "Foo" with Foo.ttf gives
            ' "Foo (TrueType)", and .ttc also gets the TrueType suffix.
            Select Case Path.GetExtension(_FontFile).ToLower
                Case ".ttf", ".ttc"
                    key = _FontName & " (TrueType)"
                Case ".otf"
                    key = _FontName & " (OpenType)"
            End Select

            ' next add the top level registry entry
            If AddFontRegistryEntry(key, FontCheck) Then
                result.ResultCode = fmResultCode.Success
            Else
                result.ResultCode = fmResultCode.ApiRegistryError
            End If
        Else
            result.ResultCode = fmResultCode.ApiAddFontResourceError
        End If

        Return result

    End Function

    ''' <summary>
    ''' Unloads a Type 1 pair from its fonts-folder location, then deletes, copies or moves the
    ''' files as _UninstallTargetOption says, then deletes the registry value. The copy-only and
    ''' move-only options skip the unload and the registry step, so the font stays installed.
    ''' </summary>
    Public Function UninstallType1() As FontManagerResult
        Dim result As New FontManagerResult
        Dim bResource As Boolean = False
        Dim bFile As Boolean = False
        Dim bReg As Boolean = False
        Dim lResource1 As Long = 0
        Dim lResource2 As Long = 0
        Dim TargetFolderMetricFile As String = ""
        Dim TargetFolderFontFile As String = ""
        Dim UnregisterFont As String = ""
        Dim BaseTargetFolder As String = ""
        Dim bUninstall As Boolean = True
        Dim sUninstalling As String = ""
        Dim sActionResult As String = ""
        Dim bFileLoc As Boolean = False 'nocopy=false, copy=true

        ' bUninstall decides whether the font is unloaded and unregistered; bFileLoc decides
        ' whether attributes on the fonts-folder files are reset, which copy-only skips because it
        ' does not change those files.
        Select Case _UninstallTargetOption
            Case FontUninstallTargetOption.nCopyOnly
            bUninstall = False
            sUninstalling = "copy"
            sActionResult = "copied"
            bFileLoc = False
            Case FontUninstallTargetOption.nMoveOnly
            bUninstall = False
            sUninstalling = "move"
            sActionResult = "moved"
            bFileLoc = True
            Case FontUninstallTargetOption.nCopyFonts
            bUninstall = True
            sUninstalling = "uninstall"
            sActionResult = "copied"
            bFileLoc = True
            Case FontUninstallTargetOption.nMoveFonts
            bUninstall = True
            sUninstalling = "uninstall"
            sActionResult = "moved"
            bFileLoc = True
            Case FontUninstallTargetOption.nDeleteFonts
            bUninstall = True
            sUninstalling = "uninstall"
            sActionResult = "deleted"
            bFileLoc = True
        Case Else
            bUninstall = True
            sUninstalling = "uninstall"
            sActionResult = "copied"
            bFileLoc = True
        End Select

        ' Whatever folder the caller's paths named, the pair is taken from the fonts folder under
        ' the same file names, and the fields keep these new paths after the call.
        _MetricFile = Path.GetFileName(_MetricFile)
        _MetricFile = Path.Combine(_FontsFolder, _MetricFile)
        _FontFile = Path.GetFileName(_FontFile)
        _FontFile = Path.Combine(_FontsFolder, _FontFile)

        ' The copy and move options write the files into _TargetFolder under the same names.
        If Not String.IsNullOrEmpty(_TargetFolder) Then
            TargetFolderMetricFile = Path.Combine(_TargetFolder, Path.GetFileName(_MetricFile))
            TargetFolderFontFile = Path.Combine(_TargetFolder, Path.GetFileName(_FontFile))
        End If

        If bUninstall = True Then
            ' The same metric-then-font order that InstallType1 gave AddFontResource.
            UnregisterFont = _MetricFile & "|" & _FontFile
            lResource1 = RemoveFontResource(UnregisterFont)

            bResource = (lResource1 > 0) Or (lResource2 > 0)

            ' A failed unload returns before any file or registry change.
            If Not bResource Then
                result.ResultCode = fmResultCode.ApiRemoveFontResourceError

                Return result
            End If
        Else
            ' Copy-only and move-only go straight to the file stage as a success.
            result.ResultCode = fmResultCode.Success
        End If

        'delete (or move) the font files from the fonts folder
        If result.ResultCode = fmResultCode.Success Then
            ' Both files have to be in the fonts folder; if either is missing the result is
            ' DeleteError with no message, and the registry step is skipped.
            If File.Exists(_MetricFile) And File.Exists(_FontFile) Then

                ' Read-only, hidden or system attributes are cleared first because File.Delete
                ' fails on a read-only file; a failure here is recorded, but the file action below
                ' still runs.
                If bFileLoc = True Then
                    'set to normal file attributes prior to attempted delete
                    If (File.GetAttributes(_MetricFile) And (FileAttributes.ReadOnly Or _
                        FileAttributes.Hidden Or _
                        FileAttributes.System) <> 0) Then
                        Try
                            File.SetAttributes(_MetricFile, FileAttributes.Normal)
                        Catch ex As Exception
                            result.ResultCode = fmResultCode.DeleteError
                            result.ResultMessage = ex.Message
                        End Try
                    End If

                    If (File.GetAttributes(_FontFile) And (FileAttributes.ReadOnly Or _
                        FileAttributes.Hidden Or _
                        FileAttributes.System) <> 0) Then
                        Try
                            File.SetAttributes(_FontFile, FileAttributes.Normal)
                        Catch ex As Exception
                            result.ResultCode = fmResultCode.DeleteError
                            result.ResultMessage = ex.Message
                        End Try
                    End If
                End If

                ' Existing files in the target folder are reset too, so the overwriting File.Copy
                ' below can replace a read-only file.
                If File.Exists(TargetFolderMetricFile) Then
                    If (File.GetAttributes(TargetFolderMetricFile) And (FileAttributes.ReadOnly Or _
                        FileAttributes.Hidden Or _
                        FileAttributes.System) <> 0) Then

                        Try
                            File.SetAttributes(TargetFolderMetricFile, FileAttributes.Normal)
                        Catch ex As Exception
                            result.ResultCode = fmResultCode.DeleteError
                            result.ResultMessage = ex.Message
                        End Try
                    End If
                End If

                If File.Exists(TargetFolderFontFile) Then
                    If (File.GetAttributes(TargetFolderFontFile) And (FileAttributes.ReadOnly Or _
                       FileAttributes.Hidden Or _
                       FileAttributes.System) <> 0) Then

                        Try
                            File.SetAttributes(TargetFolderFontFile, FileAttributes.Normal)
                        Catch ex As Exception
                            result.ResultCode = fmResultCode.DeleteError
                            result.ResultMessage = ex.Message
                        End Try
                    End If
                End If

                Select Case _UninstallTargetOption
                    Case FontUninstallTargetOption.nDeleteFonts
                        Try
                            ' If the second delete fails, the metric file is already gone and the
                            ' code is DeleteError.
                            File.Delete(_MetricFile)
                            File.Delete(_FontFile)
                        Catch ex As Exception
                            result.ResultCode = fmResultCode.DeleteError
                            result.ResultMessage = ex.Message
                        End Try
                    Case FontUninstallTargetOption.nCopyFonts, FontUninstallTargetOption.nCopyOnly
                        Try
                            ' Skipped when the target folder is the fonts folder itself, so a file
                            ' is never copied onto itself.
                            If _MetricFile.ToLower <> TargetFolderMetricFile.ToLower Then
                                'these lines of code overwrite any existing font files
                                File.Copy(_MetricFile, TargetFolderMetricFile, True)
                                File.Copy(_FontFile, TargetFolderFontFile, True)
                            End If
                        Catch ex As Exception
                            result.ResultCode = fmResultCode.CopyError
                            result.ResultMessage = ex.Message
                        End Try
                    Case FontUninstallTargetOption.nMoveFonts, FontUninstallTargetOption.nMoveOnly
                        Try
                            If _MetricFile.ToLower <> TargetFolderMetricFile.ToLower Then
                                'these lines of code overwrite any existing font files
                                File.Copy(_MetricFile, TargetFolderMetricFile, True)
                                File.Copy(_FontFile, TargetFolderFontFile, True)
                                File.Delete(_MetricFile)
                                File.Delete(_FontFile)
                            End If
                        Catch ex As Exception
                            result.ResultCode = fmResultCode.CopyError
                            result.ResultMessage = ex.Message
                        End Try
                    ' Files are left untouched and the result stays as set above.
                    Case FontUninstallTargetOption.nLeaveInPlace
                    Case Else

                End Select

            Else
                result.ResultCode = fmResultCode.DeleteError
            End If
        End If

        If result.ResultCode = fmResultCode.Success Then
            If bUninstall = True Then
                'remove entry in fonts registry area
                If result.ResultCode = fmResultCode.Success Then
                    ' The PFB file name finds the multi-string value that lists it, which
                    ' InstallType1 wrote under the font name.
                    bReg = RemoveFontRegistryEntry(Path.GetFileName(_FontFile), _FontType)
                    If Not bReg Then
                        result.ResultCode = fmResultCode.ApiRegistryError
                    Else
                        result.ResultCode = fmResultCode.Success
                    End If
                Else
                    Dim _resource As String = Path.GetFileName(_MetricFile) & "|" & _MetricFile
                    lResource1 = AddFontResource(_resource)
                End If
            End If
        End If

        If result.ResultCode <> fmResultCode.Success Then
        End If

        Return result

    End Function


    ''' <summary>
    ''' Deletes the copy in the fonts folder. A font installed with bCopyToFontsFolder off is
    ''' released from sFontFile itself, which is left in place.
    ''' </summary>
    Public Function UninstallTrueType() As FontManagerResult
        Dim result As New FontManagerResult
        Dim bResource As Boolean = False
        Dim bFile As Boolean = False
        Dim bReg As Boolean = False
        Dim lResource1 As Long = 0
        Dim lResource2 As Long = 0

        'uninstall the resource
        Dim UnregisterFont As String = ""

        'build string to create new name for target location (ie folder \) + (filename)
        UnregisterFont = Path.GetFileName(_FontFile)
        ' The fonts-folder path is built even when copying was off, and it is the path the delete
        ' below checks.
        UnregisterFont = Path.Combine(_FontsFolder, UnregisterFont)

        ' Unloads from the same path InstallTruetype loaded: the fonts-folder copy, or sFontFile
        ' itself when copying was off.
        lResource1 = RemoveFontResource(If(_CopyToFontsFolder, UnregisterFont, _FontFile))

        bResource = (lResource1 > 0) Or (lResource2 > 0)

        'result.ResultCode = Success if successful, otherwise provide error code
        If Not bResource Then
            ' Nothing on disk or in the registry changes after a failed unload.
            result.ResultCode = fmResultCode.ApiRemoveFontResourceError
            Return result
        End If

        'delete the font file from the fonts folder
        If bResource Then
            ' When the copy is already gone, bFile stays False, so the registry step below is
            ' skipped, unless the font was never copied.
            If File.Exists(UnregisterFont) Then
                ' Attributes are reset before the delete because File.Delete fails on a read-only
                ' file.
                If (File.GetAttributes(UnregisterFont) And _
                    (FileAttributes.ReadOnly Or FileAttributes.Hidden Or FileAttributes.System) <> 0) Then

                    File.SetAttributes(UnregisterFont, FileAttributes.Normal)
                End If
                Try
                    File.Delete(UnregisterFont)
                    bFile = True
                Catch ex As Exception
                    result.ResultCode = fmResultCode.DeleteError
                    result.ResultMessage = ex.Message
                    Return result
                End Try
            End If
        End If

        'remove entry in fonts registry area
        If bFile Or Not _CopyToFontsFolder Then
            ' Removes the first fonts value whose data names this file.
            bReg = RemoveFontRegistryEntry(Path.GetFileName(_FontFile), _FontType)
            ' When no value matches, the result is also ApiRegistryError, even though the resource
            ' and file are already gone.
            If Not bReg Then
                result.ResultCode = fmResultCode.ApiRegistryError
            Else
                result.ResultCode = fmResultCode.Success
            End If
        End If


        Return result

    End Function


    ''' <summary>
    ''' Sends WM_FONTCHANGE to all top-level windows with plain SendMessage, which waits for each
    ''' one; the return value is not used.
    ''' </summary>
    Public Sub xxBroadcastFontChange()
        Dim retval As Long = CType(SendMessage(CType(HWND_BROADCAST, IntPtr), _
            WM_FONTCHANGE, _
            0, _
            0), Long)
    End Sub

    ''' <summary>
    ''' Same broadcast with SendMessageTimeout: SMTO_ABORTIFHUNG skips windows that appear hung, and
    ''' each window gets at most 100 milliseconds. The result is discarded, so the caller learns
    ''' nothing of the outcome.
    ''' </summary>
    Public Sub BroadcastFontChange()
        Dim hWnd As New IntPtr(HWND_BROADCAST)
        Dim lpdwResult As Int32
        Dim retval As Integer = CType(SendMessageTimeout(hWnd, _
           WM_FONTCHANGE, _
           IntPtr.Zero, _
           IntPtr.Zero, _
           SMTO_ABORTIFHUNG, _
           100, _
           lpdwResult), Integer)
    End Sub

#Region "Accessors"

    Public Property sFontFile() As String
        Get
            Return _FontFile
        End Get
        Set(ByVal Value As String)
            _FontFile = Value
        End Set
    End Property

    Public Property sMetricFile() As String
        Get
            Return _MetricFile
        End Get
        Set(ByVal Value As String)
            _MetricFile = Value
        End Set
    End Property

    Public Property sFontName() As String
        Get
            Return _FontName
        End Get
        Set(ByVal Value As String)
            _FontName = Value
        End Set
    End Property

    ''' <summary>
    ''' Install and Uninstall need to see the same value, or the TrueType unload looks for the file
    ''' at a different path.
    ''' </summary>
    Public Property bCopyToFontsFolder() As Boolean
        Get
            Return _CopyToFontsFolder
        End Get
        Set(ByVal Value As Boolean)
            _CopyToFontsFolder = Value
        End Set
    End Property

    ''' <summary>
    ''' Selects both the registry key and the one-file or two-file handling; Install and Uninstall
    ''' dispatch on it.
    ''' </summary>
    Public Property nFontType() As FontType
        Get
            Return _FontType
        End Get
        Set(ByVal Value As FontType)
            _FontType = Value
        End Set
    End Property

#End Region

#Region "Private Helpers"

    ''' <summary>
    ''' Reads the Fonts entry of the per-user Explorer Shell Folders key, opened read-only and
    ''' closed before returning.
    ''' </summary>
    Private Function GetSystemFontsFolder() As String
        Dim localKey As RegistryKey = Registry.CurrentUser
        Dim subKey As RegistryKey
        Dim result As String = ""

        subKey = localKey.OpenSubKey("software\microsoft\windows\currentversion\explorer\shell folders")
        result = CStr(subKey.GetValue("Fonts"))
        subKey.Close()

        Return result
    End Function

    ''' <summary>
    ''' For Type 1, the file name must equal one element of a multi-string value, ignoring case. For
    ''' other types it must equal the file name part of the value data, so "sans.ttf" does not match
    ''' "opensans.ttf".
    ''' </summary>
    Private Function IsFontInstalled(ByVal pFontFile As String) As Boolean
        Dim bIsInstalled As Boolean = False
        Dim values As Array
        Dim value As String
        Dim key As RegistryKey
        Dim valueData As String
        Dim fontname As String
        Dim saValueData() As String

        ' Lower-cased bare file name, so a full path in pFontFile still matches.
        fontname = Path.GetFileName(pFontFile).ToLower

        Select Case _FontType
            Case FontType.Type1
                key = Registry.LocalMachine.OpenSubKey _
                    ("software\microsoft\windows nt\currentversion\type 1 installer\type 1 fonts")
            Case Else
                key = Registry.LocalMachine.OpenSubKey _
                    ("software\microsoft\windows nt\currentversion\fonts")
        End Select

        ' Values are checked in turn, and GoTo funcexit leaves at the first match while still
        ' closing the key.
        values = key.GetValueNames()

        For Each value In values
            Select Case _FontType
                Case FontType.Type1
                    ' Type 1 values are multi-strings, e.g. {"T", "foo.pfm", "foo.pfb"}, so
                    ' fontname "foo.pfb" matches the third element.
                    saValueData = CType(key.GetValue(value), String())
                    If FindStringInArray(fontname, saValueData) > -1 Then
                        bIsInstalled = True
                        GoTo funcexit
                    End If
                Case Else
                    ' The data may be a bare file name or a full path; both reduce to the
                    ' lower-cased file name.
                    valueData = key.GetValue(value).ToString.ToLower
                    If Path.GetFileName(valueData) = fontname Then
                        bIsInstalled = True
                        GoTo funcexit
                    End If
            End Select

        Next

funcexit:
        key.Close()
        Return bIsInstalled

    End Function

    ''' <summary>
    ''' pKeyValue has to fit the value kind, a String() for Type 1 written as a multi-string and a
    ''' String otherwise. Any exception, such as missing write access to HKLM, gives False instead
    ''' of being thrown.
    ''' </summary>
    Private Function AddFontRegistryEntry(ByVal pKeyName As String, ByVal pKeyValue As Object) As Boolean
        Dim result As Boolean = False
        Dim regkey As RegistryKey

        Try

            Select Case _FontType
                Case FontType.Type1
                    regkey = Registry.LocalMachine.OpenSubKey _
                        ("software\microsoft\windows nt\currentversion\type 1 installer\type 1 fonts", True)
                    regkey.SetValue(pKeyName, pKeyValue, RegistryValueKind.MultiString)
                Case Else
                    regkey = Registry.LocalMachine.OpenSubKey _
                        ("software\microsoft\windows nt\currentversion\fonts", True)
                    regkey.SetValue(pKeyName, pKeyValue, RegistryValueKind.String)

            End Select

            regkey.Close()
            result = True
        Catch ex As Exception
            result = False
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Deletes the first value whose data names the file, ignoring case: the file name part of the
    ''' data, or for Type 1 one element of the multi-string. Returns False when the key cannot be
    ''' opened, the type is not handled, or no value matched.
    ''' </summary>
    Private Function RemoveFontRegistryEntry(ByVal pFontfile As String, ByVal pFontType As FontType) As Boolean
        Dim result As Boolean = False
        Dim valnames As Array
        Dim val As String
        Dim regkey As RegistryKey
        Dim fontname As String
        Dim regkeyval As String
        Dim retkeyval As String
        Dim a As Array

        fontname = Path.GetFileName(pFontfile).ToLower

        regkey = Nothing
        retkeyval = ""

        ' Unknown shares the TrueType key, matching the Case Else choice in IsFontInstalled and
        ' AddFontRegistryEntry.
        Select Case pFontType
            Case FontType.TrueType, FontType.OpenType, FontType.TrueTypeCollection, FontType.Unknown
                regkey = Registry.LocalMachine.OpenSubKey _
                    ("software\microsoft\windows nt\currentversion\fonts", True)
            Case FontType.Type1
                ' The same key that AddFontRegistryEntry writes to.
                regkey = Registry.LocalMachine.OpenSubKey _
                    ("software\microsoft\windows nt\currentversion\type 1 installer\type 1 fonts", True)
        End Select

        ' OpenSubKey returns Nothing when the key does not exist, so the method reports False
        ' without searching.
        If IsNothing(regkey) Then
            Return False
        End If

        valnames = regkey.GetValueNames

        For Each val In valnames
            regkeyval = ""
            Select Case pFontType
                Case FontType.TrueType, FontType.OpenType, FontType.TrueTypeCollection, FontType.Unknown
                    ' Data is reduced to its lower-cased file name, whether it was stored as a
                    ' bare name or a full path.
                    regkeyval = Path.GetFileName(regkey.GetValue(val).ToString.ToLower)
                Case FontType.Type1
                    a = regkey.GetValue(val)
                    ' The multi-string is joined with commas, e.g. {"T","Foo.pfm","Foo.pfb"}
                    ' becomes "t,foo.pfm,foo.pfb" after lower-casing.
                    regkeyval = StringArrayToString(CType(a, String()), ",")
                    regkeyval = regkeyval.ToLower
            End Select

            ' Wrapping both sides in commas lets only whole elements match: ",t,foo.pfm,foo.pfb,"
            ' contains ",foo.pfb," but not ",oo.pfb,".
            If ("," & regkeyval & ",").IndexOf("," & fontname.ToLower & ",") > -1 Then
                retkeyval = val
                GoTo funcexit
            End If
        Next

funcexit:
        ' The delete happens after leaving the loop, so at most one value is removed per call.
        If retkeyval.Length > 0 Then
            regkey.DeleteValue(retkeyval)
            result = True
        End If

        regkey.Close()
        Return result

    End Function

    ''' <summary>
    ''' Returns {"T", pfm, pfb} with lower-cased bare file names, e.g. C:\Fonts\Foo.PFM and
    ''' C:\Fonts\Foo.PFB give {"T","foo.pfm","foo.pfb"}, the layout IsFontInstalled and
    ''' RemoveFontRegistryEntry search.
    ''' </summary>
    Public Function BuildType1RegistryValue(ByVal pPFM As String, ByVal pPFB As String) As String()
        Dim pfm As String = ""
        Dim pfb As String = ""
        Dim saResult() As String

        ' If either path is empty, the result is a one-element array holding an empty string.
        If pPFM.Length = 0 Or pPFB.Length = 0 Then
            ReDim saResult(0)
            saResult(0) = ""
            Return saResult
        End If

        pfm = pPFM
        pfb = pPFB

        pfm = Path.GetFileName(pPFM)
        pfb = Path.GetFileName(pPFB)

        ReDim saResult(2)
        saResult(0) = "T"
        saResult(1) = pfm.ToLower
        saResult(2) = pfb.ToLower

        Return saResult

    End Function

    ''' <summary>
    ''' Appends pDelim after every element, then strips the last character when it equals pDelim,
    ''' e.g. {"a","b"} with "," gives "a,b"; a zero-length array gives an empty string.
    ''' </summary>
    Public Function StringArrayToString(ByVal pArray() As String, ByVal pDelim As String) As String
        Dim result As String = ""

        For i As Integer = LBound(pArray) To UBound(pArray)
            result &= pArray(i) & pDelim
        Next i

        If result.Length > 0 Then
            If Right(result, 1) = pDelim Then
                result = Left(result, result.Length - 1)
            End If
        End If

        Return result

    End Function

    ''' <summary>
    ''' Case-insensitive search that returns the index of the first equal element, or -1 when none
    ''' matches.
    ''' </summary>
    Private Function FindStringInArray(ByVal pStringToFind As String, ByVal pArray() As String) As Integer
        Dim i As Integer = -1
        Dim s As String = ""

        For j As Integer = LBound(pArray) To UBound(pArray)
            s = pArray(j)
            If s.ToLower = pStringToFind.ToLower Then
                i = j
                Exit For
            End If
        Next

        Return i

    End Function

#End Region

End Class
