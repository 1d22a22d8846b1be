Imports DB
Imports XNET2SQL1

''' <summary>
''' Les règles sur lesquelles repose le chargement : remises à zéro des cumuls, extrêmes du jour
''' et leurs heures, nouveau jour.
''' </summary>
Public Class Regles

    ''' <summary>
    ''' Cumuls précédents : jour 1, mois 10, année 100 ; pluie de l'enregistrement 0,5.
    ''' </summary>
    <Theory>
    <InlineData(202406201000UL, 202406201300UL, 1.5, 10.5, 100.5)>
    <InlineData(202406202300UL, 202406210100UL, 0.5, 10.5, 100.5)>
    <InlineData(202406302300UL, 202407010100UL, 0.5, 0.5, 100.5)>
    <InlineData(202312312300UL, 202401010100UL, 0.5, 0.5, 0.5)>
    Public Sub Cumuls_repartent_au_jour_au_mois_et_a_l_an(avant As ULong, maintenant As ULong, jour As Double, mois As Double, annee As Double)
        ' avant and maintenant are read as yyyyMMddHHmm. On the same day nothing restarts, so the
        ' 0.5 adds to each total: 1.5, 10.5, 100.5. Crossing midnight restarts the daily total at
        ' 0.5. Crossing a month also restarts the monthly one, and crossing a year restarts all
        ' three.
        SurUnFil(
            Sub()
                Demarre("essai_cumuls", {})
                Dim precedent As New WeatherDatabase._DATARECORD
                precedent.recdateTZ = avant
                precedent.rain_daily = 1
                precedent.rain_monthly = 10
                precedent.rain_yearly = 100
                WeatherDatabase.Old_datarecord = precedent
                Dim record As New WeatherDatabase._DATARECORD
                record.recdateTZ = maintenant
                ' packedTime is derived from the same stamp as recdateTZ, so the record's two time
                ' fields agree.
                record.packedTime = WeatherDatabase.Dat2Ts(maintenant.ToString)
                record.archiveInterval = 10
                record.outsideTemp = 15
                record.outsideHum = 60
                record.sealevelpressure = 1015
                record.rain = 0.5
                WeatherDatabase.DataRecord = record

                ' The totals are read from WeatherDatabase.DataRecord, the record Calcul_standards
                ' worked on.
                Assert.True(WeatherDatabase.Calcul_standards())
                ' Compared to three decimal places, since the sums are floating point.
                Assert.Equal(jour, WeatherDatabase.DataRecord.rain_daily, 3)
                Assert.Equal(mois, WeatherDatabase.DataRecord.rain_monthly, 3)
                Assert.Equal(annee, WeatherDatabase.DataRecord.rain_yearly, 3)
            End Sub)
    End Sub

    <Fact>
    Public Sub Nouveau_jour_apres_le_dernier_enregistrement()
        SurUnFil(
            Sub()
                Dim jour1 As Date = #6/20/2024#
                Dim fenetre As formexe = Demarre("essai_jour", {Ligne(jour1.AddHours(10), 20, 50, 0, 1)})
                ' Table vide : tout jour est nouveau
                WeatherDatabase.Connexion_DB1()
                WeatherDatabase.NouvelleTable()
                Assert.True(WeatherDatabase.is_new_day(1718834400UL))

                ' Démarrer then Arrêter loads the single row, at 10:00, so that day now has a
                ' record.
                fenetre.DémarrerToolStripMenuItem.PerformClick()
                fenetre.ArrêterToolStripMenuItem.PerformClick()
                ' Minuit local du 20 juin (déjà un enregistrement), puis du 21 juin
                Assert.False(WeatherDatabase.is_new_day(1718834400UL))
                ' This stamp is 86400 s, one day, after the previous one, and no row exists for
                ' that day.
                Assert.True(WeatherDatabase.is_new_day(1718920800UL))
            End Sub)
    End Sub

    ''' <summary>
    ''' Après Arrêter puis Démarrer, les extrêmes déjà enregistrés du jour sont repris ; un extrême
    ''' égalé prend l'heure de sa dernière occurrence.
    ''' </summary>
    <Fact>
    Public Sub Extremes_du_jour_et_leurs_heures_a_la_reprise()
        SurUnFil(
            Sub()
                Dim jour1 As Date = #6/20/2024#
                Dim fenetre As formexe = Demarre("essai_extremes", {
                    Ligne(jour1.AddHours(4), 8, 70, 0, 1),
                    Ligne(jour1.AddHours(7), 2, 80, 0, 1),
                    Ligne(jour1.AddHours(10), 20, 50, 0, 1)})
                ' The first run loads rows at 04:00, 07:00 and 10:00. That gives a minimum of 2 at
                ' 07:00 and a maximum of 20 at 10:00.
                fenetre.DémarrerToolStripMenuItem.PerformClick()
                fenetre.ArrêterToolStripMenuItem.PerformClick()

                ' On restart, 12 beats neither extreme, while 20 equals the maximum again at
                ' 16:00.
                Ajoute(Fichier(), {Ligne(jour1.AddHours(13), 12, 60, 0, 1), Ligne(jour1.AddHours(16), 20, 50, 0, 1)})
                fenetre.DémarrerToolStripMenuItem.PerformClick()
                fenetre.ArrêterToolStripMenuItem.PerformClick()

                Dim minimaxi = Lignes("select t_out_mini, TStamp_t_out_mini, t_out_maxi, TStamp_t_out_maxi from minimaxiessai_extremes")
                ' A single row means both runs updated the same day's row instead of adding one.
                Assert.Equal(1, minimaxi.Count)
                Assert.Equal(2.0, CDbl(minimaxi(0)(0)), 1)
                Assert.Equal(XNETDll.Dat2Ts("202406200700"), CULng(minimaxi(0)(1)))
                Assert.Equal(20.0, CDbl(minimaxi(0)(2)), 1)
                ' The minimum keeps 07:00, while the equalled maximum moves to 16:00.
                Assert.Equal(XNETDll.Dat2Ts("202406201600"), CULng(minimaxi(0)(3)))
            End Sub)
    End Sub

End Class
