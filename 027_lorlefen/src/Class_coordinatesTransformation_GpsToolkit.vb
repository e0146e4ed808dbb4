Imports GpsToolkit

''' <summary>
''' Each method builds its own projection and grid objects, so calls share no state with each other.
''' </summary>
Public Class Class_coordinatesTransformation_GpsToolkit

    ''' <summary>
    ''' Longitude comes before latitude in the arguments; the result is a two-element array holding
    ''' the Greek Grid easting and northing.
    ''' </summary>
    Public Function transform_ETRS89_to_EGSA87(lng As Double, lat As Double) As Double()
        ' Create GPS projection object
        Dim projectionIn As GpsProjection

        projectionIn = New GpsProjection

        ' Specify the input grid parameters
        Dim inputGridParameters As GpsGridParameters
        inputGridParameters = New GpsGridParameters

        ' Specify the output grid parameters
        Dim outputGridParameters As GpsGridParameters
        outputGridParameters = New GpsGridParameters

        ' Provide the GPS projection object with the licensing key
        projectionIn.RegistrationCode = "YOUR-REGISTRATION-CODE"

        ' Load the parameters for the ETRS89 coordinate system (EPSG 4258)
        inputGridParameters.LoadFromId(4258)

        ' Load the parameters for the Greek Grid (EPSG 2100)
        outputGridParameters.LoadFromId(2100)

        ' Enter the latitude and longitude
        projectionIn.Latitude = lat
        projectionIn.Longitude = lng

        ' Apply the ETRS89 to Greek Grid coordinate transformation
        projectionIn.TransformGrid(inputGridParameters, outputGridParameters)

        ' Index 0 holds the easting and index 1 the northing.
        Return {projectionIn.Easting, projectionIn.Northing}
    End Function


    ''' <summary>
    ''' Takes longitude before latitude, like the ETRS89 version.
    ''' </summary>
    Public Function transform_WGS84_to_EGSA87(lng As Double, lat As Double) As Double()
        ' Create GPS projection object
        Dim projectionIn As GpsProjection

        projectionIn = New GpsProjection

        ' Specify the input grid parameters
        Dim inputGridParameters As GpsGridParameters
        inputGridParameters = New GpsGridParameters

        ' Specify the output grid parameters
        Dim outputGridParameters As GpsGridParameters
        outputGridParameters = New GpsGridParameters

        ' Provide the GPS projection object with the licensing key
        projectionIn.RegistrationCode = "YOUR-REGISTRATION-CODE"

        ' Load the parameters for the WGS 84 CRS coordinate system (EPSG 4326)
        inputGridParameters.LoadFromId(4326)

        ' Load the parameters for the Greek Grid (EPSG 2100)
        outputGridParameters.LoadFromId(2100)

        ' Enter the latitude and longitude
        projectionIn.Latitude = lat
        projectionIn.Longitude = lng

        ' Apply the WGS 84 to Greek Grid coordinate transformation
        projectionIn.TransformGrid(inputGridParameters, outputGridParameters)

        Return {projectionIn.Easting, projectionIn.Northing}
    End Function

    ''' <summary>
    ''' X is taken as the easting and Y as the northing.
    ''' </summary>
    Public Function transform_EGSA87_to_WGS84(X As Double, Y As Double) As Double()
        ' Create GPS projection object
        Dim projectionIn As GpsProjection

        projectionIn = New GpsProjection

        ' Specify the input grid parameters
        Dim inputGridParameters As GpsGridParameters
        inputGridParameters = New GpsGridParameters

        ' Specify the output grid parameters
        Dim outputGridParameters As GpsGridParameters
        outputGridParameters = New GpsGridParameters

        ' Provide the GPS projection object with the licensing key
        projectionIn.RegistrationCode = "YOUR-REGISTRATION-CODE"

        ' Load the parameters for the Greek Grid (EPSG 2100)
        inputGridParameters.LoadFromId(2100)

        ' Load the parameters for the WGS 84 CRS coordinate system (EPSG 4326)
        outputGridParameters.LoadFromId(4326)

        ' Enter the Greek Grid east and north coordinates
        projectionIn.Easting = X
        ' Both grid values are assigned before TransformGrid runs, because it converts whatever
        ' the projection holds at that moment.
        projectionIn.Northing = Y

        ' Apply the Greek Grid to WGS 84 coordinate transformation
        projectionIn.TransformGrid(inputGridParameters, outputGridParameters)

        ' Latitude comes first here, the reverse of the longitude-first order the other two
        ' methods take, so swap the elements before passing them back.
        Return {projectionIn.Latitude, projectionIn.Longitude}
    End Function
End Class
