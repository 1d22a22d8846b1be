Imports System.Data.Odbc

''' <summary>
''' Lever, coucher et durée du jour de la ligne sun du jour, et arrondi de l'affichage.
''' </summary>
Partial Public Class WeatherDatabase

    Public Shared mysun As Astronomy.SunCalculator
    Public Shared MyDay As _DUREE_JOUR

    ''' <summary>
    ''' SunRise et SunSet en nombres yyyyMMddHHmm, Length en minutes entières.
    ''' </summary>
    Public Structure _DUREE_JOUR
        Public SunRise As ULong
        Public SunSet As ULong
        Public Length As Integer
    End Structure

    ''' <summary>
    ''' dd00 est le minuit local du jour, en UTC (tsZero). mysun doit avoir été initialisé.
    ''' </summary>
    Public Shared Sub duree_jour(ByVal dd00 As Date)
        Dim jour As Date = dd00.ToLocalTime.Date
        Dim lever As Date = mysun.CalculateSunRise(jour)
        Dim coucher As Date = mysun.CalculateSunSet(jour)

        MyDay.SunRise = CULng(lever.ToString("yyyyMMddHHmm"))
        MyDay.SunSet = CULng(coucher.ToString("yyyyMMddHHmm"))
        MyDay.Length = CInt((coucher - lever).TotalMinutes)
    End Sub

    Public Shared Function VN(ByVal Valeur As Double) As Double
        Return Math.Round(Valeur, 1)
    End Function

End Class

''' <summary>
''' Ensoleillement, rayonnement et énergie du jour ts00, écrits par update_sunwind. Les valeurs
''' sont rendues en texte au format de FormatOneDecimal, pour entrer telles quelles dans le SQL.
''' </summary>
Public Class MySunCalc

    ''' <summary>
    ''' Seuil de l'OMM : il y a du soleil à partir de 120 W/m².
    ''' </summary>
    Private Const SeuilSoleil As Short = 120

    Private Shared jour As ULong
    Private Shared minutesSoleil As Double
    Private Shared rayonnement As Double   ' MJ/m²
    Private Shared energie As Double       ' Wh/m²
    Private Shared dureeJour As Double     ' minutes

    ''' <summary>
    ''' Commence le jour ts00. Si sa ligne sun est déjà enregistrée (reprise en cours de journée),
    ''' les cumuls repartent de ses valeurs.
    ''' </summary>
    Public Shared Sub DailyCalc(ByVal ts00 As ULong)
        jour = ts00
        minutesSoleil = 0
        rayonnement = 0
        energie = 0
        dureeJour = WeatherDatabase.MyDay.Length
        Try
            Dim commande As New OdbcCommand("select soleil_jour_heures, Solarrad_jour, Energie_jour, duree_jour_minutes from sun" _
                & WeatherDatabase.I_table & " where tstamp = ?", WeatherDatabase.SecondaryConnection)
            commande.Parameters.AddWithValue("@tstamp", CLng(ts00))
            Dim lecteur As OdbcDataReader = commande.ExecuteReader
            If lecteur.Read() Then
                If Not IsDBNull(lecteur(0)) Then minutesSoleil = CDbl(lecteur(0)) * 60
                If Not IsDBNull(lecteur(1)) Then rayonnement = CDbl(lecteur(1))
                If Not IsDBNull(lecteur(2)) Then energie = CDbl(lecteur(2))
                If Not IsDBNull(lecteur(3)) Then dureeJour = CDbl(lecteur(3))
            End If
            lecteur.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Ajoute un enregistrement de archiveInterval minutes au jour ts00.
    ''' </summary>
    Public Shared Sub Solar(ByVal ts00 As ULong, ByVal solarRad As Short, ByVal archiveInterval As Byte)
        If ts00 <> jour Then DailyCalc(ts00)
        If solarRad >= SeuilSoleil Then minutesSoleil += archiveInterval
        rayonnement += solarRad * archiveInterval * 60.0 / 1000000.0
        energie += solarRad * archiveInterval / 60.0
    End Sub

    Public Shared ReadOnly Property hSoleilJour As String
        Get
            Return WeatherDatabase.FormatOneDecimal(minutesSoleil / 60)
        End Get
    End Property

    Public Shared ReadOnly Property jourensoleille As Integer
        Get
            If dureeJour > 0 And minutesSoleil >= dureeJour / 2 Then Return 1
            Return 0
        End Get
    End Property

    Public Shared ReadOnly Property total_radiation As String
        Get
            Return WeatherDatabase.FormatOneDecimal(rayonnement)
        End Get
    End Property

    Public Shared ReadOnly Property energy_day As String
        Get
            Return WeatherDatabase.FormatOneDecimal(energie)
        End Get
    End Property

End Class
