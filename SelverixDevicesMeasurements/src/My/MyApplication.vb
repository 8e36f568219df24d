Namespace My
    ''' <summary>
    ''' The program's start: MainForm is the main window, and the settings are saved on exit.
    ''' </summary>
    Partial Friend Class MyApplication
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        ''' <summary>
        ''' Every setting is assigned its loaded value once, because Mono saves a setting that was
        ''' never assigned as an empty value, which reads back as an empty colour or point.
        ''' </summary>
        Protected Overrides Function OnStartup(ByVal eventArgs As Global.Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) As Boolean
            For Each setting As Global.System.Configuration.SettingsProperty In My.Settings.Properties
                My.Settings(setting.Name) = My.Settings(setting.Name)
            Next
            Return MyBase.OnStartup(eventArgs)
        End Function

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Selverix.Devices.Measurements.My.Forms.MainForm
        End Sub
    End Class
End Namespace
