' Stand-in for the maker's RenleTro.Logger library: AppLogger hands each message to every added
' logger whose level admits it; FileLogger appends time-stamped lines to the log file in the
' program's application data folder; WindowsEventLogLogger writes through System.Diagnostics.EventLog.
Namespace RenleTro.Logger
    ''' <summary>From the most to the least talkative; a logger admits its own level and those after it.</summary>
    Public Enum LogLevel
        Verbose
        Debugging
        Information
        Exception
    End Enum

    Public MustInherit Class LoggerBase
        Public ReadOnly Property Level As LogLevel

        Protected Sub New(level As LogLevel)
            Me.Level = level
        End Sub

        Public MustOverride Sub Write(level As LogLevel, message As String)
    End Class

    Public NotInheritable Class AppLogger
        Private Shared ReadOnly mLoggers As New List(Of LoggerBase)

        Public Shared Sub Add(logger As LoggerBase)
            SyncLock mLoggers
                mLoggers.Add(logger)
            End SyncLock
        End Sub

        ''' <summary>Never throws: a format that does not fit its arguments is logged as it is.</summary>
        Public Shared Sub LogMsg(level As LogLevel, format As String, ParamArray args As Object())
            Dim message As String = format
            Try
                message = String.Format(format, args)
            Catch ex As FormatException
            End Try
            SyncLock mLoggers
                For Each logger As LoggerBase In mLoggers
                    If level >= logger.Level Then
                        Try
                            logger.Write(level, message)
                        Catch ex As Exception
                        End Try
                    End If
                Next
            End SyncLock
        End Sub
    End Class

    Public Class FileLogger
        Inherits LoggerBase

        Private ReadOnly mLogFile As String = Path.Combine(Support.PathHelpers.GetAppDataPath(), "MalfunctionJunction.log")

        Public Sub New(level As LogLevel)
            MyBase.New(level)
            Directory.CreateDirectory(Support.PathHelpers.GetAppDataPath())
            Write(level, "Log started at level " & level.ToString())
        End Sub

        Public Overrides Sub Write(level As LogLevel, message As String)
            File.AppendAllText(mLogFile,
                               String.Format("{0:yyyy-MM-dd HH:mm:ss.fff} {1}: {2}{3}", Date.Now, level, message, Environment.NewLine))
        End Sub
    End Class

    Public Class WindowsEventLogLogger
        Inherits LoggerBase

        Private ReadOnly mEventLog As Diagnostics.EventLog

        Public Sub New(level As LogLevel, logName As String, source As String)
            MyBase.New(level)
            mEventLog = New Diagnostics.EventLog(logName, ".", source)
        End Sub

        Public Overrides Sub Write(level As LogLevel, message As String)
            mEventLog.WriteEntry(message, If(level = LogLevel.Exception, Diagnostics.EventLogEntryType.Error, Diagnostics.EventLogEntryType.Information))
        End Sub
    End Class
End Namespace
