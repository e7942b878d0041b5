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
            Const GRS80Excentricity As Double = 0.0066943799901413165
            ' GRS80Excentricity is used throughout as e²; this gives e'² = e²/(1 − e²), about
            ' 0.006739.
            Dim GRS80ExcentricitySquare As Double = GRS80Excentricity / (1 - GRS80Excentricity)
            Dim LatitudeInRadian As Double = lat * PI / 180
            Dim LongitudeInRadian As Double = lon * PI / 180
            ' Zone 29 has its central meridian at 9° west, and longitude is measured from there.
            Dim LongitudeRefInRadian As Double = -9 * PI / 180

            'Other parameter
            Const TerregRoundLittleAxe As Double = 6378137.0
            ' Radius of curvature in the prime vertical, N = a / √(1 − e² sin²φ).
            Dim TerregRoundGreatAxe As Double = TerregRoundLittleAxe / Sqrt(1 - GRS80Excentricity * Sin(LatitudeInRadian) ^ 2)
            Dim Tripix As Double = Tan(LatitudeInRadian) ^ 2
            Dim Etapix As Double = GRS80ExcentricitySquare * (Cos(LatitudeInRadian) ^ 2)
            Dim LambdaDiff As Double = Cos(LatitudeInRadian) * (LongitudeInRadian - LongitudeRefInRadian)
            ' Meridian arc length from the equator to the latitude.
            Dim M As Double = TerregRoundLittleAxe * ((1 - GRS80Excentricity / 4 - 3 * GRS80Excentricity ^ 2 / 64 - 5 * GRS80Excentricity ^ 3 / 256) * LatitudeInRadian _
                - (3 * GRS80Excentricity / 8 + 3 * GRS80Excentricity ^ 2 / 32 + 45 * GRS80Excentricity ^ 3 / 1024) * Sin(2 * LatitudeInRadian) _
                + (15 * GRS80Excentricity ^ 2 / 256 + 45 * GRS80Excentricity ^ 3 / 1024) * Sin(4 * LatitudeInRadian) _
                - 35 * GRS80Excentricity ^ 3 / 3072 * Sin(6 * LatitudeInRadian))

            'Coordinates
            Dim wX As Double = 0.9996 * TerregRoundGreatAxe * (LambdaDiff + (1 - Tripix + Etapix) * LambdaDiff ^ 3 / 6 + (5 - 18 * Tripix + Tripix ^ 2 + 72 * Etapix - 58 * GRS80ExcentricitySquare) * LambdaDiff ^ 5 / 120) + 500000
            ' Scale 0.9996, false easting 500000 m, no false northing; lat 0, lon −9 gives
            ' (500000, 0).
            Dim wY As Double = 0.9996 * (M + TerregRoundGreatAxe * Tan(LatitudeInRadian) * (LambdaDiff ^ 2 / 2 + (5 - Tripix + 9 * Etapix + 4 * Etapix ^ 2) * LambdaDiff ^ 4 / 24 + (61 - 58 * Tripix + Tripix ^ 2 + 600 * Etapix - 330 * GRS80ExcentricitySquare) * LambdaDiff ^ 6 / 720))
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
