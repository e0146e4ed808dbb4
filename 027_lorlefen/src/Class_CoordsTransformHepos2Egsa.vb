''' <summary>
''' Converts a geodetic latitude, longitude and ellipsoidal height into grid easting, northing and
''' an orthometric height. The combining method goes from geodetic coordinates to geocentric XYZ on
''' the WGS84 ellipsoid, applies a small-angle seven-term shift, rotation and scale to XYZ, then
''' recovers latitude iteratively and projects with a transverse Mercator series centred on 2π/15
''' rad (24°). A second projection of the untransformed XYZ, with a −2,000,000 m offset on its
''' second value, locates a cell in two correction grids, and the interpolated correction is added
''' to the projected pair. The height is the input height minus a value interpolated from a third
''' grid. Every method is Shared, so no state is kept between calls, and each grid lookup rereads
''' its text files from disk beside the executable.
''' </summary>
Public Class Class_CoordsTransformHepos2Egsa

    ''' <summary>
    ''' N is the prime-vertical radius at the latitude. Example: lat 0, lon 0, h 0 gives N = a, so X
    ''' = 6378137 and Y = Z = 0; at lat 90 Z becomes a·sqrt(1 − e2), about 6356752.3 m.
    ''' </summary>
    Public Shared Function GeodeticToGeocentric(latDeg As Double, lonDeg As Double, hEll As Double) As Double()
        ''Convert geographical coordinates (WGS84 - Ellipsoid) to geocentric (XYZ) cartesian coordinates.
        Dim lat = latDeg * Math.PI / 180.0
        Dim lon = lonDeg * Math.PI / 180.0

        Dim a As Double = 6378137.0
        Dim f As Double = 0.0033528106811823189
        ' e2 is the first eccentricity squared, about 0.00669438.
        Dim e2 As Double = 2.0 * f - f * f

        Dim N = a / Math.Sqrt(1.0 - e2 * Math.Pow(Math.Sin(lat), 2.0))


        Dim X = (N + hEll) * Math.Cos(lat) * Math.Cos(lon)
        Dim Y = (N + hEll) * Math.Cos(lat) * Math.Sin(lon)
        Dim Z = (N * (1 - e2) + hEll) * Math.Sin(lat)

        Return {X, Y, Z}

    End Function

    ''' <summary>
    ''' Linear small-angle Helmert step: ReX..ReZ are translations in metres, Xo..Zo rotations in
    ''' radians, and Theta a scale offset, so products of angles are dropped. Example: (6378137, 0,
    ''' 0) gives Xnew ≈ 6378137 + 203.437 − 1.875 ≈ 6378338.56.
    ''' </summary>
    Shared Function Transform_XYZ_CARTESIAN_HTRS07_to_XYZ_CARTESIAN_EGSA87(X As Double, Y As Double, Z As Double) As Double()

        Dim ReX As Double, ReY As Double, ReZ As Double
        Dim Xo As Double, Yo As Double, Zo As Double

        ReX = 203.437
        ReY = -73.461
        ReZ = -243.594

        Xo = -8.241832578862112E-07
        Yo = -2.9088820866572157E-07
        Zo = -7.320686584753993E-07

        Dim Theta = -2.9399999999999996E-07 ''- 0.000000294

        Dim Xnew, Ynew, Znew As Double

        Xnew = X + ReX + Theta * X + Zo * Y - Yo * Z
        Ynew = Y + ReY - Zo * X + Theta * Y + Xo * Z
        Znew = Z + ReZ + Yo * X - Xo * Y + Theta * Z

        Return {Xnew, Ynew, Znew} ''# Metre!!!
    End Function

    'Old with some issue in the longitude. Works ok enough
    Shared Function CartesianToEGSA87_EN_OLD(Xp As Double, Yp As Double, Zp As Double) As Double()

        Dim a As Double = 6378137.000 ''# Major axes in Metre!!!
        Dim f As Double = 0.0033528106811823189  ''# Flatenning!!!
        Dim e2 As Double = 2 * f - f ^ 2

        Dim p As Double = Math.Sqrt(Xp ^ 2 + Yp ^ 2)
        Dim lat0 As Double = Math.Atan2(Zp * a, p * a * (1 - f))
        Dim [long] = Math.Atan2(Yp, Xp)
        Dim lat = Math.Atan2(Zp + e2 * a * Math.Sin(lat0) ^ 3 / (1 - f), p - e2 * a * Math.Cos(lat0) ^ 3)

        'Transverse Mercator
        Dim k0 = 0.9996
        Dim pk = 0.41887902047863906 ''(2PI)/15
        Dim fn = 500000

        ' k1 is the longitude offset from the 24° central meridian in radians; every series term
        ' below grows with its powers.
        Dim k1 = [long] - pk
        Dim v = a / Math.Sqrt(1 - e2 * Math.Sin(lat) ^ 2)


        Dim t = Math.Tan(lat)
        Dim Et0 = e2 / (1 - e2) * Math.Cos(lat) ^ 2

        ' m0..m6 are the series coefficients for the meridian arc length M measured from the
        ' equator.
        Dim m0 As Double = 1 - e2 / 4 - 3 * e2 ^ 2 / 64 - 5 * e2 ^ 3 / 256
        Dim m2 As Double = 0.375 * (e2 + e2 ^ 2 / 4 + 15 * e2 ^ 3 / 128)
        Dim m4 As Double = 0.05859375 * (e2 ^ 2 + 3 * e2 ^ 3 / 4)
        Dim m6 As Double = 35 * e2 ^ 3 / 3072

        Dim M = a * (m0 * lat - m2 * Math.Sin(2 * lat) + m4 * Math.Sin(4 * lat) - m6 * Math.Sin(6 * lat))

        ' The first returned value stops at the cubic term in k1 and carries the 500000 m offset.
        Dim Nk As Double = fn + k0 * v * (k1 * Math.Cos(lat) + (k1 ^ 3) * Math.Cos(lat) ^ 3 * (1 - t ^ 2 + Et0) / 6)

        ' The second value carries no offset and stops at the k1² term, so it is just the scaled
        ' arc length on the central meridian.
        Dim Ek As Double = k0 * (M + v * t * (k1 ^ 2) * Math.Cos(lat) ^ 2 / 2)
        Return {Nk, Ek}

    End Function

    Shared Function CartesianToEGSA87_EN(Xp As Double, Yp As Double, Zp As Double) As Double()

        ' WGS84 Ellipsoid parameters
        ' Define WGS84 ellipsoid parameters
        Dim a As Double = 6378137.000 ' # Major axis in meters
        Dim b As Double = 0.0033528106811823189 ' # Flattening
        Dim c = a * (1.0 - b) ' # Minor axis
        ' e holds (a² − c²)/a², the same value as 2f − f² elsewhere, so it is used as the squared
        ' eccentricity throughout.
        Dim e As Double = (a ^ 2 - c ^ 2) / a ^ 2 ' # Eccentricity

        ' Convert from cartesian to geodetic coordinates
        Dim p = Math.Sqrt(Xp ^ 2 + Yp ^ 2)
        Dim [long] As Double = Math.Atan2(Yp, Xp)

        ' Initial guess
        Dim lat As Double = Math.Atan2(Zp, p * (1.0 - b))
        Dim lastlat As Double

        ' Iterative solution for latitude
        Do
            lastlat = lat
            Dim v = a / Math.Sqrt(1.0 - e * Math.Sin(lat) ^ 2)
            lat = Math.Atan2(Zp + e * v * Math.Sin(lat), p)
        Loop While Math.Abs(lat - lastlat) > 1.0E-12 ' Convergence criteria


        ' Transverse Mercator projection parameters
        Dim pk As Double = 0.41887902047863906 ' # 2*PI / 15 (Convert longitude of central meridian to radians)
        Dim k0 As Double = 0.9996 ' # Scale factor
        Dim fn As Double = 500000.0 ' # False easting

        ' Calculate Eastings and Northings for the Greek Grid (EGSA87)
        Dim v1 As Double = a / Math.Sqrt(1.0 - e * Math.Sin(lat) ^ 2) ' # Radius of vertical curvature
        Dim rho = a * (1.0 - e) / (1.0 - e * Math.Sin(lat) ^ 2) ^ 1.5 ' # Radius of meridional curvature
        ' v1/rho − 1 reduces to e·cos²(lat)/(1 − e), the same quantity as Et0 in the other
        ' projection methods.
        Dim eta2 As Double = v1 / rho - 1.0

        ' Compute Easting (xb) and Northing (yb)
        Dim tan_lat As Double = Math.Tan(lat)
        Dim t2 As Double = tan_lat * tan_lat
        Dim t4 As Double = t2 * t2
        Dim t6 As Double = t4 * t2
        ' k1 is radians from the central meridian; k2..k6 are its powers, used in the odd series
        ' for the first result and the even series for the second.
        Dim k1 = [long] - pk
        Dim k2 = Math.Pow(k1, 2.0)
        Dim k3 = Math.Pow(k1, 3.0)
        Dim k4 = Math.Pow(k1, 4.0)
        Dim k5 = Math.Pow(k1, 5.0)
        Dim k6 = Math.Pow(k1, 6.0)

        Dim m0 As Double = 1.0 - e / 4.0 - 3.0 * e ^ 2.0 / 64.0 - 5.0 * e ^ 3.0 / 256.0
        Dim m2 As Double = 0.375 * (e + e ^ 2.0 / 4.0 + 15.0 * e ^ 3.0 / 128.0)
        Dim m4 As Double = 0.05859375 * (e ^ 2.0 + 3.0 * e ^ 3.0 / 4.0)
        Dim m6 As Double = 35.0 * e ^ 3.0 / 3072.0

        Dim M As Double = a * (m0 * lat - m2 * Math.Sin(2.0 * lat) + m4 * Math.Sin(4.0 * lat) - m6 * Math.Sin(6.0 * lat))

        ' First result: 500000 plus odd powers of k1 up to the fifth. On the central meridian k1 =
        ' 0, so xb is exactly 500000 and yb is k0·M.
        Dim xb As Double = fn + (k0 * v1 * (k1 * Math.Cos(lat) +
                                  k3 * Math.Cos(lat) ^ 3 * (1.0 - t2 + eta2) / 6.0 +
                                  k5 * Math.Cos(lat) ^ 5 * (5.0 - 18.0 * t2 + t4 + 14.0 * eta2 - 58.0 * t2 * eta2) / 120.0))

        ' Second result: scaled arc length plus even powers of k1 up to the sixth, with no offset
        ' added.
        Dim yb As Double = (k0 * (M + v1 * tan_lat * k2 * Math.Cos(lat) ^ 2 / 2.0 +
                                 v1 * tan_lat * k4 * Math.Cos(lat) ^ 4 * (5.0 - t2 + 9.0 * eta2 + 4.0 * eta2 ^ 2) / 24.0 +
                                 v1 * tan_lat * k6 * Math.Cos(lat) ^ 6 * (61.0 - 58.0 * t2 + t4 + 270.0 * eta2 - 330.0 * t2 * eta2) / 720.0))

        Return {xb, yb} ' Returning Easting (Xb) and Northing (Yb) in the Greek Grid

    End Function

    Shared Function XYZ_HTRS07_to_EN_TM07(X As Double, Y As Double, Z As Double) As Double()

        ' Define WGS84 ellipsoid parameters
        Dim a As Double = 6378137.000 ' # Major axis in meters
        Dim b As Double = 0.0033528106811823189 ' # Flattening
        ' b is the flattening, so e2 here equals the squared eccentricity, matching e in the
        ' method above.
        Dim e2 As Double = 2 * b - b * b ' # Eccentricity

        ' Convert cartesian to geodetic coordinates
        Dim p As Double = Math.Sqrt(X * X + Y * Y)
        Dim [long] As Double = Math.Atan2(Y, X)

        ' Initial guess for latitude
        Dim lat As Double = Math.Atan2(Z, p * (1.0 - b))
        Dim lastlat As Double = 0.0
        Dim N_val As Double, h As Double
        ' Same fixed-point latitude iteration as above with a looser 1e-11 rad tolerance.
        Do
            N_val = a / Math.Sqrt(1.0 - e2 * Math.Pow(Math.Sin(lat), 2.0))
            h = p / Math.Cos(lat) - N_val
            lastlat = lat
            lat = Math.Atan2(Z + e2 * N_val * Math.Sin(lat), p)
        Loop While Math.Abs(lat - lastlat) > 0.00000000001

        ' Constants for TM projection
        Dim pk As Double = 2 * Math.PI / 15.0
        Dim k0 As Double = 0.9996
        Dim fn As Double = 500000.0
        ' fe is added to the second returned value, giving it a −2,000,000 m offset that the other
        ' projection lacks.
        Dim fe As Double = -2000000.0

        ' Calculate Eastings and Northings
        Dim v As Double = a / Math.Sqrt(1.0 - e2 * Math.Pow(Math.Sin(lat), 2.0))
        Dim k1 As Double = [long] - pk
        Dim Et0 As Double = e2 / (1 - e2) * Math.Pow(Math.Cos(lat), 2.0)
        Dim NK1 As Double = Math.Cos(lat) * k1
        Dim NK2 As Double = (1 - Math.Tan(lat) * Math.Tan(lat) + Et0) * Math.Pow(k1, 3) * Math.Pow(Math.Cos(lat), 3) / 6
        Dim NK3 As Double = (5 - 18 * Math.Tan(lat) * Math.Tan(lat) + Math.Pow(Math.Tan(lat), 4) + 14 * Et0 - 58 * Et0 * Math.Pow(Math.Tan(lat), 2)) * Math.Pow(k1, 5) * Math.Pow(Math.Cos(lat), 5) / 120

        ' Nk, the first returned value, is the odd series in k1 to the fifth power plus 500000 m.
        Dim Nk = fn + k0 * v * (NK1 + NK2 + NK3)

        ' Ek, the second value, expands the arc coefficients inline; 3e2/8 + 3e2²/32 + 45e2³/1024
        ' equals 0.375·(e2 + e2²/4 + 15e2³/128), so M matches the other methods. It adds even
        ' terms only to the fourth power, then the −2,000,000 m offset. Example: lat 0 at 24°
        ' gives (500000, −2000000).
        Dim Ek As Double = fe + k0 * (a * ((1 - e2 / 4 - 3 * Math.Pow(e2, 2) / 64 - 5 * Math.Pow(e2, 3) / 256) * lat -
                            (3 * e2 / 8 + 3 * Math.Pow(e2, 2) / 32 + 45 * Math.Pow(e2, 3) / 1024) * Math.Sin(2 * lat) +
                            (15 * Math.Pow(e2, 2) / 256 + 45 * Math.Pow(e2, 3) / 1024) * Math.Sin(4 * lat) -
                            (35 * Math.Pow(e2, 3) / 3072) * Math.Sin(6 * lat)) +
                            v * Math.Tan(lat) * (Math.Pow(k1, 2) * Math.Pow(Math.Cos(lat), 2) / 2 +
                                  Math.Pow(k1, 4) * Math.Pow(Math.Cos(lat), 4) * (5 - Math.Pow(Math.Tan(lat), 2) + 9 * Et0 + 4 * Math.Pow(Et0, 2)) / 24))

        Return {Nk, Ek}
    End Function

    Public Shared Function GetCorrectionFromGrid(E As Double, N As Double) As Double()
        ''                           Input as Egsa_87 Easting/Longitude of EN-Egsa87 Northing/Latitude

        '' Β1. Εύρεση όρων μετασχηματισμού 100m

        Dim application_Path = Application.StartupPath
        Dim eGridFile = System.IO.Path.Combine(application_Path, "Hepos_To_Egsa\E_Grid_100m.txt")
        Dim nGridFile = System.IO.Path.Combine(application_Path, "Hepos_To_Egsa\N_Grid_100m.txt")

        Dim eGridLines = System.IO.File.ReadAllLines(eGridFile)
        Dim number_of_columns = Integer.Parse(eGridLines(1))
        Dim number_of_rows = Integer.Parse(eGridLines(0))

        Dim Cell_Size = Double.Parse(eGridLines(2), Globalization.CultureInfo.InvariantCulture)
        Dim FirstY = Double.Parse(eGridLines(4), Globalization.CultureInfo.InvariantCulture) '' logo 90800H-ELLIPSOID
        Dim FirstX = Double.Parse(eGridLines(3), Globalization.CultureInfo.InvariantCulture) '' logo 90800H-ELLIPSOID

        ''parse YX data to array
        Dim E_grid_array_orthometric_deltaX_inCM(number_of_rows - 1, number_of_columns - 1) As Double
        ''the orthometric delta Ra=EN
        Dim E_grid_string = String.Join(" ", eGridLines.Skip(5)).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        For i = 0 To number_of_rows - 1
            For j = 0 To number_of_columns - 1
                E_grid_array_orthometric_deltaX_inCM(i, j) =
                    Double.Parse(E_grid_string(i * number_of_columns + j), Globalization.CultureInfo.InvariantCulture)
            Next
        Next

        Dim nGridLines = System.IO.File.ReadAllLines(nGridFile)

        ''Orthometric delta Dec=EN
        Dim N_grid_array_orthometric_deltaY_inCM(number_of_rows - 1, number_of_columns - 1) As Double
        Dim N_grid_string = String.Join(" ", nGridLines.Skip(5)).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        For i = 0 To number_of_rows - 1
            For j = 0 To number_of_columns - 1
                N_grid_array_orthometric_deltaY_inCM(i, j) =
                    Double.Parse(N_grid_string(i * number_of_columns + j), Globalization.CultureInfo.InvariantCulture)
            Next
        Next

        ' Column position comes from E and row position from N, in cell units.
        Dim x = (E - FirstY) / Cell_Size
        Dim y = (N - FirstX) / Cell_Size

        '' # Find the integer grid indices (row i, column j) of the bottom-left cell:
        Dim i0 As Integer = CInt(Math.Floor(y))
        Dim j0 As Integer = CInt(Math.Floor(x))

        '' # Check that i0,j0 is within the valid range of the grid, 
        '' # because we need the four arrays A[i0 +1], A[i0+1], etc.
        If i0 < 0 Or i0 >= number_of_rows - 1 Or j0 < 0 Or j0 >= number_of_columns - 1 Then
            Return {0, 0}
        End If

        '' # Fractions inside the cell
        Dim fx As Double = x - j0
        Dim fy As Double = y - i0

        Dim Cx As Double = E_grid_array_orthometric_deltaX_inCM(i0, j0) * (1.0 - fx) * (1.0 - fy) +
                          E_grid_array_orthometric_deltaX_inCM(i0, j0 + 1) * fx * (1.0 - fy) +
                          E_grid_array_orthometric_deltaX_inCM(i0 + 1, j0) * (1.0 - fx) * fy +
                          E_grid_array_orthometric_deltaX_inCM(i0 + 1, j0 + 1) * fx * fy

        Dim Cy As Double = N_grid_array_orthometric_deltaY_inCM(i0, j0) * (1.0 - fx) * (1.0 - fy) +
                          N_grid_array_orthometric_deltaY_inCM(i0, j0 + 1) * fx * (1.0 - fy) +
                          N_grid_array_orthometric_deltaY_inCM(i0 + 1, j0) * (1.0 - fx) * fy +
                          N_grid_array_orthometric_deltaY_inCM(i0 + 1, j0 + 1) * fx * fy

        ' Grid values are centimetres; dividing by 100 and rounding to three places gives metres
        ' to the millimetre, e.g. 12.34 cm becomes 0.123 m.
        Cx = Math.Round((Cx / 100), 3) ''# Into Metres
        Cy = Math.Round((Cy / 100), 3) ''# Into Metres

        Return {Cx, Cy} ''#in Metres

    End Function

    Public Shared Function GetOrthometricHeightFromGsf(lat As Double, lon As Double, hEllipsoid As Double) As Double
        '' ownership of hepos data 
        '' the codes below implements point 2 in page 2 of 
        '' «https://www.hepos.gein.gr/logo/FORMULAs_Hepos_Hypsomentria_Orizontes_Katanomi_Gewfo.pdf>»
        Dim demoFile = System.IO.Path.Combine(Application.StartupPath, "Hepos_To_Egsa\LINKS_Hep_GSF_V1.txt")
        Dim demoLines = System.IO.File.ReadAllLines(demoFile)

        '' Meta data
        Dim xllcorner As Double = Double.Parse(demoLines(0), Globalization.CultureInfo.InvariantCulture)
        Dim yllcorner As Double = Double.Parse(demoLines(1), Globalization.CultureInfo.InvariantCulture)
        Dim xurcorner As Double = Double.Parse(demoLines(2), Globalization.CultureInfo.InvariantCulture)
        Dim yurcorner As Double = Double.Parse(demoLines(3), Globalization.CultureInfo.InvariantCulture)
        Dim nrows = 443
        Dim ncols = 349

        ' Spacing is derived from the corners and the fixed counts, so the corners are node
        ' positions: (xur − xll)/348 along latitude, (yur − yll)/442 along longitude.
        Dim cellsize As Double = (xurcorner - xllcorner) / (ncols - 1)
        Dim Ycellsize As Double = (yurcorner - yllcorner) / (nrows - 1)

        '' Step 1). Test if P (lat,lon) is inside 
        If lat < xllcorner OrElse lat > xurcorner OrElse lon < yllcorner OrElse lon > yurcorner Then
            Throw New ArgumentException("P is outside of the grid.")
        End If

        '' Step 2). Put elevation from the file in a single 1-D array        
        Dim elevationArray(ncols * nrows - 1) As Double

        For i = 0 To elevationArray.Length - 1
            elevationArray(i) = Double.Parse(demoLines(i + 6), Globalization.CultureInfo.InvariantCulture)
        Next

        '' Step 3). Locate bottom-left row, column of P that stores elevation value
        '' Floor to get the bounding cell indices


        Dim x = (lat - xllcorner) / cellsize
        Dim y = (lon - yllcorner) / Ycellsize

        Dim xf As Integer = CInt(Math.Floor(x))
        Dim yf As Integer = CInt(Math.Floor(y))
        Dim px As Double = x - xf
        Dim py As Double = y - yf

        '' Step 4). Check that lat_row based indexing is within range
        If xf < 0 Or xf + 1 >= ncols Or yf < 0 Or yf + 1 >= nrows Then
            Throw New ArgumentException("Insufficient neighbors for bilinear interpolation.")
        End If

        '' Step 5). Bilinear interpolation 
        '' Use 1-D index = x * nrows + y.

        Dim z00 As Double = elevationArray(xf * nrows + yf)
        Dim z10 As Double = elevationArray(xf * nrows + (yf + 1))
        Dim z01 As Double = elevationArray(((xf + 1) * nrows) + yf)
        Dim z11 As Double = elevationArray(((xf + 1) * nrows) + (yf + 1))

        ' z0 and z1 interpolate along longitude at the lower and upper latitude index; the final
        ' blend along latitude uses px.
        Dim z0 As Double = z00 * (1.0 - py) + z10 * py
        Dim z1 As Double = z01 * (1.0 - py) + z11 * py
        Dim zEllipsoid = z0 * (1.0 - px) + z1 * px

        '' Step 6).
        '' check slide 12
        '' https://www.hepos.gein.gr/downloads/MODELLING%20OF%20TERRAIN%20ELEVATION_HELLENIC%20CADASTRE.pdf
        '' since hepos published their GEOID value depending on EGM 2008
        '' since H_Orthometric=H_Ellipsoid-GEIODIO value  and H_Ellipsoid is throuh gps
        '' Hortho=Hellipsoid-N (geoid)

        Dim Hortho = hEllipsoid - zEllipsoid

        Return Hortho

    End Function

    Public Shared Function From_Lat_Lon_Z_Hepos_2_E_N_H_egsa_with_correctionGrid_And_OrtometricHeight(Lat_Hepos As Double, Lon_Hepos As Double, Z_Hepos As Double) As Double()
        ' Results are returned in the order easting, northing, height.
        Dim XYZ_WGS84 = GeodeticToGeocentric(Lat_Hepos, Lon_Hepos, Z_Hepos)
        Dim XYZ_Egsa87 = Transform_XYZ_CARTESIAN_HTRS07_to_XYZ_CARTESIAN_EGSA87(XYZ_WGS84(0), XYZ_WGS84(1), XYZ_WGS84(2))
        Dim En_Egsa87 = CartesianToEGSA87_EN(XYZ_Egsa87(0), XYZ_Egsa87(1), XYZ_Egsa87(2))


        ' The correction lookup uses the projection of the untransformed XYZ, not the shifted one;
        ' its first value (500000 offset) is passed as E and its second (−2,000,000 offset) as N.
        Dim E_N_TM07 = XYZ_HTRS07_to_EN_TM07(XYZ_WGS84(0), XYZ_WGS84(1), XYZ_WGS84(2))
        Dim delta_TM07_To_EGSA87 = GetCorrectionFromGrid(E_N_TM07(0), E_N_TM07(1))
        ' The interpolated correction, zero outside the grid, is added to the projected EGSA87
        ' pair.
        Dim E_en_minus_tm07_correction = En_Egsa87(0) + delta_TM07_To_EGSA87.ElementAt(0)
        Dim N_en_minus_tm07_correction = En_Egsa87(1) + delta_TM07_To_EGSA87.ElementAt(1)

        ' The height uses the original input latitude and longitude. An exception from that grid
        ' leaves the method without a result, while an out-of-range correction grid silently adds
        ' zero.
        Dim ortometric_elevation = GetOrthometricHeightFromGsf(Lat_Hepos, Lon_Hepos, Z_Hepos)

        Return {E_en_minus_tm07_correction, N_en_minus_tm07_correction, ortometric_elevation}


    End Function


End Class
