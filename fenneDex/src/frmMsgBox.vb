''' <summary>
''' Shows a question with up to six answer buttons and reports which one was pressed. myConfigure
''' sets the question and the captions, hides each button whose caption is empty, and resets the
''' answer to -1. When btn4 has a caption, it also sets the form height to btn4's bottom edge plus
''' 30. Each button stores its number from 1 to 6 and closes the form, and GetAnswer returns that
''' number. For example, after ("Save?", "Yes", "No", "", "", "", "") the answer is 1 or 2, or -1 if
''' the form is closed without pressing a button.
''' </summary>
Public Class frmMsgBox

    Private _iAns As Integer = -1
    Public Function GetAnswer() As Integer
        Return _iAns
    End Function

    Private Sub frmMsgBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Public Sub myConfigure(sQuestion As String, b1 As String, b2 As String, b3 As String, b4 As String, b5 As String, b6 As String)
        lblQuestion.Text = sQuestion
        btn1.Text = b1
        btn1.Visible = IIf(b1 = "", False, True)
        btn2.Text = b2
        btn2.Visible = IIf(b2 = "", False, True)
        btn3.Text = b3
        btn3.Visible = IIf(b3 = "", False, True)
        btn4.Text = b4
        btn4.Visible = IIf(b4 = "", False, True)
        btn5.Text = b5
        btn5.Visible = IIf(b5 = "", False, True)
        btn6.Text = b6
        btn6.Visible = IIf(b6 = "", False, True)
        If btn4.Text <> "" Then Me.Height = btn4.Top + btn4.Height + 30
        _iAns = -1
    End Sub

    Private Sub btn1_Click(sender As Object, e As EventArgs) Handles btn1.Click
        _iAns = 1
        Me.Close()
    End Sub

    Private Sub btn2_Click(sender As Object, e As EventArgs) Handles btn2.Click
        _iAns = 2
        Me.Close()
    End Sub

    Private Sub btn3_Click(sender As Object, e As EventArgs) Handles btn3.Click
        _iAns = 3
        Me.Close()
    End Sub

    Private Sub btn4_Click(sender As Object, e As EventArgs) Handles btn4.Click
        _iAns = 4
        Me.Close()
    End Sub

    Private Sub btn5_Click(sender As Object, e As EventArgs) Handles btn5.Click
        _iAns = 5
        Me.Close()
    End Sub

    Private Sub btn6_Click(sender As Object, e As EventArgs) Handles btn6.Click
        _iAns = 6
        Me.Close()
    End Sub
End Class
