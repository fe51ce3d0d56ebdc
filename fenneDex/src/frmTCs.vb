''' <summary>
''' Shows the licence terms and records acceptance by saving the version number passed to the
''' constructor as the TandC config setting, then closes. The terms are loaded from an RTF file only
''' if that file exists.
''' </summary>
Public Class frmTCs
    Private _iVer As Integer = 0

    Private Sub btnContinue_Click(sender As Object, e As EventArgs) Handles btnContinue.Click
        ' Closing the form without ticking the box, such as from the title bar, writes no setting.
        If chkTCs.Checked = False Then
            MessageBox.Show("Terms and conditions need to be accepted before continuing")
            Exit Sub
        End If
        If chkTCs.Checked = True Then
            kmtUtils.SetConfigSetting("TandC", _iVer.ToString())
        End If
        Me.Close()


    End Sub

    Private Sub frmTCs_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Sub New(iVer As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        _iVer = iVer
        Dim sFile As String = kmtUtils.GetMyDaldarixFolder() & "\Resources\K-Matic Software License v1.1.rtf"
        If IO.File.Exists(sFile) Then
            rtbTerms.LoadFile(sFile)
        End If
    End Sub
End Class
