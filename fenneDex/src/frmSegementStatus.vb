''' <summary>
''' Lets the user pick a condition rating, stores the matching fixed string in the public _sStatus
''' and closes the form. Every button and the cancel link go through SetCondition, so the value is
''' stored before the form closes. myInit sets the "null" marker before the form is shown. If the
''' form closes any other way, FormClosing turns that marker into an empty string, so callers read
''' "" when no choice was made.
''' </summary>
Public Class frmSegementStatus
    Public _sStatus As String = ""

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub myInit()

        _sStatus = "null"

    End Sub

    Private Sub SetCondition(sStatus As String)
        _sStatus = sStatus
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        SetCondition("Very Good")
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        SetCondition("Good")
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        SetCondition("Fair")
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        SetCondition("Poor")
    End Sub

    Private Sub lnkCancel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkCancel.LinkClicked
        SetCondition("")
    End Sub
    Private Sub frmSegementStatus_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' SetCondition always overwrites the marker before closing, so the marker is still here
        ' only when the form is closed by other means, such as the title bar.
        If _sStatus = "null" Then
            _sStatus = ""
        End If
    End Sub

    Private Sub frmSegementStatus_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        SetCondition("NA")
    End Sub
End Class
