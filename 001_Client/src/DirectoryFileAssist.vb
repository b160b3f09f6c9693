Imports System.IO

Namespace DirectoryFileAssist
    ''' <summary>
    ''' 文件移动（生成gif后按 ExportConfig 移动）
    ''' </summary>
    Public Module DirectoryFile
        ''' <summary>
        ''' Moves VSourcePath to VTargetPath, which is given without an extension: the file keeps
        ''' its own. A non-empty VFolderName is a subfolder put before the name, VSuffix is added
        ''' after the name. VSourcePath then holds the new path.
        ''' </summary>
        Public Sub MoveDir(ByRef VSourcePath As String, ByVal VTargetPath As String, ByVal VFolderName As String, ByVal VSuffix As String)
            Dim vDir As String = Path.GetDirectoryName(VTargetPath)
            If Not String.IsNullOrEmpty(VFolderName) Then vDir = vDir & "\" & VFolderName
            Dim vNewPath As String = vDir & "\" & Path.GetFileName(VTargetPath) & VSuffix & Path.GetExtension(VSourcePath)
            ' Moving a file onto itself leaves it where it is.
            If Path.GetFullPath(vNewPath) = Path.GetFullPath(VSourcePath) Then Return
            If Not Directory.Exists(vDir) Then Directory.CreateDirectory(vDir)
            File.Move(VSourcePath, vNewPath)
            VSourcePath = vNewPath
        End Sub
    End Module
End Namespace
