Imports lorlefen

''' <summary>
''' Each test checks against one fixed grid point in Athens: the gs2wg and wg2gs converters, the
''' GpsToolkit wrapper, and the box query built from them.
''' </summary>
Public Class ConverterTests

    ' A point in Athens on the Greek grid (EGSA87).
    Private Const East As Double = 476000, North As Double = 4206000

    <Fact>
    Public Sub GreekGridPointGivesItsWgs84Degrees()
        Dim converter As New gs2wg.Class1()
        ' The overload that takes a precision rounds both values to 4 decimals before comparing,
        ' so the degrees must match to within about 0.0001.
        Assert.Equal(38.0039, converter.latwgs(East, North), 4)
        Assert.Equal(23.7283, converter.lonwgs(East, North), 4)
    End Sub

    <Fact>
    Public Sub WgsDegreesGoBackToTheSameGridPoint()
        Dim there As New gs2wg.Class1(), back As New wg2gs.Classwg2gs()
        Dim lat = there.latwgs(East, North), lon = there.lonwgs(East, North)
        ' xegsa and yegsa take longitude first, then latitude; the round trip must land within 3
        ' cm of the start on each axis.
        Assert.InRange(back.xegsa(lon, lat) - East, -0.03, 0.03)
        Assert.InRange(back.yegsa(lon, lat) - North, -0.03, 0.03)
    End Sub

    <Fact>
    Public Sub GpsToolkitWrapperAgreesWithTheConverterBothWays()
        Dim wrapper As New Class_coordinatesTransformation_GpsToolkit()
        Dim latLon = wrapper.transform_EGSA87_to_WGS84(East, North)
        Dim converter As New gs2wg.Class1()
        ' The wrapper returns {latitude, longitude} and must agree with gs2wg.Class1 to 1e-7
        ' degrees.
        Assert.InRange(latLon(0) - converter.latwgs(East, North), -0.0000001, 0.0000001)
        Assert.InRange(latLon(1) - converter.lonwgs(East, North), -0.0000001, 0.0000001)
        ' The inverse takes longitude before latitude and returns {east, north}.
        Dim en = wrapper.transform_WGS84_to_EGSA87(latLon(1), latLon(0))
        Assert.InRange(en(0) - East, -0.03, 0.03)
        Assert.InRange(en(1) - North, -0.03, 0.03)
    End Sub

    <Fact>
    Public Sub BoxQueryHoldsTheWgsCornersOfTheView()
        Dim center As GlobalState.GlobalModule.Point3D
        center.X = East
        center.Y = North
        ' The expected corners lie 800 m east and 600 m north either side of the centre,
        ' lower-left first and longitude before latitude. Because the expected string uses the
        ' same Double-to-string concatenation as the query, it matches under any culture.
        Dim query = Common.Globals.GetBoxQuery(New System.Drawing.Size(800, 600), center, 2)
        Dim converter As New gs2wg.Class1()
        Dim expected = "&BOX=" & converter.lonwgs(East - 800, North - 600) & "," & converter.latwgs(East - 800, North - 600) & "," &
            converter.lonwgs(East + 800, North + 600) & "," & converter.latwgs(East + 800, North + 600) & "&W=800&H=600&DPI=304.8"
        Assert.Equal(expected, query)
    End Sub

End Class
