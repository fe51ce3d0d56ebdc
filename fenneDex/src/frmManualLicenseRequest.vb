''' <summary>
''' Fills a text box with a plain-text key request naming the company, existing key and reply email,
''' so the user can copy it and send it by hand.
''' </summary>
Public Class frmManualLicenseRequest

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click

    End Sub

    ''' <summary>
    ''' Each call replaces the earlier text, because the first line assigns the text and later lines
    ''' append to it.
    ''' </summary>
    Public Sub myInit(ByVal sCompany As String, ByVal sKey As String, ByVal sEmail As String)
        txtLicDetails.Text = "emailto: licenses@vendor.example" & Environment.NewLine
        txtLicDetails.Text &= "title: K-Console Key Request" & Environment.NewLine & Environment.NewLine
        txtLicDetails.Text &= "A Private Key has been requested for: " & sCompany & Environment.NewLine
        txtLicDetails.Text &= "Existing Key: " & sKey & Environment.NewLine
        txtLicDetails.Text &= "Email key details to: " & sEmail & Environment.NewLine
    End Sub
End Class
