Imports ProjNet.CoordinateSystems
Imports ProjNet.CoordinateSystems.Transformations

Module modUTM
    ''' <summary>
    ''' Converts a WGS84 longitude/latitude to the easting (x) and northing (y) of its UTM zone:
    ''' 6-degree zones from the longitude, northern hemisphere when the latitude is 0 or more.
    ''' </summary>
    Public Sub ConvertToUTM(ByVal Lon As Double, ByVal Lat As Double, ByRef x As Double, ByRef y As Double)
        Dim Zone As Integer = Int((Lon + 180) / 6) + 1
        Dim UTM As ProjectedCoordinateSystem = ProjectedCoordinateSystem.WGS84_UTM(Zone, Lat >= 0)
        Dim Transformation As ICoordinateTransformation = New CoordinateTransformationFactory().CreateFromCoordinateSystems(GeographicCoordinateSystem.WGS84, UTM)
        Dim Point() As Double = Transformation.MathTransform.Transform(New Double() {Lon, Lat})
        x = Point(0)
        y = Point(1)
    End Sub
End Module
