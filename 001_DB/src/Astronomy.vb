Namespace Astronomy

    ''' <summary>
    ''' Lever et coucher du soleil d'un lieu (formule usuelle de position du soleil, zénith
    ''' 90,833°), donnés à l'heure du méridien du fuseau (longitudeTimeZone / 15 heures après UTC),
    ''' une heure plus tard en heure d'été.
    ''' </summary>
    Public Class SunCalculator
        ''' <summary>
        ''' Only its cosine is used, in the hour angle; a value above 90° puts rise and set with the
        ''' sun's centre slightly below the geometric horizon.
        ''' </summary>
        Private Const Zenith As Double = 90.833

        ''' <summary>
        ''' Set only by Init and read by Calcule; before Init all four are zero or False, so results
        ''' are for latitude 0, longitude 0 and UTC.
        ''' </summary>
        Private Longitude As Double
        Private Latitude As Double
        Private LongitudeTimeZone As Double
        Private UseSummerTime As Boolean

        Public Sub Init(longitude As Double, latitude As Double, longitudeTimeZone As Double, useSummerTime As Boolean)
            Me.Longitude = longitude
            Me.Latitude = latitude
            Me.LongitudeTimeZone = longitudeTimeZone
            Me.UseSummerTime = useSummerTime
        End Sub

        Public Function CalculateSunRise(jour As Date) As Date
            Return Calcule(jour, True)
        End Function

        Public Function CalculateSunSet(jour As Date) As Date
            Return Calcule(jour, False)
        End Function

        Private Function Calcule(jour As Date, lever As Boolean) As Date
            Dim lngHeure As Double = Longitude / 15
            ' Approximate day number at 6 h (rise) or 18 h (set) local solar time, e.g. day 172 at
            ' longitude 2.35° gives 172 + (6 − 0.157) / 24 ≈ 172.243.
            Dim t As Double = jour.DayOfYear + ((If(lever, 6, 18) - lngHeure) / 24)
            ' Anomalie moyenne puis longitude vraie du soleil
            Dim M As Double = (0.9856 * t) - 3.289
            Dim L As Double = Normalise(M + (1.916 * Sin(M)) + (0.02 * Sin(2 * M)) + 282.634, 360)
            ' Ascension droite, dans le même quadrant que L, en heures
            Dim RA As Double = Normalise(Deg(Math.Atan(0.91764 * Tan(L))), 360)
            ' Atan only returns −90..90°, so RA is moved into L's quadrant, then divided by 15 for
            ' hours: L = 100° gives −79.1°, normalised 280.9°, then 280.9 + 90 − 270 = 100.9°,
            ' about 6.73 h.
            RA = (RA + (Math.Floor(L / 90) * 90) - (Math.Floor(RA / 90) * 90)) / 15
            ' Déclinaison et angle horaire
            Dim sinDec As Double = 0.39782 * Sin(L)
            Dim cosDec As Double = Math.Cos(Math.Asin(sinDec))
            Dim cosH As Double = (Cos(Zenith) - (sinDec * Sin(Latitude))) / (cosDec * Cos(Latitude))
            ' Clamping keeps Acos from returning NaN when the sun stays up or down all day: H
            ' becomes 0° or 180°, and rise and set come out at nearly the same clock time.
            cosH = Math.Max(-1, Math.Min(1, cosH))
            Dim H As Double = Deg(Math.Acos(cosH))
            If lever Then H = 360 - H
            Dim T2 As Double = (H / 15) + RA - (0.06571 * t) - 6.622
            ' UT is T minus the longitude hours, then moved to the zone meridian plus the summer
            ' hour and wrapped into 0..24; longitudeTimeZone 15 with summer time gives UTC+2.
            Dim heure As Double = Normalise(T2 - lngHeure + (LongitudeTimeZone / 15) + If(UseSummerTime, 1, 0), 24)
            ' Only the date of jour is kept, so a time wrapped past midnight stays on that date;
            ' 23.9999 h rounds to 1440 minutes, the next midnight.
            Return jour.Date.AddMinutes(Math.Round(heure * 60))
        End Function

        ''' <summary>
        ''' VB's Mod keeps the dividend's sign, hence the extra turn: −30 Mod 360 is −30, returned
        ''' as 330.
        ''' </summary>
        Private Shared Function Normalise(valeur As Double, tour As Double) As Double
            valeur = valeur Mod tour
            If valeur < 0 Then valeur += tour
            Return valeur
        End Function

        Private Shared Function Deg(radians As Double) As Double
            Return radians * 180 / Math.PI
        End Function

        ''' <summary>
        ''' Inside the class an unqualified Sin, Cos or Tan takes degrees; the radian functions are
        ''' called as Math.Sin, Math.Cos and so on.
        ''' </summary>
        Private Shared Function Sin(degres As Double) As Double
            Return Math.Sin(degres * Math.PI / 180)
        End Function

        Private Shared Function Cos(degres As Double) As Double
            Return Math.Cos(degres * Math.PI / 180)
        End Function

        Private Shared Function Tan(degres As Double) As Double
            Return Math.Tan(degres * Math.PI / 180)
        End Function
    End Class

End Namespace
