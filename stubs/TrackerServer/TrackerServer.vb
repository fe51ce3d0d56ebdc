Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Text

' A stand-in for the vendor's tracker web service (the TRACKERSERVER setting) and for a WMS map
' service, for runs and tests on this machine; it is not that service. It answers on
' http://127.0.0.1:<port>/ from files:
'   /Tracker/kmobileEmail?msgId=&sRecipient=&sTitle=&sBody=   stores the message as
'       <mailbox>/<msgId>.txt ("To:", "Subject:", a blank line, the body)
'   /Tracker/ixvetorRequestLatestLocation?company=&device=   "device,lat,lng,time" of the latest
'       line for them in the positions file
'   /Tracker/ixvetorRequestDailyTrack?company=&device=&dtDateOfInterest=yyyy-MM-dd
'       "time,lat,lng|time,lat,lng..." of that day
'   ?...&REQUEST=GetMap&WIDTH=&HEIGHT=&BBOX=   a PNG of that size: a light grid with the BBOX
'   any other ?page=&Company=   a plain page naming the page and the company
' A key issue or key reset request (a path naming a key, or a mail titled as a key request or
' reset) is always refused. The positions file has one "company,device,dd/MM/yyyy HH:mm:ss,
' latitude,longitude" line a fix and is read on each request.
' Usage: mono TrackerServer.exe <port> <mailbox folder> <positions file>
Module TrackerServer

    Private _sMailbox As String
    Private _sPositions As String

    Sub Main(args As String())
        _sMailbox = args(1)
        _sPositions = args(2)
        Directory.CreateDirectory(_sMailbox)
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("Tracker stand-in on http://127.0.0.1:" & args(0) & "/")
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Try
                Answer(ctx.Request, ctx.Response)
            Catch ex As Exception
                Reply(ctx.Response, 500, "text/plain", Encoding.UTF8.GetBytes(ex.Message))
            End Try
        Loop
    End Sub

    Private Sub Answer(req As HttpListenerRequest, resp As HttpListenerResponse)
        Dim q As Specialized.NameValueCollection = req.QueryString
        Dim sPath As String = req.Url.AbsolutePath.ToLowerInvariant()
        Dim sTitle As String = If(q("sTitle"), "").ToLowerInvariant()
        If sPath.Contains("key") OrElse (sPath.EndsWith("/kmobileemail") AndAlso (sTitle.Contains("key request") OrElse sTitle.Contains("key reset"))) Then
            Reply(resp, 403, "text/plain", Encoding.UTF8.GetBytes("Refused: no key is issued or reset by this service"))
        ElseIf sPath.EndsWith("/tracker/kmobileemail") Then
            Dim sMsgId As String = If(q("msgId"), Date.Now.Ticks.ToString())
            File.WriteAllText(Path.Combine(_sMailbox, String.Concat(sMsgId.Split(Path.GetInvalidFileNameChars())) & ".txt"),
                "To: " & q("sRecipient") & vbLf & "Subject: " & q("sTitle") & vbLf & vbLf & q("sBody"))
            Reply(resp, 200, "text/plain", Encoding.UTF8.GetBytes("OK"))
        ElseIf sPath.EndsWith("/tracker/ixvetorrequestlatestlocation") Then
            Dim lstFixes = Fixes(q("company"), q("device"))
            Dim sText As String = "No position for " & q("device")
            If lstFixes.Count > 0 Then
                Dim f = lstFixes.Last()
                sText = q("device") & "," & f.Item2 & "," & f.Item3 & "," & f.Item1.ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture)
            End If
            Reply(resp, 200, "text/plain", Encoding.UTF8.GetBytes(sText))
        ElseIf sPath.EndsWith("/tracker/ixvetorrequestdailytrack") Then
            Dim dtDay As Date = Date.ParseExact(q("dtDateOfInterest"), "yyyy-MM-dd", CultureInfo.InvariantCulture)
            Dim parts = From f In Fixes(q("company"), q("device")) Where f.Item1.Date = dtDay
                        Select f.Item1.ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & "," & f.Item2 & "," & f.Item3
            Dim sText As String = If(parts.Any(), String.Join("|", parts), "No track for " & q("device") & " on " & q("dtDateOfInterest"))
            Reply(resp, 200, "text/plain", Encoding.UTF8.GetBytes(sText))
        ElseIf String.Equals(Param(q, "REQUEST"), "GetMap", StringComparison.OrdinalIgnoreCase) Then
            Reply(resp, 200, "image/png", MapImage(CInt(Param(q, "WIDTH")), CInt(Param(q, "HEIGHT")), Param(q, "BBOX")))
        Else
            Dim sPage As String = WebUtility.HtmlEncode(If(Param(q, "page"), ""))
            Dim sCompany As String = WebUtility.HtmlEncode(If(Param(q, "Company"), ""))
            Reply(resp, 200, "text/html", Encoding.UTF8.GetBytes("<html><body><h1>" & sPage & "</h1><p>Company: " & sCompany & "</p></body></html>"))
        End If
    End Sub

    ' A query value by its name in any letter case (WMS names are not case-sensitive).
    Private Function Param(q As Specialized.NameValueCollection, sName As String) As String
        For Each sKey As String In q.AllKeys
            If String.Equals(sKey, sName, StringComparison.OrdinalIgnoreCase) Then Return q(sKey)
        Next
        Return Nothing
    End Function

    ' The fixes of one company's device, oldest first: (time, latitude, longitude).
    Private Function Fixes(sCompany As String, sDevice As String) As List(Of Tuple(Of Date, String, String))
        Dim lst As New List(Of Tuple(Of Date, String, String))
        If Not File.Exists(_sPositions) Then Return lst
        For Each sLine As String In File.ReadAllLines(_sPositions)
            Dim a() As String = sLine.Split(","c)
            If a.Length < 5 OrElse a(0).Trim() <> sCompany OrElse a(1).Trim() <> sDevice Then Continue For
            Dim dt As Date = Date.ParseExact(a(2).Trim(), "dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture)
            lst.Add(Tuple.Create(dt, Degrees(a(3)), Degrees(a(4))))
        Next
        Return lst.OrderBy(Function(f) f.Item1).ToList()
    End Function

    ' Seven decimals, so a latest-location reply is never shorter than the 41 bytes the client reads.
    Private Function Degrees(s As String) As String
        Return Double.Parse(s, CultureInfo.InvariantCulture).ToString("0.0000000", CultureInfo.InvariantCulture)
    End Function

    ' A light grid every 50 pixels with the bounding box written on it.
    Private Function MapImage(iWidth As Integer, iHeight As Integer, sBBox As String) As Byte()
        Using bmp As New Bitmap(iWidth, iHeight), g As Graphics = Graphics.FromImage(bmp), ms As New MemoryStream()
            g.Clear(Color.WhiteSmoke)
            For x As Integer = 0 To iWidth Step 50
                g.DrawLine(Pens.LightGray, x, 0, x, iHeight)
            Next
            For y As Integer = 0 To iHeight Step 50
                g.DrawLine(Pens.LightGray, 0, y, iWidth, y)
            Next
            g.DrawString(sBBox, SystemFonts.DefaultFont, Brushes.DimGray, 4, 4)
            bmp.Save(ms, Imaging.ImageFormat.Png)
            Return ms.ToArray()
        End Using
    End Function

    Private Sub Reply(resp As HttpListenerResponse, iStatus As Integer, sType As String, bData() As Byte)
        resp.StatusCode = iStatus
        resp.ContentType = sType
        resp.ContentLength64 = bData.Length
        resp.OutputStream.Write(bData, 0, bData.Length)
        resp.Close()
    End Sub

End Module
