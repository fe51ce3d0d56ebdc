' WGS84 latitude/longitude to a national grid (and back): a 7-parameter Helmert shift to the
' grid's datum, then Transverse Mercator. fenneDex reaches this namespace as kmtDesktopCoordSys.
Namespace Global.pelritoDesktopCoordSys

    ''' <summary>
    ''' The constructor stores one grid's constants through SetGrid. LatLngAlttoENZ applies the
    ''' optional Helmert shift and then the projection, and ENZtoLatLngAlt inverts that by calling
    ''' LatLngAlttoENZ again and again, so both directions read the same fields.
    ''' </summary>
    Public Class DesktopCoordSysConverter

        ' Grid ellipsoid, Helmert from WGS84 (m, arc seconds, ppm; position vector), projection.
        Private _dA, _dB As Double
        ''' <summary>
        ''' Stays Nothing when the Helmert text is "", which tells LatLngAlttoENZ to skip the shift.
        ''' When it is set, HelmertShift reads indexes 0 to 6, so it must hold at least seven
        ''' values.
        ''' </summary>
        Private _aHelmert() As Double
        Private _dLat0, _dLng0, _dF0, _dE0, _dN0 As Double

        Private Const WGS84A As Double = 6378137.0
        Private Const WGS84B As Double = 6356752.314245

        ' The file name picks a built-in grid; any other .DAT file holds the same values as
        ' settings lines (see README): ELLIPSOIDA, ELLIPSOIDB, HELMERT (tx,ty,tz,rx,ry,rz,s; left out
        ' when the input is already on the grid's datum), ORIGINLAT, ORIGINLNG, SCALE,
        ' FALSEEASTING, FALSENORTHING.
        Public Sub New(sDatFile As String)
            ' Only the upper-cased base name counts, so "...\integrated uk ostn02.dat" picks the
            ' first case whatever its folder or extension.
            Select Case IO.Path.GetFileNameWithoutExtension(sDatFile).ToUpper
                Case "INTEGRATED UK OSTN02"
                    SetGrid(6377563.396, 6356256.909, "-446.448,125.157,-542.06,-0.1502,-0.247,-0.8421,20.4894", 49, -2, 0.9996012717, 400000, -100000)
                Case "INTEGRATED IRELAND 75"
                    SetGrid(6377340.189, 6356034.447, "-482.53,130.596,-564.557,1.042,0.214,0.631,-8.15", 53.5, -8, 1.000035, 200000, 250000)
                Case "INTEGRATED IRELAND ITM"
                    SetGrid(WGS84A, WGS84B, "", 53.5, -8, 0.99982, 600000, 750000)
                Case Else
                    ' The file is found whatever the case of its name.
                    Dim f As String = If(pelritoUtils.GetFilesAnyCase(IO.Path.GetDirectoryName(sDatFile), IO.Path.GetFileName(sDatFile)).FirstOrDefault, sDatFile)
                    SetGrid(ToDouble(pelritoUtils.GetSetting("ELLIPSOIDA", f, -1)), ToDouble(pelritoUtils.GetSetting("ELLIPSOIDB", f, -1)), pelritoUtils.GetSetting("HELMERT", f, -1),
                            ToDouble(pelritoUtils.GetSetting("ORIGINLAT", f, -1)), ToDouble(pelritoUtils.GetSetting("ORIGINLNG", f, -1)), ToDouble(pelritoUtils.GetSetting("SCALE", f, -1)),
                            ToDouble(pelritoUtils.GetSetting("FALSEEASTING", f, -1)), ToDouble(pelritoUtils.GetSetting("FALSENORTHING", f, -1)))
            End Select
        End Sub

        Private Sub SetGrid(dA As Double, dB As Double, sHelmert As String, dLat0 As Double, dLng0 As Double, dF0 As Double, dE0 As Double, dN0 As Double)
            _dA = dA : _dB = dB
            ' Each comma-separated value is parsed in the invariant culture, so decimals need a
            ' point, and a value that fails to parse becomes 0.
            If sHelmert <> "" Then _aHelmert = sHelmert.Split(","c).Select(Function(s) ToDouble(s)).ToArray()
            _dLat0 = dLat0 * Math.PI / 180 : _dLng0 = dLng0 * Math.PI / 180
            _dF0 = dF0 : _dE0 = dE0 : _dN0 = dN0
        End Sub

        ''' <summary>
        ''' Takes degrees and returns grid metres. dZ comes back as the height on the grid's
        ''' ellipsoid when a shift runs, else as dAlt unchanged.
        ''' </summary>
        Public Sub LatLngAlttoENZ(dLat As Double, dLng As Double, dAlt As Double, ByRef dE As Double, ByRef dN As Double, ByRef dZ As Double)
            Dim phi As Double = dLat * Math.PI / 180
            Dim lam As Double = dLng * Math.PI / 180
            dZ = dAlt
            If _aHelmert IsNot Nothing Then HelmertShift(phi, lam, dZ)
            ToGrid(phi, lam, dE, dN)
        End Sub

        ' The inverse of LatLngAlttoENZ (grid to WGS84), by Newton's method from the grid's origin.
        Public Sub ENZtoLatLngAlt(dE As Double, dN As Double, dZ As Double, ByRef dLat As Double, ByRef dLng As Double, ByRef dAlt As Double)
            ' dStep is in degrees; each pass estimates the partial derivatives by forward
            ' differences of this size.
            Const dStep As Double = 0.00001
            ' The search starts at the grid origin, and dAlt is returned as dZ unchanged.
            dLat = _dLat0 * 180 / Math.PI : dLng = _dLng0 * 180 / Math.PI : dAlt = dZ
            ' At most 20 passes; if the error is still above the tolerance after them, the last
            ' estimate is returned with no signal.
            For i As Integer = 1 To 20
                Dim e0, n0, e1, n1, e2, n2, z As Double
                LatLngAlttoENZ(dLat, dLng, dZ, e0, n0, z)
                ' The tolerance is 0.0001 m on the sum of the easting and northing errors, so
                ' errors of 0.00004 m and 0.00005 m end the loop.
                If Math.Abs(dE - e0) + Math.Abs(dN - n0) < 0.0001 Then Exit For
                LatLngAlttoENZ(dLat + dStep, dLng, dZ, e1, n1, z)
                LatLngAlttoENZ(dLat, dLng + dStep, dZ, e2, n2, z)
                ' a and b are the easting's change per degree of latitude and of longitude, and c
                ' and d are the northing's. The two updates below solve that 2×2 system by
                ' Cramer's rule; a zero det makes the steps infinite.
                Dim a As Double = (e1 - e0) / dStep, b As Double = (e2 - e0) / dStep
                Dim c As Double = (n1 - n0) / dStep, d As Double = (n2 - n0) / dStep
                Dim det As Double = a * d - b * c
                dLat += (d * (dE - e0) - b * (dN - n0)) / det
                dLng += (a * (dN - n0) - c * (dE - e0)) / det
            Next
        End Sub

        ' WGS84 geodetic -> cartesian -> Helmert -> geodetic on the grid's ellipsoid.
        Private Sub HelmertShift(ByRef phi As Double, ByRef lam As Double, ByRef h As Double)
            ' WGS84's first eccentricity squared and its prime vertical radius nu turn latitude,
            ' longitude and height into earth-centred X, Y, Z.
            Dim e2 As Double = 1 - (WGS84B * WGS84B) / (WGS84A * WGS84A)
            Dim nu As Double = WGS84A / Math.Sqrt(1 - e2 * Math.Sin(phi) ^ 2)
            Dim x As Double = (nu + h) * Math.Cos(phi) * Math.Cos(lam)
            Dim y As Double = (nu + h) * Math.Cos(phi) * Math.Sin(lam)
            Dim z As Double = ((1 - e2) * nu + h) * Math.Sin(phi)

            ' Converts arc seconds to radians. The scale is in parts per million, so 20 gives s =
            ' 1.00002.
            Dim sec As Double = Math.PI / (180 * 3600)
            Dim rx As Double = _aHelmert(3) * sec, ry As Double = _aHelmert(4) * sec, rz As Double = _aHelmert(5) * sec
            Dim s As Double = 1 + _aHelmert(6) / 1000000.0
            ' The rotation matrix is linearised for small angles and multiplied by the scale
            ' before the translation is added.
            Dim x2 As Double = _aHelmert(0) + s * (x - rz * y + ry * z)
            Dim y2 As Double = _aHelmert(1) + s * (rz * x + y - rx * z)
            Dim z2 As Double = _aHelmert(2) + s * (-ry * x + rx * y + z)

            Dim e2b As Double = 1 - (_dB * _dB) / (_dA * _dA)
            Dim p As Double = Math.Sqrt(x2 * x2 + y2 * y2)
            lam = Math.Atan2(y2, x2)
            ' Back to geodetic on the grid's ellipsoid: latitude starts from the zero-height
            ' estimate and is refined in exactly ten passes, and the height uses nu from the last
            ' pass.
            phi = Math.Atan2(z2, p * (1 - e2b))
            For i As Integer = 1 To 10
                nu = _dA / Math.Sqrt(1 - e2b * Math.Sin(phi) ^ 2)
                phi = Math.Atan2(z2 + e2b * nu * Math.Sin(phi), p)
            Next
            h = p / Math.Cos(phi) - nu
        End Sub

        ' Transverse Mercator on the grid's ellipsoid (the Ordnance Survey's published series).
        Private Sub ToGrid(phi As Double, lam As Double, ByRef dE As Double, ByRef dN As Double)
            ' nu and rho are the prime vertical and meridian radii of curvature, already
            ' multiplied by the scale factor; eta2 is their ratio less one.
            Dim a As Double = _dA, b As Double = _dB, f0 As Double = _dF0
            Dim e2 As Double = 1 - (b * b) / (a * a)
            Dim n As Double = (a - b) / (a + b)
            Dim sinPhi As Double = Math.Sin(phi), cosPhi As Double = Math.Cos(phi), tanPhi As Double = Math.Tan(phi)
            Dim nu As Double = a * f0 / Math.Sqrt(1 - e2 * sinPhi * sinPhi)
            Dim rho As Double = a * f0 * (1 - e2) / Math.Pow(1 - e2 * sinPhi * sinPhi, 1.5)
            Dim eta2 As Double = nu / rho - 1

            Dim dp As Double = phi - _dLat0, sp As Double = phi + _dLat0
            ' m is the scaled meridional arc from the origin latitude to phi; with the false
            ' northing added it gives the northing on the central meridian.
            Dim m As Double = b * f0 * ((1 + n + 1.25 * n ^ 2 + 1.25 * n ^ 3) * dp _
                - (3 * n + 3 * n ^ 2 + 21 / 8 * n ^ 3) * Math.Sin(dp) * Math.Cos(sp) _
                + (15 / 8 * n ^ 2 + 15 / 8 * n ^ 3) * Math.Sin(2 * dp) * Math.Cos(2 * sp) _
                - 35 / 24 * n ^ 3 * Math.Sin(3 * dp) * Math.Cos(3 * sp))

            Dim i1 As Double = m + _dN0
            Dim i2 As Double = nu / 2 * sinPhi * cosPhi
            Dim i3 As Double = nu / 24 * sinPhi * cosPhi ^ 3 * (5 - tanPhi ^ 2 + 9 * eta2)
            Dim i3a As Double = nu / 720 * sinPhi * cosPhi ^ 5 * (61 - 58 * tanPhi ^ 2 + tanPhi ^ 4)
            Dim i4 As Double = nu * cosPhi
            Dim i5 As Double = nu / 6 * cosPhi ^ 3 * (nu / rho - tanPhi ^ 2)
            Dim i6 As Double = nu / 120 * cosPhi ^ 5 * (5 - 18 * tanPhi ^ 2 + tanPhi ^ 4 + 14 * eta2 - 58 * tanPhi ^ 2 * eta2)

            ' dl is the longitude difference from the central meridian in radians. The northing
            ' uses its even powers and the easting its odd ones, each added to the false origin.
            Dim dl As Double = lam - _dLng0
            dN = i1 + i2 * dl ^ 2 + i3 * dl ^ 4 + i3a * dl ^ 6
            dE = _dE0 + i4 * dl + i5 * dl ^ 3 + i6 * dl ^ 5
        End Sub

    End Class

End Namespace
