' A form that steps through the JPG photos in a folder, lets the user rate each one from 1 to 5,
' and writes the ratings back into that folder's CatsEyeRating.JFL. For each photo, its location
' is looked up in the folder's JFL lines. The nearest record in the JFL of a matching MX7 folder
' is then found, and two quarter-strips of that MX image are drawn side by side in the second
' picture box. myInit must run first, because it fills the file list, ratings array and JFL lines
' that every other method reads. While playing, a timer advances one photo per tick. With sections
' checked, play pauses once the photos are more than 100 apart, so that a whole span can be rated
' at once.
Imports System.IO
Public Class frmRate
    Private _sFolder As String
    Private _sJPGSFiles() As String
    Private _sMXJPGsFolder As String
    ''' <summary>
    ''' One rating per photo, indexed like _sJPGSFiles; a value of 0 means the photo was never
    ''' rated.
    ''' </summary>
    Private _iRatings() As Integer
    Private _iCurrentRating As Integer
    Private _iCount, _iCurrent As Integer
    Private _sMXJFLLines() As String
    Private _sCatsEyeJFLLines() As String
    ''' <summary>
    ''' Set when play starts with sections checked; the next tick uses it to open a section at the
    ''' photo being left.
    ''' </summary>
    Private _bStartingSection As Boolean
    Private _ptSectionStart As New kmtMaths.dPT3d
    Private _ptCurrentCatEyeLocation As New kmtMaths.dPT3d
    ''' <summary>
    ''' Index of the first photo in the open section, or -1 when no section is open.
    ''' </summary>
    Private _iSectionStartInx As Integer = -1
    ''' <summary>
    ''' Starting play clears any open section and hides the rate prompt. Pausing keeps the section
    ''' index, so a rating button can still fill the section.
    ''' </summary>
    Private Sub PlayNow(bPlay As Boolean)
        Timer1.Enabled = bPlay
        If bPlay Then
            btnPlay.Text = "Pause"
            _iSectionStartInx = -1
            panelRateNow.Visible = False
            If chkSections.Checked Then _bStartingSection = True
        Else
            btnPlay.Text = "Play"
        End If

    End Sub
    Private Sub btnPlay_Click(sender As Object, e As EventArgs) Handles btnPlay.Click
        If Timer1.Enabled Then
            PlayNow(False)
        Else
            PlayNow(True)
        End If
    End Sub

    Public Sub myInit(sFolder As String)
        If Not Directory.Exists(sFolder) Then Return
        _sFolder = sFolder
        ' The MX folder path comes from text substitution, e.g. "X\CatsEye Centre\Run1" becomes
        ' "X\MX7\Run1".
        _sMXJPGsFolder = _sFolder.Replace("CatsEye", "MX7")
        _sMXJPGsFolder = _sMXJPGsFolder.Replace(" Centre", "")
        _sMXJPGsFolder = _sMXJPGsFolder.Replace(" Edge", "")
        _sMXJPGsFolder = _sMXJPGsFolder.Replace(" Median", "")
        ' Ordinal case-insensitive sorting gives a stable order, and the timer, the scrollbar and
        ' the ratings all index into it.
        _sJPGSFiles = Directory.GetFiles(sFolder, "*.JPG").OrderBy(Function(s) s, StringComparer.OrdinalIgnoreCase).ToArray()
        kmtUtils.logtofile("MX Folder " & _sMXJPGsFolder)
        _iCount = _sJPGSFiles.Length
        Dim iCount As Integer = _iCount
        ' ReDim takes an upper bound, so this gives iCount + 1 slots and the last one is spare.
        ReDim _iRatings(iCount)
        'Get the JFL File 
        Dim sJFL As String = sFolder & "\CatsEyeRating.JFL"
        ' No check is made here, so a missing CatsEyeRating.JFL raises an exception out of myInit.
        _sCatsEyeJFLLines = File.ReadAllLines(sJFL)
        If Directory.Exists(_sMXJPGsFolder) Then
            Dim sJFLS() As String = Directory.GetFiles(_sMXJPGsFolder, "*.JFL").OrderBy(Function(s) s, StringComparer.OrdinalIgnoreCase).ToArray()
            ' Each read replaces the previous lines, so only the last .JFL file by name is used.
            For Each sMXJFL As String In sJFLS
                _sMXJFLLines = File.ReadAllLines(sMXJFL)
            Next
        End If
        _iCurrent = 0
        HScroll.Minimum = 0
        HScroll.Maximum = _iCount - 1
        ShowImage(0)
        ' Rating 1 is the default at start and is written to photo 0 at once.
        SetRating(1)
        PlayNow(False)
    End Sub

    Private Sub frmRate_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub
    ''' <summary>
    ''' Returns the _GEOM point of the first JFL line that contains the photo's name without
    ''' extension. The match is a substring test, so "IMG_1" also matches an earlier line for
    ''' "IMG_10". Returns Nothing when no line matches.
    ''' </summary>
    Private Function GetImageLocation(sCatsEyeJPG As String) As kmtMaths.dPT3d
        sCatsEyeJPG = System.IO.Path.GetFileNameWithoutExtension(sCatsEyeJPG)
        For Each sLine As String In _sCatsEyeJFLLines
            If sLine.Contains(sCatsEyeJPG) Then
                Dim pt As New kmtMaths.dPT3d(kmtUtils.ExtractJSONfield("_GEOM", sLine))
                Return pt
            End If
        Next
        Return Nothing
    End Function
    Private Function FIndCloesetMXImage(sMXJPGsFolder As String, dpt As kmtMaths.dPT3d) As String
        ' Only records within 100 in X and Y of the photo can be chosen; if none is that close,
        ' the result is "".
        Dim dLASTDist As Double = 100.0
        Dim sClosestMX As String = ""
        If _sMXJFLLines Is Nothing Then Return ""
        For Each sLine As String In _sMXJFLLines
            Dim sThisDays As String = kmtUtils.ExtractJSONfield("_GEOM", sLine)
            If (sThisDays <> "") Then
                Dim pt As New kmtMaths.dPT3d(sThisDays)
                Dim dDist As Double = kmtMaths.GetDist(dpt.X, dpt.Y, pt.X, pt.Y)
                If dDist < dLASTDist Then
                    dLASTDist = dDist
                    sClosestMX = sLine
                End If
            End If
        Next
        If (sClosestMX = "") Then Return ""
        kmtUtils.logtofile("Closest" & dLASTDist & " " & sClosestMX)
        Dim sMXBAtch As String = kmtUtils.ExtractJSONfield("PanoBatch", sClosestMX).Replace("/", "\")
        Dim sMXNum As String = kmtUtils.ExtractJSONfield("PanoNum", sClosestMX)
        Dim sMXBatchFolder As String = sMXJPGsFolder & "\" & sMXBAtch
        ' For example, batch "A/B" with number "42" gives folder\A\B_000042.JPG.
        Dim sMXFile As String = sMXJPGsFolder & "\" & sMXBAtch & "_" & kmtUtils.ToInt(sMXNum).ToString("000000") & ".JPG"
        ' The fallback drops the batch's folder part, giving folder\B_000042.JPG. This path is
        ' returned even if it does not exist, and the caller checks for it.
        If Not IO.File.Exists(sMXFile) Then
            kmtUtils.logtofile("Not Found " & sMXFile)
            sMXFile = sMXJPGsFolder & "\" & Path.GetFileName(sMXBAtch) & "_" & kmtUtils.ToInt(sMXNum).ToString("000000") & ".JPG"
            kmtUtils.logtofile("Not Found, Try " & sMXFile)
        End If
        Return sMXFile
    End Function
    Private Sub SetMXCaption(sCap As String)
        lblMXimg.Text = sCap
        lblMXimg.Refresh()
    End Sub
    Private Sub LoadMXJPG(sMXJpg As String)
        Try
            ' GDI+ opens by path without Mono's path mapping, so the file goes through a stream.
            Dim bmpMX As New Bitmap(New MemoryStream(File.ReadAllBytes(sMXJpg)))
            Dim g As Graphics
            g = PictureBox2.CreateGraphics()
            ' Drawing goes straight onto the control surface instead of into its Image, so a
            ' repaint can wipe it; clicking the box redraws it from Tag.
            Dim rLeftHalf As New Rectangle(0, 0, PictureBox2.Width / 2, PictureBox2.Height)
            Dim rLeftSource As New Rectangle(bmpMX.Width - (bmpMX.Width / 4), 0, bmpMX.Width / 4, bmpMX.Height)
            g.DrawImage(bmpMX, rLeftHalf, rLeftSource, GraphicsUnit.Pixel)


            Dim rRightHalf As New Rectangle(PictureBox2.Width / 2, 0, PictureBox2.Width / 2, PictureBox2.Height)
            Dim rRightSource As New Rectangle(0, 0, bmpMX.Width / 4, bmpMX.Height)
            g.DrawImage(bmpMX, rRightHalf, rRightSource, GraphicsUnit.Pixel)
            g.Dispose()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub LoadMXImage(sCatsEyeJPG As String)
        SetMXCaption("Searching..")
        Dim ptFromCatsEye As kmtMaths.dPT3d = GetImageLocation(sCatsEyeJPG)
        If ptFromCatsEye Is Nothing Then
            SetMXCaption("No Cats Eye Location")
            PictureBox2.Image = Nothing
            Return
        End If
        ' The location is copied so the timer can measure section distance. A photo with no
        ' location keeps the previous photo's point here.
        _ptCurrentCatEyeLocation.clone(ptFromCatsEye)
        kmtUtils.logtofile("CAT" & sCatsEyeJPG & " " & ptFromCatsEye.asXY)
        Dim sClosestMX As String = FIndCloesetMXImage(_sMXJPGsFolder, ptFromCatsEye)
        kmtUtils.logtofile("MX" & sClosestMX)
        If sClosestMX = "" Then
            SetMXCaption("No MX Image")
            PictureBox2.Image = Nothing
            Return
        End If
        ' A missing file only changes the caption; the old drawing and Tag stay as they were.
        If Not IO.File.Exists(sClosestMX) Then
            SetMXCaption(sClosestMX)
            Return
        End If
        ' Tag holds the last drawn path, so the same MX image is not read and drawn again for
        ' neighbouring photos.
        If PictureBox2.Tag = sClosestMX Then Return
        PictureBox2.Tag = sClosestMX
        SetMXCaption(Path.GetFileName(sClosestMX))
        LoadMXJPG(sClosestMX)
    End Sub
    Private Sub ShowImage(i As Integer)
        ' Only the upper bound is checked; callers pass indexes from 0 up.
        If i >= _iCount Then Return
        HScroll.Value = i

        Dim sFile As String = _sJPGSFiles(i)
        ' If the photo file is missing, the scrollbar has moved but the labels and images still
        ' show the earlier photo.
        If Not IO.File.Exists(sFile) Then Return
        lblPhoto.Text = Path.GetFileName(sFile)
        PictureBox1.Image = New Bitmap(New MemoryStream(File.ReadAllBytes(sFile)))
        lblCount.Text = (i + 1).ToString & "/" & _iCount.ToString
        LoadMXImage(sFile)

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If (_iCurrent < _iCount - 1) Then
            ' The section start is taken before advancing, so it is the index of the photo being
            ' left.
            If _bStartingSection Then
                _iSectionStartInx = _iCurrent
            End If
            ' Each tick stores the current rating for the photo being left; advancing stops at the
            ' last photo, which the ticks then rate where it stands.
            _iRatings(_iCurrent) = _iCurrentRating
            _iCurrent += 1
            ShowImage(_iCurrent)
            If _bStartingSection Then
                ' After ShowImage, the current location belongs to the new photo, and it becomes
                ' the section origin.
                _ptSectionStart.clone(_ptCurrentCatEyeLocation)
                _bStartingSection = False
            Else
                If chkSections.Checked And _iSectionStartInx >= 0 Then
                    Dim dDistSinceSectionSTart As Double = kmtMaths.GetDist(_ptCurrentCatEyeLocation.X, _ptCurrentCatEyeLocation.Y, _ptSectionStart.X, _ptSectionStart.Y)
                    lblMXimg.Text += " " & dDistSinceSectionSTart.ToString("0.0") & "m"
                    ' For example, with origin (0,0) and current point (80,70), the distance is
                    ' about 106.3, so play pauses and the prompt names the section's index range.
                    If dDistSinceSectionSTart > 100 Then
                        PlayNow(False)
                        lblRateNow.Text = "Rate Images " & _iSectionStartInx & " to " & _iCurrent & " Now"
                        panelRateNow.Visible = True
                    End If
                End If
            End If
        ElseIf _iCurrent < _iCount Then
            _iRatings(_iCurrent) = _iCurrentRating
        End If
    End Sub
    Private Sub SetRating(iVal As Integer)
        _iCurrentRating = iVal
        ' The photo shown takes the rating at once, whether playing, paused or scrolled to.
        If _iCurrent < _iCount Then _iRatings(_iCurrent) = _iCurrentRating
        btnR1.Width = 100
        btnR2.Width = btnR1.Width
        btnR3.Width = btnR1.Width
        btnR4.Width = btnR1.Width
        btnR5.Width = btnR1.Width
        Select Case iVal
            Case 1 : btnR1.Width += 20
            Case 2 : btnR2.Width += 20
            Case 3 : btnR3.Width += 20
            Case 4 : btnR4.Width += 20
            Case 5 : btnR5.Width += 20
        End Select
        ' When a section is open, one click rates every photo from its start to the current one.
        ' Play then resumes, which closes the section and, with sections checked, opens the next
        ' one on the following tick.
        If (chkSections.Enabled And _iSectionStartInx >= 0) Then
            For i As Integer = _iSectionStartInx To _iCurrent
                Try
                    _iRatings(i) = _iCurrentRating
                Catch
                End Try
            Next
            PlayNow(True)
        End If
    End Sub
    Private Sub btnR1_Click(sender As Object, e As EventArgs) Handles btnR1.Click
        SetRating(1)
    End Sub

    Private Sub btnR2_Click(sender As Object, e As EventArgs) Handles btnR2.Click
        SetRating(2)
    End Sub

    Private Sub btnR3_Click(sender As Object, e As EventArgs) Handles btnR3.Click
        SetRating(3)
    End Sub

    Private Sub btnR4_Click(sender As Object, e As EventArgs) Handles btnR4.Click
        SetRating(4)
    End Sub

    Private Sub btnR5_Click(sender As Object, e As EventArgs) Handles btnR5.Click
        SetRating(5)
    End Sub

    Private Sub HScroll_Scroll(sender As Object, e As ScrollEventArgs) Handles HScroll.Scroll
        ' Scrolling is ignored while playing. Grabbing the bar pauses play through
        ' MouseCaptureChanged, after which scrolling moves the current photo.
        If Timer1.Enabled Then Return
        _iCurrent = HScroll.Value
        ShowImage(_iCurrent)
    End Sub

    Private Sub HScroll_MouseCaptureChanged(sender As Object, e As EventArgs) Handles HScroll.MouseCaptureChanged
        PlayNow(False)
    End Sub
    ''' <summary>
    ''' Photos are matched by name without extension, ignoring case. Ratings outside 1 to 5, such as
    ''' 0 for a photo never rated, give "", and SaveRatings then leaves that line as it is.
    ''' </summary>
    Private Function FindRatingDesc(sJPG As String) As String
        Dim sRating As String = ""
        sJPG = System.IO.Path.GetFileNameWithoutExtension(sJPG).ToLower
        For i As Integer = 0 To _iCount - 1
            If System.IO.Path.GetFileNameWithoutExtension(_sJPGSFiles(i)).ToLower = sJPG.ToLower Then
                Dim iVal As Integer = _iRatings(i)
                If iVal = 1 Then sRating = "Very Good"
                If iVal = 2 Then sRating = "Good"
                If iVal = 3 Then sRating = "Fair"
                If iVal = 4 Then sRating = "Poor"
                If iVal = 5 Then sRating = "NA"
                Return sRating
            End If
        Next
        Return sRating
    End Function
    Private Sub SaveRatings(sJFL As String)
        If Not File.Exists(sJFL) Then
            MessageBox.Show("No Source")
            Return
        End If
        ' All lines are read before the writer opens, because StreamWriter truncates the file it
        ' opens.
        Dim sSourceLines() As String = IO.File.ReadAllLines(sJFL)
        Dim swJFL As New StreamWriter(sJFL)

        For Each sLine As String In sSourceLines
            Dim sRateImage As String = kmtUtils.ExtractJSONfield("Image", sLine)
            If sRateImage <> "" Then
                Dim sRating As String = FindRatingDesc(sRateImage)
                If sRating <> "" Then
                    sLine = kmtUtils.ReplaceJSONfield("Rating", sRating, sLine)
                End If
            End If
            swJFL.WriteLine(sLine)
        Next
        swJFL.Close()
        ' After saving, a .MRK file with the current date is written next to the JFL.
        kmtUtils.WriteCompleteFile(Path.ChangeExtension(sJFL, ".MRK"), kmtUtils.StandardDate(Date.Now, True))
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim sJFL As String = _sFolder & "\CatsEyeRating.JFL"
        SaveRatings(sJFL)
        MessageBox.Show("Saved")
    End Sub

    Private Sub frmRate_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Each picture box gets half of the width to the right of PictureBox1's left edge. Below
        ' 50 the layout is left alone.
        Dim iWar As Integer = (Me.Width - PictureBox1.Left) / 2
        If (iWar >= 50) Then
            PictureBox1.Width = iWar
            PictureBox2.Left = PictureBox1.Left + PictureBox1.Width
            PictureBox2.Width = iWar + 5
        End If
    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        ' Redraws the last MX image, because drawing on the control surface does not survive a
        ' repaint. With no Tag, the read fails inside LoadMXJPG's Try and nothing is drawn.
        LoadMXJPG(PictureBox2.Tag)
    End Sub
End Class
