''' <summary>
''' Small shared helpers. One reads the current user's fonts folder from the Explorer shell-folders
''' registry key. Another gives every top-level control of a form one font at the dialog font's
''' size, without reaching nested controls. A third cuts a path down to what follows its last
''' backslash, and the last loads a bitmap embedded in the running assembly by resource name.
''' </summary>
Module modGeneric
  Public Function GetSystemFontsFolder() As String
    Dim oReg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
    Dim oKey As Microsoft.Win32.RegistryKey
    Dim s As String = ""
    oKey = oReg.OpenSubKey("software\microsoft\windows\currentversion\explorer\shell folders")
    s = oKey.GetValue("Fonts")
    oKey.Close()
    Return s
  End Function

  Public Sub SetFormFont(ByVal pForm As Windows.Forms.Form, ByVal pFontName As String)
    Dim oControl As Windows.Forms.Control
    Dim oFont As New System.Drawing.Font(pFontName, System.Drawing.SystemFonts.DialogFont.Size)

    For Each oControl In pForm.Controls
      oControl.Font = oFont
    Next
    pForm.Refresh()

  End Sub

  Public Function TrimPath(ByVal pFullPath As String) As String
    Dim i As Integer
    i = pFullPath.LastIndexOfAny("\")
    i += 1
    Return pFullPath.Substring(i, pFullPath.Length - i)
  End Function
  Public Function GetEmbeddedBitmap(ByVal pResource As String) As Bitmap
    Return New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(pResource))
  End Function

End Module
