''' <summary>
''' Measures a path built from successive points passed in by AddClick. It shows the last segment's
''' length and the running total, and the reset link starts a new path.
''' </summary>
Public Class frmMeasure
    Dim _lx, _ly As Double
    Dim _iCnt As Integer = 0
    Dim _dTotDist As Double = 0.0


    Private Sub UpdateUI(ByVal dSegDist As Double, ByVal dTotDist As Double)
        lblSegDist.Text = dSegDist.ToString("0.000")
        lblTotDist.Text = dTotDist.ToString("0.000")
    End Sub


    ''' <summary>
    ''' On the first call after load or reset there is no previous point, so the segment is 0 and
    ''' the total is unchanged. Each later call adds the distance from the stored point.
    ''' </summary>
    Public Sub AddClick(ByVal x As Double, ByVal y As Double)
        Dim dDist As Double = 0.0
        If _iCnt > 0 Then
            dDist = kmtMaths.GetDist(_lx, _ly, x, y)
            _dTotDist += dDist
        End If

        _lx = x : _ly = y
        _iCnt += 1
        UpdateUI(dDist, _dTotDist)
    End Sub

    Private Sub lnkReset_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkReset.LinkClicked
        ' The stored point is left as it is. It is ignored because the count of zero makes the
        ' next click start fresh.
        _dTotDist = 0.0 : _iCnt = 0
        UpdateUI(0.0, 0.0)
    End Sub


    Private Sub frmMeasure_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
