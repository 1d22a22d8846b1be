Imports Microsoft.Win32

''' <summary>
''' Edits and saves the weather database connection settings and the station's coefficients and
''' location, keeping them in module-level I_ variables and in the DB.WeatherDatabase fields. On
''' load, drivers() fills the driver list from the registry before Lit_DB() reads the settings file,
''' so the saved driver name can be selected. The text and value handlers keep the I_ variables in
''' step with the controls. OK runs validation and a test connection, then Ecrit_Ini rewrites the
''' file. Ecrit_Ini and Lit_DB must use the same line order, because values are matched by position
''' only.
''' </summary>
Public Class ParamDB
    Public ListDrvDSN(0 To 20) As String

    Private Declare Function SQLDataSources Lib "odbc32.dll" Alias _
    "SQLDataSources" (ByVal henv As Integer, _
    ByVal fDirection As Short, _
    ByVal szDSN As String, _
     ByVal cbDSNMax As Short, _
     ByRef pcbDSN As Short, _
     ByVal szDescription As String, _
     ByVal cbDescriptionMax As Short, _
     ByRef pcbDescription As Short) As Short
    ' Read the ODBC data sources

    Private Const SQL_SUCCESS As Integer = 0   ' Global Ref for SQLDataSources
    Private Const SQL_FETCH_NEXT As Integer = 1     ' Global Ref for SQLDataSources


    Private Declare Function SQLAllocEnv Lib "odbc32.dll" ( _
                                       ByRef env As Integer) _
                                       As Short

    Private Sub LongDeci_TextChanged(sender As System.Object, e As System.EventArgs) Handles LongDeci.TextChanged
        Dim ex As Exception
        Dim C As String

        Try
            ' Points become commas before storing. If the assignment throws, the previous
            ' longitude stays.
            I_Longitude = LongDeci.Text.Replace(".", ",")
        Catch ex
            C = "ff"
        End Try


    End Sub

    Private Sub LatDeci_TextChanged(sender As System.Object, e As System.EventArgs) Handles LatDeci.TextChanged
        Dim ex As Exception


        Try
            ' Same point-to-comma rewrite as the longitude, and a failed assignment is ignored the
            ' same way.
            I_Latitude = LatDeci.Text.Replace(".", ",")
        Catch ex
        End Try

    End Sub

    Private Sub Altitude_TextChanged(sender As System.Object, e As System.EventArgs) Handles Altitude.TextChanged
        Dim ex As Exception


        Try
            ' CSng parses with the current culture. Under a comma-decimal culture, "12.5" becomes
            ' "12,5" and then 12.5. Text that will not parse throws, so I_Altitude keeps its last
            ' good value.
            I_Altitude = CSng(Altitude.Text.Replace(".", ","))
        Catch ex
        End Try

    End Sub

    ''' <summary>
    ''' Fields are checked in a fixed order, and the first empty one shows its message and makes the
    ''' function return False. Only when every check passes are the connection fields copied into
    ''' DB.WeatherDatabase and True returned.
    ''' </summary>
    Private Function valide_entree() As Boolean
        Dim ret As Boolean = False
        Dim ret2 As MsgBoxResult
        Dim Temp As String
        If host.Text = "" Then
            ret2 = MsgBox("Aucun host sélectionné", MsgBoxStyle.Critical, "Erreur")
        Else
            If Port.Text = "" Then
                ret2 = MsgBox("Aucun port sélectionné", MsgBoxStyle.Critical, "Erreur")
            Else
                If database.Text = "" Then
                    ret2 = MsgBox("Aucune base de données sélectionnée", MsgBoxStyle.Critical, "Erreur")
                Else
                    If table.Text = "" Then
                        ret2 = MsgBox("Aucune table sélectionnée", MsgBoxStyle.Critical, "Erreur")
                    Else
                        If user.Text = "" Then
                            ret2 = MsgBox("Aucun utilisateur sélectionné", MsgBoxStyle.Critical, "Erreur")
                        Else

                            Try
                                ' With no driver selected, SelectedItem is Nothing and ToString
                                ' throws, which is how that case is detected.
                                Temp = driver.SelectedItem.ToString
                            Catch ex As Exception
                                ret2 = MsgBox("Aucun pilote sélectionné", MsgBoxStyle.Critical, "Erreur")
                                ' Exit Function returns the default False.
                                Exit Function
                            End Try

                            If CoeffPluie.Text = "" Then
                                ret2 = MsgBox("Coefficient pluie non renseigné", MsgBoxStyle.Critical, "Erreur")
                            Else
                                If CoeffVit.Text = "" Then
                                    ret2 = MsgBox("Coefficient vitesse non renseigné", MsgBoxStyle.Critical, "Erreur")
                                Else

                                    ' The coefficients and the location are not copied here. They
                                    ' reach the file through the I_ variables that the TextChanged
                                    ' handlers keep updated.
                                    DB.WeatherDatabase.I_host = host.Text
                                    DB.WeatherDatabase.I_port = Port.Text
                                    DB.WeatherDatabase.I_user = user.Text
                                    Try
                                        DB.WeatherDatabase.I_drv = driver.SelectedItem.ToString
                                    Catch ex As Exception

                                    End Try
                                    DB.WeatherDatabase.I_pw = pw.Text
                                    DB.WeatherDatabase.I_db = database.Text
                                    DB.WeatherDatabase.I_table = table.Text
                                    ret = True

                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        Return ret

    End Function

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click

        ' Ecrit_Ini runs only after validation and a live connection test both succeed, so a bad
        ' setup is never written to the file.
        If Not valide_entree() Then Exit Sub

        If Not Test_Connection() Then Exit Sub
        Ecrit_Ini()
        Me.Close()


    End Sub


    ''' <summary>
    ''' Copies the validated connection fields into the I_ variables and then writes 15 lines to the
    ''' file: version, host, port, driver, user, password, database, table, rain coefficient, speed
    ''' coefficient, direction coefficient, altitude, latitude, longitude and the instance flag.
    ''' </summary>
    Private Sub Ecrit_Ini()
        I_host = DB.WeatherDatabase.I_host
        I_port = DB.WeatherDatabase.I_port
        I_user = DB.WeatherDatabase.I_user
        I_drv = DB.WeatherDatabase.I_drv
        I_pw = DB.WeatherDatabase.I_pw
        I_db = DB.WeatherDatabase.I_db
        I_table = DB.WeatherDatabase.I_table

        ' Output mode replaces the whole file. File number 1 is also used by Lit_DB, so it must
        ' not be left open elsewhere.
        FileOpen(1, mon_fichierDB, OpenMode.Output)
        PrintLine(1, I_VERSION)
        PrintLine(1, I_host)
        PrintLine(1, I_port)
        PrintLine(1, I_drv)
        PrintLine(1, I_user)
        PrintLine(1, I_pw)
        PrintLine(1, I_db)
        PrintLine(1, I_table)

        PrintLine(1, I_CoeffPluie)
        PrintLine(1, I_CoeffVit)
        PrintLine(1, I_CoeffDir)
        PrintLine(1, I_Altitude)
        PrintLine(1, I_Latitude)
        PrintLine(1, I_Longitude)

        PrintLine(1, I_Instance1)

        FileClose(1)

    End Sub

    ''' <summary>
    ''' With no settings file, it only sets the first-use instance flag.
    ''' </summary>
    Public Sub Lit_DB()
        Dim Temp As String
        Dim ex As Exception

        If Test_fichier(mon_fichierDB) Then
            Try
                FileOpen(1, mon_fichierDB, OpenMode.Input)
            Catch ex
                Return
            End Try
            Try
                ' The first line holds the version written by Ecrit_Ini, and it is read only to
                ' skip past it.
                Temp = LineInput(1)
                I_host = LineInput(1)
                I_port = LineInput(1)
                I_drv = LineInput(1)
                I_user = LineInput(1)
                I_pw = LineInput(1)
                I_db = LineInput(1)
                I_table = LineInput(1)

                I_CoeffPluie = LineInput(1)
                I_CoeffVit = LineInput(1)
                I_CoeffDir = LineInput(1)
                I_Altitude = LineInput(1)
                I_Latitude = LineInput(1)
                I_Longitude = LineInput(1)

                ' If the file is shorter than expected, LineInput throws at end of file and the
                ' catch stops reading. Any values not reached keep their earlier contents, and the
                ' file is still closed below.
                I_Instance1 = LineInput(1)


            Catch ex
            End Try

            FileClose(1)

            ' Setting these Text properties also fires the TextChanged handlers, which write the
            ' same values back into the I_ variables.
            host.Text = I_host
            Port.Text = I_port
            ' This selects an entry only if the name is already in the list, which is why Load
            ' calls drivers() first.
            driver.SelectedItem = I_drv
            user.Text = I_user
            pw.Text = I_pw
            database.Text = I_db
            table.Text = I_table
            Altitude.Text = I_Altitude.ToString
            LatDeci.Text = I_Latitude.ToString
            LongDeci.Text = I_Longitude.ToString
            Instance1.Checked = I_Instance1
            ' The two instance boxes are always set to opposite states.
            Instance2.Checked = Not I_Instance1

            DB.WeatherDatabase.I_host = I_host
            DB.WeatherDatabase.I_port = I_port
            DB.WeatherDatabase.I_user = I_user
            DB.WeatherDatabase.I_drv = I_drv
            DB.WeatherDatabase.I_pw = I_pw
            DB.WeatherDatabase.I_db = I_db
            DB.WeatherDatabase.I_Altitude = I_Altitude
            DB.WeatherDatabase.I_Latitude = I_Latitude
            DB.WeatherDatabase.I_Longitude = I_Longitude

            ' Called explicitly because CheckedChanged fires only when the checked state actually
            ' changes.
            Check_Instance()
            Application.DoEvents()

        Else
            ' Fichier inexistant, donc premiere utilisation
            I_Instance1 = True
        End If
    End Sub
    Private Sub driver_SelectedIndexChanged(sender As Object, e As EventArgs)
        DB.WeatherDatabase.I_drv = driver.SelectedItem.ToString
    End Sub

    Private Sub Annule_Click(sender As Object, e As EventArgs) Handles Annule.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Runs its own validation, so the test button can use it alone. It returns True only when
    ''' Connexion_DB succeeds and the connection reports Open, and that connection is closed again
    ''' right away.
    ''' </summary>
    Public Function Test_Connection() As Boolean
        Dim ret As Boolean = False

        If Not valide_entree() Then Exit Function
        If DB.WeatherDatabase.Connexion_DB() = True Then
            If DB.WeatherDatabase.MainConnection.State = ConnectionState.Open Then
                ret = True
                DB.WeatherDatabase.DéConnexion_DB()
            End If
        End If
        Return ret
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If Test_Connection() Then MsgBox("Connection ok", MsgBoxStyle.Information, "OK")

    End Sub

    Sub ParamDB_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        drivers()
        Lit_DB()
    End Sub
    ''' <summary>
    ''' Each value name under the HKLM ODBC Drivers key becomes one entry in the driver list, and
    ''' the old entries are cleared first.
    ''' </summary>
    Sub drivers()
        Dim key As String = ""
        Dim results As IList = Nothing
        key = "SOFTWARE\ODBC\ODBCINST.INI\ODBC Drivers"
        results = Registry.LocalMachine.OpenSubKey(key).GetValueNames()
        driver.Items.Clear()
        For Each res As String In results
            driver.Items.Add(res)
        Next
    End Sub

    Private Sub CoeffVit_TextChanged(sender As Object, e As EventArgs) Handles CoeffVit.TextChanged
        Try
            I_CoeffVit = Me.CoeffVit.Text
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CoeffPluie_TextChanged(sender As Object, e As EventArgs) Handles CoeffPluie.TextChanged
        Try
            I_CoeffPluie = Me.CoeffPluie.Text
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CoeffDir_ValueChanged(sender As Object, e As EventArgs) Handles CoeffDir.ValueChanged
        ' The direction coefficient is copied with no parsing, unlike the text-based coefficients.
        I_CoeffDir = CoeffDir.Value
    End Sub

    ''' <summary>
    ''' Mirrors the checkbox into I_Instance1 and then applies it through Check_Instance.
    ''' </summary>
    Private Sub Instance1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Instance1.CheckedChanged
        If Me.Instance1.Checked Then
            I_Instance1 = True
        Else
            I_Instance1 = False
        End If
        Check_Instance()
    End Sub


End Class
