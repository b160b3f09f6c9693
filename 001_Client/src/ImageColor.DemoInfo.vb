' Adds a callback delegate type to this DevExpress form.
Partial Public Class ImageColor
    Inherits DevExpress.XtraEditors.XtraForm
    ''' <summary>
    ''' ByRef lets a handler replace the caller's Image variable.
    ''' </summary>
    Public Delegate Sub DemoInfo(ByVal VType As Integer, ByVal Value As String, ByRef Vimage As Image)

End Class
