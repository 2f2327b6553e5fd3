Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Configures log4net before the main form exists, so Form1.gLog writes to
        ''' %APPDATA%\TorriMex\Log\TorriMex.log (rolling at 5 MB, three old files kept).
        ''' </summary>
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            ' If APPDATA is unset, the variable yields Nothing and the concatenation leaves a path
            ' starting with "\TorriMex", rooted on the current drive.
            ConfigureLogging(System.Environment.GetEnvironmentVariable("APPDATA") & "\TorriMex\Log\TorriMex.log")
        End Sub

        Friend Shared Sub ConfigureLogging(ByVal strLogFile As String)
            ' Each log line holds the date, thread, level padded to five characters, logger name
            ' and message, followed by the exception text when one is logged.
            Dim layout As New log4net.Layout.PatternLayout("%date [%thread] %-5level %logger - %message%newline%exception")
            ' log4net options take effect only after ActivateOptions, so the layout is activated
            ' before the appender uses it and the appender after all its properties are set.
            layout.ActivateOptions()
            Dim appender As New log4net.Appender.RollingFileAppender With {
                .File = strLogFile,
                .AppendToFile = True,
                .RollingStyle = log4net.Appender.RollingFileAppender.RollingMode.Size,
                .MaximumFileSize = "5MB",
                .MaxSizeRollBackups = 3,
                .Layout = layout}
            appender.ActivateOptions()
            ' The appender is attached to the repository of this assembly, the one LogManager
            ' hands loggers from when asked by this code.
            log4net.Config.BasicConfigurator.Configure(log4net.LogManager.GetRepository(GetType(MyApplication).Assembly), appender)
        End Sub
    End Class
End Namespace
