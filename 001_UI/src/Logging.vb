' Writes application messages to a log4net file logger and to the Windows event log under a fixed
' source. DoLogging configures log4net from a file in the support folder on its first usable call,
' then points the named file appender at the configured log file name. A shared flag in
' CommonVariableDeclaration keeps that setup to one time. WriteMessage maps a type string to an
' entry type and passes it to WriteTextLog, which filters by target before calling DoLogging.
' publishEventLog applies the same filter to event log writes. Most methods swallow their own
' exceptions, so a logging failure is silently dropped.
Imports log4net
Imports log4net.Config
Imports log4net.Repository
Imports System.IO
Imports System.Xml
Imports log4net.Appender


Public Class Logging

    Private eventLog As String = "EZVoteLogEvent"
    Private eventSource As String = "EZVoteAddIn"

    ''' <summary>
    ''' Shared logger named for the add-in; all file output from DoLogging goes through it.
    ''' </summary>
    Private Shared ReadOnly loger As log4net.ILog = log4net.LogManager.GetLogger("EZVoteAddin")

    Public Sub DoLogging(ByVal message As String)
        Try
            ' Setup runs only while the flag is unset and both the log file name and the support
            ' path are non-empty. Until then, messages still go to the logger with whatever
            ' configuration log4net already has.
            If CommonVariableDeclaration.IsConfigLoaded = False And CommonVariableDeclaration.GF_LOGFILE.ToString() <> String.Empty And CommonVariableDeclaration.SupportPathString <> String.Empty Then
                XmlConfigurator.Configure(New FileInfo(CommonVariableDeclaration.SupportPathString + "\EZVote.exe.log4net"))
                ' This must follow Configure, because the appender only exists after the
                ' configuration file is read; the Boolean result is not checked here.
                ChangeLogFileName("EZVoteAppender", CommonVariableDeclaration.GF_LOGFILE)
                CommonVariableDeclaration.IsConfigLoaded = True
            End If
            loger.Info(message)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when at least one appender in the default repository has this name and is a
    ''' FileAppender. ActivateOptions makes the appender reopen its output at the new path.
    ''' </summary>
    Private Shared Function ChangeLogFileName(ByVal AppenderName As String, ByVal NewFilename As String) As Boolean
        Dim successful As Boolean = False

        Try
            For Each a As log4net.Appender.IAppender In log4net.LogManager.GetRepository().GetAppenders()
                If a.Name.CompareTo(AppenderName) = 0 AndAlso TypeOf a Is log4net.Appender.FileAppender Then
                    Dim fa As FileAppender = CType(a, FileAppender)
                    fa.File = NewFilename
                    fa.ActivateOptions()
                    successful = True
                End If
            Next
        Catch ex As Exception
        End Try

        Return successful
    End Function

    Public Sub CreateEventSource()
        Try
            ' Registers the source against the custom log once. Later writes in publishEventLog
            ' set this source on their EventLog instance.
            If System.Diagnostics.EventLog.SourceExists(eventSource) = False Then System.Diagnostics.EventLog.CreateEventSource(eventSource, eventLog)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub writeEntry(ByVal functionName As String, ByVal stackTrace As String)
        Try
            Dim eventlogger As New System.Diagnostics.EventLog
            eventlogger.Source = eventSource
            System.Diagnostics.EventLog.WriteEntry("EZVoteLogEvent", functionName & "- Exception: " & stackTrace, System.Diagnostics.EventLogEntryType.Error)
        Catch ex As Exception
        End Try
    End Sub


    Public Sub publishEventLog(ByVal LogMessage As String, ByVal LogType As EventLogEntryType, ByVal mTarget As String)
        Dim evl As New System.Diagnostics.EventLog
        Dim IsEnhancedLogging As Boolean = False
        Dim m_LoggingChoice As String = ""
        Dim IsEventLogging As Boolean = False
        evl.Source = eventSource

        Try

            ' Trace: target "Enhanced" or "EventLogging" writes any entry type. Any other target,
            ' such as "Text", writes only Error entries, so a Warning with target "Text" is
            ' dropped.
            If mTarget = "EventLogging" OrElse mTarget = "Enhanced" Then
                IsEventLogging = True
            Else
                IsEventLogging = False
            End If

            If IsEventLogging = True And mTarget = "Enhanced" Then
                evl.WriteEntry(getGenericInformation() + LogMessage, LogType)
            ElseIf IsEventLogging = True And mTarget = "EventLogging" Then
                evl.WriteEntry(getGenericInformation() + LogMessage, LogType)
            Else
                If IsEventLogging = False And LogType = EventLogEntryType.Error Then
                    evl.WriteEntry(getGenericInformation() + LogMessage, LogType)
                End If
            End If

        Catch ex As Exception
            evl.WriteEntry(getGenericInformation() + ex.Message + ex.StackTrace.ToString(), EventLogEntryType.Error)
        End Try
    End Sub

    Public Sub WriteTextLog(ByVal LogMessage As String, ByVal LogType As EventLogEntryType, ByVal mTarget As String)
        Dim evl As New System.Diagnostics.EventLog
        Dim IsEnhancedLogging As Boolean = False
        Dim m_LoggingChoice As String = ""
        Dim IsEventLogging As Boolean = False

        Try

            ' Same filter as publishEventLog, but output goes to the log4net file through
            ' DoLogging. If filtering throws, the message is logged anyway.
            If mTarget = "EventLogging" OrElse mTarget = "Enhanced" Then
                IsEventLogging = True
            Else
                IsEventLogging = False
            End If

            If IsEventLogging = True And mTarget = "Enhanced" Then
                DoLogging(LogMessage)
            ElseIf IsEventLogging = True And mTarget = "EventLogging" Then
                DoLogging(LogMessage)
            Else
                If IsEventLogging = False And LogType = EventLogEntryType.Error Then
                    DoLogging(LogMessage)
                End If
            End If

        Catch ex As Exception
            DoLogging(LogMessage)
        End Try
    End Sub


    Public Sub WriteMessage(ByVal EventMessage As String, ByVal msgType As String, ByVal logTarget As String, _
                                ByVal EventLogging As String)
        Try
            ' msgType is a LogType name ("Errors", "Information", ...) or its number; logTarget is always Text.
            WriteTextLog(EventMessage, If(msgType = LogType.Errors.ToString() OrElse msgType = "0", EventLogEntryType.Error, EventLogEntryType.Information), EventLogging)
        Catch ex As Exception
        End Try
    End Sub

    Private Function LoadXMLConfiguration() As Boolean
        Dim XMLDoc As New XmlDataDocument, Status As Boolean = False
        Dim NodeList As XmlNode

        Try
            XMLDoc.Load("app.config")
            NodeList = XMLDoc.SelectSingleNode("configuration/appSettings")
            For Each node As XmlNode In NodeList
                If node.Attributes(CommonVariableDeclaration.BLANK_STR).Value = "Debug" Then
                    If node.Attributes(CommonVariableDeclaration.BLANK_STR).Value = "1" Then
                        Status = True
                    Else
                        Status = False
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        Return (Status)
    End Function

    ''' <summary>
    ''' Prefix placed before every event log message written in publishEventLog.
    ''' </summary>
    Public Function getGenericInformation() As String
        Return "-> "
    End Function

End Class
