' Holds Form1's multi-video types: a per-video record that is reset to zeros, Nothing and empty
' strings when created, and two callback signatures that report a state value.
Imports System.Drawing.Imaging
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors.Repository
Imports System.Web
Imports DevExpress.XtraEditors

Partial Public Class Form1
    Inherits DevExpress.XtraEditors.XtraForm
#Region "多视频处理"

    Partial Public Class VVideoHandeInfo ‘20171028
        ''' <summary>
        ''' GeneratevImageCount, VideoRate and GeneraterTemInfo start as empty strings rather than
        ''' zero.
        ''' </summary>
        Public Sub New()
            GridViewRowIndex = 0
            VideoFileInfo = Nothing
            VideoReadTimeLong = 0
            ImageSavePath = ""
            VideoReadTimeStart = Nothing
            GenerateStartTimer = Nothing
            GenerateTimeLong = 0
            GeneratevframesCount = 0
            GeneratevImageCount = ""
            GenerateInterval = 0
            VideoRate = ""
            GeneraterTemInfo = ""
        End Sub
    End Class
    Private Delegate Sub ScanCallback(VState As Integer, VItem As VideoInfo, VideoPath As String)
    ''' <summary>
    ''' Sends a status code, text content and a list view index back to the caller.
    ''' </summary>
    Public Delegate Sub VThreadReturnInfo(VState As Integer, VIContent As String, listviewIndex As Integer) '20171026高效多线程法
#End Region
End Class
