' Holds two plain data classes nested in Form1: VideoInfo carries one video file's metadata with a
' text state and integer progress, and VVideoHandeInfo pairs a VideoInfo with a grid row index and
' read and generate timing settings.
Imports DevExpress.Utils
Imports System.Net.Sockets
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils.Taskbar
Imports MediaInfoNET

Partial Public Class Form1
    Inherits DevExpress.XtraEditors.XtraForm

    Public Class VideoInfo
        Public Property FilePth As String
        Public Property FileName As String
        Public Property Video_Format As String
        Public Property Video_TimerLong As Double
        Public Property Video_Width As Integer
        Public Property Video_Height As Integer
        Public Property Video_FrameRate As Double
        Public Property Video_CodeStreamSize As String
        Public Property State As String
        Public Property State_Progress As Integer

        ''' <summary>
        ''' Every string starts empty rather than Nothing and every number starts at zero, so a new
        ''' instance can be shown or concatenated without null checks.
        ''' </summary>
        Public Sub New()
            FilePth = ""
            FileName = ""
            Video_Format = ""
            Video_TimerLong = 0
            Video_Width = 0
            Video_Height = 0
            Video_FrameRate = 0
            Video_CodeStreamSize = ""
            State = ""
            State_Progress = 0
        End Sub
    End Class


    Partial Public Class VVideoHandeInfo
        ''' <summary>
        ''' This is not set here, so it stays 0 until assigned, which is also a valid row index.
        ''' </summary>
        Public GridViewRowIndex As Integer


        ''' <summary>
        ''' This starts as Nothing until a VideoInfo is assigned.
        ''' </summary>
        Public VideoFileInfo As VideoInfo
        Public VideoReadTimeStart As TimeSpan
        Public VideoReadTimeLong As Integer


        Public ImageSavePath As String
        Public GenerateStartTimer As TimeSpan
        Public GenerateTimeLong As Integer   '生成所用时间，单位秒
        Public GeneratevframesCount As Integer  '总视频帧数
        Public GeneratevImageCount As String
        Public GenerateInterval As Integer   '视频间隔
        Public VideoRate As String
        Public GeneraterTemInfo As String

    End Class

End Class
