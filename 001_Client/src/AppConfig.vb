''' <summary>
''' Fixed values the forms share.
''' </summary>
Public Class AppConfig
    ''' <summary>
    ''' Search pattern for the finished GIFs under the output folder (ImageShow.New(String)). One
    ''' pattern only: Directory.GetFiles takes no ";" lists.
    ''' </summary>
    Public Const PublicEx_Vedio As String = "*.gif"
End Class
