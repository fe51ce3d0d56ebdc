Public Class frmFullScreen
    Public Event eFullScreenClose()
    'full screen image viewer
    'shows an image filling the entire screen 
    'does a few other things like show a Google street view option
    Private Sub frmFullScreen_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Raised on every close, including a key press.
        RaiseEvent eFullScreenClose()
    End Sub

    Private Sub frmFullScreen_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        ' Any key closes the form. KeyPreview lets the form see keys before its child controls.
        Me.Close()
    End Sub

    Public Overloads Sub ShowPage(ByVal sURL As String)
        'assume this is a URL for a web page
        picPreview.Visible = False 'no picture
        myStreetViewBrowser.Top = 0 'no margin
        myStreetViewBrowser.ScrollBarsEnabled = False
        ' Script errors on the page do not raise dialogs.
        myStreetViewBrowser.ScriptErrorsSuppressed = True
        myStreetViewBrowser.Navigate(sURL)

        myStreetViewBrowser.Refresh()
        myStreetViewBrowser.Visible = True
    End Sub

    Public Overloads Sub ShowPic(ByVal sJPG As String)
        'assume this is a fila path for a JPG
        myStreetViewBrowser.Visible = False

        ' The designer gives the picture a small fixed size. Fill makes it cover the form.
        picPreview.Dock = DockStyle.Fill
        'load file in to image viewer
        Try

            picPreview.SizeMode = PictureBoxSizeMode.Zoom
            ' If loading fails, the error is ignored and the picture box keeps its earlier state,
            ' hidden on first use.
            picPreview.Image = kmtUtils.LoadImageFromFileNoLocking(sJPG)
            picPreview.Visible = True

        Catch

        End Try

    End Sub

    Private Sub frmFullScreen_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub picPreview_Click(sender As Object, e As EventArgs) Handles picPreview.Click

    End Sub

    Private Sub myStreetViewBrowser_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles myStreetViewBrowser.DocumentCompleted

    End Sub
End Class
