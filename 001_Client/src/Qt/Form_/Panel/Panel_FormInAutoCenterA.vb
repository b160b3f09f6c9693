Imports System.IO

Namespace Qt.Form_.Panel
    ''' <summary>
    ''' 父窗体调节大小时， 子窗体自动保持在父窗口的中央
    ''' </summary>
    Public Class Panel_FormInAutoCenterA
        Dim ParentForm As Form, Sondow As Control


        Public Shared Sub Create(ByVal ParentForm As Form, ByVal Panel As Control, ByRef VTager As Control)
            ' The instance needs no variable, because the Resize handler on ParentForm keeps a
            ' reference to it.
            Dim Path As New Panel_FormInAutoCenterA(ParentForm, Panel, VTager)
        End Sub


        Public Sub New(ByVal ParentForm As Form, ByVal Panel As Control, ByRef VTager As Control)
            Me.ParentForm = ParentForm
            Me.Sondow = Panel

            Me.VTager = VTager
            AddHandler ParentForm.Resize, AddressOf Me.Resize
            ' Places the panel once right away, so it does not wait for the first resize.
            Me.Resize(ParentForm, New EventArgs)

        End Sub


        Private VTager As Control

        Private Sub Resize(c As Object, e As EventArgs)

            Dim aSize As Size = VTager.Size
            Dim e22 As Double = Int(aSize.Width / 2)

            aSize = Sondow.Size
            ' Example: host width 801 and panel width 300 give Int(400.5)=400, minus 150, so
            ' x=250. The final y is then moved 20 pixels up.
            Dim asx As Integer = CInt(e22 - Int(aSize.Width / 2))

            aSize = VTager.Size
            Dim e2 As Double = Int(aSize.Height / 2)

            aSize = Sondow.Size
            Dim asy As Integer = CInt(e2 - Int(aSize.Height / 2))
            Sondow.Location = New Point(asx, asy - 20)

        End Sub

    End Class
End Namespace
