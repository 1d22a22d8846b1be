Imports System.IO

''' <summary>
''' Polls the station's history file through a working copy and stores each record newer than the
''' last stored timestamp. The shared fields keep their values from one timer pass to the next.
''' </summary>
Public Class XNETDll
    Public Shared DataRecord As DB.WeatherDatabase._DATARECORD
    Public Shared lastTimestamp As String
    Public Shared NomFich As String
    Public Shared LastFichRecTZ As ULong              'dernier timestamp fichier
    Public Shared LastFichTstamp As ULong             'dernier timestamp fichier
    Public Shared LastDBTZ As ULong
    Public Shared LastDBTstamp As ULong
    Public Shared lastTimestampUnix As ULong
    Private Shared NumOfRows As Integer
    Public Shared D_F As Date
    Public Shared F_S As FileStream
    Public Shared FDate, OldFDate As Date

    ''' <summary>
    ''' Sleep blocks the calling thread, so each retry below holds it for 1000 ms.
    ''' </summary>
    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    ''' <summary>
    ''' The wall-clock time in the string is counted from 1970-01-01 with no time zone conversion,
    ''' so local time is treated as UTC. For example, "197001010100" gives 3600. A date before 1970
    ''' gives a negative difference, and CULng throws OverflowException on it.
    ''' </summary>
    Public Shared Function Dat2Ts(ByRef Recdate As String) As ULong
        ' This sub will take a date like 200911120935 (12/11/09 09:35)
        ' And make a timestamp that is useable by ExDetect2 (Unix Time)
        Dim objDate, epoch As Date
        ' Set the initial date
        epoch = #1/1/1970#
        ' Pick out the year/month/day/hour/minute from the string YYYYMMDDHHMM
        objDate = New DateTime(Recdate.Substring(0, 4), Recdate.Substring(4, 2), Recdate.Substring(6, 2), Recdate.Substring(8, 2), Recdate.Substring(10, 2), 0)
        'Return the seconds since the start of the Unix Epoch
        Return CULng(DateDiff("s", epoch, objDate))
    End Function
    ''' <summary>
    ''' The DateTime built here has Unspecified kind, so ToLocalTime treats the seconds as UTC
    ''' before shifting them to local time.
    ''' </summary>
    Public Shared Function Ts2DatTZ(ByRef _UnixTimeStamp As ULong) As String
        ' This sub will take a Unixtimestamp and convert it to 200911120935 (12/11/09 09:35)
        Dim EpochStart As New DateTime(1970, 1, 1, 0, 0, 0)
        Return Format(EpochStart.AddSeconds(_UnixTimeStamp).ToLocalTime(), "yyyyMMddHHmm")
    End Function
    ''' <summary>
    ''' The input is local wall time, and ToUniversalTime removes the local offset first. In a UTC+1
    ''' winter zone, "197001010100" gives 0.
    ''' </summary>
    Public Shared Function Dat2TsTZ(ByRef Recdate As String) As ULong
        ' This sub will take a local date like 200911120935 (12/11/09 09:35)
        Dim objDate, objDateZ, epoch As DateTime
        Dim unixTimestamp As ULong
        ' Pick out the year/month/day/hour/minute from the string YYYYMMDDHHMM
        objDate = New DateTime(Recdate.Substring(0, 4), Recdate.Substring(4, 2), Recdate.Substring(6, 2), Recdate.Substring(8, 2), Recdate.Substring(10, 2), 0)
        objDateZ = objDate.ToUniversalTime()

        epoch = #1/1/1970#
        ' Set the initial date
        unixTimestamp = DateDiff("s", epoch, objDateZ)
        ' Subtract the difference
        Return unixTimestamp
    End Function


    ''' <summary>
    ''' Repeats until the copy succeeds. DoEvents keeps the form responsive between attempts. An
    ''' exception thrown by the Kill in the Catch leaves the loop and reaches the caller.
    ''' </summary>
    Private Shared Sub copy_Fichier()
        Dim reussi As Boolean = True
        While reussi
            Try
                If My.Computer.FileSystem.FileExists(mon_fichierCOPY) Then
                    Kill(mon_fichierCOPY)

                End If
                My.Computer.FileSystem.CopyFile(NomFich, mon_fichierCOPY, True)

                reussi = False
            Catch ex As Exception
                Dim test As String
                Kill(mon_fichierCOPY)
                test = "ff"
            End Try
            Application.DoEvents()
        End While
    End Sub
    ''' <summary>
    ''' Timer2 is stopped so a tick cannot start a second pass while this one runs. Exits that
    ''' should keep polling restart it first.
    ''' </summary>
    Public Shared Sub Lit_Fichier()

        Dim Fin As System.IO.FileStream = Nothing
        Dim I As Integer
        Dim Tableau() As String
        Dim Champ As String
        formexe.Timer2.Stop()
        If DB.WeatherDatabase.I_drv = Nothing Then
            Exit Sub
        Else
            DB.WeatherDatabase.TestTS1()
            If DB.WeatherDatabase.retry Then formexe.Attente_DB()
            DB.WeatherDatabase.getTS1()

            DB.WeatherDatabase.LastDBTstamp = DB.WeatherDatabase.TstampInit

            Try
                copy_Fichier()
            Catch ex As Exception
                formexe.Timer2.Start()
                Exit Sub
            End Try
            '
            If Not History_exists(mon_fichierCOPY) Then
                formexe.Timer2.Start()
                Exit Sub
            End If
            If Not DB.WeatherDatabase.running Then Exit Sub
            Try

                FDate = IO.File.GetLastWriteTime(mon_fichierCOPY)
                ' A copy older than the one seen on the previous pass is ignored unless
                ' DB.WeatherDatabase.Reprise_Charge is set.
                If FDate < OldFDate And (Not DB.WeatherDatabase.Reprise_Charge) Then
                    formexe.Timer2.Start()
                    Exit Sub
                End If
                OldFDate = FDate

                Fin = New System.IO.FileStream(mon_fichierCOPY, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)
                Dim fichier As New System.IO.StreamReader(Fin)
                ' A file ending in CRLF leaves an empty last element. That is why the last data
                ' line is Tableau(last - 1) and the loop below stops at last - 1.
                Tableau = Split(fichier.ReadToEnd(), vbCrLf)
                fichier.Close()

            Catch ex As Exception
                formexe.log(Now & " " & NomFich & " occupé")
                Try
                    If Not Fin Is Nothing Then
                        Fin.Dispose()
                    End If
                Catch ex1 As Exception
                End Try
                formexe.Timer2.Start()
                Exit Sub
            End Try

            Fin.Dispose()
            Champ = ";"

            Try
                Dim minutesSinceLastPak As Long
                Dim LastRecDate, RecDate, RecDateTZ As ULong
                Dim dateUTC, dateLocale, epoch As DateTime
                Dim offset As Integer
                Dim TstampTZ As ULong
                Dim Ligne As String
                Dim NumLigne As Integer
                Dim dDATE As Date
                Dim MyTimeZ As TimeZone
                Dim dLast() As String
                Dim test As String


                ' Trick is that we must work with a copy of the file else we would
                ' stop writes to the original
                '
                ' First - read the last record of the file to get datetime of last pak
                ' if the last record is before the last packet you fed to the DB,
                '     gracefully leave the subroutine, no need to waste processing time.

                Dim last As Integer
                last = UBound(Tableau)
                Ligne = Tableau(last - 1)
                dLast = Split(Ligne, Champ)
                ' Field 0 is YYYYMMDD and field 1 is HHMMSS, padded as in the loop below, and its
                ' first four digits are read as hours and minutes.
                dLast(1) = (1000000 + CInt(dLast(1))).ToString.Substring(1, 6)
                dDATE = New DateTime(dLast(0).Trim().Substring(0, 4), dLast(0).Substring(4, 2), dLast(0).Substring(6, 2), dLast(1).Substring(0, 2), dLast(1).Substring(2, 2), 0)
                MyTimeZ = TimeZone.CurrentTimeZone
                offset = MyTimeZ.GetUtcOffset(dDATE).TotalSeconds
                LastRecDate = CULng((dLast(0) & dLast(1)).Substring(0, 12))
                ' RecDate and packedTime follow the same convention as Dat2Ts. That keeps the
                ' comparison with LastDBTstamp consistent.
                RecDate = Dat2Ts(LastRecDate.ToString)
                TstampTZ = RecDate + offset
                RecDateTZ = CULng(DB.WeatherDatabase.Ts2Dat(TstampTZ))

                ' if the last record is before the last packet date stamp of the DB, Leave.
                If DB.WeatherDatabase.LastDBTstamp >= RecDate And RecDate > 0 Then
                    formexe.Timer2.Start()
                    Exit Sub
                End If

                ' LigneNr is saved when running goes false, so a later pass resumes at that row.
                ' Rows already stored are then skipped by the TstampInit check.
                For NumLigne = formexe.LigneNr To last - 1

                    DataRecord = New DB.WeatherDatabase._DATARECORD

                    Try

                        Ligne = Tableau(NumLigne)
                        Dim dd() As String = Split(Ligne, Champ)
                        ' Each line needs at least 28 fields. A shorter line throws
                        ' IndexOutOfRangeException, and the last Catch below skips it.
                        For I = 0 To 27

                            If dd(I) = "N/A" Or dd(I) = "" Then dd(I) = "0"
                            ' Dots become commas so the conversions below read decimals under a
                            ' culture that uses a comma separator.
                            dd(I) = dd(I).Replace(".", ",")
                        Next


                        ' Keeps the last 8 characters of the date field. A field of 8 characters
                        ' or fewer is kept whole.
                        dd(0) = dd(0).Substring(Math.Max(dd(0).Length, 8) - 8)
                        dd(1) = (1000000 + CInt(dd(1))).ToString.Substring(1, 6)
                        DataRecord.recdate = CULng((dd(0) & dd(1)).Substring(0, 12))
                        DataRecord.packedTime = Dat2Ts(DataRecord.recdate.ToString)

                        ' Case 1 : We have a gap in data. weather station was turnedoff,linkusb disconnected..

                        If DataRecord.packedTime > DB.WeatherDatabase.TstampInit Then


                            epoch = #1/1/1970#
                            ' packedTime holds local wall time counted as UTC, so ToLocalTime
                            ' shifts it again. In UTC+1, 09:35 becomes 10:35 in recdateTZ.
                            dateUTC = epoch.AddSeconds(DataRecord.packedTime)
                            dateLocale = dateUTC.ToLocalTime()
                            DataRecord.recdateTZ = dateLocale.ToString("yyyyMMddHHmm")


                            If DB.WeatherDatabase.LastDBTstamp < RecDate Then


                                ' How many minutes since the last packet in our DB ...
                                minutesSinceLastPak = (CLng(DataRecord.packedTime) - CLng(DB.WeatherDatabase.LastDBTstamp)) / 60

                                ' Do it like cumulus does it... Ensure archivelinterval is 1 if we are catching
                                ' up data...

                                If last = 1 Then DataRecord.archiveInterval = 1


                                If (minutesSinceLastPak > 0) _
                                  And dd(3) <> "" Then
                                    ' The cap of 10 keeps the interval within CByte range.
                                    If minutesSinceLastPak > 10 Then minutesSinceLastPak = 10


                                    ' We are adding a record, So record dataRecord.archiveInterval = minutesSinceLastPak
                                    ' Telling us how many minutes since the last data record.
                                    DataRecord.archiveInterval = CByte(minutesSinceLastPak)

                                    DB.WeatherDatabase.DataRecordLive = DataRecord.packedTime

                                    ' Now start reading for results to insert
                                    Try

                                        DataRecord.sealevelpressure = dd(3)
                                        DataRecord.barometer = dd(2)
                                        DataRecord.insideTemp = dd(4)
                                        DataRecord.insideHum = dd(5)
                                        DataRecord.outsideTemp = dd(7)
                                        DataRecord.outsideHum = dd(8)
                                        DataRecord.prose = dd(9)
                                        ' The direction is rounded to a 22.5° sector, shifted by
                                        ' I_CoeffDir sectors, then wrapped. 350 gives 15.56, then
                                        ' 16 × 22.5 = 360, then 0. Math.Round rounds halves to
                                        ' even, so 11.25° gives 0. A negative shift goes round
                                        ' through 360: 0 with I_CoeffDir -1 gives 337.5.
                                        DataRecord.windDirection = CSng((Math.Round(CSng(dd(11)) / 22.5, 0) * 22.5) + (I_CoeffDir * 22.5) + 360) Mod 360
                                        ' Multiplying by 3.6 turns m/s into km/h before
                                        ' calibration, so 5 m/s gives 18 km/h.
                                        DataRecord.hiWindSpeed = (CSng(dd(12)) * 3.6) * I_CoeffVit
                                        DataRecord.windSpeed = (CSng(dd(13)) * 3.6) * I_CoeffVit

                                        DataRecord.windchill = DB.WeatherDatabase.WindChill(DataRecord.outsideTemp, DataRecord.windSpeed)
                                        ' Rain is rounded to 0.1 before the coefficient, so the
                                        ' product can carry more decimals.
                                        DataRecord.rain = Math.Round(CSng(dd(15)), 1) * I_CoeffPluie
                                        DataRecord.rain_daily = Math.Round(CSng(dd(16)), 1) * I_CoeffPluie
                                        ' rain_total is a running sum of each stored record's
                                        ' rain, not the daily figure in dd(16).
                                        total_pluie = total_pluie + DataRecord.rain
                                        DataRecord.rain_total = total_pluie
                                        DataRecord.cloudbase = dd(18)
                                        DataRecord.outheatindex = dd(19)
                                        DataRecord.solarRad = dd(20)
                                        DataRecord.UV = dd(21)
                                        DataRecord.ch1temperature = dd(22)
                                        DataRecord.ch1humidity = dd(23)
                                        DataRecord.ch2temperature = dd(24)
                                        DataRecord.ch2humidity = dd(25)
                                        DataRecord.ch3temperature = dd(26)
                                        DataRecord.ch3humidity = dd(27)

                                    Catch ex As Exception
                                        ' A field that fails to convert skips this record, and
                                        ' the pass goes on with the next one.
                                        Continue For
                                    End Try


                                    DB.WeatherDatabase.Last_DB_DATA()
                                    DB.WeatherDatabase.DataRecord = DataRecord
                                    ' The results of Calcul_standards and scharge_DB do not stop
                                    ' the loop, and the timestamps below advance either way.
                                    If Not DB.WeatherDatabase.Calcul_standards() Then test = "ff"
                                    If DB.WeatherDatabase.scharge_DB() Then

                                    End If
                                End If ' do we have minutes of data to fill in ?

                            End If

                            ' Both timestamps advance even when no record was stored, so the row
                            ' is not handled again.
                            DB.WeatherDatabase.TstampInit = DataRecord.packedTime


                            DB.WeatherDatabase.LastDBTstamp = DataRecord.packedTime
                            formexe.MaJ_TexF(FDate.ToString)
                            formexe.MaJ_textB()
                            formexe.Affiche_Data()

                            DB.WeatherDatabase.TstampInit = DB.WeatherDatabase.DataRecord.packedTime

                            DB.WeatherDatabase.LastDBTstamp = DataRecord.packedTime
                            If Not DB.WeatherDatabase.running Then
                                formexe.LigneNr = NumLigne
                                Exit Sub
                            End If
                        End If ' packedTime
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                        If Not DB.WeatherDatabase.running Then
                            formexe.LigneNr = NumLigne
                            Exit Sub
                        End If

                    Catch ex As Exception
                        ' ligne illisible : ignorée, on passe à la suivante
                    End Try

                Next


            Catch ex As Exception
            End Try

            formexe.Timer2.Start()

        End If

    End Sub
    ''' <summary>
    ''' tsOffset.Seconds is only the seconds part of the offset, so a +01:00 offset adds 0.
    ''' </summary>
    Private Shared Function DatUTC2TS(ByVal recdate As String) As Long
        Dim objDate, dateUTC As DateTime
        Dim secondes As Double
        objDate = New DateTime(recdate.Substring(0, 4), recdate.Substring(4, 2), recdate.Substring(6, 2), recdate.Substring(8, 2), recdate.Substring(10, 2), 0)
        dateUTC = objDate.ToUniversalTime()
        Dim MyTimeZ As TimeZone = TimeZone.CurrentTimeZone

        Dim tsOffset As TimeSpan = MyTimeZ.GetUtcOffset(dateUTC)
        Dim dStart As New DateTime(1970, 1, 1)
        Dim ecart As TimeSpan = dateUTC - dStart
        secondes = ecart.TotalSeconds + tsOffset.Seconds
        Return secondes
    End Function
    ''' <summary>
    ''' Formats the timestamp as UTC, with no local conversion, unlike Ts2DatTZ.
    ''' </summary>
    Private Shared Function TS2Dat(ByVal TS As ULong) As String
        Dim objDate As New DateTime(1970, 1, 1)
        objDate = objDate.AddSeconds(TS)
        Return objDate.ToString("yyyyMMddHHmm")
    End Function
    ''' <summary>
    ''' File.Open with only a mode asks for read-write access and no sharing. On success F_S stays
    ''' open and the caller owns it. After the first failure there are five more tries, 1 s apart.
    ''' </summary>
    Private Shared Function Ouvre_histoX(ByVal fichier As String) As Boolean
        F_S = Nothing
        Try
            F_S = File.Open(fichier, FileMode.Open)
            Return True
        Catch ex As Exception
            Dim Result As MsgBoxResult
            Dim nbrEssais As Short

            For nbrEssais = 1 To 5
                Try
                    F_S = File.Open(fichier, FileMode.Open)
                    Return True
                Catch except As Exception
                    Sleep(1000)
                End Try
            Next
            If nbrEssais > 5 Then
                Result = MsgBox("Problème : " & vbCr & "Le fichier est indisponible après 5 essais" & vbCr & "Vous pouvez choisir un autre fichier" & vbCr & " voulez-vous continuer ?", MsgBoxStyle.YesNo, "Problème sur " & fichier & "  :")
                Return False

            End If
        End Try
    End Function

    ''' <summary>
    ''' When the file date cannot be read, DB.WeatherDatabase.running is cleared, which makes Lit_Fichier stop at
    ''' its running check.
    ''' </summary>
    Public Shared Function History_exists(ByVal NomFich As String) As Boolean
        History_exists = False
        D_F = Nothing
        Try
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            ' Nouvelle fonction date_fichier(fichier).. juste par sécurité
            If Not Date_fichier(NomFich) Then
                DB.WeatherDatabase.running = False
                formexe.log("Fichier " & NomFich & "inaccessible !" & vbCr)
            Else
                Return True
            End If
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Makes up to five attempts 1 s apart. A missing file does not fail here, because
    ''' LastWriteTime then reports the year 1601.
    ''' </summary>
    Public Shared Function Date_fichier(ByVal NomFich As String) As Boolean
        Date_fichier = False
        Dim InfoFichier As FileInfo
        For nbrEssais As Short = 1 To 5
            Try
                InfoFichier = New FileInfo(NomFich)
                D_F = InfoFichier.LastWriteTime
                Date_fichier = True
                Exit Function
            Catch ex As Exception
            End Try
            Sleep(1000)
        Next
        Return False
    End Function

End Class
