' Appends timestamped entries to UTF-8 text files in a log directory, starting a new file each
' minute, hour or day. The constructors set the directory and create it if needed. Each WriteLog
' overload builds one entry that starts with a padded timestamp, then calls ComputeLogFile for the
' current path and appends the entry. Errors from creating the directory or appending to a file
' are caught and discarded.
Imports System.IO
Imports System.Text

Namespace Qt.Config
    Public Class TextLog

        ''' <summary>
        ''' 保存的文件所在目录
        ''' </summary>
        Public VSaveLogDir As String = Application.StartupPath & "\Log"

        ''' <summary>
        ''' Picks the time pattern used in ComputeLogFile, and so how often a new file begins; it is
        ''' Day unless the second constructor sets it.
        ''' </summary>
        Private SaveIntervalType As SaveTpye = SaveTpye.Day
        ''' <summary>
        ''' Placed before every file name, so several logs can share one folder.
        ''' </summary>
        Private SaveFilePrefix As String = ""

        Enum SaveTpye
            Minute
            Hour
            Day
        End Enum

        ''' <summary>
        ''' 默认的日志, 保存1天的日志
        ''' </summary>
        Public Sub New()
            Try
                If Not Directory.Exists(VSaveLogDir) Then
                    Directory.CreateDirectory(VSaveLogDir)
                End If

            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' 保存指定时间类的日志
        ''' </summary>
        ''' <param name="LogFolder">保存日志的文件夹 </param>
        ''' <param name="SaveFilePrefix">要保存文件的前缀</param>
        ''' <param name="SaveIntervalType">文件的保存时间间隔</param>
        Public Sub New(LogFolder As String, Optional SaveFilePrefix As String = "", Optional SaveIntervalType As SaveTpye = SaveTpye.Day)
            Me.VSaveLogDir = LogFolder
            Me.SaveIntervalType = SaveIntervalType
            Me.SaveFilePrefix = SaveFilePrefix

            Try
                ' A blank or whitespace LogFolder falls back to the Log folder under the startup
                ' path before the directory is created.
                If String.IsNullOrWhiteSpace(VSaveLogDir) Then
                    Me.VSaveLogDir = Application.StartupPath & "\Log"
                End If
                If Not Directory.Exists(VSaveLogDir) Then
                    Directory.CreateDirectory(VSaveLogDir)
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Builds the name from the current time on each call, so entries move to a new file once
        ''' the interval boundary passes; e.g. with prefix "run" and Minute, a call at 09:07 gives
        ''' run + yyyyMMdd + "_09_07.txt".
        ''' </summary>
        Private Function ComputeLogFile() As String
            Dim logFilePath As String
            Dim fileName As String = ""
            Select Case Me.SaveIntervalType
                Case SaveTpye.Hour : fileName = (SaveFilePrefix) & Now.ToString("yyyyMMdd_HH") & ".txt"
                Case SaveTpye.Day : fileName = (SaveFilePrefix) & Now.ToString("yyyyMMdd") & ".txt"
                Case SaveTpye.Minute : fileName = (SaveFilePrefix) & Now.ToString("yyyyMMdd_HH_mm") & ".txt"
            End Select

            ' Joined with a literal backslash, which assumes Windows path separators.
            logFilePath = VSaveLogDir & "\" & fileName
            Return logFilePath
        End Function

        Public Sub WriteLog(ByVal Content As String)
            Dim cc As Date = Now
            ' The timestamp has 19 characters, so PadRight(20) adds one space and content starts
            ' at the same column in every entry.
            Dim aTime = cc.ToString("yyyy-MM-dd HH:mm:ss").PadRight(20)
            Dim cac = aTime & Content & vbCrLf
            Try
                ' AppendAllText creates a missing file and opens and closes it on each call.
                File.AppendAllText(ComputeLogFile, cac, Encoding.UTF8)
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' 记录异常详情
        ''' </summary>
        ''' <param name="PointTitle">记录点标题</param>
        ''' <param name="ex">异常详情</param>
        Public Sub WriteLog(PointTitle As String, ByRef ex As Exception)
            ' Entry layout: a timestamp plus title line, then the message, then the stack trace,
            ' each ending with CRLF.
            Dim sss As String = $"{Now.ToString("yyyy-MM-dd HH:mm:ss").PadRight(20)}{PointTitle}{vbCrLf}{ex.Message}{vbCrLf}{ex.StackTrace}{vbCrLf}"
            Try
                File.AppendAllText(ComputeLogFile, sss, Encoding.UTF8)
            Catch ex2 As Exception
            End Try
        End Sub

        ''' <summary>
        ''' 记录异常描述
        ''' **********************
        ''' 记录点标题： 
        ''' 异常详情: 描述
        ''' </summary>
        ''' <param name="PointTitle">记录点标题</param>
        ''' <param name="ex">异常描述</param>
        Public Sub WriteLog(PointTitle As String, ByRef ex As String)
            ' Same layout as the exception overload, but the given text replaces the message and
            ' stack trace.
            Dim sss As String = $"{Now.ToString("yyyy-MM-dd HH:mm:ss").PadRight(20)}{PointTitle}{vbCrLf}{ex}{vbCrLf}"
            Try
                File.AppendAllText(ComputeLogFile, sss, Encoding.UTF8)
            Catch ex2 As Exception
            End Try
        End Sub

        Public Sub WriteLog(PointTitle As String, AppText As String, ByRef ex As Exception)
            ' AppText is written on its own line between the title and the exception message.
            Dim sss As String = $"{Now.ToString("yyyy-MM-dd HH:mm:ss").PadRight(20)}{PointTitle}{vbCrLf}{AppText}{vbCrLf}{ex.Message}{vbCrLf}{ex.StackTrace}{vbCrLf}"
            Try
                File.AppendAllText(ComputeLogFile, sss, Encoding.UTF8)
            Catch ex2 As Exception
            End Try
        End Sub

    End Class
End Namespace
