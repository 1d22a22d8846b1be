Imports System.Drawing
Imports System.IO
Imports DB
Imports XNET2SQL1

''' <summary>
''' Chargement > Démarrer et Arrêter, le voyant de la base et la base perdue.
''' </summary>
Public Class Chargement

    ''' <summary>
    ''' Two consecutive days, so the load must produce one minimaxi row and one sun row for each.
    ''' </summary>
    Private Shared ReadOnly Jour1 As Date = #6/20/2024#
    Private Shared ReadOnly Jour2 As Date = #6/21/2024#

    ''' <summary>
    ''' Deux jours de six lignes : pluie, vents de plusieurs secteurs, rayonnement au-dessus et
    ''' au-dessous de 120 W/m².
    ''' </summary>
    Private Shared Function DeuxJours() As String()
        ' Six rows per day at 4, 7, 10, 13, 16 and 19 h give twelve distinct timestamps; the
        ' Replace on the 10 h row sets the indoor fields to 30.0 °C and 60 %, the input of the
        ' indoor humidex check.
        Return {
            Ligne(Jour1.AddHours(4), 8, 70, 0, 1, 0.2, 0.2, 0),
            Ligne(Jour1.AddHours(7), 0, 80, 90, 20 / 3.6, 0.4, 0.6, 100),
            Ligne(Jour1.AddHours(10), 20, 50, 90, 2, 0, 0.6, 500).Replace(";21.0;55;", ";30.0;60;"),
            Ligne(Jour1.AddHours(13), 25, 40, 180, 3, 0, 0.6, 800),
            Ligne(Jour1.AddHours(16), 22, 45, 90, 2, 0, 0.6, 300),
            Ligne(Jour1.AddHours(19), 15, 60, 270, 1, 0, 0.6, 50),
            Ligne(Jour2.AddHours(4), 10, 75, 180, 1, 0.6, 0.6, 0),
            Ligne(Jour2.AddHours(7), 12, 70, 180, 2, 0, 0.6, 200),
            Ligne(Jour2.AddHours(10), 18, 55, 200, 3, 0, 0.6, 600),
            Ligne(Jour2.AddHours(13), 21, 50, 180, 4, 0, 0.6, 700),
            Ligne(Jour2.AddHours(16), 19, 52, 270, 2, 0, 0.6, 400),
            Ligne(Jour2.AddHours(19), 14, 65, 270, 1, 0, 0.6, 90)}
    End Function

    Private Shared Function Nombre(sql As String) As Integer
        Return CInt(Valeur(sql))
    End Function

    <Fact>
    Public Sub Demarrer_charge_les_deux_jours_puis_les_lignes_ajoutees()
        SurUnFil(
            Sub()
                Dim fenetre As formexe = Demarre("essai", DeuxJours())
                fenetre.DémarrerToolStripMenuItem.PerformClick()
                Assert.True(WeatherDatabase.TestTS1())
                ' After Démarrer the load start point must equal the newest recdatetz stored, so
                ' the next pass begins after the last stored row.
                Assert.Equal(CULng(Valeur("select recdatetz from essai order by tstamp desc limit 1")), WeatherDatabase.RecdateTZInit)

                ' One base name yields four tables: essai itself and the base name appended to
                ' alldata, minimaxi and sun.
                Assert.Equal(4, Nombre("select count(*) from information_schema.tables where table_schema='meteo_tests' and table_name in ('essai','alldataessai','minimaxiessai','sunessai')"))
                Assert.Equal(12, Nombre("select count(distinct tstamp) from essai"))
                ' Equal to the distinct count above, so no timestamp was stored twice.
                Assert.Equal(12, Nombre("select count(*) from essai"))
                Assert.Equal(12, Nombre("select count(*) from alldataessai"))
                ' Valeurs calculées, pas celles du fichier
                Assert.Equal(0, Nombre("select count(*) from essai where dewpoint > 99"))
                Assert.Equal(9.3, CDbl(Valeur("select dewpoint from essai where outdoortemperature = 20")), 1)
                Assert.Equal(-5.2, CDbl(Valeur("select windchill from essai where outdoortemperature = 0")), 1)
                Assert.Equal(20 / 12, CDbl(Valeur("select windrun from essai where outdoortemperature = 0")), 2)
                Assert.Equal((18 - 8) * 10 / 60 / 24, CDbl(Valeur("select degdaysheating from essai where outdoortemperature = 8")), 3)
                ' Humidex intérieur (30 °C, 60 %) avec le point de rosée intérieur
                Assert.Equal(38.8, CDbl(Valeur("select indoorheatindex from essai where outdoortemperature = 20")), 1)
                Assert.Equal(1.2, CDbl(Valeur("select max(rain_total) from essai")), 1)
                Assert.Equal(0.6, CDbl(Valeur("select rain_daily from essai where outdoortemperature = 10")), 1)

                ' Une ligne minimaxi et une ligne sun par jour
                Dim minimaxi = Lignes("select t_out_mini, TStamp_t_out_mini, t_out_maxi, TStamp_t_out_maxi, t_out_moy, Rain_jour from minimaxiessai order by tstamp")
                Assert.Equal(2, minimaxi.Count)
                Assert.Equal(0.0, CDbl(minimaxi(0)(0)), 1)
                Assert.Equal(CLng(Valeur("select tstamp from essai where outdoortemperature = 0")), CLng(minimaxi(0)(1)))
                Assert.Equal(25.0, CDbl(minimaxi(0)(2)), 1)
                Assert.Equal(CLng(Valeur("select tstamp from essai where outdoortemperature = 25")), CLng(minimaxi(0)(3)))
                Assert.Equal(15.0, CDbl(minimaxi(0)(4)), 1)
                Assert.Equal(0.6, CDbl(minimaxi(0)(5)), 1)
                ' Day one's wind run must be the sum of its rows' windrun, picked by recdatetz
                ' before the second day's local midnight.
                Assert.Equal(CDbl(Valeur("select sum(windrun) from essai where recdatetz < 202406210000")), CDbl(Valeur("select WindRun_Jour from minimaxiessai order by tstamp limit 1")), 1)
                Assert.Equal(10.0, CDbl(minimaxi(1)(0)), 1)
                Assert.Equal(21.0, CDbl(minimaxi(1)(2)), 1)

                Dim soleil = Lignes("select Lever_jour, coucher_jour, duree_jour_minutes, soleil_jour_heures, jour_ensoleille, vent_dom, E, S, Energie_jour from sunessai order by tstamp")
                Assert.Equal(2, soleil.Count)
                Assert.True(CLng(soleil(0)(0)) < CLng(soleil(0)(1)))
                Assert.InRange(CDbl(soleil(0)(2)), 16 * 60, 16 * 60 + 20)
                ' Day one has three rows at or above 120 W/m² (500, 800, 300); at the 10-minute
                ' interval implied by the energy check that is 30 min, 0.5 h.
                Assert.Equal(0.5, CDbl(soleil(0)(3)), 1)
                ' 30 min is far below half of a day length of at least 960 min, so the day is not
                ' sunny.
                Assert.Equal(0, CInt(soleil(0)(4)))
                ' Day one's directions are 0, 90, 90, 180, 90 and 270°: east three times, hence E
                ' and a count of 3.
                Assert.Equal("E", soleil(0)(5))
                Assert.Equal(3, CInt(soleil(0)(6)))
                ' Energy adds solarRad × interval / 60 per row: (100 + 500 + 800 + 300 + 50) × 10
                ' / 60 = 291.7 Wh/m².
                Assert.Equal(291.7, CDbl(soleil(0)(8)), 1)
                ' Day two has four rows at or above 120 W/m² (200, 600, 700, 400): 40 min, stored
                ' as 0.7 h.
                Assert.Equal(0.7, CDbl(soleil(1)(3)), 1)
                Assert.Equal("S", soleil(1)(5))
                ' Day two's directions are 180, 180, 200, 180, 270 and 270°; 200° lies outside the
                ' south sector, so S counts 3.
                Assert.Equal(3, CInt(soleil(1)(7)))
                ' The record still held after the load belongs to the second day; only its first
                ' eight digits, the local date, are compared.
                Assert.Equal("202406210000", XNETDll.DataRecord.recdateTZ.ToString.Substring(0, 8) & "0000")

                ' Les lignes ajoutées sont prises au passage suivant, une seule fois
                Ajoute(Fichier(), {Ligne(Jour2.AddHours(20), 13, 70, 0, 1), Ligne(Jour2.AddHours(21), 12, 72, 0, 1)})
                XNETDll.Lit_Fichier()
                Assert.Equal(14, Nombre("select count(*) from essai"))
                ' The second pass finds nothing new, so the two appended rows are stored once and
                ' the counts stay at 14.
                XNETDll.Lit_Fichier()
                Assert.Equal(14, Nombre("select count(*) from essai"))
                Assert.Equal(14, Nombre("select count(*) from alldataessai"))
                ' Both appended rows belong to the second day, so no third sun row appears.
                Assert.Equal(2, Nombre("select count(*) from sunessai"))
                fenetre.ArrêterToolStripMenuItem.PerformClick()
            End Sub)
    End Sub

    ''' <summary>
    ''' Heures d'avant 10 h sans zéro de tête (la dernière ligne aussi), une ligne trop courte, un
    ''' champ illisible, une humidité négative : les bonnes lignes sont enregistrées. Une insertion
    ''' refusée par la base est annulée, et la ligne suivante enregistrée.
    ''' </summary>
    <Fact>
    Public Sub Lignes_illisibles_ou_refusees_sautees()
        SurUnFil(
            Sub()
                ' Of these five rows only the first and the last are valid; the short one, the one
                ' with abc and the one with humidity −1 are skipped, hence 2.
                Dim fenetre As formexe = Demarre("essai_illisibles", {
                    Ligne(Jour1.AddHours(9), 15, 60, 0, 1).Replace(";090000;", ";90000;"),
                    "20240620;91000;1003.5;1016.2;21.0",
                    Ligne(Jour1.AddMinutes(9 * 60 + 20), 15, 60, 0, 1).Replace(";15;60;", ";abc;60;"),
                    Ligne(Jour1.AddMinutes(9 * 60 + 25), 15, -1, 0, 1),
                    Ligne(Jour1.AddMinutes(9 * 60 + 30), 16, 60, 0, 1).Replace(";093000;", ";93000;")})
                fenetre.DémarrerToolStripMenuItem.PerformClick()
                Assert.Equal(2, Nombre("select count(*) from essai_illisibles"))

                ' Handing back the last read record with LastDBTstamp reset to 0 makes scharge_DB
                ' attempt an insertion the base refuses, and it returns False.
                WeatherDatabase.DataRecord = XNETDll.DataRecord
                WeatherDatabase.LastDBTstamp = 0
                Assert.False(WeatherDatabase.scharge_DB())
                ' A later row must still be stored after that refusal, bringing the count to 3.
                Ajoute(Fichier(), {Ligne(Jour1.AddMinutes(9 * 60 + 40), 17, 60, 0, 1)})
                XNETDll.Lit_Fichier()
                fenetre.ArrêterToolStripMenuItem.PerformClick()
                Assert.Equal(3, Nombre("select count(*) from essai_illisibles"))
            End Sub)
    End Sub

    ''' <summary>
    ''' Girouette décalée d'un secteur en arrière : le vent du nord devient NNO (337,5°).
    ''' </summary>
    <Fact>
    Public Sub Coefficient_de_direction_negatif()
        SurUnFil(
            Sub()
                Dim fenetre As formexe = Demarre("essai_direction", {Ligne(Jour1.AddHours(9), 15, 60, 0, 1), Ligne(Jour1.AddHours(10), 15, 60, 0, 1)})
                ' Set after Demarre and before Démarrer, so the load applies −1 to both north
                ' rows: 0° less one sector wraps to 337.5°.
                I_CoeffDir = -1
                fenetre.DémarrerToolStripMenuItem.PerformClick()
                fenetre.ArrêterToolStripMenuItem.PerformClick()
                Assert.Equal(2, Nombre("select count(*) from essai_direction where winddir = 337.5"))
                Assert.Equal("NNO", Valeur("select vent_dom from sunessai_direction"))
            End Sub)
    End Sub

    <Fact>
    Public Sub Arreter_met_fin_aux_passages()
        SurUnFil(
            Sub()
                ' Only the first three rows, so a fourth appended later shows whether anything is
                ' still read.
                Dim fenetre As formexe = Demarre("essai_arret", DeuxJours().Take(3))
                fenetre.DémarrerToolStripMenuItem.PerformClick()
                Assert.False(fenetre.DémarrerToolStripMenuItem.Enabled)
                fenetre.ArrêterToolStripMenuItem.PerformClick()
                Assert.False(DB.WeatherDatabase.running)
                Assert.True(fenetre.DémarrerToolStripMenuItem.Enabled)
                Assert.True(fenetre.QuitteToolStripMenuItem.Enabled)
                Assert.False(fenetre.ArrêterToolStripMenuItem.Enabled)

                ' Le passage suivant de Timer2 ne lit plus rien
                Ajoute(Fichier(), DeuxJours().Skip(3).Take(1))
                ' At 100 ms Timer2 would tick several times within the 1 s wait if still running;
                ' it must be disabled and the count stay 3.
                fenetre.Timer2.Interval = 100
                Attend(1000)
                Assert.False(fenetre.Timer2.Enabled)
                Assert.Equal(3, Nombre("select count(*) from essai_arret"))
            End Sub)
    End Sub

    ''' <summary>
    ''' Samples pixel (4, 4) of the LED image: green above red reads as the green LED.
    ''' </summary>
    Private Shared Function Vert(fenetre As formexe) As Boolean
        Dim pixel As Color = CType(fenetre.StatusLed.Image, Bitmap).GetPixel(4, 4)
        Return pixel.G > pixel.R
    End Function

    <Fact>
    Public Sub Voyant_de_la_base_pendant_le_chargement()
        SurUnFil(
            Sub()
                Dim fenetre As formexe = Demarre("essai_voyant", DeuxJours().Take(2))
                fenetre.DémarrerToolStripMenuItem.PerformClick()
                ' At 200 ms each 600 ms wait spans about three Timer3 ticks.
                fenetre.Timer3.Interval = 200

                ' Connexion ouverte : vert
                Attend(600)
                Assert.True(Vert(fenetre))

                ' Une connexion fermée est rouverte : vert
                DB.WeatherDatabase.DéConnexion_DB()
                Attend(600)
                Assert.Equal(ConnectionState.Open, DB.WeatherDatabase.MainConnection.State)
                Assert.True(Vert(fenetre))

                ' Elle ne peut pas l'être : rouge
                DB.WeatherDatabase.I_host = "127.0.0.1"
                DB.WeatherDatabase.I_port = "1"
                DB.WeatherDatabase.DéConnexion_DB()
                Attend(600)
                Assert.Equal(ConnectionState.Closed, DB.WeatherDatabase.MainConnection.State)
                Assert.False(Vert(fenetre))

                fenetre.ArrêterToolStripMenuItem.PerformClick()
                ' WeatherDatabase fields are Shared, so the host, port and retry changed here
                ' would otherwise carry into later tests.
                fenetre.Lit_DB()
                DB.WeatherDatabase.retry = False
            End Sub)
    End Sub

    ''' <summary>
    ''' Le compte des tests est verrouillé et ses connexions coupées, comme si la base était
    ''' arrêtée, puis déverrouillé quelques secondes plus tard.
    ''' </summary>
    <Fact>
    Public Sub Base_perdue_puis_retrouvee_sans_perdre_de_ligne()
        SurUnFil(
            Sub()
                ' Four rows are stored first; the two appended rows are read while the base is
                ' unreachable.
                Dim fenetre As formexe = Demarre("essai_perte", DeuxJours().Take(4))
                fenetre.DémarrerToolStripMenuItem.PerformClick()
                Assert.Equal(4, Nombre("select count(*) from essai_perte"))
                Ajoute(Fichier(), DeuxJours().Skip(4).Take(2))

                Using admin As New Odbc.OdbcConnection(Connexion)
                    admin.Open()
                    ' A locked account refuses new logins, so reconnection fails until the unlock.
                    Dim commande As New Odbc.OdbcCommand("ALTER USER 'meteo_tests'@'localhost' ACCOUNT LOCK", admin)
                    commande.ExecuteNonQuery()
                    ' Every other session of the test account, excluding this admin one, so the
                    ' program's open connections are killed too.
                    commande.CommandText = "select id from information_schema.processlist where user = 'meteo_tests' and id <> connection_id()"
                    Dim connexions As New List(Of Long)
                    Using r As Odbc.OdbcDataReader = commande.ExecuteReader()
                        While r.Read()
                            connexions.Add(r.GetInt64(0))
                        End While
                    End Using
                    For Each id As Long In connexions
                        commande.CommandText = "KILL " & id
                        commande.ExecuteNonQuery()
                    Next
                    ' The unlock runs on a pool thread after 7 s and reuses commande; Wait comes
                    ' before End Using so the admin connection is still open for it.
                    Dim deverrouille = Task.Delay(7000).ContinueWith(
                        Sub(t)
                            commande.CommandText = "ALTER USER 'meteo_tests'@'localhost' ACCOUNT UNLOCK"
                            commande.ExecuteNonQuery()
                        End Sub)

                    ' This read happens with the account locked and its sessions killed; the two
                    ' rows must not be lost.
                    XNETDll.Lit_Fichier()
                    deverrouille.Wait()
                End Using
                ' The rows may be stored after Lit_Fichier returns, so the count is polled once a
                ' second for up to 30 s.
                Dim fin As Date = Now.AddSeconds(30)
                Do While Nombre("select count(*) from essai_perte") < 6 And Now < fin
                    Attend(1000)
                Loop
                fenetre.ArrêterToolStripMenuItem.PerformClick()

                Assert.Equal(6, Nombre("select count(*) from essai_perte"))
                ' mon_fichierLOG is the instance's log path from Commun, where both the loss and
                ' the recovery must be recorded.
                Dim journal As String = File.ReadAllText(mon_fichierLOG)
                Assert.Contains("Perte d'accès DB", journal)
                Assert.Contains("Accès DB OK", journal)
            End Sub)
    End Sub

End Class
