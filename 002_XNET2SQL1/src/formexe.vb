' Main window of a loader that pulls weather records out of a data file through XNETDll and feeds
' them to DB.WeatherDatabase, with a tray icon and menus to start, stop and configure it.
' formexe_Load builds the tray menu and starts the one-shot TX timer, whose tick runs Lit_DB and
' then Lit_Ini. Lit_Ini may call Charge at once when the automatic flag is set. Charge sets
' running to True, calls XNETDll.Lit_Fichier once and starts Timer2, which keeps calling it until
' running goes False. Attente_DB and finTime share the flags attenteEnCours and connexionOK to
' wait out a lost connection, and sauve_ini writes the INI lines in the order Lit_Ini reads them.
Option Strict Off
Option Explicit On
Imports System.Timers 'pour attendre la BD
Friend Class formexe
	Inherits System.Windows.Forms.Form
	
	Public Ini_Off As Boolean
	Public MODIFx As Boolean
	Public dbOK As Boolean
    ''' <summary>
    ''' WL checkbox state as stored in the seventh INI line; Lit_Ini copies it to WL.Checked and
    ''' sauve_ini copies it back.
    ''' </summary>
    Dim I_WL As Boolean


    Public selectedfile As String       ' nom du fichier
    Public Chaine As String
    Public chaine1 As String
    Public lastTimestamp As String

    Public PRel, PAbs, Vent, TempO, TempI As String
    Public Pluja, PlujaR, heati, chilly, prosee, es As String
    Public qry, tabl As String
    Public Dirv As UInteger
    Public lastTimestampUnix As UInteger
    Public VentI As Integer
    Public NombreLignesTraitees As Integer
    Public I_Repinit As String
    Public numOfRows As Single
    Public icone As System.Drawing.Icon

    Const I_station As String = "Xnet"

    Public Shared LigneNr As Integer
    ''' <summary>
    ''' Created anew by each Attente_DB call, with finTime attached as its Elapsed handler.
    ''' </summary>
    Public DBwait As Timers.Timer
    ''' <summary>
    ''' Shared mirror of the LogEF checkbox, kept by LogEF_CheckedChanged.
    ''' </summary>
    Public Shared LogDet As Boolean
    ''' <summary>
    ''' Set True by Attente_DB just before DBwait starts, and cleared by finTime; the wait loop
    ''' spins while it is True.
    ''' </summary>
    Shared attenteEnCours As Boolean
    ''' <summary>
    ''' Result of the last reconnect attempt made in finTime, read by Attente_DB once attenteEnCours
    ''' is False.
    ''' </summary>
    Shared connexionOK As Boolean
    Dim l As Boolean
    ' init des données du fichier
    Public Pluie_Tot As Single
    Public F_S As System.IO.FileStream
    Public maxTS As ULong
    Public binreader As System.IO.BinaryReader

    ''' <summary>
    ''' Tray menu built in formexe_Load, holding menuItem1 (exit) and menuItem2 (show).
    ''' </summary>
    Private contextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents menuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem3 As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' Reads the INI line by line into DB.WeatherDatabase and the form, then fills the controls and
    ''' either starts loading or leaves the window open.
    ''' </summary>
    Private Sub Lit_Ini()
        Dim Line As Object
        Dim MyError As System.Exception
        Dim myException As System.Exception

        ' If the INI cannot be opened the method returns at once, so no control is filled and
        ' Charge is not started automatically.
        Try
            FileOpen(1, METEO_INI, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        Catch myException
            Exit Sub
        End Try
        Try

            ' The first line is the version written by sauve_ini; it is read only to move past it.
            Line = LineInput(1)
            DB.WeatherDatabase.I_fichier = LineInput(1)
            ' I_auto holds a CheckState number: 0 unchecked, 1 checked, 2 indeterminate.
            I_auto = CShort(LineInput(1))
            DB.WeatherDatabase.Altitude = CSng(LineInput(1))
            DB.WeatherDatabase.TriggerHeat = CSng(LineInput(1))
            DB.WeatherDatabase.TriggerCool = CSng(LineInput(1))
            I_WL = CBool(LineInput(1))
            DB.WeatherDatabase.I_Out = CBool(LineInput(1))
            ' Changing the check state here runs WL_CheckedChanged; when checked, WLLoad replaces
            ' both triggers just read with F2C(65) before the lines below copy them to the
            ' controls.
            WL.Checked = I_WL
            FileClose(1)

        Catch MyError
            FileClose(1)
        End Try
        Altitude.Text = CStr(DB.WeatherDatabase.Altitude)
        ' If setting Heating throws, Cooling is skipped too; the empty Catch leaves both controls
        ' as they were.
        Try
            Me.Heating.Value = DB.WeatherDatabase.TriggerHeat
            Me.Cooling.Value = DB.WeatherDatabase.TriggerCool
        Catch MyError
        End Try
        ' The program starts stopped: running is False and the Start, Setup and Quit items are
        ' enabled.
        DB.WeatherDatabase.running = IsRunning(False)
        ' mon_fichierLOG is chosen by Lit_DB, which TX_Tick runs before this method.
        DB.WeatherDatabase.METEO_LOG = mon_fichierLOG
        AutomatiqueToolStripMenuItem.CheckState = CType(I_auto, CheckState)


        XNETDll.NomFich = DB.WeatherDatabase.I_fichier
        NomFich.Text = DB.WeatherDatabase.I_fichier            ' nom du fichier par défaut
        ' D_F is read just below, so Date_fichier must run first for the label to match the chosen
        ' file.
        XNETDll.Date_fichier(DB.WeatherDatabase.I_fichier)              ' cherche la date du fichier        
        DateFich.Text = Format(XNETDll.D_F, "yyyy MM dd HH:mm")


        ' Minimizing makes Formexe_Resize hide the form, so an automatic start runs from the tray.
        If I_auto = CheckState.Checked Then     ' lancement automatique
            NotifyIcon2.Visible = True
            Me.WindowState = FormWindowState.Minimized
            Charge()
        Else
            Me.WindowState = FormWindowState.Normal
            NotifyIcon2.Visible = True

        End If
    End Sub

    ''' <summary>
    ''' Returns its argument so callers set DB.WeatherDatabase.running and the menu state in one statement. While
    ''' running, Setup and Quitte are disabled so settings cannot change mid-load.
    ''' </summary>
    Private Function IsRunning(ByVal xrunning As Boolean) As Boolean

        If xrunning = True Then
            Setup.Enabled = False
            DémarrerToolStripMenuItem.Enabled = False
            QuitteToolStripMenuItem.Enabled = False
            ArrêterToolStripMenuItem.Enabled = True

        Else
            Setup.Enabled = True
            DémarrerToolStripMenuItem.Enabled = True
            QuitteToolStripMenuItem.Enabled = True
            ArrêterToolStripMenuItem.Enabled = False

        End If
        Return xrunning
    End Function
    Private Sub Montre_Menu()
        Setup.Enabled = True
        DémarrerToolStripMenuItem.Visible = True
        QuitteToolStripMenuItem.Visible = True
        ArrêterToolStripMenuItem.Visible = False
    End Sub
    Private Sub Cache_Menu()
        DémarrerToolStripMenuItem.Visible = False
        QuitteToolStripMenuItem.Visible = False
        ArrêterToolStripMenuItem.Visible = True
    End Sub

    ''' <summary>
    ''' Starts a load: checks the altitude, resets rain and hit tracking, reads once from the file
    ''' and then leaves Timer2 to keep reading.
    ''' </summary>
    Private Sub Charge()

        Dim retour As MsgBoxResult

        ' An empty or non-numeric altitude is refused.
        If Not IsNumeric(Altitude.Text) Then
            retour = MsgBox("Altitude non renseignée", vbCritical, "Erreur")
        Else
            DB.WeatherDatabase.Altitude = CSng(Altitude.Text)

            XNETDll.NomFich = DB.WeatherDatabase.I_fichier
            ' Gestion accumulation Pluie
            DB.WeatherDatabase.PluieTot = True   'Calcul du cumul pluie dans CalcLast100 au redémarage

            ' Timer2_Tick and Attente_DB both test running, so it must be True before the timer
            ' starts.
            DB.WeatherDatabase.running = IsRunning(True)
            DB.WeatherDatabase.Reprise_Charge = True ' permet la mise à jour du cumul
            ' RAZ Détection des palpitations
            ReDim DB.WeatherDatabase.myhits(15)
            ' The first read happens here, before Timer2 has ticked even once.
            XNETDll.Lit_Fichier()

            Timer2.Start()        '  Lancement du timer de chargement
            ' XNETDll and DB.WeatherDatabase end up with the same LastDBTstamp, copied from
            ' TstampInit after getTS1.
            DB.WeatherDatabase.getTS1()

            DB.WeatherDatabase.LastDBTstamp = DB.WeatherDatabase.TstampInit
            XNETDll.LastDBTstamp = DB.WeatherDatabase.LastDBTstamp
            total_pluie = DB.WeatherDatabase.pluie_tot()
        End If

    End Sub

    ''' <summary>
    ''' Leaves the loaded state: GroupVWS is enabled and running becomes False, so the next Timer2
    ''' tick does not restart the timer.
    ''' </summary>
    Private Sub Arret_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        GroupVWS.Enabled = True
        DB.WeatherDatabase.running = IsRunning(False)
    End Sub


    Private Sub AutomatiqueToolStripMenuItem_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        I_auto = CShort(AutomatiqueToolStripMenuItem.CheckState)
        If I_auto = CheckState.Checked And DB.WeatherDatabase.running = False Then Charge()
    End Sub

    ''' <summary>
    ''' Writes in the order Lit_Ini reads: version, data file, auto flag, altitude, heat trigger,
    ''' cool trigger, WL flag, I_Out.
    ''' </summary>
    Private Sub sauve_ini()

        Dim myException As System.Exception
        Dim retour As MsgBoxResult

        ' A non-numeric altitude keeps the previous value in DB.WeatherDatabase.Altitude.
        If IsNumeric(Altitude.Text) Then DB.WeatherDatabase.Altitude = CSng(Altitude.Text)
        I_auto = CShort(AutomatiqueToolStripMenuItem.CheckState)
        I_WL = WL.Checked
        Try
            ' If the INI cannot be created, the user sees an error and the process ends without
            ' writing anything.
            FileOpen(1, METEO_INI, OpenMode.Output)
        Catch myException
            FileClose(1)
            retour = MsgBox("Enregistrement INI", vbCritical, "Erreur")
            Application.Exit()
            End
        End Try

        ' Lit_Ini reads this version line and ignores it.
        PrintLine(1, I_VERSION)
        PrintLine(1, DB.WeatherDatabase.I_fichier)
        ' I_auto is written as its CheckState number and read back with CShort.
        PrintLine(1, I_auto)
        PrintLine(1, DB.WeatherDatabase.Altitude)
        PrintLine(1, DB.WeatherDatabase.TriggerHeat)
        PrintLine(1, DB.WeatherDatabase.TriggerCool)
        PrintLine(1, I_WL)
        PrintLine(1, DB.WeatherDatabase.I_Out)

        FileClose(1)

    End Sub

    Private Sub Quitte_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        quitte_prog()
    End Sub

    ''' <summary>
    ''' Chooses the instance's file set, then loads connection and site settings from its DB file,
    ''' or asks for them when Test_fichier says it is absent.
    ''' </summary>
    Public Sub Lit_DB()
        '================================================================
        ' Accés aux I_instances pour les différents lieux
        ' Base de données
        '================================================================
        Dim Line As String
        Dim MyError As System.Exception
        Dim myException As System.Exception
        Dim retour As MsgBoxResult

        ' The two instances each keep their own DB settings, log and copy file.
        If I_Instance1 Then
            mon_fichierDB = METEO_DB1
            mon_fichierLOG = METEO_LOG1
            mon_fichierCOPY = METEO_COPY1
        Else
            mon_fichierDB = METEO_DB2
            mon_fichierLOG = METEO_LOG2
            mon_fichierCOPY = METEO_COPY2
        End If

        If Test_fichier(mon_fichierDB) Then
            Try
                FileOpen(1, mon_fichierDB, OpenMode.Input)
            Catch myException
                Exit Sub
            End Try

            Try
                ' The first line is read only to move past it.
                Line = LineInput(1)
                I_host = LineInput(1)
                I_port = LineInput(1)
                I_drv = LineInput(1)
                I_user = LineInput(1)
                I_pw = LineInput(1)
                I_db = LineInput(1)
                I_table = LineInput(1)
                I_CoeffPluie = CSng(LineInput(1))
                I_CoeffVit = CSng(LineInput(1))
                I_CoeffDir = CInt(LineInput(1))
                I_Altitude = CSng(LineInput(1))
                I_Latitude = CSng(LineInput(1))
                I_Longitude = CSng(LineInput(1))
                ' The last line overwrites I_Instance1, the flag that picked the file above, so
                ' later calls follow what the file says.
                I_Instance1 = CBool(LineInput(1))
            Catch MyError
            End Try
            FileClose(1)

            ' Coefficients and the instance flag stay in module variables; the connection fields,
            ' altitude, latitude and longitude are copied to DB.WeatherDatabase.
            DB.WeatherDatabase.I_host = I_host
            DB.WeatherDatabase.I_port = I_port
            DB.WeatherDatabase.I_user = I_user
            DB.WeatherDatabase.I_drv = I_drv
            DB.WeatherDatabase.I_pw = I_pw
            DB.WeatherDatabase.I_db = I_db
            DB.WeatherDatabase.I_table = I_table
            DB.WeatherDatabase.I_Altitude = I_Altitude
            DB.WeatherDatabase.I_Latitude = I_Latitude
            DB.WeatherDatabase.I_Longitude = I_Longitude
            Application.DoEvents()
        Else
            ' With no DB file the first instance is assumed and ParamDB opens modally for the user
            ' to enter the settings.
            I_Instance1 = True
            retour = MsgBox("Vous devez paramétrer l'accès à votre base de données" & Chr(13), MsgBoxStyle.OkOnly, "Paramètres accès DB")
            ParamDB.ShowDialog()
        End If


    End Sub

    Private Sub formexe_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' ***  init au lancement  ***

        DB.WeatherDatabase.I_Out = False
        Dim secDansTZ As Short

        Dim myTimeZone As FuseauHoraire.TIME_ZONE_INFORMATION
        myTimeZone = New FuseauHoraire.TIME_ZONE_INFORMATION
        FuseauHoraire.GetTimeZoneInformation(myTimeZone)
        ' Bias is in minutes with UTC = local + Bias, so negating it and dividing by 60 gives
        ' hours; a Bias of -330 gives 5.5, which CShort rounds to 6.
        secDansTZ = CShort((myTimeZone.Bias * -1) / 60)

        ' Récup TS dernier enregistrement
        DB.WeatherDatabase.getTS1()

        ' TX_Tick runs Lit_DB again later, just before Lit_Ini.
        Lit_DB()

        drv = "{MySQL ODBC 3.51 Driver}"
        LigneNr = 1
        contextMenu1 = New ContextMenu
        Me.menuItem1 = New MenuItem
        Me.menuItem2 = New MenuItem

        Me.menuItem1.Index = 0
        Me.menuItem1.Text = "E&xit"

        Me.menuItem2.Index = 1
        Me.menuItem2.Text = "&Montrer"

        ' Exit sits at index 0 and Montrer at index 1, matching the Index values set above.
        contextMenu1.MenuItems.AddRange(New MenuItem() {Me.menuItem1})
        contextMenu1.MenuItems.AddRange(New MenuItem() {Me.menuItem2})


        NotifyIcon2.Icon = My.Resources.Xnet
        NotifyIcon2.ContextMenu = contextMenu1

        NotifyIcon2.Visible = True
        NotifyIcon2.Text = "Chargement Table Météo"

        If I_Instance1 = True Then
            TextBox1.Text = "Xnet2SQL 1ère instance"
        Else
            TextBox1.Text = "Xnet2SQL  Seconde instance"
        End If
        Application.DoEvents()


        ' TX defers Lit_DB and Lit_Ini until after Load returns and Show has run, so an automatic
        ' start minimizes a form that is already shown.
        TX.Start()
        Me.Show()
    End Sub

    Public Sub quitte_prog()
        ' Any exception skips the remaining steps, sauve_ini included, but the program still
        ' exits.
        Try
            ' I_Out is set before the disconnects.
            DB.WeatherDatabase.I_Out = True
            Shell_NotifyIcon(2, IconeT)
            DB.WeatherDatabase.DéConnexion_DB1() ' BD de comparaison des enregistrements pour éviter la double saisie
            DB.WeatherDatabase.DéConnexion_DB()
            sauve_ini()
        Catch myException As System.Exception
        End Try

        Application.Exit()
        End
    End Sub

    ''' <summary>
    ''' End stops the process at once, so closing the window runs none of quitte_prog: no disconnect
    ''' and no INI save.
    ''' </summary>
    Private Sub formexe_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        End
    End Sub

    ''' <summary>
    ''' Appends one line to the instance's log, opening and closing the file on each call.
    ''' </summary>
    Public Sub log(ByVal Ligne As String)
        ' log d'activité
        Dim myException As System.Exception
        Try
            ' File number 2 keeps the log from clashing with number 1, used while reading and
            ' writing the INI and DB files; if the open fails, the line is dropped silently.
            FileOpen(2, mon_fichierLOG, OpenMode.Append)
        Catch myException
            Exit Sub
        End Try
        PrintLine(2, Ligne)
        FileClose(2)

    End Sub
    Private Sub NotifyIcon2_DoubleClick(ByVal Sender As Object, ByVal e As System.EventArgs) Handles NotifyIcon2.DoubleClick

        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        End If
        Me.Activate()
        NotifyIcon2.Visible = False
        Me.Show()

    End Sub
    ''' <summary>
    ''' Keeps the form and tray icon exclusive: minimized hides the form and shows the icon, normal
    ''' does the reverse.
    ''' </summary>
    Private Sub Formexe_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        Select Case Me.WindowState

            Case FormWindowState.Minimized
                Me.Hide()
                NotifyIcon2.Visible = True

            Case FormWindowState.Normal
                Me.Show()
                NotifyIcon2.Visible = False
        End Select


    End Sub
    Private Sub MenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuItem1.Click
        quitte_prog()
    End Sub
    Private Sub MenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuItem2.Click
        Me.Show()
        NotifyIcon2.Visible = False
        Me.WindowState = FormWindowState.Normal
        Me.Show()
    End Sub
    Private Sub MenuItem3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuItem3.Click
        Me.Hide()
        NotifyIcon2.Visible = True
    End Sub

    Private Sub SetDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ParamDB.ShowDialog()
        If I_Instance1 = True Then
            TextBox1.Text = TextBox1.Text + " 1ère instance"
        Else
            TextBox1.Text = TextBox1.Text + " Seconde instance"
        End If

    End Sub


    Private Sub showHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim style As HelpNavigator = HelpNavigator.TableOfContents
        Help.ShowHelp(Me, "http://weather-help.example/aidews2sql.htm", style)
    End Sub

    ''' <summary>
    ''' Two steps: the user picks a folder, then a CSV inside it; the choice is saved to the INI at
    ''' once.
    ''' </summary>
    Private Sub VWSSelFich_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles VWSSelFich.Click

        FolderBrowserDialog1.Description = "Choisissez votre répertoire"
        If FolderBrowserDialog1.ShowDialog(Me) = DialogResult.OK Then
            OpenFileDialog1.Title = "Chargement"
            OpenFileDialog1.InitialDirectory = FolderBrowserDialog1.SelectedPath
            OpenFileDialog1.DefaultExt = "csv"
            OpenFileDialog1.Filter = "fichiers Data (*.csv)|*.csv|Tous les fichiers (*.*)|*.*"
            OpenFileDialog1.FilterIndex = 1
            If OpenFileDialog1.ShowDialog(Me) = DialogResult.OK Then
                Me.NomFich.Text = OpenFileDialog1.FileName
                DB.WeatherDatabase.I_fichier = NomFich.Text
                sauve_ini()
                XNETDll.NomFich = DB.WeatherDatabase.I_fichier
                ' When History_exists returns False the program quits through quitte_prog, which
                ' ends the process, so the date label below is not reached.
                If XNETDll.History_exists(DB.WeatherDatabase.I_fichier) = False Then
                    quitte_prog()
                End If


                DateFich.Text = Format(XNETDll.D_F, "yyyy MM dd HH:mm")
            End If

        End If

    End Sub

    ''' <summary>
    ''' Also fires when Value is set in code, as in Lit_Ini and WLLoad, keeping DB.WeatherDatabase in step with
    ''' the controls.
    ''' </summary>
    Private Sub Cooling_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cooling.ValueChanged
        DB.WeatherDatabase.TriggerCool = CSng(Cooling.Value)
    End Sub
    ''' <summary>
    ''' Same as Cooling_ValueChanged, for the heating threshold.
    ''' </summary>
    Private Sub Heating_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Heating.ValueChanged
        DB.WeatherDatabase.TriggerHeat = CSng(Heating.Value)
    End Sub

    Private Sub DémarrerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DémarrerToolStripMenuItem.Click
        Charge()
    End Sub

    Private Sub ArrêterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArrêterToolStripMenuItem.Click
        ' Enable controls

        GroupVWS.Enabled = True
        DB.WeatherDatabase.running = IsRunning(False)
    End Sub

    Private Sub QuitteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitteToolStripMenuItem.Click
        quitte_prog()
    End Sub
    Private Sub CacherToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CacherToolStripMenuItem.Click
        NotifyIcon2.Visible = True
        Me.Hide()
    End Sub

    Private Sub BaseDeDonnéesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BaseDeDonnéesToolStripMenuItem.Click
        ParamDB.ShowDialog()

    End Sub
    Private Sub AProposToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AProposToolStripMenuItem.Click
        ' About Box
        Dim str As String = "Application: " + My.Application.Info.AssemblyName + vbCrLf
        str += "Version: " + If(My.Application.IsNetworkDeployed, My.Application.Deployment.CurrentVersion, My.Application.Info.Version).ToString() + vbCrLf
        str += "Path: " + Application.StartupPath + vbCrLf
        str += "Company: " + Application.CompanyName + vbCrLf
        str += "Product: " + Application.ProductName + vbCrLf
        MessageBox.Show(str)
    End Sub
    ''' <summary>
    ''' With the standard checked, both thresholds get DB.WeatherDatabase.F2C(65), so heating and cooling share
    ''' one base and the user can't edit them.
    ''' </summary>
    Private Sub WLLoad(ByVal F65 As Boolean)

        ' The Value assignments below already raise the ValueChanged handlers; the explicit
        ' trigger assignments repeat the same value.
        If F65 = True Then
            GroupBox3.Enabled = False
            Heating.Enabled = False
            Cooling.Enabled = False
            Cooling.Value = DB.WeatherDatabase.F2C(65)
            Heating.Value = DB.WeatherDatabase.F2C(65)
            DB.WeatherDatabase.TriggerHeat = DB.WeatherDatabase.F2C(65)
            DB.WeatherDatabase.TriggerCool = DB.WeatherDatabase.F2C(65)

        Else
            ' Unchecking only re-enables the controls; the F2C(65) values stay until the user
            ' changes them.
            GroupBox3.Enabled = True
            Heating.Enabled = True
            Cooling.Enabled = True
        End If
    End Sub

    Private Sub WL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WL.CheckedChanged
        WLLoad(WL.Checked)
    End Sub

    ' Affiche l'enregistrement  en cours dans le groupe des données au fur et à mesure du défilement
    ' du fichier Data2
    Public Sub Affiche_Data()
        ' Only the pressure goes through VN; the other labels show the record fields as they are.
        ABaro.Text = DB.WeatherDatabase.VN(XNETDll.DataRecord.sealevelpressure).ToString()
        AGust.Text = XNETDll.DataRecord.hiWindSpeed.ToString()
        AWind.Text = XNETDll.DataRecord.windSpeed.ToString()
        ADir.Text = XNETDll.DataRecord.windDirection.ToString()

        Auv.Text = XNETDll.DataRecord.UV.ToString()
        ARad.Text = XNETDll.DataRecord.solarRad.ToString()
        APlu.Text = XNETDll.DataRecord.rain.ToString()
        APluJ.Text = XNETDll.DataRecord.rain_daily.ToString()

        ATemp.Text = XNETDll.DataRecord.outsideTemp.ToString()
        AHum.Text = XNETDll.DataRecord.outsideHum.ToString()
        ' Lets the labels repaint while the load keeps the UI thread busy.
        Application.DoEvents()

    End Sub
    Public Sub MaJ_TexF(ByVal MaDate As String)
        DateFich.Text = MaDate
    End Sub
    Public Sub MaJ_textB()
        LastDBTstamp.Text = CStr(XNETDll.DataRecord.packedTime)
        LastDBRecTZ.Text = CStr(XNETDll.DataRecord.recdateTZ)

        Application.DoEvents()
    End Sub

    Private Sub VisualiseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisualiseToolStripMenuItem.Click

        Dim outilim As Integer

        ' The log path is wrapped in quotes so a path with spaces reaches notepad as one argument.
        outilim = Shell("notepad.exe """ & mon_fichierLOG & """", AppWinStyle.MaximizedFocus)
    End Sub

    Private Sub EffaceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EffaceToolStripMenuItem.Click
        ' AllDialogs shows the shell confirmation and progress dialogs, and the file goes to the
        ' recycle bin; cancelling raises OperationCanceledException.
        My.Computer.FileSystem.DeleteFile(mon_fichierLOG, _
        Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, _
        Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
    End Sub

    ''' <summary>
    ''' Stops and restarts itself on each tick while running is True, so the interval counts from
    ''' just before each read; once running is False the timer stays stopped until Charge starts it
    ''' again.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Timer2.Stop()    ' arret  
        If DB.WeatherDatabase.running = True Then
            Timer2.Start()
            XNETDll.Lit_Fichier()
        End If
    End Sub
    ''' <summary>
    ''' Waits out a lost database connection. Each pass starts the 5 s one-shot DBwait timer and
    ''' spins on DoEvents until finTime clears attenteEnCours. That is up to 300 tries, 300 × 5 s
    ''' = 25 minutes, before asking the user. Yes starts another 300 tries; No kills the process
    ''' outright, so quitte_prog never runs and the INI is not saved. Returns True both after a
    ''' reconnect and after a manual stop.
    ''' </summary>
    Public Function Attente_DB() As Boolean
        ' gestion timer
        DB.WeatherDatabase.log("Perte d'accès DB " & Now.ToString & " " & DB.WeatherDatabase.DataRecord.recdateTZ.ToString)

        ' A new timer and handler on each call; the timer is closed on every way out that returns.
        DBwait = New Timers.Timer()
        AddHandler DBwait.Elapsed, AddressOf finTime
        DB.WeatherDatabase.retry = True ' début => retente connexion DB
        DBwait.AutoReset = False
        DBwait.Interval = 5000 '(en millisecondes) 5 secondes

        Dim retour As MsgBoxResult
        Dim continu As Boolean = True

        Do While continu
            Dim i As Integer
            For i = 1 To 300
                DBwait.Enabled = True
                ' running is checked on each try, so the Stop menu, handled during DoEvents, ends
                ' the wait with a return of True.
                If DB.WeatherDatabase.running = False Then
                    DB.WeatherDatabase.retry = False
                    DBwait.Close()
                    DB.WeatherDatabase.log("Accès DB KO arrêt manuel du chargement" & Now.TimeOfDay.ToString)
                    Return True
                End If
                If DB.WeatherDatabase.running = True Then
                    attenteEnCours = True
                    DBwait.Start()
                    ' Keeps the UI responsive while finTime runs. The loop depends on finTime
                    ' setting attenteEnCours to False.
                    Do While attenteEnCours
                        Application.DoEvents()
                    Loop
                    ' connexionOK holds the result of DB.WeatherDatabase.TraitConnect from finTime. True ends
                    ' the wait.
                    If connexionOK Then
                        ' enrgt et continue
                        DB.WeatherDatabase.retry = False
                        DBwait.Close()
                        DB.WeatherDatabase.log("Accès DB OK" & Now.TimeOfDay.ToString)
                        Return True ' ressort signalement OK et on continue à charger
                    End If
                End If
            Next i
            ' Reached after 300 tries with no reconnect; Yes runs another 300.
            retour = MsgBox("Accès à la base de données KO. Attendre ?" & Chr(13), MsgBoxStyle.YesNo, "Attente accès DB")
            If retour = MsgBoxResult.Yes Then
                continu = True
            Else
                ' on sort, la retentative SQL est stoppée dans db.trait
                DBwait.Close()
                Diagnostics.Process.GetCurrentProcess().Kill()
            End If
        Loop
        DB.WeatherDatabase.retry = False

        Return True

    End Function


    Private Sub finLed(ByVal sender As Object, ByVal e As System.EventArgs)

        If l = True Then
            StatusLed.Refresh()
            StatusLed.Image = My.Resources.led_rouge

        Else
            StatusLed.Refresh()
            StatusLed.Image = My.Resources.led_rouge

        End If
        l = Not (l)


    End Sub
    ''' <summary>
    ''' Elapsed handler of a System.Timers.Timer. It runs on a thread-pool thread, not the UI
    ''' thread. attenteEnCours is cleared last, so the waiting loop only reads connexionOK after it
    ''' has been set.
    ''' </summary>
    Private Sub finTime(ByVal sender As Object, ByVal e As System.EventArgs)
        ' timer sur attente accès DB
        DBwait.Stop()
        ' TraitConnect runs on the timer's thread-pool thread, not on the UI thread.
        If DB.WeatherDatabase.TraitConnect() Then
            connexionOK = True
        Else
            connexionOK = False
        End If
        attenteEnCours = False

    End Sub


    Private Sub LogEF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogEF.CheckedChanged
        If LogEF.CheckState = CheckState.Checked Then
            LogDet = True
        Else
            LogDet = False
        End If

    End Sub

    ''' <summary>
    ''' Reconnects only when the connection is closed. The LED shows the result of that attempt, and
    ''' turns green while the connection stays open.
    ''' </summary>
    Private Sub test_db()
        If DB.WeatherDatabase.MainConnection.State = ConnectionState.Closed Then
            DB.WeatherDatabase.Connexion_DB()
            If DB.WeatherDatabase.MainConnection.State = ConnectionState.Closed Then
                StatusLed.Image = My.Resources.led_rouge
            Else
                StatusLed.Image = My.Resources.led_vert
            End If
        Else
            StatusLed.Image = My.Resources.led_vert
        End If
    End Sub
    'pendant le défilement
    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick

        ' done lors du défilement
        If DB.WeatherDatabase.running = True Then test_db()

    End Sub

    ''' <summary>
    ''' One-shot: stopping and disposing on the first tick makes Lit_DB and Lit_Ini run once. Lit_DB
    ''' goes first so mon_fichierLOG is set before Lit_Ini copies it into METEO_LOG.
    ''' </summary>
    Private Sub TX_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TX.Tick
        TX.Stop()
        TX.Dispose()
        Lit_DB()
        Lit_Ini()
    End Sub

    Private Sub AutomatiqueToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutomatiqueToolStripMenuItem.Click

    End Sub


    ''' <summary>
    ''' Switching instance runs Check_Instance and then reloads the DB settings from the other
    ''' instance's file set.
    ''' </summary>
    Private Sub Instance1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Instance1.CheckedChanged
        If Instance1.Checked = True Then
            I_Instance1 = True
        Else
            I_Instance1 = False
        End If
        Check_Instance()
        Lit_DB()
    End Sub
End Class
