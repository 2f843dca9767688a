Imports System.IO
Imports log4net
Imports log4net.Appender
Imports log4net.Config
Imports log4net.Core
Imports log4net.Layout
Imports APD2PEP.Core
Imports APD2PEP.Core.Log

''' <summary>
''' Program start
''' </summary>
Public Module ModMain

    ''' <summary>
    ''' The update process of the package the program runs from
    ''' </summary>
    Public g_o_updateRunner As UpdateRunner

    ''' <summary>
    ''' Detailed log file: &lt;AssemblyName&gt;.log beside the executable
    ''' </summary>
    Public Function GetLogFullPath() As String
        Return Path.Combine(CurrentAssemblyInfo.DirectoryPath, CurrentAssemblyInfo.AssemblyName & ".log")
    End Function

    ''' <summary>
    ''' Log every message to the detailed log file, and the user's messages (Info and above) to the
    ''' window
    ''' </summary>
    ''' <param name="p_o_form">Window that receives the user's messages</param>
    Public Sub InitLogging(ByVal p_o_form As FrmMain)
        Dim m_o_fileAppender As New FileAppender() With {
            .File = GetLogFullPath(),
            .AppendToFile = False,
            .LockingModel = New FileAppender.MinimalLock(),
            .Layout = New PatternLayout("%date %-5level %message%newline%exception")}
        m_o_fileAppender.ActivateOptions()

        Dim m_o_windowAppender As New MessageLoggedAppender() With {.Threshold = Level.Info}
        AddHandler m_o_windowAppender.MessageLogged, AddressOf p_o_form.OnLogEvent

        BasicConfigurator.Configure(LogManager.GetRepository(GetType(ModMain).Assembly), m_o_fileAppender, m_o_windowAppender)
    End Sub

    ''' <summary>
    ''' Start the program from the INDOBJ folder of an APD package
    ''' </summary>
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Application.Run(Start(CurrentAssemblyInfo.DirectoryPath))
    End Sub

    ''' <summary>
    ''' Set up the logging into a new main window, then the update process of the package
    ''' </summary>
    ''' <param name="p_s_startupFolder">INDOBJ folder of the package</param>
    ''' <returns>The main window, to run</returns>
    Public Function Start(ByVal p_s_startupFolder As String) As FrmMain
        Dim m_o_form As New FrmMain()
        InitLogging(m_o_form)
        Logger.DebugFormat("{0} {1} started from {2}", CurrentAssemblyInfo.ProductName, CurrentAssemblyInfo.Version, p_s_startupFolder)

        g_o_updateRunner = New UpdateRunner(p_s_startupFolder)
        If Not g_o_updateRunner.IsValid Then
            ' Tell the user why no update is offered
            If g_o_updateRunner.PepInfo Is Nothing Then Logger.Warn("PEP not found on this computer")
            g_o_updateRunner.SourcePackage.ToLog("{0}={1}", False)
        End If
        Return m_o_form
    End Function

End Module
