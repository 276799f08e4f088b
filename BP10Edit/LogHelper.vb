Imports log4net

Module LogHelper
    ''' <summary>
    ''' The logger is fetched once, named after LogHelper's type, and shared through the Logger
    ''' property below.
    ''' </summary>
    Private ReadOnly _log As ILog = LogManager.GetLogger(GetType(LogHelper))

    ''' <summary>
    ''' Reads log4net.config from the application's base directory, so call this before logging for
    ''' that configuration to take effect.
    ''' </summary>
    Public Sub InitializeLogger()
        Dim logCfg = New System.IO.FileInfo(AppDomain.CurrentDomain.BaseDirectory + "log4net.config")
        log4net.Config.XmlConfigurator.Configure(logCfg)
    End Sub

    Public ReadOnly Property Logger() As ILog
        Get
            Return _log
        End Get
    End Property
End Module
