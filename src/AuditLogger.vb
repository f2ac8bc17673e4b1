' Writes audit events through NLog. SetupLogger must run first: it fills the shared logger, points
' the target named "Logger" at the provider-less connection string, and reconfigures the existing
' loggers. Both logging methods return early when auditing is disabled, and each event carries the
' same five properties. LogEvent takes the user from the current HTTP request, while LogAdhocEvent
' takes every value from its caller.
Imports NLog
Imports NLog.Targets


Public Class AuditLogger

    ''' <summary>
    ''' Stays Nothing until SetupLogger runs, so logging before that raises a
    ''' NullReferenceException.
    ''' </summary>
    Private Shared m_Logger As NLog.Logger

    Public Shared Sub SetupLogger()
        m_Logger = LogManager.GetCurrentClassLogger()

        Dim connectionString As String = System.Configuration.ConfigurationManager.ConnectionStrings("ConnectionString").ConnectionString
        connectionString = Intelledox.Common.Functions.GetProviderlessConnectionString(connectionString)

        ' If no target has this name, the result is Nothing and the next line fails; a target of
        ' another type makes CType throw.
        Dim target As DatabaseTarget = CType(LogManager.Configuration.FindTargetByName("Logger"), DatabaseTarget)
        target.ConnectionString = connectionString
        ' Without this, loggers that already exist would keep the target's old connection string.
        LogManager.ReconfigExistingLoggers()
    End Sub

    Public Shared Sub LogEvent(message As String, extraDetails As String)
        If Not Intelledox.Controller.GlobalOptionsController.GetEnableAuditing(False) Then
            Return
        End If

        ' The identity name must be a Guid string, or New Guid throws FormatException, so this
        ' needs an authenticated request.
        Dim adminGuid As Guid = New Guid(System.Web.HttpContext.Current.User.Identity.Name)
        Dim eventInfo As New LogEventInfo(LogLevel.Info, "", message)
        eventInfo.Properties.Item("dateCreatedUtc") = DateTime.UtcNow
        eventInfo.Properties.Item("ipAddress") = System.Web.HttpContext.Current.Request.ServerVariables("REMOTE_ADDR")
        eventInfo.Properties.Item("userGuid") = adminGuid
        ' The user record is looked up on every call to supply the name.
        eventInfo.Properties.Item("userName") = LoginController.FindUserByUserGuid(adminGuid).Username
        eventInfo.Properties.Item("extraDetails") = extraDetails
        m_Logger.Log(eventInfo)
    End Sub

    ''' <summary>
    ''' Record an adhoc event.  Using this method should be avoided generally, but may be required for scenarios where the 
    ''' user is not authenticated yet (ie. before login)
    ''' </summary>
    ''' <param name="ipaddress"></param>
    ''' <param name="userGuid"></param>
    ''' <param name="userName"></param>
    ''' <param name="message"></param>
    ''' <param name="extraDetails"></param>
    ''' <remarks></remarks>
    Public Shared Sub LogAdhocEvent(ipaddress As String, userGuid As Guid, userName As String, message As String, extraDetails As String)
        If Not Intelledox.Controller.GlobalOptionsController.GetEnableAuditing(False) Then
            Return
        End If

        Dim eventInfo As New LogEventInfo(LogLevel.Info, "", message)
        eventInfo.Properties.Item("dateCreatedUtc") = DateTime.UtcNow
        eventInfo.Properties.Item("ipAddress") = ipaddress
        eventInfo.Properties.Item("userGuid") = userGuid
        eventInfo.Properties.Item("userName") = userName
        eventInfo.Properties.Item("extraDetails") = extraDetails
        m_Logger.Log(eventInfo)
    End Sub

End Class
