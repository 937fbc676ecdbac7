' Stand-in for the SpatialReference class of the MapWinGeoProc geoprocessing library: a point
' reprojected with ProjNET, between coordinate systems given as WKT (the text of a .prj file)
' or as proj4 strings (longlat, utm, tmerc, aea, lcc and merc; datums WGS84, NAD83 and NAD27 or
' ellipsoids WGS84, GRS80 and clrk66; +units / +to_meter), which are written out as WKT here.
Imports System.Globalization
Imports ProjNet.CoordinateSystems
Imports ProjNet.CoordinateSystems.Transformations

Public Class SpatialReference
    ' Moves (x, y) from SourceProjection to DestProjection; False, with x and y unchanged, when
    ' either can't be read or the point can't be projected.
    Public Shared Function ProjectPoint(ByRef x As Double, ByRef y As Double, ByVal SourceProjection As String, ByVal DestProjection As String) As Boolean
        Try
            Dim factory As New CoordinateSystemFactory
            Dim source As CoordinateSystem = factory.CreateFromWkt(ToWkt(SourceProjection))
            Dim dest As CoordinateSystem = factory.CreateFromWkt(ToWkt(DestProjection))
            Dim p As Double() = New CoordinateTransformationFactory().CreateFromCoordinateSystems(source, dest).MathTransform.Transform(New Double() {x, y})
            If Double.IsNaN(p(0)) OrElse Double.IsNaN(p(1)) OrElse Double.IsInfinity(p(0)) OrElse Double.IsInfinity(p(1)) Then Return False
            x = p(0)
            y = p(1)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ' WKT is kept as it is; a proj4 string (starting with "+") is written as WKT.
    Private Shared Function ToWkt(ByVal projection As String) As String
        projection = If(projection, "").Trim()
        If Not projection.StartsWith("+") Then Return projection
        Dim p As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each part As String In projection.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim kv As String() = part.TrimStart("+"c).Split("="c)
            p(kv(0)) = If(kv.Length > 1, kv(1), "")
        Next
        Dim value = Function(key As String) If(p.ContainsKey(key), p(key), "")
        Dim number = Function(key As String, dflt As Double) If(p.ContainsKey(key), Double.Parse(p(key), CultureInfo.InvariantCulture), dflt)

        Dim ellipsoid As String = value("ellps").ToLowerInvariant()
        Dim toWgs84 As String = value("towgs84")
        Select Case value("datum").ToUpperInvariant()
            Case "WGS84" : ellipsoid = "wgs84"
            Case "NAD83" : ellipsoid = "grs80"
            Case "NAD27"
                ellipsoid = "clrk66"
                If toWgs84 = "" Then toWgs84 = "-8,160,176"
        End Select
        Dim spheroid As String
        Select Case ellipsoid
            Case "wgs84", "" : spheroid = "6378137,298.257223563"
            Case "grs80" : spheroid = "6378137,298.257222101"
            Case "clrk66" : spheroid = "6378206.4,294.978698213898"
            Case Else : Return Nothing
        End Select
        If toWgs84 <> "" Then spheroid &= "],TOWGS84[" & String.Join(",", (toWgs84 & ",0,0,0,0,0,0").Split(","c).Take(7))
        Dim geographic As String = "GEOGCS[""GCS"",DATUM[""D"",SPHEROID[""S""," & spheroid & "]],PRIMEM[""Greenwich"",0],UNIT[""Degree"",0.0174532925199433]]"

        Dim toMeter As Double = number("to_meter", 1)
        Select Case value("units").ToLowerInvariant()
            Case "ft" : toMeter = 0.3048
            Case "us-ft" : toMeter = 1200 / 3937
        End Select
        Dim method As String
        Dim parameters As New Dictionary(Of String, Double) From {
            {"latitude_of_origin", number("lat_0", 0)}, {"central_meridian", number("lon_0", 0)},
            {"scale_factor", number("k_0", number("k", 1))},
            {"false_easting", number("x_0", 0) / toMeter}, {"false_northing", number("y_0", 0) / toMeter}}
        If p.ContainsKey("lat_1") Then parameters("standard_parallel_1") = number("lat_1", 0)
        If p.ContainsKey("lat_2") Then parameters("standard_parallel_2") = number("lat_2", 0)
        Select Case value("proj").ToLowerInvariant()
            Case "longlat", "latlong"
                Return geographic
            Case "utm"
                method = "Transverse_Mercator"
                parameters("central_meridian") = Integer.Parse(value("zone"), CultureInfo.InvariantCulture) * 6 - 183
                parameters("scale_factor") = 0.9996
                parameters("false_easting") = 500000 / toMeter
                parameters("false_northing") = If(p.ContainsKey("south"), 10000000 / toMeter, 0)
            Case "tmerc" : method = "Transverse_Mercator"
            Case "aea" : method = "Albers_Conic_Equal_Area"
            Case "lcc" : method = "Lambert_Conformal_Conic_2SP"
            Case "merc" : method = "Mercator_1SP"
            Case Else : Return Nothing
        End Select
        Dim wkt As String = "PROJCS[""P""," & geographic & ",PROJECTION[""" & method & """]"
        For Each kv As KeyValuePair(Of String, Double) In parameters
            wkt &= ",PARAMETER[""" & kv.Key & """," & kv.Value.ToString("R", CultureInfo.InvariantCulture) & "]"
        Next
        Return wkt & ",UNIT[""U""," & toMeter.ToString("R", CultureInfo.InvariantCulture) & "]]"
    End Function
End Class
