Imports System.Data.Odbc
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports XNET2SQL1

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Aide aux tests : le programme tel qu'il démarre, sur la base meteo_tests, avec ses fichiers
''' dans un dossier temporaire.
''' </summary>
Module Session

    Public Const Connexion As String = "DRIVER={MariaDB Unicode};SERVER=localhost;DATABASE=meteo_tests;UID=meteo_tests;PWD=meteo_tests;"
    Public ReadOnly Dossier As String = Path.Combine(Path.GetTempPath(), "xnet2sql1-tests")

    ''' <summary>
    ''' Exécute le test sur un fil STA neuf : formexe, instance par défaut propre à chaque fil,
    ''' y est créé et chargé comme au démarrage du programme, puis fermé.
    ''' </summary>
    Public Sub SurUnFil(test As Action)
        Dim erreur As Exception = Nothing
        Dim fil As New Thread(Sub()
                                  Try
                                      test()
                                  Catch ex As Exception
                                      erreur = ex
                                  Finally
                                      ' les fenêtres du fil sont fermées ici : ni leurs minuteries ni leurs
                                      ' finaliseurs, à la sortie, ne doivent gêner la suite
                                      Global.XNET2SQL1.My.MyProject.Forms.ParamDB = Nothing
                                      Global.XNET2SQL1.My.MyProject.Forms.formexe = Nothing
                                  End Try
                              End Sub)
        fil.SetApartmentState(ApartmentState.STA)
        fil.Start()
        fil.Join()
        If erreur IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(erreur).Throw()
    End Sub

    ''' <summary>
    ''' Écrit le fichier d'historique, les réglages DB de l'instance 1 et l'INI, vide les tables,
    ''' puis ouvre la fenêtre principale et attend la lecture des réglages (TX, 1 s).
    ''' </summary>
    Public Function Demarre(table As String, lignes As IEnumerable(Of String), Optional ini As String() = Nothing) As formexe
        Directory.CreateDirectory(Dossier)
        Dim csv As String = Path.Combine(Dossier, table & ".csv")
        File.WriteAllText(csv, "Date;Heure;P;Pmer;Ti;Hi;x;T;H;Ros;x;Dir;Raf;Vent;x;Pluie;PluieJ;x;Nuages;Chaleur;Rad;UV;T1;H1;T2;H2;T3;H3" & vbCrLf)
        Ajoute(csv, lignes)
        METEO_INI = Path.Combine(Dossier, table & ".ini")
        METEO_DB1 = Path.Combine(Dossier, table & "_DB1.ini")
        METEO_DB2 = Path.Combine(Dossier, table & "_DB2.ini")
        METEO_LOG1 = Path.Combine(Dossier, table & ".log")
        METEO_LOG2 = Path.Combine(Dossier, table & "_2.log")
        METEO_COPY1 = Path.Combine(Dossier, table & "_copie.csv")
        METEO_COPY2 = Path.Combine(Dossier, table & "_copie2.csv")
        I_Instance1 = True
        Check_Instance()
        File.Delete(METEO_LOG1)
        File.WriteAllLines(METEO_DB1, {I_VERSION, "localhost", "3306", "MariaDB Unicode", "meteo_tests", "meteo_tests",
                                       "meteo_tests", table, "1", "1", "0", "35", "48,85", "2,35", "True"})
        File.WriteAllLines(METEO_INI, If(ini, {I_VERSION, csv, "0", "35", "18", "22", "False", "False"}))
        Execute("drop table if exists " & table & ", alldata" & table & ", minimaxi" & table & ", sun" & table)

        ' Ce que le programme a au démarrage : pas de connexion, rien de lu
        DB.WeatherDatabase.DéConnexion_DB()
        DB.WeatherDatabase.DéConnexion_DB1()
        DB.WeatherDatabase.TstampInit = 0
        DB.WeatherDatabase.LastDBTstamp = 0
        DB.WeatherDatabase.Old_datarecord = Nothing
        DB.WeatherDatabase.retry = False
        DB.WeatherDatabase.running = False
        XNETDll.OldFDate = Nothing
        total_pluie = 0

        Dim fenetre As formexe = Global.XNET2SQL1.My.MyProject.Forms.formexe
        fenetre.Show()
        Attend(1500)
        Return fenetre
    End Function

    ''' <summary>
    ''' Lance l'action, qui ouvre une boîte de message modale ; la boîte est fermée dès qu'elle
    ''' s'affiche et son texte est rendu.
    ''' </summary>
    Public Function TexteDeLaBoite(action As Action) As String
        Dim texte As String = Nothing
        Dim minuterie As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler minuterie.Tick,
            Sub()
                For Each f As Form In Application.OpenForms
                    Dim champ = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    If champ IsNot Nothing Then
                        texte = CStr(champ.GetValue(f))
                        minuterie.Stop()
                        f.Close()
                        Exit For
                    End If
                Next
            End Sub
        minuterie.Start()
        action()
        minuterie.Stop()
        Return texte
    End Function

    ''' <summary>
    ''' sauve_ini de formexe, comme Quitte et le choix du fichier l'appellent.
    ''' </summary>
    Public Sub SauveIni(fenetre As formexe)
        GetType(formexe).GetMethod("sauve_ini", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(fenetre, Nothing)
    End Sub

    Public Function Fichier() As String
        Return DB.WeatherDatabase.I_fichier
    End Function

    Public Sub Ajoute(csv As String, lignes As IEnumerable(Of String))
        File.AppendAllText(csv, String.Concat(lignes.Select(Function(l) l & vbCrLf)))
    End Sub

    ''' <summary>
    ''' Une ligne du fichier de la station, à l'heure locale donnée. Le point de rosée du fichier
    ''' vaut 99.9 : le programme doit le recalculer.
    ''' </summary>
    Public Function Ligne(quand As Date, t As Double, h As Integer, direction As Double, vent As Double,
                          Optional pluie As Double = 0, Optional pluieJour As Double = 0, Optional rad As Integer = 0) As String
        Dim c As CultureInfo = CultureInfo.InvariantCulture
        Return String.Format(c, "{0:yyyyMMdd};{0:HHmmss};1003.5;1016.2;21.0;55;N/A;{1};{2};99.9;N/A;{3};{4};{5};N/A;{6};{7};N/A;800;{1};{8};1.0;18.2;60;N/A;N/A;0;0",
                             quand, t, h, direction, vent + 1, vent, pluie, pluieJour, rad)
    End Function

    Public Sub Attend(millisecondes As Integer)
        Dim fin As Date = Now.AddMilliseconds(millisecondes)
        Do While Now < fin
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    Public Function Valeur(sql As String) As Object
        Using c As New OdbcConnection(Connexion)
            c.Open()
            Return New OdbcCommand(sql, c).ExecuteScalar()
        End Using
    End Function

    Public Function Lignes(sql As String) As List(Of Object())
        Dim resultat As New List(Of Object())
        Using c As New OdbcConnection(Connexion)
            c.Open()
            Using r As OdbcDataReader = New OdbcCommand(sql, c).ExecuteReader()
                While r.Read()
                    Dim valeurs(r.FieldCount - 1) As Object
                    r.GetValues(valeurs)
                    resultat.Add(valeurs)
                End While
            End Using
        End Using
        Return resultat
    End Function

    Public Sub Execute(sql As String)
        Using c As New OdbcConnection(Connexion)
            c.Open()
            Call New OdbcCommand(sql, c).ExecuteNonQuery()
        End Using
    End Sub

End Module
