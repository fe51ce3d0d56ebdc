' Works out where a map image sits, as an origin X,Y plus a width and height in map units. One
' path decodes a grid reference in the file name: the first two characters are looked up in NG to
' get a 100000-unit square, and the rest refine it to a tile of 10000, 5000, 1000 or 500 units.
' Another path reads a georeferencing file next to the image. That path needs the image's pixel
' size from GetImageExtents and, for lat/long corner files, the cached converter in
' QuickLatLngToLocalXYZ. Results return through ByRef parameters, with a Boolean for success.
Imports System.IO
Imports kmtDesktopCoordSys

Module gtmkMapUtils
    ''' <summary>
    ''' The table is laid out as 13 rows of 7 two-character codes, 14 characters per row. The code
    ''' at row North and column East starts at 14*North + 2*East, and cells of -- hold no code.
    ''' </summary>
    Public Const NG As String = "SVSWSXSYSZTV----SRSSSTSUTQTR--SMSNSOSPTLTM----SHSJSKTFTG----SCSDSETA----NWNXNYNZ------NRNSNTNU----NLNMNNNO------NFNGNHNJNK----NANBNCND------------HYHZ----------HTHU------------HP----"
    ''' <summary>
    ''' Only names of 4 to 8 characters are tried. The loops never exit early, so if the prefix
    ''' occurs more than once in NG the last match wins. Example: a prefix at North=2, East=3 with a
    ''' four-character name and digits 4,7 gives x=340000, y=270000 and extents of 10000.
    ''' </summary>
    Public Function GetOStileCooords(ByVal sFile As String, ByRef x As Double, ByRef y As Double, ByRef exX As Double, _
                                      ByRef exY As Double) As Boolean


        Dim sFileBaseName As String = IO.Path.GetFileNameWithoutExtension(sFile)
        sFileBaseName = sFileBaseName.ToUpper
        GetOStileCooords = False


        Dim North As Integer
        Dim East As Integer
        If (sFileBaseName.Length > 8) Then
            GetOStileCooords = False
        ElseIf (sFileBaseName.Length < 4) Then
            GetOStileCooords = False
        Else


            For North = 0 To 12
                For East = 0 To 6
                    Debug.Print(NG.Substring(14 * North + East * 2, 2))
                    If NG.Substring(14 * North + East * 2, 2) = sFileBaseName.Substring(0, 2) Then
                        x = East * 100000
                        y = North * 100000
                        GetOStileCooords = True
                    End If
                Next
            Next


            If Not GetOStileCooords Then
                GetOStileCooords = False
            Else

                Dim DoX As Double
                ' Six characters are read two ways. A fifth character of N or S means one digit
                ' each for x and y, plus N and E halves of 5000. Otherwise two digits each give a
                ' 1000 tile, so digits 1234 add 12000 to x and 34000 to y. Val turns a non-digit
                ' into 0.
                If sFileBaseName.Length = 6 Then
                    If sFileBaseName.Substring(4, 1) = "N" Or sFileBaseName.Substring(4, 1) = "S" Then
                        DoX = 5000
                        x = x + Val(Mid(sFileBaseName, 3, 1)) * 10000
                        y = y + Val(Mid(sFileBaseName, 4, 1)) * 10000
                        If Mid(sFileBaseName, 5, 1) = "N" Then
                            y = y + 5000
                        End If

                        If Mid(sFileBaseName, 6, 1) = "E" Then
                            x = x + 5000
                        End If
                    Else
                        DoX = 1000
                        x = x + Val(Mid(sFileBaseName, 3, 2)) * 1000
                        y = y + Val(Mid(sFileBaseName, 5, 2)) * 1000
                    End If
                ElseIf Len(sFileBaseName) = 8 Then
                    DoX = 500
                    x = x + Val(Mid(sFileBaseName, 3, 2)) * 1000
                    y = y + Val(Mid(sFileBaseName, 5, 2)) * 1000
                    If Mid(sFileBaseName, 7, 1) = "N" Then
                        y = y + 500
                    End If

                    If Mid(sFileBaseName, 8, 1) = "E" Then
                        x = x + 500
                    End If
                ElseIf Len(sFileBaseName) = 4 Then
                    DoX = 10000
                    x = x + Val(Mid(sFileBaseName, 3, 1)) * 10000
                    y = y + Val(Mid(sFileBaseName, 4, 1)) * 10000

                End If
                ' Names of 5 or 7 characters match no branch, so DoX stays 0. Both extents then
                ' come back 0, while x and y hold only the square's offset.
                exX = DoX
                exY = DoX

                GetOStileCooords = True
            End If
        End If

    End Function
    Public Function earlyGetOStileCooords(ByVal sFile As String, ByRef dX As Double, ByRef dY As Double, _
                                      ByRef dExtentsX As Double, ByRef dExtentsY As Double) As Boolean

        'assumes 4x4 NE, 6x6 large rural format
        Dim sFileBaseName As String = IO.Path.GetFileNameWithoutExtension(sFile)
        sFileBaseName = sFileBaseName.ToUpper

        If sFileBaseName.StartsWith("SJ") Then
            dX = 300000
            dY = 300000
        End If
        If sFileBaseName.StartsWith("SU") Then
            dX = 400000
            dY = 100000
        End If


        If sFileBaseName.Length = 4 Then
            dExtentsX = 10000
            dExtentsY = 10000
            dX = dX + Convert.ToDouble(sFileBaseName.Substring(2, 1)) * 10000
            dY = dY + Convert.ToDouble(sFileBaseName.Substring(3, 1)) * 10000
            Return True
        ElseIf sFileBaseName.Length = 6 Then
            dExtentsX = 5000
            dExtentsY = 5000
            dX = dX + Convert.ToDouble(sFileBaseName.Substring(2, 1)) * 10000
            dY = dY + Convert.ToDouble(sFileBaseName.Substring(3, 1)) * 10000

            If sFileBaseName.Substring(4, 1).ToUpper = "N" Then
                dY = dY + dExtentsY
            End If
            If sFileBaseName.Substring(5, 1).ToUpper = "E" Then
                dX = dX + dExtentsX
            End If

            Return True

        Else
            Return False

        End If


    End Function
    ''' <summary>
    ''' Returns False, leaving Xpixs and Ypixs unchanged, when the file cannot be read or GDI+
    ''' cannot decode it.
    ''' </summary>
    Private Function GetImageExtents(ByVal sFile As String, ByRef Xpixs As Integer, ByRef Ypixs As Integer) As Boolean
        Try
            ' GDI+ opens by path without Mono's path mapping, so the file goes through a stream.
            Dim bmpImage As New Bitmap(New MemoryStream(File.ReadAllBytes(sFile)))
            Xpixs = bmpImage.Width
            Ypixs = bmpImage.Height
            'this.dispose is IMPORTANT...otherwise file remains locked
            bmpImage.Dispose()
            bmpImage = Nothing
        Catch ex As Exception
            Debug.Print(ex.Message)
            Return False
        End Try
        Return True
    End Function
    Private Sub QuickLatLngToLocalXYZ(ByVal dLat As Double, ByVal dLng As Double, ByRef dX As Double, ByRef dY As Double)
        Dim dZ As Double = 0
        ' Static keeps the converter across calls for the life of the program. The config setting
        ' and the .DAT file are therefore read only on the first call, and a later change to the
        ' setting is not seen.
        Static coordConv As kmtDesktopCoordSys.DesktopCoordSysConverter = Nothing

        If coordConv Is Nothing Then
            Dim sConverter As String = kmtUtils.GetConfigSetting("GPSCOORDSYS")

            sConverter = kmtUtils.GetMyDaldarixFolder() & "\Resources\" & sConverter & ".DAT"

            coordConv = New DesktopCoordSysConverter(sConverter)

        End If

        ' Altitude is fixed at 100 and the returned Z is dropped, so only dX and dY go back to the
        ' caller.
        coordConv.LatLngAlttoENZ(dLat, dLng, 100, dX, dY, dZ)

    End Sub
    ''' <summary>
    ''' Looks for a georeferencing file beside the image, trying .tfw, .jpw, .jgw, .tab and .inf in
    ''' that order and using the first that exists. In the .tab and world-file branches, dY ends as
    ''' the top edge minus the height. A read or parse error after the file is opened propagates as
    ''' an exception.
    ''' </summary>
    Public Function GetWorldFileCoords(ByVal sFile As String, ByRef dX As Double, ByRef dY As Double, _
                                      ByRef dExtentsX As Double, ByRef dExtentsY As Double) As Boolean


        'A TFW file is assumed to be in the following order:
        '0) dxP = x-dimension of a pixel in map units (Image resolution in X)
        '1) Ryp = rotation term for y (usually zero)
        '2) rxp = rotation term for x (usually zero)
        '3) dyp = y-dimension of a pixel in map units. It is commonly negative (Image resolution in Y)
        '4) x-coordinate of the center of the upper left pixel (units)
        '5) y-coordinate of the center of the upper left pixel (units)
        Dim XpixCentre As Double = 100
        Dim YpixCentre As Double = -100
        Dim Xpixs As Double = 7000
        Dim Ypixs As Double = 13000
        dX = 50
        dY = 1299950

        XpixCentre = 0.16000000000000172
        YpixCentre = -0.1600000000000006
        dX = 491662.65009506384
        dY = 169945.4517982433
        Xpixs = 5436
        Ypixs = 5788
        dExtentsX = Xpixs * XpixCentre
        dExtentsY = Ypixs * -YpixCentre
        dY = dY - dExtentsY

        Dim tfwFile As String = IO.Path.ChangeExtension(sFile, ".tfw")
        If Not IO.File.Exists(tfwFile) Then
            tfwFile = IO.Path.ChangeExtension(sFile, ".jpw")
        End If
        If Not IO.File.Exists(tfwFile) Then
            tfwFile = IO.Path.ChangeExtension(sFile, ".jgw")
        End If
        If Not IO.File.Exists(tfwFile) Then
            tfwFile = IO.Path.ChangeExtension(sFile, ".tab")
        End If
        If Not IO.File.Exists(tfwFile) Then
            tfwFile = IO.Path.ChangeExtension(sFile, ".inf")
        End If
        If Not IO.File.Exists(tfwFile) Then
            Return False
        End If

        ' The image's pixel count turns a per-pixel scale into extents. It is read even for .inf
        ' files, which do not use it.
        Dim bSuccess As Boolean = GetImageExtents(sFile, Xpixs, Ypixs)
        If Not bSuccess Then Return False

        Dim strMapInfo As New IO.StreamReader(tfwFile)
        Dim st1 As String
        Try


        If IO.Path.GetExtension(tfwFile).ToUpper = ".TAB" Then
            Do
                st1 = strMapInfo.ReadLine

                If st1 Is Nothing Then
                    Exit Do
                End If

                ' The fields read assume a bracketed map point followed by a bracketed pixel
                ' point. Once both kinds of parenthesis become commas, the map point is fields 1
                ' and 2 and the pixel point is fields 4 and 5. The loop runs to end of file, so a
                ' later matching line overrides an earlier one.
                If st1.Contains("(0,0)") Or st1.ToLower.Contains("pt 1") Then
                    'hopefully NOT scanner TAB files use only X,Y
                    st1 = st1.Replace("(", ",").Replace(")", ",")
                    dX = kmtUtils.getCSVFieldN(1, st1, ",")
                    dY = kmtUtils.getCSVFieldN(2, st1, ",")
                    Dim nPix1X As Integer = kmtUtils.getCSVFieldI(4, st1, ",")
                    Dim nPix1Y As Integer = kmtUtils.getCSVFieldI(5, st1, ",")


                    ' The next line is skipped and the one after it is taken as the opposite
                    ' control point. Extents run from the first point to that point, with Y
                    ' measured downward.
                    st1 = strMapInfo.ReadLine
                    st1 = strMapInfo.ReadLine
                    st1 = st1.Replace("(", ",").Replace(")", ",")
                    dExtentsX = kmtUtils.getCSVFieldN(1, st1, ",") - dX
                    dExtentsY = dY - kmtUtils.getCSVFieldN(2, st1, ",")
                    Dim nPix2X As Integer = kmtUtils.getCSVFieldI(4, st1, ",")
                    Dim nPix2Y As Integer = kmtUtils.getCSVFieldI(5, st1, ",")
                    ' When the first point is not at pixel 0,0, the scale per pixel comes from the
                    ' two points and the origin is moved back to pixel 0,0. Example: map 1000,5000
                    ' at pixel 10,20 and map 2000,4000 at pixel 110,120 give 10 units per pixel,
                    ' dX 900, dY 5200, and extents of Xpixs*10 by Ypixs*10.
                    If nPix1X > 0 Or nPix1Y > 0 Then
                        XpixCentre = dExtentsX / (nPix2X - nPix1X)
                        YpixCentre = dExtentsY / (nPix2Y - nPix1Y)
                        dX = dX - (XpixCentre * nPix1X)
                        dY = dY + (YpixCentre * nPix1Y)

                        dExtentsX = Xpixs * XpixCentre
                        dExtentsY = Ypixs * YpixCentre

                    End If

                End If
            Loop
            dY = dY - dExtentsY
        ElseIf IO.Path.GetExtension(tfwFile).ToUpper = ".INF" Then
            ' Only the first line is used. Fields 1 and 0 go in as latitude and longitude of one
            ' corner, and fields 3 and 2 of the other. dX comes from the first corner and dY from
            ' the second, so the extents are positive when the first corner lies west and north of
            ' the second.
            st1 = strMapInfo.ReadLine
            Dim dXa As Double = 0#, dXb As Double
            Dim dYa As Double = 0#, dYb As Double
            QuickLatLngToLocalXYZ(kmtUtils.getCSVFieldN(1, st1, ","), kmtUtils.getCSVFieldN(0, st1, ","), dXa, dYa)
            QuickLatLngToLocalXYZ(kmtUtils.getCSVFieldN(3, st1, ","), kmtUtils.getCSVFieldN(2, st1, ","), dXb, dYb)
            dX = dXa
            dY = dYb
            dExtentsX = dXb - dXa
            dExtentsY = dYa - dYb
        Else
            ' The rotation lines are read past and ignored, so a rotated image is placed as if
            ' unrotated. Example: 1000 by 2000 pixels with pixel sizes 0.5 and -0.5 and a top of
            ' 10000 give extents of 500 by 1000 and dY 9000.
            st1 = strMapInfo.ReadLine
            XpixCentre = kmtUtils.ToDouble(st1)
            st1 = strMapInfo.ReadLine
            st1 = strMapInfo.ReadLine
            st1 = strMapInfo.ReadLine
            YpixCentre = kmtUtils.ToDouble(st1)
            st1 = strMapInfo.ReadLine
            dX = kmtUtils.ToDouble(st1)
            st1 = strMapInfo.ReadLine
            dY = kmtUtils.ToDouble(st1)

            dExtentsX = Xpixs * XpixCentre
            dExtentsY = Ypixs * -YpixCentre

            dY = dY - dExtentsY
        End If

        Finally
            strMapInfo.Close()
        End Try

        Return True

    End Function
End Module
