Imports Microsoft.Win32

''' <summary>
''' The folder to watch, start and stop, installing and uninstalling the fonts that
''' come and go in it, and the many-fonts warning. Real files in a watched folder, the stand-in's
''' Fonts folder and registry.
''' </summary>
Public Class WatchTests
    Inherits WatchedFolder

    ''' <summary>
    ''' Real font files at fixed system paths; these tests need those font packages installed.
    ''' </summary>
    Private Const TrueTypeFont As String = "/usr/share/fonts/truetype/dejavu/DejaVuSans.ttf"
    Private Const OpenTypeFont As String = "/usr/share/fonts/opentype/freefont/FreeSans.otf"
    Private Const SerifBoldFont As String = "/usr/share/fonts/truetype/dejavu/DejaVuSerif-Bold.ttf"
    Private Const SerifFont As String = "/usr/share/fonts/truetype/dejavu/DejaVuSerif.ttf"

    Private Shared Function FontsKey(Optional ByVal type1 As Boolean = False) As RegistryKey
        ' The machine's Fonts key, or its Type 1 fonts key when type1 is True, opened read-only.
        Return Registry.LocalMachine.OpenSubKey("software\microsoft\windows nt\currentversion\" & If(type1, "type 1 installer\type 1 fonts", "fonts"))
    End Function

    Private Shared Function Watching(ByVal run As ProgramRun) As ProgramRun
        ' Waits for the log line so that files dropped afterwards meet a running watch; returning
        ' run lets a Using statement start watching as it creates the run.
        run.Ui(Sub() run.Main.rdoStart.PerformClick())
        run.WaitForLog("Watching started: ")
        Return run
    End Function

    ''' <summary>Copies a file into the watched folder, under its own name or another.</summary>
    Private Function Drop(ByVal file As String, Optional ByVal name As String = Nothing) As String
        ' File.Copy refuses an existing target, so a name can only be dropped again after its file
        ' is deleted.
        Dim target As String = Path.Combine(_folder, If(name, Path.GetFileName(file)))
        IO.File.Copy(file, target)
        Return target
    End Function

    ''' <summary>
    ''' A Type 1 metric file in cTypeOneInfo's pfmHeader layout: 117 header bytes, then the device
    ''' name, the face name and the PostScript name.
    ''' </summary>
    Private Function DropPfm(ByVal name As String, ByVal postScriptName As String) As String
        ' Three NUL-terminated ASCII names; for "TestType1-Regular" that is 11 + 5 + 18 = 34
        ' bytes, so the size field holds 117 + 34 = 151.
        Dim names() As Byte = Text.Encoding.ASCII.GetBytes("PostScript" & Chr(0) & "Test" & Chr(0) & postScriptName & Chr(0))
        Dim target As String = Path.Combine(_folder, name & ".pfm")
        Using w As New BinaryWriter(IO.File.Create(target))
            ' Two bytes &H100, a four-byte size and 95 zero bytes bring the writer to byte 101;
            ' the Int32 117 there points at the names, and 128 and a zero Long fill the header up
            ' to 117, where the names begin.
            w.Write(CShort(&H100))
            w.Write(117 + names.Length)
            w.Write(New Byte(94) {})
            w.Write(117)
            w.Write(128)
            w.Write(0L)
            w.Write(names)
        End Using
        Return target
    End Function

    ''' <summary>
    ''' A font collection holding one font: the 12-byte header and the font's offset, 16, then the
    ''' font, whose table offsets now count from the start of the collection.
    ''' </summary>
    Private Function DropCollection(ByVal font As String, ByVal name As String) As String
        Dim data() As Byte = IO.File.ReadAllBytes(font)
        ' data(4) and data(5) are the font's big-endian table count; each 16-byte table record
        ' starts at 12, with its offset at byte 8 of the record.
        For i As Integer = 0 To data(4) * 256 + data(5) - 1
            Dim at As Integer = 12 + 16 * i + 8
            ' Offsets grow by 16 because the font moves behind the collection's 16-byte header: a
            ' table at 500 is now at 516.
            Dim offset As Integer = ((data(at) * 256 + data(at + 1)) * 256 + data(at + 2)) * 256 + data(at + 3) + 16
            For b As Integer = 0 To 3
                ' Written back big-endian: b = 0 takes the top byte, shift 24.
                data(at + b) = CByte((offset >> (24 - 8 * b)) And &HFF)
            Next
        Next
        Dim target As String = Path.Combine(_folder, name)
        Using w As New BinaryWriter(IO.File.Create(target))
            w.Write(Text.Encoding.ASCII.GetBytes("ttcf"))
            ' Following "ttcf": version 1.0, one font, and that font's offset, 16.
            w.Write(New Byte() {0, 1, 0, 0, 0, 0, 0, 1, 0, 0, 0, 16})
            w.Write(data)
        End Using
        Return target
    End Function

    ''' <summary>
    ''' Searches depth-first through nested controls for a button labelled "OK", because the folder
    ''' dialog's buttons are not exposed by name.
    ''' </summary>
    Private Shared Function OkButton(ByVal parent As Control) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text = "OK" Then Return CType(c, Button)
            Dim inner As Button = OkButton(c)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub SelectFolderSavesTheChosenPath()
        Dim chosen As String = Path.Combine(_folder, "chosen")
        Directory.CreateDirectory(chosen)
        Using run As New ProgramRun()
            ' The folder dialog is found by its type name, DialogForm; the path is set on the
            ' program's FolderBrowser while the dialog is open, then OK is pressed.
            Dim dialog As Form = run.Opens(Of Form)(Sub() run.Main.cmdRemote.PerformClick(), "DialogForm")
            run.Ui(Sub() run.Main.FolderBrowser.SelectedPath = chosen)
            dialog.Invoke(Sub() OkButton(dialog).PerformClick())
            ProgramRun.WaitFor(Function() run.Ui(Function() run.Main.txtRemote.Text = chosen))
            Assert.Equal("Waiting to watch folder.", run.Ui(Function() run.Main.txtStatus.Text))
        End Using
        ' Read after the run has ended, so the chosen path must have been saved.
        Assert.Equal(chosen, oGlobal.Settings.GetString(SettingKey.RemoteFolder))
    End Sub

    <Fact>
    Public Sub StartAndStopWatchingAndTheFolderVanishing()
        Using run As ProgramRun = Watching(New ProgramRun())
            Assert.Equal("Watching remote folder for font changes", run.Ui(Function() run.Main.txtStatus.Text))
            run.Ui(Sub() run.Main.rdoStop.PerformClick())
            run.WaitForLog("Watching stopped: ")

            run.Ui(Sub() run.Main.rdoStart.PerformClick())
            ' The watched folder is still empty here, so it can be deleted without removing its
            ' contents first.
            Directory.Delete(_folder)
            run.WaitForLog("The watched folder is not available.")
            ProgramRun.WaitFor(Function() run.Ui(Function() run.Main.txtStatus.Text = "Waiting to watch folder."))
        End Using
    End Sub

    <Fact>
    Public Sub StartOnStartupWithoutAFolderOrWithAMissingOne()
        ' Watching on start-up with an empty folder setting, then with a folder that does not
        ' exist; each start must log its own reason.
        oGlobal.Settings.SetValue(SettingKey.MonitorOnStartup, True)
        oGlobal.Settings.SetValue(SettingKey.RemoteFolder, "")
        Using run As New ProgramRun()
            Assert.Contains("Cannot start watch: No folder specified.", run.Log)
        End Using
        oGlobal.Settings.SetValue(SettingKey.RemoteFolder, Path.Combine(_folder, "missing"))
        Using run As New ProgramRun()
            Assert.Contains("Cannot start watch: Specified folder does not exist.", run.Log)
        End Using
    End Sub

    <Fact>
    Public Sub DroppedFontsAreInstalledAndDeletedOnesUninstalled()
        ' Six files make five fonts: the TrueType, the OpenType, the Type 1 pair counted once,
        ' Sans.ttf and the collection.
        Using run As ProgramRun = Watching(New ProgramRun())
            Dim ttf As String = Drop(TrueTypeFont)
            Dim otf As String = Drop(OpenTypeFont)
            Dim pfm As String = DropPfm("TestType1", "TestType1-Regular")
            ' The PFB is a TrueType copy under the metric file's base name; the face name in the
            ' log comes from the metric file.
            Drop(TrueTypeFont, "TestType1.pfb")
            ' A file name that ends another installed font's file name.
            Dim inside As String = Drop(SerifBoldFont, "Sans.ttf")
            Dim ttc As String = DropCollection(SerifFont, "Serif.ttc")
            run.WaitForLog("5 fonts installed.")
            Dim log As String = run.Log
            Assert.Contains("Face name: DejaVu Sans", log)
            Assert.Contains("Face name: TestType1-Regular", log)
            Assert.True(IO.File.Exists(Path.Combine(sFontFolder, "DejaVuSans.ttf")))
            Assert.True(IO.File.Exists(Path.Combine(sFontFolder, "TestType1.pfb")))
            Assert.Equal("DejaVuSans.ttf", FontsKey().GetValue("DejaVu Sans (TrueType)"))
            Assert.Equal("FreeSans.otf", FontsKey().GetValue("FreeSans (OpenType)"))
            Assert.Equal("Sans.ttf", FontsKey().GetValue("DejaVu Serif Bold (TrueType)"))
            Assert.Equal("Serif.ttc", FontsKey().GetValue("DejaVu Serif (TrueType)"))
            ' The Type 1 value is a multi-string: "T", then the metric and outline file names in
            ' lower case.
            Assert.Equal(New String() {"T", "testtype1.pfm", "testtype1.pfb"}, FontsKey(True).GetValue("TestType1-Regular"))

            IO.File.Delete(inside)
            IO.File.Delete(ttf)
            IO.File.Delete(otf)
            IO.File.Delete(pfm)
            ' Both Type 1 files go, and the pair is logged as one of the five uninstalled fonts.
            IO.File.Delete(Path.ChangeExtension(pfm, ".pfb"))
            IO.File.Delete(ttc)
            run.WaitForLog("5 fonts uninstalled.")
            Assert.False(IO.File.Exists(Path.Combine(sFontFolder, "DejaVuSans.ttf")))
            Assert.False(IO.File.Exists(Path.Combine(sFontFolder, "TestType1.pfm")))
            Assert.Null(FontsKey().GetValue("DejaVu Sans (TrueType)"))
            Assert.Null(FontsKey(True).GetValue("TestType1-Regular"))
        End Using
    End Sub

    <Fact>
    Public Sub AlreadyInstalledMissingPfbVanishedAndNeverInstalledFonts()
        Using run As ProgramRun = Watching(New ProgramRun())
            ' The font is installed while watching; stopping before the delete leaves it
            ' installed, so dropping it again after a restart must report it as already installed.
            Dim ttf As String = Drop(TrueTypeFont)
            run.WaitForLog("1 font installed.")
            run.Ui(Sub() run.Main.rdoStop.PerformClick())
            IO.File.Delete(ttf)
            Watching(run)
            Drop(TrueTypeFont)
            ' A metric file with no matching PFB is refused with the missing PFB message.
            DropPfm("Lonely", "Lonely-Regular")
            Dim gone As String = Drop(OpenTypeFont)
            run.WaitForLog("New file: " & gone)
            ' Deleted after it is logged as new but before it is installed, so the install reports
            ' it not found and the removal fails in RemoveFontResource.
            IO.File.Delete(gone)
            run.WaitForLog("Uninstall: Win32 API RemoveFontResource() error.")
            Dim log As String = run.Log
            Assert.Contains("Install: Font already installed.", log)
            Assert.Contains("Install: Missing Type 1 PFB file", log)
            Assert.Contains("Font file '" & gone & "' not found.", log)

            ' Deleting the remaining copy uninstalls the font installed at the start of the test.
            IO.File.Delete(ttf)
            run.WaitForLog("1 font uninstalled.")
        End Using
    End Sub

    <Fact>
    Public Sub ManyFontsWarningNoDropsTheQueueYesProcessesIt()
        ' With a count of 1, any round of two fonts asks first.
        oGlobal.Settings.SetValue(SettingKey.ManyFontsCount, 1)
        Using run As ProgramRun = Watching(New ProgramRun())
            Drop(TrueTypeFont)
            Drop(OpenTypeFont)
            ' No drops the whole queue: nothing is installed and the log records the cancel.
            Assert.Contains("2 font files will be installed.", run.AnswerMessage(DialogResult.No))
            run.WaitForLog("Font processing canceled by user.")
            Assert.False(IO.File.Exists(Path.Combine(sFontFolder, "DejaVuSans.ttf")))

            Drop(TrueTypeFont, "Copy.ttf")
            Drop(OpenTypeFont, "Copy.otf")
            ' The two copies bring the question up again; the test waits until it is open.
            ProgramRun.WaitFor(Function() ProgramRun.OpenForm(Of Form)("MessageBoxForm"))
            ' A font that arrives while the question is open waits for the next round.
            Dim late As String = Drop(SerifFont)
            run.WaitForLog("New file: " & late)
            ' Yes installs the two queued copies in one round, and the late font follows in a
            ' round of its own.
            run.AnswerMessage(DialogResult.Yes)
            run.WaitForLog("2 fonts installed.")
            run.WaitForLog("1 font installed.")
            IO.File.Delete(Path.Combine(_folder, "Copy.ttf"))
            IO.File.Delete(Path.Combine(_folder, "Copy.otf"))
            ' Two deletions again exceed the count, so the uninstall round asks as well.
            run.AnswerMessage(DialogResult.Yes)
            run.WaitForLog("2 fonts uninstalled.")
        End Using
    End Sub

End Class
