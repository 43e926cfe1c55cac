Imports System.Globalization

''' <summary>
''' Latitude and longitude of a site, in decimal degrees.
''' </summary>
Public Class GeoCoordinates
    Public latitude As Single
    Public longitude As Single

    Public Sub New()
    End Sub

    Public Sub New(ByVal lat As Single, ByVal lon As Single)
        latitude = lat
        longitude = lon
    End Sub

    Public Sub New(ByVal other As GeoCoordinates)
        latitude = other.latitude
        longitude = other.longitude
    End Sub

    ''' <summary>
    ''' Sets the coordinates from the integer form of the geographic data files, degrees times
    ''' 100000 (4512345 is 45.12345).
    ''' </summary>
    Public Sub SetFromInteger(ByVal lat As Integer, ByVal lon As Integer)
        latitude = lat / 100000.0!
        longitude = lon / 100000.0!
    End Sub

    ''' <summary>
    ''' True when the point lies in the box between latitudes s and n and longitudes w and e,
    ''' edges included.
    ''' </summary>
    Public Function IsIn(ByVal n As Single, ByVal w As Single, ByVal s As Single, ByVal e As Single) As Boolean
        Return latitude >= s AndAlso latitude <= n AndAlso longitude >= w AndAlso longitude <= e
    End Function

    Public Overrides Function ToString() As String
        Return latitude.ToString("0.00000", CultureInfo.InvariantCulture) & ", " & longitude.ToString("0.00000", CultureInfo.InvariantCulture)
    End Function
End Class
