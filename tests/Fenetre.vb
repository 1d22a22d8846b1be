Imports System.IO
Imports XNET2SQL1

''' <summary>
''' La fenêtre principale : démarrage, fichier, automatique, réglages, Quitte, zone de
''' notification, journaux, A propos et instances.
''' </summary>
Public Class Fenetre

    ''' <summary>
    ''' Every history row in these tests is built as a number of hours after this midnight, so all
    ''' the rows of one test fall on the same day.
    ''' </summary>
    Private Shared ReadOnly Jour1 As Date = #6/20/2024#

    <Fact>
    Public Sub Demarrage_lit_les_reglages_de_l_instance()
        ' Demarre writes the default INI: "0" on its third line, then 35, 18, 22, False, False.
        ' Each assertion reads one of those values back through the form, and the first-instance
        ' title follows from Demarre setting I_Instance1 to True.
        SurUnFil(
            Sub()
                Dim fenetre As formexe = Demarre("essai_demarrage", {Ligne(Jour1.AddHours(4), 8, 70, 0, 1)})
                Assert.True(fenetre.Visible)
                Assert.Equal("Xnet2SQL 1ère instance", fenetre.TextBox1.Text)
                Assert.True(fenetre.NotifyIcon2.Visible)
                Assert.Equal("essai_demarrage", DB.WeatherDatabase.I_table)
                Assert.Equal(Fichier(), fenetre.NomFich.Text)
                ' The date label uses the same "yyyy MM dd HH:mm" pattern as the file's last write
                ' time, so minutes count and seconds do not.
                Assert.Equal(Format(File.GetLastWriteTime(Fichier()), "yyyy MM dd HH:mm"), fenetre.DateFich.Text)
                Assert.Equal("35", fenetre.Altitude.Text)
                Assert.Equal(18D, fenetre.Heating.Value)
                Assert.Equal(22D, fenetre.Cooling.Value)
                Assert.False(fenetre.WL.Checked)
                Assert.Equal(CheckState.Unchecked, fenetre.AutomatiqueToolStripMenuItem.CheckState)
            End Sub)
    End Sub

    ''' <summary>
    ''' Les deux boîtes de choix sont modales : le test reprend après elles, au fichier choisi.
    ''' </summary>
    <Fact>
    Public Sub Fichier_choisi_enregistre_dans_l_ini_et_sa_date()
        SurUnFil(
            Sub()
                Dim fenetre As formexe = Demarre("essai_choix", {})
                Dim choisi As String = Path.Combine(Dossier, "choisi.csv")
                File.WriteAllText(choisi, "")
                ' A fixed write time gives a known value that D_F must report once History_exists
                ' has looked at the file.
                File.SetLastWriteTime(choisi, #3/4/2024 5:06:00 AM#)
                fenetre.NomFich.Text = choisi
                DB.WeatherDatabase.I_fichier = choisi
                SauveIni(fenetre)
                ' Index 1 of the INI holds the history path, the same slot Demarre fills with the
                ' CSV.
                Assert.Equal(choisi, File.ReadAllLines(METEO_INI)(1))
                Assert.True(XNETDll.History_exists(choisi))
                Assert.Equal("2024 03 04 05:06", Format(XNETDll.D_F, "yyyy MM dd HH:mm"))
            End Sub)
    End Sub

    <Fact>
    Public Sub Automatique_demarre_reduit_et_charge()
        SurUnFil(
            Sub()
                Dim csv As String = Path.Combine(Dossier, "essai_auto.csv")
                ' This INI differs from Demarre's default only in its third line. There "1" turns
                ' automatic mode on, so the form starts minimized and loads both rows at once.
                Dim fenetre As formexe = Demarre("essai_auto", {Ligne(Jour1.AddHours(4), 8, 70, 0, 1), Ligne(Jour1.AddHours(7), 9, 70, 0, 1)},
                                                 {I_VERSION, csv, "1", "35", "18", "22", "False", "False"})
                Assert.Equal(CheckState.Checked, fenetre.AutomatiqueToolStripMenuItem.CheckState)
                Assert.Equal(FormWindowState.Minimized, fenetre.WindowState)
                Assert.True(DB.WeatherDatabase.running)
                Assert.Equal(2, CInt(Valeur("select count(*) from essai_auto")))
                ' Ends the run that automatic mode started, before the test thread finishes.
                fenetre.ArrêterToolStripMenuItem.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub Reglages_gardes_dans_l_ini_et_repris_au_demarrage()
        ' Declared outside both threads so the INI saved in the first run can be passed to the
        ' second start.
        Dim ini As String() = Nothing
        SurUnFil(
            Sub()
                Dim fenetre As formexe = Demarre("essai_reglages", {})
                fenetre.Altitude.Text = "120"
                ' Ticking WL sets both thresholds to F2C(65) and disables their boxes. It also
                ' updates the trigger values on the database side, as the asserts that follow
                ' check.
                fenetre.WL.Checked = True
                Assert.Equal(CDec(DB.WeatherDatabase.F2C(65)), fenetre.Heating.Value)
                Assert.Equal(CDec(DB.WeatherDatabase.F2C(65)), fenetre.Cooling.Value)
                Assert.False(fenetre.Heating.Enabled)
                Assert.Equal(DB.WeatherDatabase.F2C(65), DB.WeatherDatabase.TriggerHeat)
                SauveIni(fenetre)
                ini = File.ReadAllLines(METEO_INI)
            End Sub)
        ' Eight lines is the layout of Demarre's default INI, so the saved lines can replace it as
        ' they are.
        Assert.Equal(8, ini.Length)
        SurUnFil(
            Sub()
                Dim fenetre As formexe = Demarre("essai_reglages", {}, ini)
                Assert.Equal("120", fenetre.Altitude.Text)
                Assert.True(fenetre.WL.Checked)
                Assert.False(fenetre.Cooling.Enabled)
                Assert.Equal(CDec(DB.WeatherDatabase.F2C(65)), fenetre.Heating.Value)
                Assert.Equal(DB.WeatherDatabase.F2C(65), DB.WeatherDatabase.TriggerCool)

                ' Une altitude qui n'est pas un nombre est refusée, et l'INI garde la précédente
                fenetre.Altitude.Text = "120 m"
                ' Démarrer checks the altitude before loading. A value with a unit is not a
                ' number, so a message box comes up instead of a run.
                Assert.Equal("Altitude non renseignée", TexteDeLaBoite(Sub() fenetre.DémarrerToolStripMenuItem.PerformClick()))
                SauveIni(fenetre)
                ' Index 3 holds the altitude. sauve_ini writes it with a space on each side, so
                ' the raw line is compared.
                Assert.Equal(" 120 ", File.ReadAllLines(METEO_INI)(3))
            End Sub)
    End Sub

    ''' <summary>
    ''' End met fin au processus : le programme tourne ici dans un processus à lui, dans son
    ''' propre dossier, et Quitte est cliqué avec xdotool. Rend le processus lancé.
    ''' </summary>
    Private Shared Function LanceEtQuitte(programme As String) As Process
        ' Copies the test output's libraries and every file whose name starts with XNET2SQL1.exe
        ' into the program's folder, overwriting earlier copies. The launched process then runs
        ' beside the INI files this test writes.
        Dim source As String = AppDomain.CurrentDomain.BaseDirectory
        For Each f As String In Directory.GetFiles(source, "*.dll").Concat(Directory.GetFiles(source, "XNET2SQL1.exe*"))
            File.Copy(f, Path.Combine(programme, Path.GetFileName(f)), True)
        Next
        ' Database settings for the launched copy, in the fifteen-line layout Demarre uses for
        ' DB1, pointing at table essai_quitte.
        File.WriteAllLines(Path.Combine(programme, "XNET2SQL1_DB1.ini"), {I_VERSION, "localhost", "3306", "MariaDB Unicode", "meteo_tests", "meteo_tests",
                                                                        "meteo_tests", "essai_quitte", "1", "1", "0", "35", "48,85", "2,35", "True"})

        ' UseShellExecute False lets mono be started directly, with the program's folder as its
        ' working directory.
        Dim processus As Process = Process.Start(New ProcessStartInfo("mono", "XNET2SQL1.exe") With {
            .WorkingDirectory = programme, .UseShellExecute = False})
        Dim id As String = ""
        Dim fin As Date = Now.AddSeconds(30)
        ' Polls every 500 ms, for up to 30 s, for a visible window titled exactly Xnet2SQL. Empty
        ' output trims to "", so the loop keeps waiting. When several windows match, the last id
        ' printed is taken.
        Do While id = "" And Now < fin
            Threading.Thread.Sleep(500)
            id = Xdotool("search --onlyvisible --name ^Xnet2SQL$").Trim().Split(ChrW(10)).Last()
        Loop
        Assert.NotEqual("", id)
        Threading.Thread.Sleep(2000)
        ' Coordinates are relative to the window. Two small moves with pauses produce pointer
        ' motion over the spot before click 1 presses the left button there.
        Xdotool("mousemove --window " & id & " 38 12")
        Threading.Thread.Sleep(300)
        Xdotool("mousemove --window " & id & " 40 12")
        Threading.Thread.Sleep(300)
        Xdotool("click 1")
        Return processus
    End Function

    <Fact>
    Public Sub Quitte_enregistre_l_ini_et_termine()
        Dim programme As String = Path.Combine(Dossier, "programme")
        Directory.CreateDirectory(programme)
        Dim ini As String = Path.Combine(programme, "XNET2SQL1.ini")
        Dim csv As String = Path.Combine(programme, "histo.csv")
        File.WriteAllText(csv, "")
        File.WriteAllLines(ini, {I_VERSION, csv, "0", "35", "18", "22", "False", "False"})
        ' Backdating the INI lets the later write-time check prove that Quitte rewrote it.
        File.SetLastWriteTime(ini, #1/1/2020#)

        Dim processus As Process = LanceEtQuitte(programme)
        Try
            ' WaitForExit returns False after 20 s, which fails the test. Finally then kills the
            ' process so no copy outlives the test.
            Assert.True(processus.WaitForExit(20000))
        Finally
            If Not processus.HasExited Then processus.Kill()
        End Try
        Dim lignes As String() = File.ReadAllLines(ini)
        Assert.True(File.GetLastWriteTime(ini) > #1/1/2020#)
        Assert.Equal(8, lignes.Length)
        ' The last line, written False above, must read True after Quitte.
        Assert.Equal("True", lignes(7).Trim())
    End Sub

    ''' <summary>
    ''' Un dossier à la place de l'INI : il ne peut pas être écrit. Le message vient une fois, puis
    ''' le programme se termine.
    ''' </summary>
    <Fact>
    Public Sub Quitte_sans_pouvoir_ecrire_l_ini_previent_puis_termine()
        Dim programme As String = Path.Combine(Dossier, "programme_ini")
        ' A directory at the INI's path makes every write to that file fail.
        Directory.CreateDirectory(Path.Combine(programme, "XNET2SQL1.ini"))

        Dim processus As Process = LanceEtQuitte(programme)
        Try
            Dim boite As String = ""
            Dim fin As Date = Now.AddSeconds(10)
            ' Polls every 500 ms, for up to 10 s, for the box titled Erreur.
            Do While boite = "" And Now < fin
                Threading.Thread.Sleep(500)
                boite = Xdotool("search --onlyvisible --name ^Erreur$").Trim()
            Loop
            Assert.NotEqual("", boite)
            ' Return dismisses the last matching box. Only after that is the process expected to
            ' exit, within 10 s.
            Xdotool("key --window " & boite.Split(ChrW(10)).Last() & " Return")
            Assert.True(processus.WaitForExit(10000))
        Finally
            If Not processus.HasExited Then processus.Kill()
        End Try
    End Sub

    Private Shared Function Xdotool(arguments As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo("xdotool", arguments) With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        ' Reading all output before WaitForExit keeps a full pipe from blocking xdotool. A search
        ' that finds nothing yields an empty string.
        Dim sortie As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return sortie
    End Function

    <Fact>
    Public Sub Cacher_puis_Montrer_depuis_la_zone_de_notification()
        SurUnFil(
            Sub()
                Dim fenetre As formexe = Demarre("essai_cacher", {})
                fenetre.CacherToolStripMenuItem.PerformClick()
                Assert.False(fenetre.Visible)
                Assert.True(fenetre.NotifyIcon2.Visible)
                fenetre.menuItem2.PerformClick()
                Assert.True(fenetre.Visible)
                Assert.False(fenetre.NotifyIcon2.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub Journal_visualise_puis_efface()
        SurUnFil(
            Sub()
                Dim fenetre As formexe = Demarre("essai_journal", {})
                ' Writes a line so the log file exists before Visualise opens it.
                fenetre.log("ligne du journal")
                ' un notepad.exe du test, devant sur le PATH, note ce qu'on lui donne
                Dim outils As String = Path.Combine(Dossier, "outils")
                Directory.CreateDirectory(outils)
                Dim note As String = Path.Combine(outils, "ouvert.txt")
                ' Removing a note left by an earlier run makes the wait loop react only to this
                ' run.
                File.Delete(note)
                ' The fake notepad.exe is a shell script that writes its first argument, the path
                ' it was given, into the note.
                File.WriteAllText(Path.Combine(outils, "notepad.exe"), "#!/bin/sh" & vbLf & "echo ""$1"" > " & note & vbLf)
                Process.Start("chmod", "+x " & Path.Combine(outils, "notepad.exe")).WaitForExit()
                Dim chemin As String = Environment.GetEnvironmentVariable("PATH")
                ' Putting the tools folder first on PATH makes the program find the script before
                ' any other notepad.exe.
                Environment.SetEnvironmentVariable("PATH", outils & ":" & chemin)
                Try
                    fenetre.VisualiseToolStripMenuItem.PerformClick()
                    Dim fin As Date = Now.AddSeconds(10)
                    ' Waits up to 10 s, pumping messages through Attend, for the script to create
                    ' the note.
                    Do While Not File.Exists(note) And Now < fin
                        Attend(100)
                    Loop
                Finally
                    ' PATH is restored in Finally so later tests never find the fake notepad.
                    Environment.SetEnvironmentVariable("PATH", chemin)
                End Try
                ' The shell creates the note before echo writes to it, so a short pause lets the
                ' write finish before the file is read.
                Attend(300)
                Assert.Equal(mon_fichierLOG, File.ReadAllText(note).Trim())

                fenetre.EffaceToolStripMenuItem.PerformClick()
                Assert.False(File.Exists(mon_fichierLOG))
            End Sub)
    End Sub

    <Fact>
    Public Sub A_propos_donne_application_version_chemin_societe_produit()
        SurUnFil(
            Sub()
                Dim fenetre As formexe = Demarre("essai_apropos", {})
                Dim texte As String = TexteDeLaBoite(Sub() fenetre.AProposToolStripMenuItem.PerformClick())
                Dim assemblage = GetType(formexe).Assembly.GetName()
                Assert.Contains("Application: XNET2SQL1", texte)
                Assert.Contains("Version: " & assemblage.Version.ToString(), texte)
                Assert.Contains("Path: " & Application.StartupPath, texte)
                ' Only the Company and Product labels are checked, since their values come from
                ' the assembly and the test does not set them.
                Assert.Contains("Company: ", texte)
                Assert.Contains("Product: ", texte)
            End Sub)
    End Sub

    <Fact>
    Public Sub Chaque_instance_a_ses_fichiers()
        SurUnFil(
            Sub()
                Dim fenetre As formexe = Demarre("essai_instance", {})
                ' The DB2 file names a different table, so I_table shows which settings file is in
                ' force.
                File.WriteAllLines(METEO_DB2, {I_VERSION, "localhost", "3306", "MariaDB Unicode", "meteo_tests", "meteo_tests",
                                               "meteo_tests", "essai_instance2", "1", "1", "0", "35", "48,85", "2,35", "False"})
                ' Ticking Instance2 switches the DB settings, log and copy paths to the second set
                ' and reads the table from DB2.
                fenetre.Instance1.Checked = True
                fenetre.Instance2.Checked = True
                Assert.False(I_Instance1)
                Assert.Equal(METEO_DB2, mon_fichierDB)
                Assert.Equal(METEO_LOG2, mon_fichierLOG)
                Assert.Equal(METEO_LOG2, DB.WeatherDatabase.METEO_LOG)
                Assert.Equal(METEO_COPY2, mon_fichierCOPY)
                Assert.Equal("essai_instance2", DB.WeatherDatabase.I_table)

                ' Ticking Instance1 again brings back the first instance's copy path and table.
                fenetre.Instance1.Checked = True
                Assert.Equal(METEO_COPY1, mon_fichierCOPY)
                Assert.Equal("essai_instance", DB.WeatherDatabase.I_table)
            End Sub)
    End Sub

End Class
