Imports System.Math
Public Class clsCoordTransform
    '''<summary>
    ''' Transformation de coordonnées GPS (WGS84) vers Euref 89 UTM Zone 29N
    ''' En degrés décimaux Nord et Ouest négatif.
    ''' </summary>
    ''' <param name="lat">Latitude en degrés décimaux</param>
    ''' <param name="lon">Longitude en degrés décimaux</param>
    ''' <param name="dX">East en mètres</param>
    ''' <param name="dY">North en mètres</param>
    ''' <returns>True si la transformation a réussi</returns>
    Function LatLonToUTM29N(lat As Double, lon As Double, ByRef dX As Double, ByRef dY As Double) As Boolean
        Try

            'Constants
            Const GRS80ExcentricitySquare As Double = 0.0066943799901413165
            ' Second eccentricity squared, e'² = e²/(1 − e²), about 0.006739.
            Dim GRS80SecondExcentricitySquare As Double = GRS80ExcentricitySquare / (1 - GRS80ExcentricitySquare)
            Dim LatitudeInRadian As Double = lat * PI / 180
            Dim LongitudeInRadian As Double = lon * PI / 180
            ' Zone 29 has its central meridian at 9° west, and longitude is measured from there.
            Dim LongitudeRefInRadian As Double = -9 * PI / 180

            'Other parameter
            Const GRS80SemiMajorAxis As Double = 6378137.0
            ' Radius of curvature in the prime vertical, N = a / √(1 − e² sin²φ).
            Dim PrimeVerticalRadius As Double = GRS80SemiMajorAxis / Sqrt(1 - GRS80ExcentricitySquare * Sin(LatitudeInRadian) ^ 2)
            Dim TanLatitudeSquare As Double = Tan(LatitudeInRadian) ^ 2
            Dim EtaSquare As Double = GRS80SecondExcentricitySquare * (Cos(LatitudeInRadian) ^ 2)
            Dim LambdaDiff As Double = Cos(LatitudeInRadian) * (LongitudeInRadian - LongitudeRefInRadian)
            ' Meridian arc length from the equator to the latitude.
            Dim M As Double = GRS80SemiMajorAxis * ((1 - GRS80ExcentricitySquare / 4 - 3 * GRS80ExcentricitySquare ^ 2 / 64 - 5 * GRS80ExcentricitySquare ^ 3 / 256) * LatitudeInRadian _
                - (3 * GRS80ExcentricitySquare / 8 + 3 * GRS80ExcentricitySquare ^ 2 / 32 + 45 * GRS80ExcentricitySquare ^ 3 / 1024) * Sin(2 * LatitudeInRadian) _
                + (15 * GRS80ExcentricitySquare ^ 2 / 256 + 45 * GRS80ExcentricitySquare ^ 3 / 1024) * Sin(4 * LatitudeInRadian) _
                - 35 * GRS80ExcentricitySquare ^ 3 / 3072 * Sin(6 * LatitudeInRadian))

            'Coordinates
            Dim wX As Double = 0.9996 * PrimeVerticalRadius * (LambdaDiff + (1 - TanLatitudeSquare + EtaSquare) * LambdaDiff ^ 3 / 6 + (5 - 18 * TanLatitudeSquare + TanLatitudeSquare ^ 2 + 72 * EtaSquare - 58 * GRS80SecondExcentricitySquare) * LambdaDiff ^ 5 / 120) + 500000
            ' Scale 0.9996, false easting 500000 m, no false northing; lat 0, lon −9 gives
            ' (500000, 0).
            Dim wY As Double = 0.9996 * (M + PrimeVerticalRadius * Tan(LatitudeInRadian) * (LambdaDiff ^ 2 / 2 + (5 - TanLatitudeSquare + 9 * EtaSquare + 4 * EtaSquare ^ 2) * LambdaDiff ^ 4 / 24 + (61 - 58 * TanLatitudeSquare + TanLatitudeSquare ^ 2 + 600 * EtaSquare - 330 * GRS80SecondExcentricitySquare) * LambdaDiff ^ 6 / 720))
            ' Both results are assigned only here, so on failure dX and dY keep their previous
            ' values.
            dX = wX
            dY = wY

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
