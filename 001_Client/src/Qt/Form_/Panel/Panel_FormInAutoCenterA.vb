' Keeps a control centered within a target control's size whenever the parent form resizes. The
' constructor stores the form, the control to move and the target. It subscribes Resize to the
' form's Resize event and positions the control once immediately.
Imports System.IO

Namespace Qt.Form_.Panel
    ''' <summary>
    ''' 父窗体调节大小时， 子窗体自动保持在父窗口的中央
    ''' </summary>
    Public Class Panel_FormInAutoCenterA
        Dim ParentForm As Form, Ctrl As Control


        ''' <summary>
        ''' The instance is not returned, but the form's Resize subscription keeps it alive.
        ''' </summary>
        Public Shared Sub Create(ByVal ParentForm As Form, ByVal Panel As Control, ByRef VTarget As Control)
            Dim PanelAutoCenter As New Panel_FormInAutoCenterA(ParentForm, Panel, VTarget)
        End Sub


        Public Sub New(ByVal ParentForm As Form, ByVal Panel As Control, ByRef VTarget As Control)
            Me.ParentForm = ParentForm
            Me.Ctrl = Panel

            Me.VTarget = VTarget
            AddHandler ParentForm.Resize, AddressOf Me.Resize
            ' Positions the control once, before any resize happens.
            Me.Resize(ParentForm, New EventArgs)

        End Sub


        Private VTarget As Control

        Private Sub Resize(sender As Object, e As EventArgs)

            ' Uses only sizes: x is half the target width minus half the control width, and y
            ' works the same way, shifted 20 px up. E.g. a 400x300 target and a 100x50 control
            ' give (150, 105).
            Dim aSize As Size = VTarget.Size
            Dim x As Double = Int(aSize.Width / 2)

            aSize = Ctrl.Size
            Dim x1 As Integer = CInt(x - Int(aSize.Width / 2))

            aSize = VTarget.Size
            Dim y As Double = Int(aSize.Height / 2)

            aSize = Ctrl.Size
            Dim y1 As Integer = CInt(y - Int(aSize.Height / 2))
            Ctrl.Location = New Point(x1, y1 - 20)

        End Sub

    End Class
End Namespace
