' Sets up the application framework as a single instance with visual styles, settings saved on
' exit, and shutdown once the main form closes. Before startup, it decides whether to start
' minimized, from a "/m" argument or from the stored setting. If so, it drops the splash screen
' and records the minimized state in oGlobal; otherwise it uses frmSplash.
Namespace My
    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup

        End Sub

        Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            ' A second launch brings the running window forward instead of opening another one.
            e.BringToForeground = True
        End Sub

        Sub New()
            MyBase.New(Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = True
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutDownStyle = Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = My.Forms.frmMain
        End Sub

        Protected Overrides Sub OnCreateSplashScreen()
            MyBase.OnCreateSplashScreen()
        End Sub

        Protected Overrides Function OnInitialize(ByVal commandLineArgs As System.Collections.ObjectModel.ReadOnlyCollection(Of String)) As Boolean

            Dim StartMinimized As Boolean = False
            'Is the app invoked with a silent startup command line argument?
            Dim s As String
            ' Any argument in any position counts, and ToLower makes "/M" match too.
            For Each s In My.Application.CommandLineArgs
                If s.ToLower = "/m" Then
                    StartMinimized = True
                End If
            Next

            ' The stored setting can only turn minimized start on, never override a "/m" argument
            ' to off.
            If oGlobal.Settings.GetBool(SettingKey.StartMinimized) Then StartMinimized = True

            If StartMinimized = True Then
                oGlobal.appStartupWindowState = FormWindowState.Minimized
                My.Application.SplashScreen = Nothing
            Else
                My.Application.SplashScreen = My.Forms.frmSplash
            End If

            ' The splash choice is made before this base call, which is where the framework shows
            ' the splash screen.
            Return MyBase.OnInitialize(commandLineArgs)

        End Function

    End Class
End Namespace
