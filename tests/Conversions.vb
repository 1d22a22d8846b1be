Imports DB

''' <summary>
''' Calculs sans base de données sur lesquels repose le chargement.
''' </summary>
Public Class Conversions

    <Fact>
    Public Sub Soleil_a_Paris_le_21_juin()
        Dim soleil As New Astronomy.SunCalculator
        ' Paris, méridien 15° E, heure d'été : heure légale française
        soleil.Init(2.3522, 48.8566, 15, True)
        Dim lever As Date = soleil.CalculateSunRise(#6/21/2024#)
        Dim coucher As Date = soleil.CalculateSunSet(#6/21/2024#)
        Assert.InRange((coucher - lever).TotalMinutes, 16 * 60 + 5, 16 * 60 + 15)
        Assert.InRange(lever, #6/21/2024 5:42:00 AM#, #6/21/2024 5:52:00 AM#)
        Assert.InRange(coucher, #6/21/2024 9:53:00 PM#, #6/21/2024 10:03:00 PM#)
    End Sub

    <Fact>
    Public Sub Temperatures_et_pressions()
        Assert.Equal(10.0F, WeatherDatabase.F2C(50))
        Assert.Equal(18.3F, WeatherDatabase.F2C(65))
        ' Refroidissement éolien : seulement au-dessus de 5 km/h et au-dessous de 5 °C
        Assert.Equal(-5.2F, WeatherDatabase.WindChill(0, 20))
        Assert.Equal(10.0F, WeatherDatabase.WindChill(10, 20))
        Assert.Equal(0.0F, WeatherDatabase.WindChill(0, 5))
        Assert.Equal(1013.0F + 300 * 0.120482F, WeatherDatabase.Prel(1013, 300), 3)
        Assert.Equal(1049.1F - 300 * 0.120482F, WeatherDatabase.Barom(1049.1F, 300), 3)
        ' Point de givre : nul au-dessus de 0, négatif par temps froid
        Assert.Equal(0.0F, WeatherDatabase.FrostPoint(20, 9.3F))
        Assert.True(WeatherDatabase.FrostPoint(-10, -14) < -10)
    End Sub

    <Fact>
    Public Sub Phase_de_la_lune()
        ' Nouvelle lune du 11 janvier 2024 à 11:57 UTC
        Dim phase As Double = WeatherDatabase.Moon(1704974220UL)
        Assert.True(phase < 1 Or phase > 28.5, phase.ToString)
        ' Pleine lune du 25 janvier 2024 à 17:54 UTC
        Assert.InRange(WeatherDatabase.Moon(1706205240UL), 13.8, 15.8)
    End Sub

    <Fact>
    Public Sub Minuit_local_du_jour()
        Dim ddTZ As String = ""
        Dim dd00 As Date
        ' 15 janvier 2024 23:30 heure de Paris = 22:30 UTC
        Dim ts00 As ULong = WeatherDatabase.tsZero(1705357800UL, ddTZ, dd00)
        Assert.Equal("202401150000", ddTZ)
        Assert.Equal(1705273200UL, ts00)
        ' En été le minuit local est à 22:00 UTC la veille
        ts00 = WeatherDatabase.tsZero(1718920800UL, ddTZ, dd00)
        Assert.Equal("202406210000", ddTZ)
        Assert.Equal(1718920800UL, ts00)
    End Sub

    <Fact>
    Public Sub Horodatages_des_deux_classes()
        ' XNETDll : l'heure du fichier comptée comme UTC, aller et retour
        Assert.Equal(3600UL, XNET2SQL1.XNETDll.Dat2Ts("197001010100"))
        Assert.Equal(1705311000UL, XNET2SQL1.XNETDll.Dat2Ts("202401150930"))
        Assert.Equal(0UL, XNET2SQL1.XNETDll.Dat2TsTZ("197001010100"))
        Assert.Equal("202401151030", XNET2SQL1.XNETDll.Ts2DatTZ(1705311000UL))
        ' WeatherDatabase : Ts2Dat en UTC, Ts2DatTZ en heure locale
        Assert.Equal("202401150930", WeatherDatabase.Ts2Dat(1705311000UL))
        Assert.Equal("202401151030", WeatherDatabase.Ts2DatTZ(1705311000UL))
        ' Dat2Ts retire le décalage d'été de Paris par rapport à 1970 (UTC+1)
        Assert.Equal(1705311000UL, WeatherDatabase.Dat2Ts("202401150930"))
        Assert.Equal(1718962200UL - 3600UL, WeatherDatabase.Dat2Ts("202406210930"))
        Assert.Equal(1705311000UL + 3600UL, WeatherDatabase.Dat2TsTZ("202401150930"))
    End Sub

End Class
