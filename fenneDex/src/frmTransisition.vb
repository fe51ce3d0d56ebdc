''' <summary>
''' Fades this form in as a topmost cover over a given control's screen area, or hides it again when
''' bOut is False.
''' </summary>
Public Class frmTransisition


    Sub FadeOut(bOut As Boolean, pControlToFade As Control)
        If (bOut) Then
            MyBase.Show()
            Me.Location = pControlToFade.PointToScreen(New Point(0, 0))
            Me.Height = pControlToFade.Height
            Me.Width = pControlToFade.Width
            Me.Opacity = 0.0
            Me.TopMost = True
            ' Eleven steps from 0.0 to 1.0 at 20 ms each, then a 500 ms hold, all blocking the
            ' calling thread.
            For iCount = 0 To 10
                Me.Opacity = (iCount / 10.0)
                Threading.Thread.Sleep(20)

            Next
            Threading.Thread.Sleep(500)

        Else
            Me.Hide()
            Me.Opacity = 0.0
        End If

    End Sub

    Private Sub frmTransisition_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub
End Class
