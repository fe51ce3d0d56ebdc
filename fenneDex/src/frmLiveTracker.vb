' Polls a tracking server for one device's latest position and can fetch a whole day's track,
' converting latitude and longitude to eastings and northings. A timer drives
' RequestLatestLocation, which fills the text boxes and raises eNewtrackerPos. When the trail box
' is ticked, it also passes the point to RecordPosition, which raises it again as a recorded
' point. The history link calls RequestDailyTrack, which builds one JSON line per returned point.
' On the user's confirmation it writes them to a temporary .JFL file and raises
' eNewtrackerHistoryFile with that path. The company code is read on load and sent with both kinds
' of request.
Option Explicit On
Imports System.Net
Imports kmtMaths
Imports kmtUtils
Imports kmtDesktopCoordSys
Imports System.Text
Public Class frmLiveTracker

    ''' <summary>
    ''' bRecord is False with an empty sTime for each live poll, and True with the server timestamp
    ''' when raised from RecordPosition.
    ''' </summary>
    Public Event eNewtrackerPos(sName As String, dX As Double, dY As Double, sTime As String, bRecord As Boolean)
    Public Event eNewtrackerHistoryFile(sJFL As String)

    Dim _sCompany As String

    ''' <summary>
    ''' The Static converter is built on the first call from the .DAT file named by the GPSCOORDSYS
    ''' setting, then reused. Altitude is fixed at 100 and the returned height is discarded. Callers
    ''' ignore the Boolean result.
    ''' </summary>
    Private Function ConvertLatLngtoEN(dLat As Double, dLng As Double, ByRef dE As Double, ByRef dN As Double) As Boolean
        Static tConv As kmtDesktopCoordSys.DesktopCoordSysConverter
        Dim sCoordsys As String
        Dim db As Double = 0
        If tConv Is Nothing Then
            sCoordsys = GetConfigSetting("GPSCOORDSYS")
            sCoordsys = GetMyDaldarixFolder() & "\Resources\" & sCoordsys & ".DAT"
            tConv = New kmtDesktopCoordSys.DesktopCoordSysConverter(sCoordsys)
            If tConv Is Nothing Then Return False
        End If
        tConv.LatLngAlttoENZ(dLat, dLng, 100, dE, dN, db)

        Return True
    End Function

    ''' <summary>
    ''' Unticking the box here raises CheckedChanged again, and that nested call disables the timer
    ''' before this one exits.
    ''' </summary>
    Private Sub chkTrackerON_CheckedChanged(sender As Object, e As EventArgs) Handles chkTrackerON.CheckedChanged
        If chkTrackerON.Checked = True Then
            If txtDevice.Text = "" Then
                MessageBox.Show("Device Friendly ID must be entered")
                chkTrackerON.Checked = False
                Exit Sub
            End If
        End If
        TimerRequet.Enabled = chkTrackerON.Checked
    End Sub

    ''' <summary>
    ''' The statics keep the last recorded point across calls. Because they start at 0,0, a first
    ''' point at exactly 0,0 is never recorded.
    ''' </summary>
    Private Sub RecordPosition(dE As Double, dN As Double, sTime As String)
        Static dLastX As Double = 0
        Static dLastY As Double = 0
        ' Only an exact repeat of the previous point is skipped, so any small change is recorded.
        If dE = dLastX And dN = dLastY Then Return
        RaiseEvent eNewtrackerPos(txtUser.Text, dE, dN, sTime, True)
        dLastX = dE
        dLastY = dN
    End Sub

    Private Sub RequestLatestLocation(sDevice As String)
        Dim client As WebClient = New WebClient()
        Dim sURL As String = GetConfigSetting("TRACKERSERVER")
        sURL &= "/Tracker/ixvetorRequestLatestLocation?"
        sURL &= "company=" & _sCompany & "&device=" & Uri.EscapeDataString(sDevice)

        Dim bOK() As Byte = Nothing
        Try
            bOK = client.DownloadData(sURL)
        Catch ex As Exception
            Return
        Finally
            client.Dispose()
        End Try
        ' A body of 41 to 99 bytes is read as a CSV record of user, latitude, longitude and
        ' timestamp. For example, a 60-byte reply is parsed, but a 120-byte reply is not.
        If bOK.Length > 40 And bOK.Length < 100 Then
            Dim sData As String = System.Text.Encoding.Default.GetString(bOK)
            txtUser.Text = getCSVField(0, sData, ",")
            txtLatLng.Text = getCSVField(1, sData, ",") & " : " & getCSVField(2, sData, ",")
            txtTimeStamp.Text = getCSVField(3, sData, ",")
            Dim dX As Double
            Dim dY As Double

            ConvertLatLngtoEN(getCSVFieldN(1, sData, ","), getCSVFieldN(2, sData, ","), dX, dY)
            ' This live event is raised on every successful poll, even when the position has not
            ' changed.
            RaiseEvent eNewtrackerPos(txtUser.Text, dX, dY, "", False)
            Beep()
            If chkTrail.Checked = True Then RecordPosition(dX, dY, txtTimeStamp.Text)
        Else
            ' A reply outside that size range, if longer than one byte, is shown in the user box
            ' as the server's message.
            If bOK.Length > 1 Then
                Dim sData As String = System.Text.Encoding.Default.GetString(bOK)
                txtUser.Text = sData
            End If

        End If
    End Sub
    Private Sub RequestDailyTrack(sDevice As String, dtDate As Date)
        Dim client As WebClient = New WebClient()
        Dim sURL As String = GetConfigSetting("TRACKERSERVER")
        Dim bOK() As Byte = Nothing
        sURL &= "/Tracker/ixvetorRequestDailyTrack?"
        sURL &= "company=" & _sCompany & "&device=" & Uri.EscapeDataString(sDevice) & "&dtDateOfInterest=" & StandardURLDate(dtDate)
        Try
            bOK = client.DownloadData(sURL)
        Catch ex As Exception
            MessageBox.Show("Unable To Request:" & Environment.NewLine & sURL & Environment.NewLine & ex.Message)
            Exit Sub
        Finally
            client.Dispose()
        End Try
        Dim sResults As String = ""
        Dim nCount As Integer = 0
        ' Replies under 20 bytes are reported by length. A reply without a "|" is shown as the
        ' server's message.
        If bOK.Length < 20 Then
            MessageBox.Show("No Data:" & bOK.Length)
            Exit Sub
        End If
        Dim sData As String = System.Text.Encoding.Default.GetString(bOK)
        If Not sData.Contains("|") Then
            MessageBox.Show(sData, "No Track")
            Exit Sub
        End If
        ' Points are separated by "|", and each point is "time,latitude,longitude".
        Dim parts() As String = sData.Split("|"c)
        For Each sPart As String In parts
            Dim sTime As String = getCSVField(0, sPart, ",")
            Dim dLat As Double = getCSVFieldN(1, sPart, ",")
            Dim dLng As Double = getCSVFieldN(2, sPart, ",")
            Dim dE As Double
            Dim dN As Double


            ConvertLatLngtoEN(dLat, dLng, dE, dN)
            ' The feature ID is the timestamp with slashes, spaces and colons removed. For
            ' example, "a/b c:d" becomes "abcd". Points with the same timestamp therefore share an
            ' ID.
            Dim jfo_ID As String = sTime.Replace("/", "").Replace(" ", "").Replace(":", "")
            Dim jfo_geometry As String = (New dPT3d(dE, dN, 0)).asWKT()
            Dim jfo_class As String = "Tracker"
            Dim NewRecord As String = "{" &
                mkJSONpair("_FOID", jfo_ID) & "," &
                mkJSONpair("_GEOM", jfo_geometry) & "," &
                mkJSONpair("_CLASS", jfo_class) & "," &
                mkJSONpair("TimeStamp", sTime) & "}"
            sResults &= NewRecord & Environment.NewLine
            nCount += 1
        Next
        Dim iRet As DialogResult = MessageBox.Show(nCount & " Locations retrieved! Load as current job", "Tracker", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        ' Nothing is written and no event is raised unless the user answers Yes.
        If iRet <> DialogResult.Yes Then Exit Sub
        ' The file name comes from the requested date, so asking for the same date again gives the
        ' same path.
        Dim sJFL As String = GetTempFolder() & "\Tracker" & ShortReadableDate(dtDate) & ".JFL"
        WriteCompleteFile(sJFL, sResults)
        RaiseEvent eNewtrackerHistoryFile(sJFL)
    End Sub


    Private Sub TimerRequet_Tick(sender As Object, e As EventArgs) Handles TimerRequet.Tick
        ' The download runs on the UI thread, so polling pauses while it runs and the next tick
        ' comes 3000 ms after it finishes. A failed download is skipped; any other exception from
        ' the request leaves polling stopped.
        TimerRequet.Enabled = False
        RequestLatestLocation(txtDevice.Text)
        TimerRequet.Enabled = True

    End Sub

    Private Sub frmLiveTracker_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The date box defaults to today and is parsed with ToDate when history is requested.
        _sCompany = kmtUtils.GetConfigSetting("COMPANY")
        txtDevice.Text = kmtUtils.GetConfigSetting("TRACKINGDEVICE")
        txtDate.Text = kmtUtils.StandardDate(DateTime.Now, False)
    End Sub

    Private Sub txtUser_TextChanged(sender As Object, e As EventArgs) Handles txtUser.TextChanged

    End Sub

    Private Sub txtDevice_LostFocus(sender As Object, e As EventArgs) Handles txtDevice.LostFocus
        ' Saving the device when the box loses focus lets the next load restore it.
        SetConfigSetting("TRACKINGDEVICE", txtDevice.Text)
    End Sub

    Private Sub txtDevice_TextChanged(sender As Object, e As EventArgs) Handles txtDevice.TextChanged

    End Sub

    Private Sub chkTrail_CheckedChanged(sender As Object, e As EventArgs) Handles chkTrail.CheckedChanged

    End Sub

    Private Sub txtDate_TextChanged(sender As Object, e As EventArgs) Handles txtDate.TextChanged

    End Sub

    Private Sub lnkRequestFullHistory_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkRequestFullHistory.LinkClicked
        RequestDailyTrack(txtDevice.Text, ToDate(txtDate.Text))
    End Sub
End Class
