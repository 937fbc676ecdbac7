''' <summary>
''' Stores a subbasin centroid's latitude and longitude as Doubles set by the constructor. The two
''' properties are declared without a type, so they read and take values as Object.
''' </summary>
Public Class clsSubbasinCentroid


    Private latitude As Double
    Private longitude As Double

    Public Sub New(ByVal _latutude As Double, ByVal _longitude As Double)
        latitude = _latutude
        longitude = _longitude

    End Sub

    Public Property subbasinLatitude()
        Get
            Return latitude
        End Get
        Set(ByVal value)
            latitude = value
        End Set
    End Property

    Public Property subbasinLongitude()
        Get
            Return longitude
        End Get
        Set(ByVal value)
            longitude = value
        End Set
    End Property

End Class
