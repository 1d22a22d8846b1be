' Writes weather-station archive records to a relational database over ODBC and derives the
' computed weather values stored with each record. The usual path is Calcul_standards, which fills
' the derived fields of the shared DataRecord from its raw values, the previous record in
' Old_datarecord and SQL sums over stored rows. Then scharge_DB inserts the record into the main
' table and the alldata table in one transaction, adds the day's minimaxi and sun rows in a second
' transaction when a new local day begins, and updates wind sector counts and min/max in a third.
' All state is held in Shared fields: two connections, the command and transaction pair made by
' prepare_inserts, the records, and the day keys ts00, ddTZ and dd00 that tsZero sets and later
' calls reuse. Connexion_DB and Connexion_DB1 build connection strings from the I_ settings, and
' TestTS1 and NouvelleTable create missing tables.
Imports System.Runtime.InteropServices
Imports System.Data.Odbc


Public Class WeatherDatabase

    ''' <summary>
    ''' When True, update_sunwind zeroes myhits and reloads the day's sector counts from the sun
    ''' table row for ts00 before counting the current record.
    ''' </summary>
    Public Shared Reprise_Charge As Boolean
    ''' <summary>
    ''' Previous record. Calcul_standards adds to its daily, monthly and yearly totals. Last_DB_DATA
    ''' refills some of its fields from the newest stored row, and scharge_DB and FinCharge
    ''' overwrite it with DataRecord.
    ''' </summary>
    Public Shared Old_datarecord As WeatherDatabase._DATARECORD
    ''' <summary>
    ''' Record being processed. Calcul_standards writes its derived fields, scharge_DB stores it,
    ''' and FinCharge resets it to all defaults.
    ''' </summary>
    Public Shared DataRecord As WeatherDatabase._DATARECORD
    ''' <summary>
    ''' Sequential layout keeps the fields in the order of the Win32 POINT structure, so the field
    ''' order in NativeMessage is preserved when passed ByRef to user32.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure POINTAPI
        Public X As Integer
        Public Y As Integer
    End Structure
    ''' <summary>
    ''' Field order follows the Win32 MSG structure that PeekMessage fills and that TranslateMessage
    ''' and DispatchMessage read back.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure NativeMessage
        Public hWnd As Integer
        Public MESSAGE As Integer
        Public wParam As Integer
        Public lParam As Integer
        Public time As Integer
        Public pt As POINTAPI
    End Structure
    ''' <summary>
    ''' Carries the writes: prepare_inserts opens its transactions here, and the table-creation and
    ''' aggregate queries also run on it. Connexion_DB replaces the object on each new attempt.
    ''' </summary>
    Public Shared MainConnection As New OdbcConnection
    ''' <summary>
    ''' Used for reads during a load (is_new_day, fill_Windsun, Last_DB_DATA), so those queries run
    ''' outside the pending transaction on MainConnection.
    ''' </summary>
    Public Shared SecondaryConnection As New OdbcConnection

    Public Shared Station As String
    ''' <summary>
    ''' Shared by almost every query method. Each method assigns a new command and reader, so a
    ''' method must finish with Reader before it calls another query method.
    ''' </summary>
    Public Shared cmd As OdbcCommand
    Public Shared Reader As OdbcDataReader

    ''' <summary>
    ''' PeekMessage flag that removes each message from the queue as it is read, so the loop in
    ''' MyDoEvents ends once the queue is empty.
    ''' </summary>
    Private Const PM_REMOVE As Integer = &H1

    ''' <summary>
    ''' Base table name. It is also the suffix of the companion tables minimaxi, sun and alldata,
    ''' and it is placed into SQL text as it stands.
    ''' </summary>
    Public Shared I_table As String
    Public Shared I_pw As String
    ''' <summary>
    ''' Only its first two characters are tested: "My" and "Po" select dialect-specific SQL, and any
    ''' other value takes the generic branches. Every connect attempt calls Substring(0, 2), so this
    ''' value needs at least two characters.
    ''' </summary>
    Public Shared I_drv As String
    Public Shared I_port As String
    Public Shared I_host As String
    Public Shared I_user As String
    Public Shared I_db As String
    Public Shared I_fichier As String
    ''' <summary>
    ''' Used in place of host, port and database when I_type_acces is True.
    ''' </summary>
    Public Shared I_DSN As String
    Public Shared I_RepIni As String
    ''' <summary>
    ''' TstampInit and RecdateTZInit receive the newest stored row's tstamp and recdatetz from
    ''' getTS1.
    ''' </summary>
    Public Shared TstampInit As ULong
    Public Shared RecdateTZInit As ULong
    ''' <summary>
    ''' Reference Unix time for the windows in LastHourdata (one hour), Pluie24H (one day), Baro3H
    ''' (three hours) and LastOutdoorTemp.
    ''' </summary>
    Public Shared DataRecordLive As ULong
    ''' <summary>
    ''' Stored rows within the last hour, as counted by LastHourdata. It is 12 when that count is
    ''' zero and is capped at 255 in Calcul_standards. Calcul_standards divides wind speed by it for
    ''' windrun and multiplies rain by it for an estimated rain rate.
    ''' </summary>
    Public Shared nbRecPerHour As Integer
    Public Shared LastHourRain As Single
    ''' <summary>
    ''' Used by Prel and Barom to convert between station and sea-level pressure.
    ''' </summary>
    Public Shared Altitude As Single
    ''' <summary>
    ''' TriggerCool and TriggerHeat are the temperature thresholds used for the per-record
    ''' degree-day values in Calcul_standards.
    ''' </summary>
    Public Shared TriggerCool As Single
    Public Shared TriggerHeat As Single
    ''' <summary>
    ''' scharge_DB stores nothing for a record whose packedTime is at or below this value.
    ''' </summary>
    Public Shared LastDBTstamp As ULong
    Public Shared LastDBRecdate As String
    Public Shared PluieTot As Boolean
    ''' <summary>
    ''' True selects a DSN connection string. False builds a driver string from I_drv, I_host,
    ''' I_port and I_db.
    ''' </summary>
    Public Shared I_type_acces As Boolean
    Public Shared Reprise As Boolean
    Public Shared Lecture_en_cours As Boolean
    Public Shared recup_db As Boolean
    Public Shared HS As Boolean
    Public Shared I_Out As Boolean
    Private Shared msg_ As NativeMessage

    ''' <summary>
    ''' Newest minimaxi day key, as read by Check_minimaxi.
    ''' </summary>
    Public Shared TS_minimaxi As ULong
    Public Shared Recup_jour As Boolean

    Public Shared I_heat As Short
    Public Shared I_cool As Short


    ''' <summary>
    ''' Drains the thread's message queue: each pending message is removed, translated and
    ''' dispatched until PeekMessage reports none left, so window messages are handled during a long
    ''' blocking sequence.
    ''' </summary>
    Private Shared Sub MyDoEvents()
        Dim Message As NativeMessage
        Do While PeekMessage(Message, 0, 0, 0, PM_REMOVE) <> 0
            TranslateMessage(Message)
            DispatchMessage(Message)
        Loop
    End Sub

    ''' <summary>
    ''' Connexion_DB and Connexion_DB1 clear this at the start of each attempt and set it when a
    ''' connect fails after an earlier success. While it is set, scharge_DB returns False at once
    ''' and TestTS1 stops.
    ''' </summary>
    Public Shared retry As Boolean
    ''''''''''''''''''
    ' recupération de minmax
    ''''''''''''''''''
    Public Shared recup As Integer

    ''' <summary>
    ''' Name of the sector with the most hits today, from get_vent_dom. It is written to vent_dom in
    ''' the sun row.
    ''' </summary>
    Public Shared DirDom As String
    Public Shared DirDomHits As Integer
    ''' <summary>
    ''' running and hasrun choose the failure branch in the connect methods. hasrun becomes True
    ''' after the first successful open and is never reset here.
    ''' </summary>
    Public Shared running As Boolean
    Public Shared hasrun As Boolean
    Public Shared METEO_REPERT As String
    Public Shared METEO_LOG As String
    Public Shared I_Altitude As Single
    Public Shared I_Latitude As Single
    Public Shared I_Longitude As Single
    ''' <summary>
    ''' Shared SQL text used by insert_sun and update_sunwind. Several other methods declare a local
    ''' of the same name, which hides this field.
    ''' </summary>
    Public Shared qry As String
    ''' <summary>
    ''' ddTZ, dd00 and ts00 are set together by tsZero in scharge_DB. They hold the record's local
    ''' day as yyyyMMdd0000, that local midnight as a UTC Date, and the same instant in Unix
    ''' seconds. ts00 is the key of the day's sun and minimaxi rows.
    ''' </summary>
    Public Shared ddTZ As String
    Public Shared dd00 As Date
    Public Shared ts00 As ULong
    Public Shared myTrans As OdbcTransaction
    Public Shared myCommand As OdbcCommand
    Public Shared myTransinsert As OdbcTransaction
    Public Shared myCommandinsert As OdbcCommand

    Public Shared interval As TimeSpan
    ''' <summary>
    ''' Set to the day key when insert_sun runs.
    ''' </summary>
    Private Shared oldTstamp As ULong
    ''' <summary>
    ''' In-memory copy of the day's sector counters. scharge_DB resets it at a new day,
    ''' update_sunwind increments it, and fill_Windsun reloads it.
    ''' </summary>
    Private Shared windsun As WeatherDatabase._WINDSUN
    ''' <summary>
    ''' Sixteen hit counters, indexes 0 to 15 after ReDim myhits(15), one per compass sector in
    ''' MyDirAlpha order. get_vent_dom picks the largest.
    ''' </summary>
    Public Shared myhits() As Integer
    ''' <summary>
    ''' Sector names from north clockwise in 22.5-degree steps, with O for west. The index matches
    ''' the sector number computed in update_sunwind, and the names match the sun table columns.
    ''' </summary>
    Private Shared MyDirAlpha() As String = {"N", "NNE", "NE", "ENE", "E", "ESE", "SE", "SSE", "S", "SSO", "SO", "OSO", "O", "ONO", "NO", "NNO"}
    Private Shared TimeZone1 As Short
    ''' <summary>
    ''' Per-year DST bounds in seconds: column 0 holds the start and column 1 the end. CalcHeureEte
    ''' writes them and HeureEte reads them.
    ''' </summary>
    Private Shared annees(,) As Long

    ''' <summary>
    ''' Math.Round gives a Double, and turning it into a String follows the current culture.
    ''' Replacing the comma keeps the text a valid SQL number: under a comma-decimal culture, 12.345
    ''' becomes "12,3" and then "12.3".
    ''' </summary>
    Public Shared Function FormatOneDecimal(Valeur_A_Valider As Double) As String
        Return (Replace(Math.Round(Valeur_A_Valider, 1), ",", "."))
    End Function

    ''' <summary>
    ''' Same as FormatOneDecimal but with four decimals, as used for airdensity and the per-record
    ''' degree days.
    ''' </summary>
    Public Shared Function FormatFourDecimals(Valeur_A_Valider As Double) As String
        Return (Replace(Math.Round(Valeur_A_Valider, 4), ",", "."))
    End Function

    ''' <summary>
    ''' Same as FormatOneDecimal but with two decimals, as used for moonphase, windrun and the daily
    ''' degree days.
    ''' </summary>
    Public Shared Function FormatTwoDecimals(Valeur_A_Valider As Double) As String
        Return (Replace(Math.Round(Valeur_A_Valider, 2), ",", "."))
    End Function

    ''' <summary>
    ''' Same pattern with a caller-chosen number of decimals. scharge_DB uses 3 for ET, so 0.12345
    ''' becomes "0.123".
    ''' </summary>
    Public Shared Function FormatDecimals(Valeur_A_Valider As Double, nbDec As Integer) As String
        Return (Replace(Math.Round(Valeur_A_Valider, nbDec), ",", "."))
    End Function

    ''' <summary>
    ''' Reverse of the Format functions: every dot becomes a comma and the rest of the text is left
    ''' unchanged, so "3.5" becomes "3,5".
    ''' </summary>
    Public Shared Function ToDecimalComma(Valeur_A_Valider As String) As String
        Dim Valeur_Valide As String

        Valeur_Valide = Valeur_A_Valider
        Valeur_Valide = Replace(Valeur_Valide, ".", ",")
        Return (Valeur_Valide)
    End Function
    ''' <summary>
    ''' Opens a local transaction on MainConnection and binds a fresh myCommand to it. Everything
    ''' sent through myCommand afterwards is part of that transaction until finish_inserts ends it,
    ''' so the two calls must be paired, with prepare_inserts first.
    ''' </summary>
    Public Shared Sub prepare_inserts()
        myCommand = MainConnection.CreateCommand
        myTrans = MainConnection.BeginTransaction

        ' Assign transaction object for a pending local transaction
        myCommand.Transaction = myTrans
    End Sub

    ''' <summary>
    ''' Ends the transaction opened by prepare_inserts. On failure it rolls back and logs the
    ''' record's recdateTZ.
    ''' </summary>
    Public Shared Sub finish_inserts(insert_OK As Boolean)

        If insert_OK Then
            myTrans.Commit()
        Else
            myTrans.Rollback()
            log("Erreur SQL : problème d'insertion. Reprise " & DataRecord.recdateTZ)
        End If
    End Sub


    ''' <summary>
    ''' Stores DataRecord and updates the per-day tables in three transactions: main plus alldata,
    ''' then minimaxi plus sun at a new day, then sector counts plus min/max. It returns True for
    ''' records it skips on purpose (already stored, NaN temperature, negative humidity) so the
    ''' caller treats them as handled. It returns False when retry is set, a connection cannot open,
    ''' the checked transaction fails, or CalcAvg fails. It must follow Calcul_standards, whose
    ''' derived fields it writes.
    ''' </summary>
    Public Shared Function scharge_DB() As Boolean
        Dim insert_OK As Boolean
        Dim i As Integer
        Dim Insert As String = ""

        ' While a reconnect is pending, nothing is attempted, and the caller can submit the same
        ' record again later.
        If retry Then Return False

        ' Both connections are needed: writes go through MainConnection, and the reads in
        ' is_new_day, fill_Windsun and Last_DB_DATA go through SecondaryConnection.
        If MainConnection.State = ConnectionState.Closed Then If Not Connexion_DB() Then Return False
        If SecondaryConnection.State = ConnectionState.Closed Then If Not Connexion_DB1() Then Return False

        insert_OK = False

        ' Guards against duplicates and out-of-order input: with LastDBTstamp 1000, a record with
        ' packedTime 1000 or 990 returns True without any insert.
        If DataRecord.packedTime <= LastDBTstamp Then
            Return True
        End If
        ' Records with no outside temperature or with a negative humidity are dropped but reported
        ' as handled.
        If Single.IsNaN(DataRecord.outsideTemp) Then
            Return True
        End If
        If DataRecord.outsideHum < 0 Then
            Return True
        End If
        ' The first transaction covers both the main-table insert and the alldata insert, so
        ' either both rows are committed or neither is.
        prepare_inserts()
        Try
            ' The column list and the VALUES list are matched by position, so a column added to
            ' one list must be added at the same place in the other. Decimal values pass through
            ' the Format functions to get dot separators, and packedTime, recdate and recdateTZ go
            ' in as integers.
            Insert = "INSERT INTO " & I_table & " " &
                     "(Tstamp,recdateUTC,recdateTZ,archiveInterval,winddir,windspeed,windgust,indoorhumidity,outdoorhumidity,indoortemperature,outdoortemperature,hioutdoortemperature,lowoutdoortemperature,barometricpressure," &
                     "evapotranspiration,uvindex,solarradiation,windchill,indoorheatindex,outdoorheatindex,dewpoint,sealevelpressure,barometer3h,pressurealtitude,cloudbase,airdensity,virtualtemperature,vaporpressure," &
                     "moonphase,windrun,frostpoint,instantrain,rain_total,rain_monthly,rain_yearly,rain_hourly,rain_daily,last24hrrain,rainrate,hiUV,hisolarrad,daily_ET,daily_UV,daily_solarrad,hiTHSW,lowTHSW,hiTHW,lowTHW," &
                     "ch1temperature,ch1humidity,ch2temperature,ch2humidity,ch3temperature,ch3humidity,windrundaily,windrunmonthly,windrunyearly,degdaysheating,degdaysheatingdaily,degdayscooling,degdayscoolingdaily,degdaysheatingmonthly," &
                     "degdayscoolingmonthly,degdaysheatingyearly,degdayscoolingyearly,soil1temperature,soil1moisture,leaf1Wetness,soil2temperature,soil2moisture,leaf2Wetness,soil3temperature,soil3moisture,leaf3Wetness,soil4temperature,soil4moisture)" &
                     "VALUES (" &
                     DataRecord.packedTime & "," &
                     DataRecord.recdate & "," &
                     DataRecord.recdateTZ & "," &
                     DataRecord.archiveInterval & "," &
                     FormatOneDecimal(DataRecord.windDirection) & "," &
                     FormatOneDecimal(DataRecord.windSpeed) & "," &
                     FormatOneDecimal(DataRecord.hiWindSpeed) & "," &
                     FormatOneDecimal(DataRecord.insideHum) & "," &
                     FormatOneDecimal(DataRecord.outsideHum) & "," &
                     FormatOneDecimal(DataRecord.insideTemp) & "," &
                     FormatOneDecimal(DataRecord.outsideTemp) & "," &
                     FormatOneDecimal(DataRecord.hiOutsideTemp) & "," &
                     FormatOneDecimal(DataRecord.lowOutsideTemp) & "," &
                     FormatOneDecimal(DataRecord.barometer) & "," &
                     FormatDecimals(DataRecord.ET, 3) & "," &
                     FormatOneDecimal(DataRecord.UV) & "," &
                     FormatOneDecimal(DataRecord.solarRad) & "," &
                     FormatOneDecimal(DataRecord.windchill) & "," &
                     FormatOneDecimal(DataRecord.inheatindex) & "," &
                     FormatOneDecimal(DataRecord.outheatindex) & "," &
                     FormatOneDecimal(DataRecord.prose) & "," &
                     FormatOneDecimal(DataRecord.sealevelpressure) & "," &
                     FormatOneDecimal(DataRecord.barometer3h) & "," &
                     FormatOneDecimal(DataRecord.pressaltitude) & "," &
                     FormatOneDecimal(DataRecord.cloudbase) & "," &
                     FormatFourDecimals(DataRecord.airdensity) & "," &
                     FormatOneDecimal(DataRecord.virtualtemperature) & "," &
                     FormatOneDecimal(DataRecord.vaporpressure) & "," &
                     FormatTwoDecimals(DataRecord.moonphase) & "," &
                     FormatTwoDecimals(DataRecord.windrun) & "," &
                     FormatOneDecimal(DataRecord.frostpoint) & "," &
                     FormatOneDecimal(DataRecord.rain) & "," &
                     FormatOneDecimal(DataRecord.rain_total) & "," &
                     FormatOneDecimal(DataRecord.rain_monthly) & "," &
                     FormatOneDecimal(DataRecord.rain_yearly) & "," &
                     FormatOneDecimal(DataRecord.rain_1hour) & "," &
                     FormatOneDecimal(DataRecord.rain_daily) & "," &
                     FormatOneDecimal(DataRecord.last24hrrain) & "," &
                     FormatOneDecimal(DataRecord.hiRainRate) & "," &
                     FormatOneDecimal(DataRecord.hiUV) & "," &
                     FormatOneDecimal(DataRecord.hisolarRad) & "," &
                     FormatFourDecimals(DataRecord.daily_ET) & "," &
                     FormatOneDecimal(DataRecord.daily_UV) & "," &
                     FormatOneDecimal(DataRecord.daily_solarrad) & "," &
                     FormatOneDecimal(DataRecord.hiTHSW) & "," &
                     FormatOneDecimal(DataRecord.lowTHSW) & "," &
                     FormatOneDecimal(DataRecord.hiTHW) & "," &
                     FormatOneDecimal(DataRecord.lowTHW) & "," &
                     FormatOneDecimal(DataRecord.ch1temperature) & "," &
                     FormatOneDecimal(DataRecord.ch1humidity) & "," &
                     FormatOneDecimal(DataRecord.ch2temperature) & "," &
                     FormatOneDecimal(DataRecord.ch2humidity) & "," &
                     FormatOneDecimal(DataRecord.ch3temperature) & "," &
                     FormatOneDecimal(DataRecord.ch3humidity) & "," &
                     FormatOneDecimal(DataRecord.windrundaily) & "," &
                     FormatOneDecimal(DataRecord.windrunmonthly) & "," &
                     FormatOneDecimal(DataRecord.windrunyearly) & "," &
                     FormatFourDecimals(DataRecord.degdaysheating) & "," &
                     FormatTwoDecimals(DataRecord.degdaysheatingdaily) & "," &
                     FormatFourDecimals(DataRecord.degdayscooling) & "," &
                     FormatTwoDecimals(DataRecord.degdayscoolingdaily) & "," &
                     FormatOneDecimal(DataRecord.degdaysheatingmonthly) & "," &
                     FormatOneDecimal(DataRecord.degdayscoolingmonthly) & "," &
                     FormatOneDecimal(DataRecord.degdaysheatingyearly) & "," &
                     FormatOneDecimal(DataRecord.degdayscoolingyearly) & "," &
                     FormatOneDecimal(DataRecord.soil1temperature) & "," &
                     FormatOneDecimal(DataRecord.soil1moisture) & "," &
                     FormatOneDecimal(DataRecord.leaf1Wetness) & "," &
                     FormatOneDecimal(DataRecord.soil2temperature) & "," &
                     FormatOneDecimal(DataRecord.soil2moisture) & "," &
                     FormatOneDecimal(DataRecord.leaf2Wetness) & "," &
                     FormatOneDecimal(DataRecord.soil3temperature) & "," &
                     FormatOneDecimal(DataRecord.soil3moisture) & "," &
                     FormatOneDecimal(DataRecord.leaf3Wetness) & "," &
                     FormatOneDecimal(DataRecord.soil4temperature) & "," &
                     FormatOneDecimal(DataRecord.soil4moisture) & ")"
            myCommand.CommandText = Insert
            myCommand.ExecuteNonQuery()
            ' Assigning to the function name sets the result without leaving. The code below then
            ' reads scharge_DB as the success flag of the main insert.
            scharge_DB = True

        Catch ex As OdbcException
            ' Builds one block per ODBC error, including the SQL text and the full exception, so
            ' the log shows which record and statement failed.
            Dim err As New System.Text.StringBuilder
            For i = 0 To ex.Errors.Count - 1
                err.Append("Index #" & i.ToString() & ControlChars.NewLine _
                    & "Message: " & ex.Errors(i).Message _
                    & ControlChars.NewLine & "NativeError: " _
                    & ex.Errors(i).NativeError & ControlChars.NewLine _
                    & "Source: " & ex.Errors(i).Source & ControlChars.NewLine _
                    & "SQLState: " & ex.Errors(i).SQLState _
                    & ControlChars.NewLine & "Erreur à l'insertion " & DataRecord.packedTime & " " & DataRecord.recdateTZ.ToString() _
                    & "  err" & Chr(13) & Insert & Chr(13) & ex.ToString())
            Next

            log("Erreur SQL : " & I_table & err.ToString)
            ' Marks the main insert as failed, so the alldata insert is skipped and the first
            ' transaction is rolled back below.
            scharge_DB = False
        End Try

        Insert = ""

        ' Cleared before tsZero refills them ByRef. Later methods in this call (insert_minimaxi,
        ' insert_sun, update_sunwind, fill_Windsun) read these shared values.
        ddTZ = ""
        dd00 = Nothing
        ' ts00 is the Unix time of local midnight on the record's local day. For example, in a
        ' zone two hours ahead of UTC, a record at 22:30 UTC falls at 00:30 local, so ts00 is the
        ' following local midnight, 22:00 UTC.
        ts00 = tsZero(DataRecord.packedTime, ddTZ, dd00)

        ' True only when every stored tstamp is earlier than this midnight, for example when the
        ' last stored record was at 23:55 the previous local day, or when the table is empty. It
        ' is read on SecondaryConnection before the first transaction is committed.
        Dim is_newDay As Boolean = is_new_day(ts00)
        insert_OK = False
        ' The alldata row is written only after the main insert succeeded, and finish_inserts then
        ' commits or rolls back both together.
        If scharge_DB Then
            If insertAlldata() Then
                insert_OK = True
            End If
        End If

        finish_inserts(insert_OK)

        ' At the first record of a new local day, the counters are reset and a second transaction
        ' inserts the day's minimaxi row and then its sun row, both keyed by ts00.
        If is_newDay Then
            '''''''''''''''''''''''new day
            ReDim myhits(15)
            ' Assigning Nothing to a structure resets every field, so all sector counts return to
            ' zero.
            windsun = Nothing
            prepare_inserts()
            Dim Retour As String
            insert_OK = False
            If insert_minimaxi() Then
                If insert_sun() Then
                    insert_OK = True
                End If
            Else
                Retour = "ff"
            End If
            finish_inserts(insert_OK)

        Else
            ' On an ordinary record, the day key, this record's radiation and its interval go to
            ' MySunCalc.Solar. On a new day, insert_sun makes the same call after its own insert.
            MySunCalc.Solar(ts00, DataRecord.solarRad, DataRecord.archiveInterval)
        End If


        ' After a new day, insert_OK holds the result of the second transaction. Otherwise it
        ' holds the result of the first.
        If Not insert_OK Then
            Return False
        End If

        Call MinMax.Charge_MinMax()
        ' Reloads the running totals of the newest stored row into Old_datarecord before the
        ' averages and min/max are worked out.
        Call Last_DB_DATA()
        If Not MinMax.CalcAvg() Then
            Return False
        End If
        prepare_inserts()

        ' This is a third transaction for the wind sector counts and min/max. It commits when both
        ' steps return True and is rolled back otherwise.
        insert_OK = False
        If update_sunwind(DataRecord.windDirection, DataRecord.packedTime) Then
            If MinMax.UpdateMinMax() Then
                insert_OK = True
            End If
        End If
        finish_inserts(insert_OK)
        ' Structure assignment copies the value fields; array fields such as soilTemp share the
        ' same arrays. This keeps the current record as the base for the next Calcul_standards and
        ' replaces what Last_DB_DATA loaded.
        Old_datarecord = DataRecord
        Return True

    End Function
    ''' <summary>
    ''' Stamps MinMax.CurrentMinMax with the day key and local day string set by tsZero, then lets
    ''' MinMax.InsertMinMax write the row. It must run after tsZero in the same scharge_DB call.
    ''' </summary>
    Public Shared Function insert_minimaxi() As Boolean

        MinMax.CurrentMinMax.Tstamp = ts00
        MinMax.CurrentMinMax.RecDateTZ = ddTZ
        Return MinMax.InsertMinMax()

    End Function

    Public Shared Function insert_sun() As Boolean
        Dim enHeureEte As Boolean
        enHeureEte = dd00.IsDaylightSavingTime
        mysun = New Astronomy.SunCalculator
        ' The sun calculator is given the station coordinates and a zone derived from longitude by
        ' CalculateLongitudeTimeZone, not the system zone.
        mysun.Init(I_Longitude, I_Latitude, CalculateLongitudeTimeZone(I_Longitude), enHeureEte)

        ' duree_jour works on dd00. MyDay.SunRise, SunSet and Length are read right after it to
        ' fill the sun row.
        duree_jour(dd00)
        oldTstamp = ts00
        Try

            ' Creates the day's sun row keyed by ts00. update_sunwind later updates this row in
            ' place, so it must exist before the first sector count of the day is written.
            qry = "insert into sun" & I_table & " ( tstamp,recdatetz,Lever_jour, coucher_jour, duree_jour_minutes) " _
                & "value (" & ts00 & "," & ddTZ & "," & MyDay.SunRise & "," & MyDay.SunSet & "," & MyDay.Length & ") ;"
            myCommand.CommandText = qry
            myCommand.ExecuteNonQuery()
            ' Runs only after the insert succeeded. An exception from either call leaves through
            ' the Catch, so finish_inserts rolls the transaction back.
            MySunCalc.DailyCalc(ts00)

        Catch ex As Exception
            ' Any exception gives False without logging, which makes scharge_DB roll back the
            ' minimaxi and sun inserts together.
            Return False
        End Try
        MySunCalc.Solar(ts00, DataRecord.solarRad, DataRecord.archiveInterval)
        Return True
    End Function

    ''' <summary>
    ''' Writes the compact per-record row: T, Tmax and Tmin all receive outsideTemp, and D, W, G, B,
    ''' RR, R, P, S and A take dew point, wind speed, gust, direction, rain rate, daily rain,
    ''' sea-level pressure, radiation and wind chill. tstamp is the primary key, so a second row
    ''' with the same packedTime fails and rolls back the whole first transaction.
    ''' </summary>
    Public Shared Function insertAlldata() As Boolean
        Dim insert As String = ""

        Try

            ' FROM_UNIXTIME converts packedTime into the DateTime column on the server.
            insert = "insert into alldata" & I_table & " (datetime,T,Tmax,Tmin,H,D,W,G,B,RR,R,P,S,A,tstamp) VALUES ( " _
                          & "FROM_UNIXTIME(" & DataRecord.packedTime & ") ," _
                          & FormatOneDecimal(DataRecord.outsideTemp) & "," _
                          & FormatOneDecimal(DataRecord.outsideTemp) & "," _
                          & FormatOneDecimal(DataRecord.outsideTemp) & "," _
                          & FormatOneDecimal(DataRecord.outsideHum) & "," _
                          & FormatOneDecimal(DataRecord.prose) & "," _
                          & FormatOneDecimal(DataRecord.windSpeed) & "," _
                          & FormatOneDecimal(DataRecord.hiWindSpeed) & "," _
                          & FormatOneDecimal(DataRecord.windDirection) & "," _
                          & FormatOneDecimal(DataRecord.hiRainRate) & "," _
                          & FormatOneDecimal(DataRecord.rain_daily) & "," _
                          & FormatOneDecimal(DataRecord.sealevelpressure) & "," _
                          & FormatOneDecimal(DataRecord.solarRad) & "," _
                          & FormatOneDecimal(DataRecord.windchill) & "," _
                          & DataRecord.packedTime & ");"
            myCommand.CommandText = insert
            myCommand.ExecuteNonQuery()

            Return True
        Catch ex As OdbcException
            Dim err As New System.Text.StringBuilder
            ' The error is logged and gives False, so the surrounding transaction is rolled back.
            For i As Integer = 0 To ex.Errors.Count - 1
                err.Append("Index #" & i.ToString() & ControlChars.NewLine _
                    & "Message: " & ex.Errors(i).Message _
                    & ControlChars.NewLine & "NativeError: " _
                    & ex.Errors(i).NativeError & ControlChars.NewLine _
                    & "Source: " & ex.Errors(i).Source & ControlChars.NewLine _
                    & "SQLState: " & ex.Errors(i).SQLState _
                     & ControlChars.NewLine)
            Next

            log("Erreur SQL : " & I_table & err.ToString)

        End Try
        ' Reached only after an OdbcException. Any other exception type is not caught here and
        ' leaves this method.
        Return False
    End Function

    ''''''''''''''''''''''''''''''''''''''
    'Libère la mémoire du record de la base de données
    '''''''''''''''''''''''''''''''''''''

    Public Shared Function FinCharge() As Boolean

        ' Keeps the finished record as the previous one, clears DataRecord and closes both
        ' connections, so the next load must reconnect through the connect methods.
        Old_datarecord = DataRecord

        ' Nothing resets every field of the structure to its default value.
        DataRecord = Nothing
        DéConnexion_DB()
        DéConnexion_DB1()
        GC.Collect()

        Return True
    End Function

    ''' <summary>
    ''' Runs MinMax.Get_MinMax and then MinMax.Charge_MinMax in that order, and stops at the first
    ''' one that returns False.
    ''' </summary>
    Public Shared Function Traite_MinMax() As Boolean

        If Not MinMax.Get_MinMax() Then
            Return False
        End If
        If Not MinMax.Charge_MinMax() Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Closes SecondaryConnection when it is not already closed. Any exception, including one on a
    ''' connection set to Nothing, is ignored.
    ''' </summary>
    Public Shared Function DéConnexion_DB1() As Boolean
        Try
            If SecondaryConnection.State <> ConnectionState.Closed Then SecondaryConnection.Close()
            GC.Collect()

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Same as DéConnexion_DB1 for MainConnection.
    ''' </summary>
    Public Shared Function DéConnexion_DB() As Boolean
        Try
            If MainConnection.State <> ConnectionState.Closed Then MainConnection.Close()
            GC.Collect()

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Opens SecondaryConnection, or returns True if it is already open. On failure the result
    ''' depends on the state. Before any success and while not running, it tries once more, logs and
    ''' shows the error, and sets the connection to Nothing. Before any success while running, it
    ''' shows a retry/cancel box, clears running and returns False. After an earlier success, it
    ''' sets retry and returns False.
    ''' </summary>
    Public Shared Function Connexion_DB1() As Boolean


        Dim er As Exception = Nothing
        Dim Reponse As MsgBoxResult
        Dim qry As String

        retry = False
        Try
            ' The State check is inside Try because a failed earlier attempt can leave this field
            ' set to Nothing, and reading State then throws.
            If SecondaryConnection.State = ConnectionState.Open Then
                Return True
            End If
        Catch ex As Exception
            er = ex

        End Try
        ' A new object is created on every attempt, so a connection left in a failed state is
        ' never reused.
        SecondaryConnection = New OdbcConnection

        If I_type_acces Then
            SecondaryConnection.ConnectionString = "DSN=" & I_DSN & ";UID=" & I_user & ";PWD=" & I_pw & ";"
        Else
            ' "My" leaves PWD out when the password is empty. Every other driver always sends PWD,
            ' even when it is empty. option=3 is appended in both cases.
            Select Case I_drv.Substring(0, 2)

                Case "My"
                    If I_pw = "" Then
                        SecondaryConnection.ConnectionString = "Driver={" & I_drv & "}; Server=" & I_host & ";Port=" & I_port & ";Database=" & I_db & ";Uid=" & I_user & _
                        ";option=3;"

                    Else
                        SecondaryConnection.ConnectionString = "Driver={" & I_drv & "}; Server=" & I_host & ";Port=" & I_port & ";Database=" & I_db & ";Uid=" & I_user & _
                                               ";PWD=" & I_pw & ";option=3;"

                    End If

                Case Else
                    SecondaryConnection.ConnectionString = "DRIVER={" & I_drv & "};SERVER=" & I_host & ";Port=" & I_port & ";DATABASE=" & I_db & ";UID=" & I_user & ";PWD=" & I_pw & ";option=3;"
            End Select

        End If

        Try
            SecondaryConnection.Open()

            ' PostgreSQL sessions are switched to UTF-8 client encoding right after opening,
            ' before any other statement.
            If I_drv.Substring(0, 2) = "Po" Then
                qry = "SET client_encoding TO 'UTF8';"
                cmd = New OdbcCommand(qry, SecondaryConnection)
                cmd.ExecuteNonQuery()

            End If
            hasrun = True
            Return True
        Catch ex As Exception
            er = ex
            ' First start, not yet running: one more open is tried before the settings are
            ' reported as invalid.
            If Not running And Not hasrun Then
                Try
                    SecondaryConnection.Open()


                    If I_drv.Substring(0, 2) = "Po" Then
                        qry = "SET client_encoding TO 'UTF8';"
                        cmd = New OdbcCommand(qry, SecondaryConnection)
                        cmd.ExecuteNonQuery()

                    End If
                    If SecondaryConnection.State = ConnectionState.Open Then
                        Return True
                    End If
                Catch ex2 As Exception
                    er = ex2

                End Try
                ' The log replaces the "PWD=<password>;" part of the connection string with
                ' asterisks. The message box below shows the connection string as it stands.
                log(Now.ToString & "Connection KO, paramètres invalides" & vbCr & Replace(SecondaryConnection.ConnectionString, "PWD=" & I_pw & ";", "PWD=****;") & vbCr & er.ToString)
                Reponse = MsgBox("Connection KO, paramètres invalides" & vbCr & SecondaryConnection.ConnectionString & vbCr & er.ToString, vbInformation, "OK")
                ' Leaves the field set to Nothing. The next call's State check throws, the Catch
                ' handles it, and a new object is built.
                SecondaryConnection = Nothing
            ElseIf Not hasrun Then
                ' The program is running but has never connected: the user is told, running is
                ' cleared and False is returned.
                Reponse = MsgBox("Il n'y a pas d'accès à la base de données au démarrage." & vbCr & " Veuillez corriger le problème", vbRetryCancel, "OK")
                If running = True Then
                    running = False
                End If
                running = False
                Return False

            Else
                ' After an earlier success the failure is treated as temporary: retry makes
                ' scharge_DB skip records until a later connect attempt clears it.
                retry = True
                If SecondaryConnection.State = ConnectionState.Closed Then
                    Return False

                End If

            End If
        End Try
        Return False

    End Function


    ''' <summary>
    ''' Same steps and failure branches as Connexion_DB1, applied to MainConnection.
    ''' </summary>
    Public Shared Function Connexion_DB() As Boolean
        Dim er As Exception = Nothing
        Dim Reponse As MsgBoxResult
        Dim qry As String

        retry = False
        Try
            If MainConnection.State = ConnectionState.Open Then
                Return True
            End If
        Catch ex As Exception
            er = ex

        End Try
        ' As in Connexion_DB1, a new object is built from the current I_ settings each time the
        ' connection is not open.
        MainConnection = New OdbcConnection

        If I_type_acces Then
            MainConnection.ConnectionString = "DSN=" & I_DSN & ";UID=" & I_user & ";PWD=" & I_pw & ";"
        Else
            Select Case I_drv.Substring(0, 2)

                Case "My"
                    If I_pw = "" Then
                        MainConnection.ConnectionString = "Driver={" & I_drv & "}; Server=" & I_host & ";Port=" & I_port & ";Database=" & I_db & ";Uid=" & I_user & _
                        ";option=3;"
                    Else
                        MainConnection.ConnectionString = "Driver={" & I_drv & "}; Server=" & I_host & ";Port=" & I_port & ";Database=" & I_db & ";Uid=" & I_user & _
                                               ";PWD=" & I_pw & ";option=3;"
                    End If

                Case Else
                    MainConnection.ConnectionString = "DRIVER={" & I_drv & "};SERVER=" & I_host & ";Port=" & I_port & ";DATABASE=" & I_db & ";UID=" & I_user & ";PWD=" & I_pw & ";option=3;"

            End Select


        End If

        Try
            MainConnection.Open()
            If I_drv.Substring(0, 2) = "Po" Then
                qry = "SET client_encoding TO 'UTF8';"
                cmd = New OdbcCommand(qry, MainConnection)
                cmd.ExecuteNonQuery()

            End If
            hasrun = True
            Return True
        Catch ex As Exception
            er = ex

            If Not running And Not hasrun Then
                Try
                    MainConnection.Open()
                    If I_drv.Substring(0, 2) = "Po" Then
                        qry = "SET client_encoding TO 'UTF8';"
                        cmd = New OdbcCommand(qry, MainConnection)
                        cmd.ExecuteNonQuery()
                    End If
                    If MainConnection.State = ConnectionState.Open Then
                        Return True
                    End If
                Catch ex2 As Exception
                    er = ex2

                End Try
                log(Now.ToString & "Connection KO, paramètres invalides" & vbCr & Replace(MainConnection.ConnectionString, "PWD=" & I_pw & ";", "PWD=****;") & vbCr & er.ToString)
                Reponse = MsgBox("Connection KO, paramètres invalides" & vbCr & MainConnection.ConnectionString & vbCr & er.ToString, vbInformation, "OK")
                MainConnection = Nothing
            ElseIf Not hasrun Then
                Reponse = MsgBox("Il n'y a pas d'accès à la base de données au démarrage." & vbCr & " Veuillez corriger le problème", vbRetryCancel, "OK")
                If running = True Then
                    running = False
                End If
                running = False
                Return False

            Else
                retry = True
                If MainConnection.State = ConnectionState.Closed Then
                    Connexion_DB = False
                    Exit Function
                End If

            End If
        End Try
        Return False

    End Function


    ''' <summary>
    ''' Reopens the existing MainConnection with its current connection string, without rebuilding
    ''' it, and repeats the PostgreSQL encoding step. retry is cleared only when the connection was
    ''' already open, or on failure while not running. Every failure returns False.
    ''' </summary>
    Public Shared Function TraitConnect() As Boolean
        Dim ex As Exception
        Dim qry As String
        Try
            If MainConnection.State = ConnectionState.Open Then
                retry = False
                Return True
            End If
            MainConnection.Open()
            If I_drv.Substring(0, 2) = "Po" Then
                qry = "SET client_encoding TO 'UTF8';"
                cmd = New OdbcCommand(qry, MainConnection)
                cmd.ExecuteNonQuery()
            End If

            Return True
        Catch ex
            If Not running Then
                retry = False
                Return False
            End If
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Returns True when MinMax.recup_minmax succeeds and False otherwise.
    ''' </summary>
    Public Shared Function recup_minmax() As Boolean

        If MinMax.recup_minmax() Then
            recup_minmax = True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Turns the UTF-8 bytes of the text into one character per byte. ASCII text comes back
    ''' unchanged, while a non-ASCII character such as é, two bytes in UTF-8, becomes two
    ''' characters. An empty input gives an empty byte array, so the loop does not run and Nothing
    ''' is returned.
    ''' </summary>
    Public Shared Function Encode(strString As String) As String

        Dim strReturn As String = Nothing
        Dim bytes() As Byte = System.Text.Encoding.UTF8.GetBytes(strString)

        Dim i As Integer

        ' UBound is -1 for an empty byte array, so an empty string adds no characters.
        For i = 0 To UBound(bytes)
            strReturn &= Chr(bytes(i))
        Next i

        Encode = strReturn

    End Function

    ''' <summary>
    ''' Makes sure the main table and its companion tables exist. If I_table is already listed in
    ''' schema I_db, it returns True at once. Otherwise it drops any main and minimaxi tables
    ''' (ignoring errors) and creates the main table and index. If that fails, it asks whether to
    ''' drop and rebuild, and on a rebuild drops the minimaxi, alldata and sun tables. It then
    ''' creates the sun, minimaxi and alldata tables in that order, and returns False at the first
    ''' failure.
    ''' </summary>
    Public Shared Function NouvelleTable() As Boolean
        Dim qry As String
        Dim creeTable As String
        Dim droptable As String
        Dim droptable2 As String
        Dim Retour As String
        Dim Reponse As MsgBoxResult
        Dim droptable_a As String
        Dim ex_a As Exception
        Dim droptable2_a As String
        Dim ex2_a As Exception

        'test si db déjà créée sinon la créer
        If MainConnection.State = ConnectionState.Closed Then
            ' One connect attempt. If the connection is still closed afterwards, retry is set and
            ' False is returned.
            Connexion_DB()
        End If
        If MainConnection.State = ConnectionState.Closed Then
            retry = True ''pour indiquer que la connexion devra être réessayée ultérieurement
            Return False ' donc on retourne false ;) 
        End If

        ' ODBC uses positional ? markers, so the "@schema" name is ignored and the order of the
        ' AddWithValue calls decides binding. If(I_db, "") sends an empty string when I_db is
        ' Nothing.
        qry = "SELECT TABLE_NAME FROM information_schema.TABLES WHERE  TABLE_SCHEMA=?"
        cmd = New OdbcCommand(qry, MainConnection)
        cmd.Parameters.AddWithValue("@schema", If(I_db, ""))
        Reader = cmd.ExecuteReader

        Try

            While Reader.Read()
                ' The comparison is exact and case-sensitive, so a listed name that differs only
                ' in letter case does not count as a match, and the code goes on to drop and
                ' create.
                If I_table = Reader("table_name").ToString Then
                    Reader.Close()
                    Return True
                End If
            End While
            Reader.Close()
        Catch ex As Exception

        End Try
        Try


        Catch eex As Exception
            Retour = "ff"

        End Try

        ' For MySQL, the database is selected before the drop statements, which name tables
        ' without a schema.
        If I_drv.Substring(0, 2) = "My" Then
            qry = " USE " & I_db
            cmd = New OdbcCommand(qry, MainConnection)
            cmd.ExecuteNonQuery()

        End If
        ' Both drops are attempted separately, and their errors are ignored, so a missing table
        ' does not stop creation.
        droptable = "drop table " & I_table & ";"
        droptable2 = "drop table minimaxi" & I_table & ";"

        Try
            If I_drv.Substring(0, 2) = "My" Then
                qry = " USE " & I_db
                cmd = New OdbcCommand(qry, MainConnection)
                cmd.ExecuteNonQuery()

            End If

            Try
                cmd = New OdbcCommand(droptable, MainConnection)
                cmd.ExecuteNonQuery()

            Catch ex_a
                droptable_a = "ff"

            End Try

            Try
                cmd = New OdbcCommand(droptable2, MainConnection)
                cmd.ExecuteNonQuery()

            Catch ex2_a
                droptable2_a = "ff"
            End Try

        Catch ex As Exception
            Retour = "ff"
        End Try

        ' The column names must match the INSERT in scharge_DB. leaf4Wetness and Unused exist in
        ' the table but are not in that INSERT, so they stay NULL. The primary key on tstamp
        ' rejects a second row with the same record time.
        creeTable = "CREATE table   " & I_table & " ( tstamp bigint NOT NULL," _
                      & "recdateUTC bigint,recdateTZ bigint,archiveInterval tinyint,winddir real,windspeed real,windgust real,indoorhumidity real,outdoorhumidity real,indoortemperature real,outdoortemperature real,hioutdoortemperature real,lowoutdoortemperature real," _
                      & "barometricpressure real,evapotranspiration real,uvindex real,solarradiation real,windchill real,indoorheatindex real,outdoorheatindex real,dewpoint real,frostpoint real,sealevelpressure real," _
                      & "barometer3H real,pressurealtitude real,cloudbase real,airdensity real,virtualtemperature real,vaporpressure real,windrun real,windrundaily real,windrunmonthly real,windrunyearly real,moonphase real,daily_ET real," _
                      & " daily_UV real, daily_SolarRad  real,instantrain real ,rain_hourly real ,rain_daily real ,last24hrrain real,rain_monthly real,rain_yearly real ,rain_total real,rainrate real,hiuv real,hisolarrad real," _
                      & "hiTHSW real,lowTHSW real,hiTHW real,lowTHW real,degdaysheating real,degdayscooling real,degdaysheatingdaily real,degdayscoolingdaily real,degdaysheatingmonthly real,degdayscoolingmonthly real,degdaysheatingyearly real,degdayscoolingyearly real," _
                      & "ch1temperature real,ch1humidity real,ch2temperature real,ch2humidity real,ch3temperature real,ch3humidity real,  " _
                      & " soil1temperature real,soil1moisture real,leaf1Wetness real,soil2temperature real,soil2moisture real,leaf2Wetness real,soil3temperature real,soil3moisture real,leaf3Wetness real,soil4temperature real,soil4moisture real,leaf4Wetness real,Unused real," _
                      & "CONSTRAINT V" & I_table & "_pkey PRIMARY KEY (Tstamp))"

        ' Dialect endings: MySQL gets an InnoDB engine and latin1 charset clause, PostgreSQL gets
        ' a closing semicolon, and other drivers get nothing.
        If I_drv.Substring(0, 2) = "My" Then
            creeTable = creeTable & " ENGINE=InnoDB DEFAULT CHARSET=latin1;"
        End If

        If I_drv.Substring(0, 2) = "Po" Then
            creeTable = creeTable & ";"
        End If

        ' Encode is applied here and again inside the Try. For ASCII-only text, both passes leave
        ' the statement unchanged.
        creeTable = Encode(creeTable)

        Try
            creeTable = Encode(creeTable)
            cmd = New OdbcCommand(creeTable, MainConnection)
            cmd.ExecuteNonQuery()
            ' The index on recdatetz supports queries by local date, such as calc_rad's filter on
            ' recdatetz.
            creeTable = " Create INDEX minimaxi_tz " _
                      & " ON " & I_table & "(recdatetz) " _
                      & " Using btree "
            cmd = New OdbcCommand(creeTable, MainConnection)
            cmd.ExecuteNonQuery()

        Catch ex As Exception
            ' Any failure in the create or the index step lands here. The user decides whether the
            ' existing table is dropped, and a No returns False.
            Reponse = MsgBox("La table existe mais est sans doute vide" & vbCr & "Voulez-vous la détruire ?", vbYesNo, "Erreur")
            If Reponse = vbNo Then Return False
            droptable = "drop table " & I_table & ";"
            Try
                If I_drv.Substring(0, 2) = "My" Then
                    qry = " USE " & I_db
                    cmd = New OdbcCommand(qry, MainConnection)
                    cmd.ExecuteNonQuery()

                End If

                cmd = New OdbcCommand(droptable, MainConnection)
                cmd.ExecuteNonQuery()

                Try
                    droptable = "drop table minimaxi" & I_table & ";"
                    cmd = New OdbcCommand(droptable, MainConnection)
                    cmd.ExecuteNonQuery()

                Catch exx_a As Exception
                    droptable2_a = "ff"

                End Try

                ' creeTable holds the last statement assigned to it. If the CREATE TABLE failed,
                ' this runs the table statement again; if only the index failed, it runs the index
                ' statement again.
                cmd = New OdbcCommand(creeTable, MainConnection)
                cmd.ExecuteNonQuery()

                Try
                    droptable = "drop table alldata" & I_table & " ;"
                    cmd = New OdbcCommand(droptable, MainConnection)
                    cmd.ExecuteNonQuery()

                Catch exx_a As Exception
                    droptable_a = "ff"

                End Try


            Catch ex
                Retour = "ff"

                ' The failure is logged and shown, and execution then continues to the drops of
                ' the companion tables.
                Reponse = MsgBox("La table n'a pas pu être créée !!!" & vbCr & ex.ToString, vbCritical, "Erreur critique")
                log(Now.ToString & "La table n'a pas pu être créée !!!" & vbCr & ex.ToString)
                If Reponse = vbNo Then
                    NouvelleTable = False
                    Exit Function
                End If
            End Try

            ' The companion tables are dropped if they exist, so the create methods below build
            ' them empty. Any failure here returns False.
            droptable = "drop table if exists minimaxi" & I_table & ";"
            Try
                cmd = New OdbcCommand(droptable, MainConnection)
                cmd.ExecuteNonQuery()
            Catch exxx_a As Exception
                NouvelleTable = False
                Exit Function
            End Try
            droptable = "drop table if exists alldata" & I_table & " ;"

            Try
                cmd = New OdbcCommand(droptable, MainConnection)
                cmd.ExecuteNonQuery()

            Catch exxx_a As Exception
                NouvelleTable = False
                Exit Function
            End Try
            droptable = "drop table if exists sun" & I_table & ";"
            Try
                cmd = New OdbcCommand(droptable, MainConnection)
                cmd.ExecuteNonQuery()

            Catch exxx_a As Exception
                NouvelleTable = False
                Exit Function
            End Try
        End Try
        '''''''''''''''''''''Table sun
        If Not CreateTableSunwind() Then
            Return False
        End If
        ''''''''''Table minimaxi'''''''''''''''''''
        If Not NouvelleTableMiniMaxi() Then
            Return False
        End If
        ''''''''' Table alldata''''''''''''''' 
        If Not NouvelleTableAlldata() Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Creates the per-day sun table if it does not exist: one row per local day keyed by tstamp,
    ''' with sunrise, sunset and day length, sunshine values, the dominant direction in vent_dom,
    ''' and one hit counter per MyDirAlpha name. Returns False if either statement throws.
    ''' </summary>
    Public Shared Function CreateTableSunwind() As Boolean
        Dim creeSun As String
        Dim Retour As String

        ' vent_dom is VARCHAR(3), which fits the longest MyDirAlpha name, and the 16 counter
        ' columns use the same names and order as MyDirAlpha.
        creeSun = "Create table IF NOT EXISTS  sun" & I_table & " ( tstamp bigint NOT NULL," _
        & "recdateTZ bigint,Lever_jour bigint, coucher_jour bigint, duree_jour_minutes double ,soleil_jour_heures double DEFAULT NULL, jour_ensoleille tinyint DEFAULT 0," _
        & " vent_dom VARCHAR(3) NOT NULL ,N integer DEFAULT 0,NNE integer DEFAULT 0,NE integer DEFAULT 0,ENE integer DEFAULT 0,E integer DEFAULT 0,ESE integer DEFAULT 0,SE integer DEFAULT 0,SSE integer DEFAULT 0,S integer DEFAULT 0,SSO integer DEFAULT 0,SO integer DEFAULT 0,OSO integer DEFAULT 0,O integer DEFAULT 0,ONO integer DEFAULT 0,NO integer DEFAULT 0,NNO integer DEFAULT 0," _
        & "Solarrad_jour  double DEFAULT 0,Energie_jour  double DEFAULT 0,CONSTRAINT V" & I_table & "_pkey PRIMARY KEY (Tstamp) )"

        If I_drv.Substring(0, 2) = "My" Then
            creeSun = creeSun & " ENGINE=InnoDB DEFAULT CHARSET=latin1;"
        End If

        If I_drv.Substring(0, 2) = "Po" Then
            creeSun = creeSun & ";"
        End If

        creeSun = Encode(creeSun)

        Try
            creeSun = Encode(creeSun)
            cmd = New OdbcCommand(creeSun, MainConnection)
            cmd.ExecuteNonQuery()
            creeSun = " Create INDEX minimaxi_tz " _
        & " ON sun" & I_table & "(recdatetz) " _
        & " Using btree "
            cmd = New OdbcCommand(creeSun, MainConnection)
            cmd.ExecuteNonQuery()
            Return True

        Catch ex As Exception
            Retour = "ff"
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Rounds the longitude toward zero to a multiple of 15 degrees. For example, 16 gives 15, 7.5
    ''' gives 0, and -73.9 gives Ceiling(-4.93) × 15 = -60. Longitude 0 takes the Ceiling branch and
    ''' gives 0.
    ''' </summary>
    Private Shared Function CalculateLongitudeTimeZone(longitude As Double) As Double
        'return the time zone using an even devision of the longitude.
        'this is an approximation of the time zone of the location.
        If longitude > 0 Then
            Return Math.Floor(longitude / 15) * 15
        Else
            Return Math.Ceiling(longitude / 15) * 15
        End If
    End Function
    ''''''''''''''''''''''''''''''''''''
    ' Calcul du TZ00 du DST00 et du TS00
    ''''''''''''''''''''''''''''''
    Public Shared Function tsZero(ByVal tstamp As ULong, ByRef ddTZ As String, ByRef dd00 As Date) As ULong
        ' Computes the day keys for a record time. The Unix seconds are turned into UTC wall time
        ' and then into local time. ddTZ is formatted with literal zeros for hour and minute, so
        ' it names local midnight. That midnight is parsed back, converted to UTC for dd00, and
        ' returned as seconds since the epoch.
        Dim epoch As DateTime = New DateTime(1970, 1, 1)
        Dim result As DateTime = epoch.AddSeconds(tstamp)
        Dim dateLocale As DateTime
        ' result has Unspecified kind, and ToLocalTime treats an Unspecified value as UTC, which
        ' matches how it was built from the epoch.
        dateLocale = result.ToLocalTime


        ddTZ = dateLocale.ToString("yyyyMMdd0000")

        ' The format contains only digits, so the culture passed as Nothing does not affect
        ' parsing. The parsed value has Unspecified kind, and ToUniversalTime treats it as local
        ' time.
        dd00 = DateTime.ParseExact(ddTZ, "yyyyMMdd0000", Nothing)
        dd00 = dd00.ToUniversalTime


        ' DateTime subtraction ignores Kind, so this counts seconds between the UTC midnight and
        ' the epoch.
        Return CULng((dd00 - New DateTime(1970, 1, 1, 0, 0, 0)).TotalSeconds)

    End Function

    ''' <summary>
    ''' Returns True when ts00 is later than the newest stored tstamp. On an empty table, max
    ''' returns NULL, assigning it to a UInt64 throws, and Tsday becomes 0. Any query error does the
    ''' same, so both cases count as a new day.
    ''' </summary>
    Public Shared Function is_new_day(ts00 As ULong) As Boolean
        Dim Tsday As UInt64
        Dim chaine As String
        Dim ex As Exception
        Try
            chaine = "select max(tstamp) from  " & I_table & "  ;"

            cmd = New OdbcCommand(chaine, SecondaryConnection)
            Reader = cmd.ExecuteReader
            Reader.Read()
            Tsday = Reader(0)
            Reader.Close()

        Catch ex
            Tsday = 0
        End Try


        Return ts00 > Tsday
    End Function


    Public Shared Function Insert_day_record() As Boolean

    End Function


    ''' <summary>
    ''' Counts the current record's wind direction in its sector and writes the whole day's
    ''' counters, the dominant direction and the sunshine and energy totals to the sun row for ts00.
    ''' It runs inside the third transaction of scharge_DB through myCommand.
    ''' </summary>
    Public Shared Function update_sunwind(winddir As Single, tstamp As ULong) As Boolean
        Dim Dir As String = ""

        ' After a restart the in-memory counters no longer match the database, so they are
        ' reloaded from the day's sun row, and myhits is zeroed.
        If Reprise_Charge Then
            ReDim myhits(15)
            fill_Windsun()
        End If
        ' Each sector is 22.5 degrees wide and centred on its direction. Math.Round uses banker's
        ' rounding: 11.25 degrees gives 0.5, which rounds to 0 (N), and 33.75 gives 1.5, which
        ' rounds to 2 (NE).
        Dim i As Short = Math.Round(winddir / 22.5)
        ' Directions from 348.75 degrees up to 360 round to 16 and are folded back into sector 0,
        ' N.
        If i = 16 Then i = 0
        Select Case i
            Case 0
                Dir = "N"
                windsun.N += 1

            Case 1
                Dir = "NNE"
                windsun.NNE += 1
            Case 2
                Dir = "NE"
                windsun.NE += 1
            Case 3
                Dir = "ENE"
                windsun.ENE += 1
            Case 4
                Dir = "E"
                windsun.E += 1
            Case 5
                Dir = "ESE"
                windsun.ESE += 1
            Case 6
                Dir = "SE"
                windsun.SE += 1
            Case 7
                Dir = "SSE"
                windsun.SSE += 1
            Case 8
                Dir = "S"
                windsun.S += 1
            Case 9
                Dir = "SSO"
                windsun.SSO += 1
            Case 10
                Dir = "SO"
                windsun.SO += 1
            Case 11
                Dir = "OSO"
                windsun.OSO += 1
            Case 12
                Dir = "O"
                windsun.O += 1
            Case 13
                Dir = "ONO"
                windsun.ONO += 1
            Case 14
                Dir = "NO"
                windsun.NO += 1
            Case 15
                Dir = "NNO"
                windsun.NNO += 1
        End Select
        ' myhits counts the same hits as windsun, by index, for get_vent_dom.
        myhits(i) += 1
        DirDom = get_vent_dom()
        Try
            ' Writes absolute values, not increments, so windsun must already hold the full day's
            ' counts. If no sun row has this tstamp, the UPDATE changes nothing and does not
            ' throw, and the method still returns True.
            qry = "update sun" & I_table & " set vent_dom='" & DirDom _
                & "', soleil_jour_heures=" & MySunCalc.hSoleilJour & " , jour_ensoleille=" _
                & MySunCalc.jourensoleille & " , N=" & windsun.N _
                & ",NNE=" & windsun.NNE & ",NE=" & windsun.NE & ",ENE=" & windsun.ENE _
                & ",E=" & windsun.E & ",ESE=" & windsun.ESE & ",SE=" & windsun.SE _
                & ",SSE=" & windsun.SSE & ",S=" & windsun.S _
                & ",SSO=" & windsun.SSO & ",SO=" & windsun.SO & ",OSO=" & windsun.OSO _
                & ",O=" & windsun.O & ",ONO=" & windsun.ONO & ",NO=" & windsun.NO _
                & ",NNO=" & windsun.NNO & ",solarrad_jour=" & MySunCalc.total_radiation _
                & ",energie_jour=" & MySunCalc.energy_day _
                & " where tstamp=" & ts00 & " ;"
            myCommand.CommandText = qry
            myCommand.ExecuteNonQuery()

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the name of the sector with the most hits. Only a strictly larger count replaces the
    ''' leader, so a tie goes to the sector nearer N in clockwise order. For example, N=3 and E=3
    ''' gives "N", and all zeros also gives "N".
    ''' </summary>
    Private Shared Function get_vent_dom() As String

        Dim Dominant As Integer = 0
        Dim Direction As Integer
        Dim secteur As Integer = 0
        For secteur = 0 To 15
            If myhits(secteur) > Dominant Then
                Dominant = myhits(secteur)
                Direction = secteur
            End If
        Next
        Return MyDirAlpha(Direction)

    End Function

    ''' <summary>
    ''' Loads the 16 counters of the sun row for ts00 into windsun on SecondaryConnection. With no
    ''' matching row, windsun is left as it was and True is returned. A NULL counter makes the
    ''' conversion throw, which returns False. A closed connection also returns False.
    ''' </summary>
    Private Shared Function fill_Windsun() As Boolean
        Dim chaine As String
        Dim ex As Exception

        If SecondaryConnection.State = ConnectionState.Closed Then
            Return False
        End If
        ' Columns are read by position below, so the select order must stay N through NNO as in
        ' MyDirAlpha.
        chaine = "select N,NNE,NE,ENE,E, ESE, SE, SSE, S, SSO, SO, OSO, O, ONO, NO, NNO, max(tstamp) FROM sun" & I_table &
                 " where tstamp =" & ts00
        chaine = chaine & " order by 1 desc limit 1;"
        cmd = New OdbcCommand(chaine, SecondaryConnection)

        Reader = cmd.ExecuteReader
        While Reader.Read()

            Try
                windsun.N = Reader(0)
                windsun.NNE = Reader(1)
                windsun.NE = Reader(2)
                windsun.ENE = Reader(3)
                windsun.E = Reader(4)
                windsun.ESE = Reader(5)
                windsun.SE = Reader(6)
                windsun.SSE = Reader(7)
                windsun.S = Reader(8)
                windsun.SSO = Reader(9)
                windsun.SO = Reader(10)
                windsun.OSO = Reader(11)
                windsun.O = Reader(12)
                windsun.ONO = Reader(13)
                windsun.NO = Reader(14)
                windsun.NNO = Reader(15)
            Catch ex
                Return False
            End Try

        End While
        Reader.Close()
        Return True
    End Function

    ''' <summary>
    ''' Holds one row per day keyed by tstamp. Each minimum or maximum is stored with its value, its
    ''' Unix time and its yyyyMMddHHmm time. On an error, the table is dropped and the statement
    ''' held in creeMinimaxi is run again.
    ''' </summary>
    Private Shared Function NouvelleTableMiniMaxi() As Boolean
        ' Beside the minimum and maximum triples, the table holds daily averages (_moy columns)
        ' and daily totals (_jour columns), plus THSW and THW highs and lows.
        Dim creeMinimaxi As String
        Dim droptable2 As String
        Dim qry As String

        If MainConnection.State = ConnectionState.Closed Then
            Return False
        End If

        creeMinimaxi = "CREATE table  minimaxi" & I_table & " ( tstamp bigint NOT NULL,recdateTZ bigint,t_in_mini  real,TStamp_t_in_mini  bigint,recdateTZ_t_in_mini  bigint" _
            & ",t_in_maxi  real,TStamp_t_in_maxi  bigint,recdateTZ_t_in_maxi  bigint,t_out_mini  real,TStamp_t_out_mini  bigint,recdateTZ_t_out_mini  bigint,t_out_maxi  real,TStamp_t_out_maxi  bigint,recdateTZ_t_out_maxi  bigint" _
                    & ",h_in_mini  real,TStamp_h_in_mini  bigint,recdateTZ_h_in_mini  bigint,h_in_maxi  real,TStamp_h_in_maxi  bigint,recdateTZ_h_in_maxi  bigint,h_out_mini  real,TStamp_h_out_mini  bigint" _
                    & ",recdateTZ_h_out_mini  bigint,h_out_maxi  real,TStamp_h_out_maxi  bigint,recdateTZ_h_out_maxi  bigint,chill_mini  real,TStamp_chill_mini  bigint,recdateTZ_chill_mini  bigint,chill_maxi  real" _
                    & ",TStamp_chill_maxi  bigint,recdateTZ_chill_maxi  bigint,dew_mini  real,TStamp_dew_mini  bigint,recdateTZ_dew_mini  bigint,dew_maxi  real,TStamp_dew_maxi  bigint,recdateTZ_dew_maxi" _
                    & "  bigint,bar_mini  real,TStamp_bar_mini  bigint,recdateTZ_bar_mini  bigint,bar_maxi  real,TStamp_bar_maxi  bigint,recdateTZ_bar_maxi  bigint,vent_maxi  real,TStamp_vent_maxi  bigint," _
                    & "recdateTZ_vent_maxi  bigint,Gust_maxi  real,TStamp_Gust_maxi  bigint,recdateTZ_Gust_maxi  bigint,heat_mini  real,TStamp_heat_mini  bigint,recdateTZ_heat_mini  bigint,heat_maxi  real" _
                    & ",TStamp_heat_maxi  bigint,recdateTZ_heat_maxi  bigint,UV_maxi  real,TStamp_UV_maxi  bigint,recdateTZ_UV_maxi  bigint,SolarRad_maxi  real,TStamp_SolarRad_maxi  bigint,recdateTZ_SolarRad_maxi  " _
                    & "bigint,hiTHSW real,lowTHSW real,hiTHW real,lowTHW real,Rain_jour  real,t_in_moy  real,t_out_moy  real,h_in_moy  real,h_out_moy  real,chill_moy  real,dew_moy  real,bar_moy  real,vent_moy" _
                    & "  real,gust_moy  real, UV_Dose_jour  real,SolarRad_Jour  real, ET_jour  real,DegdayHeat_Jour  real,DegdayCool_Jour  real,WindRun_Jour real,soil1temperature_mini  real,TStamp_soil1temperature_mini " _
                    & " bigint,recdateTZ_soil1temperature_mini  bigint,soil1temperature_maxi  real,TStamp_soil1temperature_maxi  bigint,recdateTZ_soil1temperature_maxi  bigint,soil2temperature_mini  real,TStamp_soil2temperature_mini  bigint,recdateTZ_soil2temperature_mini  bigint," _
                    & "soil2temperature_maxi  real,TStamp_soil2temperature_maxi  bigint,recdateTZ_soil2temperature_maxi  bigint,soil3temperature_mini  real,TStamp_soil3temperature_mini  bigint,recdateTZ_soil3temperature_mini  bigint,soil3temperature_maxi" _
                    & "  real,TStamp_soil3temperature_maxi  bigint,recdateTZ_soil3temperature_maxi  bigint,soil1moisture_mini  real,TStamp_soil1moisture_mini  bigint,recdateTZ_soil1moisture_mini  bigint,soil1moisture_maxi  real,TStamp_soil1moisture_maxi" _
                    & "  bigint,recdateTZ_soil1moisture_maxi  bigint,soil2moisture_mini  real,TStamp_soil2moisture_mini  bigint,recdateTZ_soil2moisture_mini  bigint,soil2moisture_maxi  real,TStamp_soil2moisture_maxi  bigint,recdateTZ_soil2moisture_maxi" _
                    & "  bigint,soil3moisture_mini  real,TStamp_soil3moisture_mini  bigint,recdateTZ_soil3moisture_mini  bigint,soil3moisture_maxi  real,TStamp_soil3moisture_maxi  bigint,recdateTZ_soil3moisture_maxi  bigint," _
                    & " CONSTRAINT minimaxi" & I_table & "_pkey PRIMARY KEY (Tstamp)) "

        Try
            If I_drv.Substring(0, 2) = "My" Then
                creeMinimaxi = creeMinimaxi & " ENGINE=InnoDB DEFAULT CHARSET=latin1;"
            End If

            If I_drv.Substring(0, 2) = "Po" Then
                creeMinimaxi = creeMinimaxi _
                              & ";"
            End If
            creeMinimaxi = Encode(creeMinimaxi)

            cmd = New OdbcCommand(creeMinimaxi, MainConnection)
            cmd.ExecuteNonQuery()

            creeMinimaxi = " Create INDEX minimaxi_tz " _
 & " ON minimaxi" & I_table & "(recdatetz) " _
 & " Using btree "

            cmd = New OdbcCommand(creeMinimaxi, MainConnection)
            cmd.ExecuteNonQuery()

            Return True

        Catch ex As Exception
            droptable2 = "drop table minimaxi" & I_table & ";"

            Try
                cmd = New OdbcCommand(droptable2, MainConnection)
                cmd.ExecuteNonQuery()

                If I_drv.Substring(0, 2) = "My" Then
                    qry = " USE " & I_db
                    cmd = New OdbcCommand(droptable2, MainConnection)
                    cmd.ExecuteNonQuery()

                End If


                ' creeMinimaxi now holds the last statement assigned: the CREATE TABLE if that
                ' failed, or the index statement if only the index failed.
                cmd = New OdbcCommand(creeMinimaxi, MainConnection)
                cmd.ExecuteNonQuery()
                Return True
            Catch eex As Exception
                NouvelleTableMiniMaxi = False
                Return False
            End Try

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Creates the compact alldata table filled by insertAlldata. If the CREATE fails, it drops the
    ''' table and runs the CREATE again, returning False if that also fails.
    ''' </summary>
    Private Shared Function NouvelleTableAlldata() As Boolean
        Dim creeAlldata As String
        Dim droptable As String
        Dim qry As String


        If MainConnection.State = ConnectionState.Closed Then
            Return False
        End If
        If I_drv.Substring(0, 2) = "My" Then
            qry = " USE " & I_db
            cmd = New OdbcCommand(qry, MainConnection)
            cmd.ExecuteNonQuery()

        End If


        ' Column letters and order match insertAlldata. tstamp is the primary key and DateTime
        ' carries a secondary index.
        creeAlldata = "  CREATE TABLE alldata" & I_table & " (DateTime datetime DEFAULT NULL, T double DEFAULT NULL, Tmax double DEFAULT NULL, Tmin double DEFAULT NULL, H double DEFAULT NULL, D double DEFAULT NULL, W double DEFAULT NULL, G double " _
                        & "DEFAULT NULL, B double DEFAULT NULL, RR double DEFAULT NULL, R double DEFAULT NULL, P double DEFAULT NULL, S double DEFAULT NULL, A double DEFAULT NULL,  tstamp bigint(20) " _
                        & "NOT NULL, PRIMARY KEY (tstamp), KEY id_index (DateTime) USING BTREE ) "

        Try
            If I_drv.Substring(0, 2) = "My" Then
                creeAlldata = creeAlldata & " ENGINE=InnoDB DEFAULT CHARSET=latin1;"


            End If

            If I_drv.Substring(0, 2) = "Po" Then
                creeAlldata = creeAlldata _
                              & ";"

            End If
            creeAlldata = Encode(creeAlldata)
            cmd = New OdbcCommand(creeAlldata, MainConnection)

            cmd.ExecuteNonQuery()


        Catch ex As Exception
            droptable = "drop table alldata" & I_table & " ;"
            Try
                cmd = New OdbcCommand(droptable, MainConnection)
                cmd.ExecuteNonQuery()
                If I_drv.Substring(0, 2) = "My" Then
                    qry = " USE " & I_db
                    cmd = New OdbcCommand(droptable, MainConnection)
                    cmd.ExecuteNonQuery()

                End If

                cmd = New OdbcCommand(creeAlldata, MainConnection)
                cmd.ExecuteNonQuery()
                Return True
            Catch eex As Exception
                Return False
            End Try
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Copies the running totals and a few current values from the newest stored row into
    ''' Old_datarecord, using SecondaryConnection. Fields not read here keep their previous values.
    ''' An empty table leaves Old_datarecord unchanged and returns True. A NULL in any read column
    ''' makes the conversion throw, which returns False.
    ''' </summary>
    Public Shared Function Last_DB_DATA() As Boolean
        Dim chaine As String
        Dim ex As Exception

        Last_DB_DATA = False
        If SecondaryConnection.State = ConnectionState.Closed Then
            Connexion_DB1()
        End If

        ' ORDER BY 1 sorts on the first selected column, Tstamp, so LIMIT 1 keeps the newest row.
        chaine = "select Tstamp,recdatetz, archiveInterval ,rain_total,rain_yearly,rain_monthly,rain_daily,windspeed,windrunyearly,windrunmonthly,windrundaily, degdaysheatingdaily,degdaysheatingmonthly,degdaysheatingyearly,degdayscoolingdaily,degdayscoolingmonthly,degdayscoolingyearly,winddir, daily_ET, daily_UV, daily_SolarRad from " & I_table & " order by 1 desc limit 1;"

        cmd = New OdbcCommand(chaine, SecondaryConnection)
        Reader = cmd.ExecuteReader
        While Reader.Read()
            Try
                Old_datarecord.packedTime = Reader("tstamp")
                Old_datarecord.recdateTZ = Reader("recdatetz")
                Old_datarecord.archiveInterval = Reader("archiveInterval")
                Old_datarecord.rain_total = Reader("rain_total")
                Old_datarecord.rain_yearly = Reader("rain_yearly")
                Old_datarecord.rain_monthly = Reader("rain_monthly")
                Old_datarecord.rain_daily = Reader("rain_daily")
                Old_datarecord.windrunyearly = Reader("windrunyearly")
                Old_datarecord.windrunmonthly = Reader("windrunmonthly")
                Old_datarecord.windrundaily = Reader("windrundaily")
                Old_datarecord.windDirection = Reader("winddir")
                Old_datarecord.windSpeed = Reader("windspeed")
                Old_datarecord.daily_ET = Reader("daily_ET")
                Old_datarecord.daily_UV = Reader("daily_UV")
                Old_datarecord.daily_solarrad = Reader("daily_SolarRad")
                Old_datarecord.degdayscoolingyearly = Reader("degdayscoolingyearly")
                Old_datarecord.degdayscoolingmonthly = Reader("degdayscoolingmonthly")
                Old_datarecord.degdayscoolingdaily = Reader("degdayscoolingdaily")
                Old_datarecord.degdaysheatingyearly = Reader("degdaysheatingyearly")
                Old_datarecord.degdaysheatingmonthly = Reader("degdaysheatingmonthly")
                Old_datarecord.degdaysheatingdaily = Reader("degdaysheatingdaily")

            Catch ex
                Return False
            End Try
        End While
        Reader.Close()
        Return True
    End Function

    ''' <summary>
    ''' Sums instantrain over rows in the hour before DataRecord.packedTime. A row exactly 3600 s
    ''' earlier is excluded. No matching row gives a NULL sum, which becomes 0, and a closed
    ''' connection returns 0.
    ''' </summary>
    Private Shared Function pluie1H() As Single
        Dim chaine As String
        Dim ex As Exception
        If MainConnection.State = ConnectionState.Closed Then
            Return Nothing
        End If
        chaine = "select sum(instantrain) as R1H from " & I_table _
        & " where tstamp > " & DataRecord.packedTime - 3600 & " ;"
        cmd = New OdbcCommand(chaine, MainConnection)
        Reader = cmd.ExecuteReader
        Reader.Read()

        Try
            If IsDBNull(Reader("R1H")) Then
                pluie1H = 0
            Else
                pluie1H = Reader("R1H")
            End If
        Catch ex
        End Try
        Reader.Close()
    End Function

    ''' <summary>
    ''' Sum of instantrain over the whole table. It returns 0 when the table is empty, when the
    ''' query fails, or when no connection can be opened.
    ''' </summary>
    Public Shared Function pluie_tot() As Single

        Dim chaine As String
        Dim ex As Exception


        If MainConnection.State = ConnectionState.Closed Then
            If Not Connexion_DB() Then
                Exit Function
            End If
        End If

        Try
            chaine = "select sum(instantrain)from " & I_table & " ;"
            cmd = New OdbcCommand(chaine, MainConnection)
            Reader = cmd.ExecuteReader()
            Reader.Read()
            pluie_tot = If(IsDBNull(Reader(0)), 0, Reader(0))
            Reader.Close()
            Return pluie_tot
        Catch ex
            Reader.Close()

        End Try

    End Function

    ''' <summary>
    ''' Counts stored rows from one hour before DataRecordLive, with the boundary row included and
    ''' no upper limit. A count of zero becomes 12. The method always returns True, and on a query
    ''' error nbRecPerHour keeps its previous value.
    ''' </summary>
    Public Shared Function LastHourdata() As Boolean

        Dim chaine As String
        Dim ex As Exception
        If MainConnection.State = ConnectionState.Closed Then
            Return False
        End If

        chaine = "select count(*) as nbrecperhour from " & I_table _
            & " where tstamp >= " & (DataRecordLive - 3600) & " ;"
        Try
            cmd = New OdbcCommand(chaine, MainConnection)
            Reader = cmd.ExecuteReader
            Reader.Read()

            nbRecPerHour = Reader("nbrecperhour")
            If IsDBNull(Reader("nbrecperhour")) Or nbRecPerHour = 0 Then
                nbRecPerHour = 12
                Reader.Close()
                Return True

            End If
            Reader.Close()
        Catch ex
        End Try
        Return True

    End Function


    ''' <summary>
    ''' Appends one line to METEO_LOG, opening and closing file number 2 on each call. Any error,
    ''' such as a missing folder, is swallowed, so logging never stops processing, and the line is
    ''' then lost.
    ''' </summary>
    Public Shared Function log(Ligne As String) As Boolean

        Try
            FileOpen(2, METEO_LOG, OpenMode.Append, OpenAccess.Write)
            PrintLine(2, Ligne)
            FileClose(2)


        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Sums instantrain over the day before DataRecordLive. When no row matches, SUM is NULL, the
    ''' assignment to Single throws, and the Catch returns 0.
    ''' </summary>
    Public Shared Function Pluie24H() As Single
        Dim chaine As String
        Dim ex As Exception
        Try
            chaine = "select sum(instantrain) as rain from " & I_table _
                & " where tstamp > " & (DataRecordLive - 86400) & " ;"
            cmd = New OdbcCommand(chaine, MainConnection)
            Reader = cmd.ExecuteReader
            Reader.Read()

            Pluie24H = Reader("rain")
            If IsDBNull(Pluie24H) Then
                Pluie24H = 0
            End If
            Reader.Close()

        Catch ex
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Pressure change over three hours: the current sea-level pressure minus the value from the
    ''' earliest row at or after DataRecordLive - 10800. For example, 1015.2 now against 1013.0
    ''' gives +2.2. With no row, reading the column throws and 0 is returned.
    ''' </summary>
    Public Shared Function Baro3H() As Double
        Dim chaine As String
        Dim ex As Exception

        Try
            chaine = "select tstamp,sealevelpressure from " & I_table _
                & " where tstamp >= " & (DataRecordLive - 10800) & " order by 1 asc limit 1;"
            cmd = New OdbcCommand(chaine, MainConnection)
            Reader = cmd.ExecuteReader
            Reader.Read()

            Baro3H = (DataRecord.sealevelpressure - CDbl(Reader("sealevelpressure")))
            Reader.Close()
        Catch ex
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' ORDER BY 1 refers to the first selected column, outdoortemperature, so this returns the
    ''' lowest temperature among rows at or after DataRecordLive. With no row, it returns 0.
    ''' </summary>
    Public Shared Function LastOutdoorTemp() As Single
        Dim chaine As String
        Dim ex As Exception

        Try
            chaine = "select outdoortemperature from " & I_table _
                & " where tstamp >= " & DataRecordLive & " order by 1 asc limit 1;"
            cmd = New OdbcCommand(chaine, MainConnection)
            Reader = cmd.ExecuteReader
            Reader.Read()

            LastOutdoorTemp = Reader("outdoortemperature")
            Reader.Close()
        Catch ex
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Connects, stops with False if retry was set, then checks that I_table exists in schema I_db.
    ''' A missing table, or any error in the outer steps, leads to NouvelleTable, whose result is
    ''' returned.
    ''' </summary>
    Public Shared Function TestTS1() As Boolean

        Dim chaine As String
        Dim ex As Exception
        Dim ex2 As Exception
        Dim i As String

        Try
            If MainConnection.State = ConnectionState.Closed Then
                Connexion_DB()
            End If
            If retry Then
                Return False
            End If

            ' Matches the table name in schema I_db. When no row comes back, reading table_name
            ' throws and NouvelleTable creates the tables.
            chaine = "SELECT TABLE_NAME FROM information_schema.TABLES WHERE table_name=? AND TABLE_SCHEMA=?"

            cmd = New OdbcCommand(chaine, MainConnection)
            cmd.Parameters.AddWithValue("@table", If(I_table, ""))
            cmd.Parameters.AddWithValue("@schema", If(I_db, ""))
            Reader = cmd.ExecuteReader
            Try

                Reader.Read()

                i = Reader("table_name").ToString
                Reader.Close()
            Catch ex
                Reader.Close()
                If Not NouvelleTable() Then
                    Return False
                End If
            End Try


        Catch ex2
            Return NouvelleTable()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Loads the newest row's tstamp and recdatetz, then the running totals. With an empty table
    ''' no row comes back, reading it throws, and TstampInit and RecdateTZInit keep their previous
    ''' values. True is always returned.
    ''' </summary>
    Public Shared Function getTS1() As Boolean

        ' Both values are read before Last_DB_DATA is called, so TstampInit and RecdateTZInit come
        ' from MainConnection and the totals from SecondaryConnection.
        Dim chaine As String
        Dim ex As Exception
        Try

            chaine = "select tstamp,recdatetz from " & I_table & " order by tstamp desc limit 1 ;"
            cmd = New OdbcCommand(chaine, MainConnection)
            Reader = cmd.ExecuteReader
            Reader.Read()
            TstampInit = Reader("tstamp")
            RecdateTZInit = Reader("recdatetz")
            Reader.Close()
            If IsDBNull(TstampInit) Then
                Return True
            End If
            If Last_DB_DATA() Then
                Return True
            End If
        Catch ex
        End Try
        Return True


    End Function

    ''' <summary>
    ''' Reads the newest minimaxi row. It returns False when that row's indoor temperature minimum,
    ''' its time, the indoor humidity minimum and its time are all zero, and True otherwise. Both
    ''' connections are closed on these two paths. Any exception, including the NULL max of an empty
    ''' table, returns True and leaves the connections as they are.
    ''' </summary>
    Public Shared Function Check_minimaxi() As Boolean
        Dim chaine As String

        Try
            If MainConnection.State = ConnectionState.Closed Then
                Return False
            End If
            chaine = "select max(tstamp) as tstamp from minimaxi" & I_table & " ;"
            cmd = New OdbcCommand(chaine, MainConnection)
            Reader = cmd.ExecuteReader
            Reader.Read()
            TS_minimaxi = Reader("tstamp")
            Reader.Close()
            chaine = "select t_in_mini as Tm,TStamp_t_in_mini as Tts, " _
                & "h_in_mini as Hm,TStamp_h_in_mini as Hts from minimaxi" _
                & I_table & " where tstamp=" & TS_minimaxi & " ;"

            cmd = New OdbcCommand(chaine, MainConnection)

            Reader = cmd.ExecuteReader
            Reader.Read()
            If CULng(Reader("Tm")) = 0 And CSng(Reader("Tts")) = 0 And CSng(Reader("Hm")) = 0 And CSng(Reader("Hts")) = 0 Then
                Reader.Close()
                DéConnexion_DB()
                DéConnexion_DB1()
                Return False
            End If
            Reader.Close()
            DéConnexion_DB()
            DéConnexion_DB1()
            Return True
        Catch
            Return True
        End Try

    End Function

    ''' <summary>
    ''' Always returns 1, whatever LaDate is. The UTC offset read into LeCode does not affect the
    ''' result.
    ''' </summary>
    Public Shared Function TZ(ByVal LaDate As Date) As Short
        Dim Zone As TimeZone = TimeZone.CurrentTimeZone
        Dim LeCode As Short

        LeCode = Zone.GetUtcOffset(LaDate).ToString.Substring(0, 2)

        ''''''''''''''''''Compensation pour verser en Eté dans le début de la journée cf sunwind
        TZ = 1
    End Function
    Public Shared Function ts2TZ(tstamp As ULong) As ULong
        Dim ch As ULong
        Dim tzDate As Date
        Dim epoch As DateTime = New DateTime(1970, 1, 1)

        Dim result As DateTime = epoch.AddSeconds(tstamp)
        'module pour tz du tstamp
        tzDate = result.ToLocalTime
        ch = tzDate.ToString("yyyyMMdd0000")


    End Function
    ''' <summary>
    ''' Parses the first 12 characters of a yyyyMMddHHmm string as local time, converts it to UTC,
    ''' and returns the seconds between the epoch value (itself passed through ToUniversalTime) and
    ''' that UTC time. The string must hold at least 12 digits, or Substring or CInt throws.
    ''' </summary>
    Public Shared Function Dat2Ts(ByRef Recdate As String) As ULong

        Dim dateLocale As DateTime = New DateTime(CInt(Recdate.Substring(0, 4)), CInt(Recdate.Substring(4, 2)), CInt(Recdate.Substring(6, 2)), CInt(Recdate.Substring(8, 2)), CInt(Recdate.Substring(10, 2)), 0)

        Dim dateUTC As DateTime = dateLocale.ToUniversalTime
        Dim dif As Long = DateDiff("s", New DateTime(1970, 1, 1, 0, 0, 0).ToUniversalTime, dateUTC)
        Return CULng(dif)

    End Function

    ''' <summary>
    ''' Parses yyyyMMddHHmm like Dat2Ts but keeps the local wall-clock value as it is, counting
    ''' seconds from the epoch value passed through ToUniversalTime.
    ''' </summary>
    Public Shared Function Dat2TsTZ(ByRef Recdate As String) As ULong

        Dim dateLocale As DateTime = New DateTime(CInt(Recdate.Substring(0, 4)), CInt(Recdate.Substring(4, 2)), CInt(Recdate.Substring(6, 2)), CInt(Recdate.Substring(8, 2)), CInt(Recdate.Substring(10, 2)), 0)

        Dim epoch As DateTime = New DateTime(1970, 1, 1, 0, 0, 0).ToUniversalTime
        Dim dif As Long = DateDiff("s", epoch, dateLocale)

        Return CULng(dif)
    End Function

    ''' <summary>
    ''' Adds the seconds to the epoch and formats the UTC wall time as yyyyMMddHHmm.
    ''' </summary>
    Public Shared Function Ts2Dat(ByRef _UnixTimeStamp As ULong) As String
        Dim start As DateTime = New DateTime(1970, 1, 1, 0, 0, 0)
        Return Format(start.AddSeconds(_UnixTimeStamp), "yyyyMMddHHmm")

    End Function
    ''' <summary>
    ''' Same as Ts2Dat, but the value is first converted with ToLocalTime, which treats the
    ''' Unspecified epoch-based value as UTC. The output has the yyyyMMddHHmm form of recdateTZ.
    ''' </summary>
    Public Shared Function Ts2DatTZ(ByRef _UnixTimeStamp As ULong) As String
        Dim start As DateTime = New DateTime(1970, 1, 1, 0, 0, 0)
        Return Format(start.AddSeconds(_UnixTimeStamp).ToLocalTime, "yyyyMMddHHmm")

    End Function
    '''''''calcul du DR depuis la dbase
    Public Shared Function calc_rad() As Boolean

        ' Averages solarradiation over rows from local midnight of the record's day: the first
        ' eight digits of recdateTZ plus "0000". For example, yyyyMMdd1435 becomes yyyyMMdd0000.
        ' An empty result is NULL, the assignment throws, and daily_solarrad keeps its earlier
        ' value. The method returns True whenever the connection is open.
        If MainConnection.State = ConnectionState.Closed Then
            Return False
        End If
        Dim chaine As String = ""

        chaine = "SELECT avg(solarradiation)" _
            & " FROM " & I_table _
            & " WHERE recdatetz >= " & DataRecord.recdateTZ.ToString.Substring(0, 8) & "0000 ;"
        Try

            cmd = New OdbcCommand(chaine, MainConnection)
            Reader = cmd.ExecuteReader
            Reader.Read()
            Dim moyenne As Object = Reader(0)
            Reader.Close()
            DataRecord.daily_solarrad = moyenne

        Catch ex As Exception
        End Try
        Return True ''''' m'enfous des erreurs

    End Function
    ''' <summary>
    ''' Fills the derived fields of DataRecord. calc_rad and LastHourdata run first because
    ''' nbRecPerHour and daily_solarrad are used below. Dew point is computed before the values that
    ''' depend on it. Daily, monthly and yearly totals restart or continue by comparing recdateTZ
    ''' digits with Old_datarecord. Any exception after the first two calls is logged, and True is
    ''' still returned.
    ''' </summary>
    Public Shared Function Calcul_standards() As Boolean
        Dim ex As Exception

        If MainConnection.State = ConnectionState.Closed Then
            Connexion_DB()
        End If
        If Not calc_rad() Then
            Return False
        End If

        If Not LastHourdata() Then
            Return False

        End If

        Try
            ' Estimates the rain rate only when the station sent 0 and IsVantagePro2 is False:
            ' rain per record times records per hour, so 0.2 with 12 records per hour gives 2.4.
            If DataRecord.hiRainRate = 0 Then
                If Not DataRecord.IsVantagePro2 Then
                    DataRecord.hiRainRate = DataRecord.rain * nbRecPerHour

                End If
            End If
            If nbRecPerHour > 255 Then
                nbRecPerHour = 255  '' pour les delta et archive inf à 5, on plafonne 
            End If

            ' When station pressure is present, sea-level pressure is derived only if it is
            ' missing. Otherwise station pressure is derived from sea-level pressure. Prel adds
            ' altitude × 0.120482 and Barom subtracts it, so altitude 100 shifts the value by
            ' 12.0482.
            If Not DataRecord.barometer = 0 Then
                If DataRecord.sealevelpressure = 0 Then
                    DataRecord.sealevelpressure = Prel(DataRecord.barometer, Altitude)
                End If
            Else
                DataRecord.barometer = Barom(DataRecord.sealevelpressure, Altitude)
            End If
            ' Outside readings below -100 are replaced by the previous record's values, so the
            ' formulas below never get such a value.
            If DataRecord.outsideTemp < -100 Then
                DataRecord.outsideTemp = Old_datarecord.outsideTemp
                DataRecord.lowOutsideTemp = Old_datarecord.lowOutsideTemp
                DataRecord.hiOutsideTemp = Old_datarecord.hiOutsideTemp
            End If

            ' Dew point is computed first. Frost point, vapor pressure, air density, virtual
            ' temperature, cloud base and outside humidex all use prose or a value derived from
            ' it.
            DataRecord.prose = PtRosee(DataRecord.outsideTemp, DataRecord.outsideHum)


            DataRecord.frostpoint = FrostPoint(DataRecord.outsideTemp, DataRecord.prose)
            DataRecord.insidedewpoint = PtRosee(DataRecord.insideTemp, DataRecord.insideHum)
            DataRecord.vaporpressure = VaporPress(DataRecord.prose)
            DataRecord.airdensity = AirDensity(DataRecord.barometer, DataRecord.outsideTemp, DataRecord.vaporpressure)
            ' A virtual temperature already supplied, anything non-zero, is kept. Only 0 triggers
            ' the calculation.
            If DataRecord.virtualtemperature = 0 Then
                DataRecord.virtualtemperature = VirtualT(DataRecord.barometer, DataRecord.outsideTemp, DataRecord.vaporpressure)
            End If
            DataRecord.cloudbase = CloudBase(DataRecord.outsideTemp, DataRecord.prose)
            DataRecord.windchill = WindChill(DataRecord.outsideTemp, DataRecord.windSpeed)
            DataRecord.outheatindex = DataRecord.outsideTemp
            ' Humidex is used only above 25 degrees with humidity above 40. Otherwise the heat
            ' index equals the temperature.
            If DataRecord.outsideTemp > 25 And DataRecord.outsideHum > 40 Then
                DataRecord.outheatindex = Humidex(DataRecord.outsideTemp, DataRecord.prose)
            End If
            DataRecord.inheatindex = DataRecord.insideTemp
            If DataRecord.insideTemp > 25 And DataRecord.insideHum > 40 Then
                DataRecord.inheatindex = Humidex(DataRecord.insideTemp, DataRecord.insidedewpoint)
            End If
            DataRecord.pressaltitude = PressAltitude(DataRecord.barometer)
            DataRecord.barometer3h = Baro3H()
            DataRecord.moonphase = Moon(DataRecord.packedTime)
            ''''''''''calcul chauffage et climatisation
            DataRecord.degdayscooling = 0
            DataRecord.degdaysheating = 0
            ''''''''calcul divers
            If DataRecord.outsideTemp < TriggerHeat Then
                ' This is the degree-day share of one record: (threshold - temperature) times the
                ' archiveInterval minutes, / 60 / 24. With TriggerHeat 18, 8 degrees and
                ' archiveInterval 5, that is 10 × 5 / 60 / 24 = 0.0347.
                DataRecord.degdaysheating = (((TriggerHeat - DataRecord.outsideTemp) * DataRecord.archiveInterval / 60) / 24)
            End If

            If DataRecord.outsideTemp > TriggerCool Then
                DataRecord.degdayscooling = ((DataRecord.outsideTemp - TriggerCool) * DataRecord.archiveInterval / 60) / 24
            End If
            ' Wind run per record is speed × (1 / records per hour) hours. For example, 12 with 12
            ' records per hour gives 1.
            DataRecord.windrun = DataRecord.windSpeed / nbRecPerHour
            ' A previous recdateTZ with fewer than 10 digits, such as 0 after a reset, is replaced
            ' by a 9-digit value long enough for the Substring calls below. Its day "00", month
            ' "00" and year "1000" differ from any real yyyyMMddHHmm, so every total restarts.
            If Old_datarecord.recdateTZ < 1000000000 Then
                Old_datarecord.recdateTZ = 100000000UL
            End If
            ' Characters 6 and 7 of yyyyMMddHHmm are the day. When they change, the daily totals
            ' restart from this record's values. In the Else branch daily_solarrad is not summed;
            ' it keeps the average set by calc_rad.
            If DataRecord.recdateTZ.ToString.Substring(6, 2) <> Old_datarecord.recdateTZ.ToString.Substring(6, 2) Then
                DataRecord.daily_ET = DataRecord.ET
                DataRecord.daily_UV = DataRecord.UV
                DataRecord.daily_solarrad = DataRecord.solarRad
                DataRecord.rain_daily = DataRecord.rain
                DataRecord.windrundaily = DataRecord.windrun
                DataRecord.degdaysheatingdaily = DataRecord.degdaysheating
                DataRecord.degdayscoolingdaily = DataRecord.degdayscooling
            Else
                DataRecord.windrundaily = Old_datarecord.windrundaily + DataRecord.windrun
                DataRecord.rain_daily = Old_datarecord.rain_daily + DataRecord.rain
                DataRecord.daily_ET = Old_datarecord.daily_ET + DataRecord.ET
                DataRecord.daily_UV = Old_datarecord.daily_UV + DataRecord.UV
                DataRecord.degdaysheatingdaily = Old_datarecord.degdaysheatingdaily + DataRecord.degdaysheating
                DataRecord.degdayscoolingdaily = Old_datarecord.degdayscoolingdaily + DataRecord.degdayscooling
            End If
            ' Characters 4 and 5 are the month. A change restarts the monthly totals from this
            ' record's values.
            If DataRecord.recdateTZ.ToString.Substring(4, 2) <> Old_datarecord.recdateTZ.ToString.Substring(4, 2) Then
                DataRecord.rain_monthly = 0
                DataRecord.windrunmonthly = DataRecord.windrun
                DataRecord.rain_monthly = DataRecord.rain
                DataRecord.windrunmonthly = DataRecord.windrun
                DataRecord.degdaysheatingmonthly = DataRecord.degdaysheating
                DataRecord.degdayscoolingmonthly = DataRecord.degdayscooling
            Else
                DataRecord.degdaysheatingmonthly = Old_datarecord.degdaysheatingmonthly + DataRecord.degdaysheating
                DataRecord.degdayscoolingmonthly = Old_datarecord.degdayscoolingmonthly + DataRecord.degdayscooling
                DataRecord.windrunmonthly = Old_datarecord.windrunmonthly + DataRecord.windrun
                DataRecord.rain_monthly = Old_datarecord.rain_monthly + DataRecord.rain
            End If
            ' Characters 0 to 3 are the year. A change restarts the yearly totals.
            If DataRecord.recdateTZ.ToString.Substring(0, 4) <> Old_datarecord.recdateTZ.ToString.Substring(0, 4) Then
                DataRecord.rain_yearly = DataRecord.rain
                DataRecord.windrunyearly = DataRecord.windrun
                DataRecord.degdaysheatingyearly = DataRecord.degdaysheating
                DataRecord.degdayscoolingyearly = DataRecord.degdayscooling
            Else
                DataRecord.degdaysheatingyearly = Old_datarecord.degdaysheatingyearly + DataRecord.degdaysheating
                DataRecord.degdayscoolingyearly = Old_datarecord.degdayscoolingyearly + DataRecord.degdayscooling
                DataRecord.windrunyearly = Old_datarecord.windrunyearly + DataRecord.windrun
                DataRecord.rain_yearly = Old_datarecord.rain_yearly + DataRecord.rain
            End If
            ' Both windows come from stored rows: pluie1H ends at packedTime and Pluie24H at
            ' DataRecordLive. This record's rain is added on top.
            If IsDBNull(pluie1H()) Then
                DataRecord.rain_1hour = DataRecord.rain
            Else
                DataRecord.rain_1hour = pluie1H() + DataRecord.rain

            End If
            If IsDBNull(Pluie24H()) Then
                DataRecord.last24hrrain = DataRecord.rain
            Else
                DataRecord.last24hrrain = Pluie24H() + DataRecord.rain
            End If
            ' rain_total is never restarted. It keeps growing from the previous record's value.
            DataRecord.rain_total = Old_datarecord.rain_total + DataRecord.rain
        Catch ex
            ' The error is logged with the record's local time. Fields set before the exception
            ' keep their new values, and the rest keep what they had.
            log(DataRecord.recdateTZ.ToString & vbCr & ex.ToString)
        End Try

        Return True
    End Function

    ''''''''''''''''''''''''''''''''
    ' conversion

    Public Shared Function Log10(ByRef number As Double) As Double
        ' Base-10 logarithm as the natural logarithm divided by ln 10. It is used by PtRosee and
        ' FrostPoint.
        Log10 = Math.Log(number) / 2.30258509299405
    End Function

    ''' <summary>
    ''' Fahrenheit to Celsius rounded to 0.1: 212 gives 100, and 50 gives 10.
    ''' </summary>
    Public Shared Function F2C(F As Single) As Single
        Return Math.Round((F - 32) / 1.8F, 1)
    End Function
    ''' <summary>
    ''' Multiplies by 0.0338639. For example, 29920 gives 1013.2.
    ''' </summary>
    Public Shared Function Hg2hPa(Hg As Single) As Single
        Return CSng((Hg * 0.0338639))
    End Function

    ''' <summary>
    ''' Inches to centimetres rounded to 2 decimals: 1.5 gives 3.81. The Single result is widened to
    ''' Double on return.
    ''' </summary>
    Public Shared Function In2cm(Inch As Single) As Double

        Return CSng(Math.Round(Inch * 2.54F, 2))

    End Function

    ''' <summary>
    ''' Magnus-type formula applied at the dew point, rounded to 0.1: dew point 10 gives 6.1078 ×
    ''' 10^(75 / 247.3) ≈ 12.3.
    ''' </summary>
    Private Shared Function VaporPress(PRose As Double) As Double
        Dim VP As Single

        VP = Math.Round(6.1078 * (10 ^ (7.5 * PRose / (237.3 + PRose))), 1)

        VaporPress = VP
    End Function

    ''' <summary>
    ''' Same Magnus-type formula applied at air temperature, with 237.7 in the denominator.
    ''' </summary>
    Private Shared Function VaporPressSatur(TempO As Single) As Double
        VaporPressSatur = CSng(6.1078 * (10 ^ (7.5 * TempO / (TempO + 237.7))))
    End Function

    ''' <summary>
    ''' Sum of a dry-air term, pressure × 100 / (287.05 × kelvin), and a vapor term built from
    ''' saturation pressure at T with 461.495, rounded to 4 decimals. For 1013.25 and 15 degrees:
    ''' 1.2250 + 0.0128 ≈ 1.2378.
    ''' </summary>
    Private Shared Function AirDensity(PA As Single, T As Single, Press As Double) As Double
        Dim VapPresSat As Double
        VapPresSat = 6.1078 * (10 ^ (7.5 * T / (T + 237.3)))
        Return CSng(Math.Round(((PA * 100) / (287.05 * (T + 273.15))) + ((VapPresSat * 100) / (461.495 * (T + 273.15))), 4))

    End Function

    ''' <summary>
    ''' Evaporation estimate from vapor pressures VP and VPA and speed V (divided by 3.6), rounded
    ''' to 0.1.
    ''' </summary>
    Private Shared Function Evapo(VP As Single, VPA As Single, V As Single) As Single

        Return Math.Round(484 * (1 + (0.6 * (V / 3.6) * (VPA - VP))) / 10, 1)

    End Function

    ''' <summary>
    ''' Kelvin temperature divided by (1 - 0.378 × Press / PA), back in Celsius and rounded to 0.1.
    ''' For 20 degrees, 12 and 1000, that gives 293.15 / 0.995464 - 273.15 ≈ 21.3.
    ''' </summary>
    Private Shared Function VirtualT(PA As Single, T As Single, Press As Double) As Double
        Return CSng(Math.Round(((T + 273.15F) / (1 - (0.378 * (Press / PA)))) - 273.15, 1))

    End Function

    ''' <summary>
    ''' Inverts the Magnus formula: es × H / 611 equals the vapor pressure divided by 6.11. For 20
    ''' degrees and 50 %, es ≈ 23.38, the log term ≈ 0.2818, and the dew point ≈ 66.98 / 7.218 ≈
    ''' 9.3.
    ''' </summary>
    Private Shared Function PtRosee(T As Single, H As Single) As Single
        Dim VapPresSat As Single

        VapPresSat = 6.1078 * (10 ^ (7.5 * T / (T + 237.3)))
        Return Math.Round(((Log10(VapPresSat * H / 611)) * 237.7) / (7.5 - (Log10(VapPresSat * H / 611))), 1)

    End Function

    ''' <summary>
    ''' Spread between temperature and dew point times 1000 / 8.01, rounded to a whole number: 20
    ''' and 10 give 1248.
    ''' </summary>
    Private Shared Function CloudBase(T As Single, Prose As Double) As Single
        Return Math.Round(((T - Prose) * 1000) / 8.01)

    End Function
    ''' <summary>
    ''' Wind chill formula, used only when V is above 5 and T below 5; otherwise the temperature is
    ''' returned. T = -5 and V = 20 give 10.0125 - 18.363 - 3.202 ≈ -11.6.
    ''' </summary>
    Public Shared Function WindChill(T As Single, V As Single) As Single
        WindChill = T
        If V > 5 And T < 5 Then
            WindChill = Math.Round(13.12 + (0.6215 * T) - (11.37 * (V ^ 0.16)) + (0.3965 * T * (V ^ 0.16)), 1)
        End If

    End Function

    ''' <summary>
    ''' Adds altitude × 0.120482 to the pressure. Barom below is its exact inverse.
    ''' </summary>
    Public Shared Function Prel(P As Single, A As Single) As Single

        Return P + (A * 0.120482F)

    End Function
    Public Shared Function Barom(P As Single, A As Single) As Single

        Barom = P - (A * 0.120482F)

    End Function

    ''' <summary>
    ''' Standard-atmosphere pressure altitude: 1013.25 gives 0, and 900 gives about (1 - 0.9777) ×
    ''' 44307.69 ≈ 988.
    ''' </summary>
    Private Shared Function PressAltitude(P As Single) As Single

        Return CSng((1 - ((P / 1013.25) ^ 0.190263)) * 44307.69)

    End Function
    ''' <summary>
    ''' Humidex from temperature and dew point above 25 degrees; at 25 or below the temperature is
    ''' returned. For 30 and a dew point of 20: 6.11 × e^1.353 ≈ 23.63, minus 10, times 0.5555 ≈
    ''' 7.57, giving 37.6.
    ''' </summary>
    Private Shared Function Humidex(T As Single, Prose As Double) As Single

        Humidex = T
        If T > 25 Then
            Humidex = Math.Round(T + (0.5555 * ((6.11 * Math.Exp(5417.753 * (0.0036608 - (1 / (273.16 + Val(Prose)))))) - 10)), 1)
        End If
    End Function

    Public Shared Function FrostPoint(ByRef T As Single, ByRef Prose As Single) As Single
        Dim LogT As Double = 1
        Dim FP As Single

        ' LogT stays 1 for T at or above zero. Below zero it is minus the base-10 log of -T, so T
        ' is never passed to Log10 as a negative number.
        If T < 0 Then LogT = -Log10(-T)

        ' Adding 0.001 to T avoids a division by zero when T is exactly 0.
        FP = CSng(Prose + (2671.02 / ((2954.61 / (T + 0.001)) + (2.193665 * LogT) - 13.3448)) - T)

        ' The result is capped at 0, so this function never returns a positive value.
        If FP > 0 Then FP = 0

        FrostPoint = Math.Round(FP, 4)

    End Function
    '''''heure d'été jour (30 jours)
    Private Shared Function HeureEte(timestamp As ULong) As Integer

        ' Returns 2 when the timestamp lies within the bounds stored in annees for its UTC year
        ' (inclusive), and 1 otherwise. CalcHeureEte must have filled annees for that year first.
        Dim start As DateTime = New DateTime(1970, 1, 1, 0, 0, 0)
        Dim start2 As DateTime = start.ToUniversalTime
        Dim rec As DateTime = start2.AddSeconds(timestamp)


        HeureEte = 1
        If timestamp >= annees(rec.Year, 0) And timestamp <= annees(rec.Year, 1) Then HeureEte = 2

    End Function
    Private Shared Function CalcHeureEte(annee As Integer) As Integer
        Dim start As DateTime = New DateTime(1970, 1, 1, 0, 0, 0)
        Dim start2 As DateTime = start.ToUniversalTime
        Dim lajours As String
        Dim fin As String
        Dim Jour As Short

        ' Finds the last Sunday of March: with Monday as 1, the 25th falling on weekday Jour gives
        ' a Sunday on day 32 - Jour. A Monday the 25th gives the 31st, and a Sunday the 25th gives
        ' the 25th. The dd/MM/yyyy text must parse in day-first order under the current culture.
        lajours = "25/03/" & annee & " 02:00:00"
        Jour = Weekday(lajours, FirstDayOfWeek.Monday)
        ' The result is stored as seconds from the epoch value, which is also passed through
        ' ToUniversalTime. The October bound below follows the same steps.
        annees(annee, 0) = DateDiff("s", start2,
            CDate(32 - Jour & lajours.Substring(2)).ToUniversalTime)

        fin = "25/10/" & annee & " 02:00:00"
        Jour = Weekday(fin, FirstDayOfWeek.Monday)
        annees(annee, 1) = DateDiff("s", start2,
            CDate(32 - Jour & fin.Substring(2)).ToUniversalTime)


    End Function

    ''''''' calculs lunaires 
    Public Shared Function Moon(TS As ULong) As Double

        ' Scales days since the fixed reference date in the code, keeps the remainder of d modulo
        ' 1, and multiplies it by SynDays. The result lies between 0 and SynDays.
        Dim JulianDate As Double
        Const SynDays As Double = 29.53059
        Dim d As Double


        JulianDate = TS2Datetime(TS).Subtract(#1/1/1600#).TotalDays
        d = ((JulianDate * 0.03386319) - 12.5)
        ' IEEERemainder returns a value between -0.5 and 0.5, so phi can be negative and is moved
        ' up by one SynDays below.
        Dim phi As Double = Math.IEEERemainder(d, 1) * SynDays
        If phi < 0 Then Return SynDays + phi Else Return phi

    End Function

    ''' <summary>
    ''' Adds the seconds to the epoch. The result has Unspecified kind and holds UTC wall time.
    ''' </summary>
    Private Shared Function TS2Datetime(TS As ULong) As DateTime
        Dim start As DateTime = New DateTime(1970, 1, 1, 0, 0, 0, 0)
        Return start.AddSeconds(TS)

    End Function
    ''' <summary>
    ''' One archive record: raw station fields first, then the values and running totals that
    ''' Calcul_standards derives. The array fields are not allocated by the structure, and copying
    ''' the structure shares the same arrays.
    ''' </summary>
    Public Structure _DATARECORD
        '''''''''''''''''''''valeurs directes

        Dim dataType As Byte
        ''' <summary>
        ''' Record length in minutes. Calcul_standards divides it by 60 and by 24 to weight the
        ''' degree days.
        ''' </summary>
        Dim archiveInterval As Byte
        Dim iconFlags As Byte
        Dim moreFlags As Byte
        Dim todaysWeather As UInt16 ''sans intérêt (card 230 car &67 non géré/ card cde 0x44
        ''' <summary>
        ''' packedTime is Unix seconds: it feeds FROM_UNIXTIME and tsZero and is the table key.
        ''' recdateTZ is a yyyyMMddHHmm number whose digits Calcul_standards compares as text.
        ''' </summary>
        Dim packedTime As UInt64
        Dim recdate As UInt64
        Dim recdateTZ As UInt64
        Dim outsideTemp As Single


        Dim hiOutsideTemp As Single
        Dim lowOutsideTemp As Single


        Dim insideTemp As Single
        Dim barometer As Single
        ''' <summary>
        ''' A negative value makes scharge_DB skip the record.
        ''' </summary>
        Dim outsideHum As Short
        Dim insideHum As Short
        Dim rain As Single
        Dim hiRainRate As Single
        Dim windSpeed As Single
        Dim hiWindSpeed As Single
        ''' <summary>
        ''' Degrees. update_sunwind divides it by 22.5 to get one of 16 sectors.
        ''' </summary>
        Dim windDirection As Single
        Dim hiWindDirection As Byte
        Dim numWindSamples As Short
        Dim solarRadTotal As Short
        Dim solarRad As Short

        Dim hisolarRad As Short
        Dim UV As Single
        Dim hiUV As Single
        Dim hiTHSW As Single
        Dim lowTHSW As Single
        Dim hiTHW As Single
        Dim lowTHW As Single
        Dim leafTemp() As Byte
        Dim extraRad As Short
        Dim newSensors() As Short
        Dim forecast As Byte
        Dim ET As Single
        Dim soilTemp() As Byte
        Dim soilMoisture() As Byte
        Dim leafWetness() As Byte
        Dim extraTemp() As Byte
        Dim extraHum() As Byte



        ' '''''''valeurs obtenues par calcul
        ''Humidité
        Dim ch1temperature As Single ''prose1
        ''' <summary>
        ''' The ch1 to ch3 pairs are written to the main table under the same names.
        ''' </summary>
        Dim ch1humidity As Single   '' hum1

        Dim ch2temperature As Single ''prose2 
        Dim ch2humidity As Single   '' hum2

        Dim ch3temperature As Single ''prose3
        Dim ch3humidity As Single   '' hum3

        Dim soil1temperature As Single
        Dim soil1moisture As Single
        Dim leaf1Wetness As Single

        Dim soil2temperature As Single
        Dim soil2moisture As Single
        Dim leaf2Wetness As Single

        Dim soil3temperature As Single
        Dim soil3moisture As Single
        Dim leaf3Wetness As Single

        Dim soil4temperature As Single
        Dim soil4moisture As Single


        ''' <summary>
        ''' Set from PtRosee, the inverse Magnus formula. It is stored as dewpoint in the main table
        ''' and as D in alldata.
        ''' </summary>
        Dim prose As Single
        Dim vaporpressure As Double
        Dim airdensity As Double
        Dim virtualtemperature As Double
        Dim cloudbase As Single
        Dim windchill As Single
        Dim outheatindex As Single
        Dim inheatindex As Single
        Dim pressaltitude As Single
        Dim insidedewpoint As Single
        Dim sealevelpressure As Single
        Dim barometer3h As Single
        ''''''appels fonctions
        Dim moonphase As Single
        ''chauffage, climatisation
        Dim degdaysheating As Single
        ''' <summary>
        ''' The per-record degree days above feed daily, monthly and yearly sums, and each sum
        ''' restarts when its part of recdateTZ changes.
        ''' </summary>
        Dim degdaysheatingdaily As Single
        Dim degdayscooling As Single
        Dim degdayscoolingdaily As Single
        Dim degdaysheatingmonthly As Single
        Dim degdayscoolingmonthly As Single
        Dim degdaysheatingyearly As Single
        Dim degdayscoolingyearly As Double
        '''
        Dim windrun As Single
        ''' <summary>
        ''' Daily, monthly and yearly sums of windrun, restarted the same way as the degree-day
        ''' sums.
        ''' </summary>
        Dim windrundaily As Single
        Dim windrunmonthly As Single
        Dim windrunyearly As Single

        '''''
        Dim frostpoint As Single


        ''' <summary>
        ''' daily_ET and daily_UV are sums over the day. daily_solarrad is overwritten by the
        ''' average from calc_rad.
        ''' </summary>
        Dim daily_ET As Single
        Dim daily_UV As Single
        Dim daily_solarrad As Single

        ''''''''''''
        Dim rain_total As Single
        ''' <summary>
        ''' rain_monthly and rain_yearly restart with the month and year, rain_daily with the day,
        ''' and rain_total never restarts.
        ''' </summary>
        Dim rain_monthly As Single
        Dim rain_yearly As Single
        Dim rain_1hour As Single
        Dim rain_daily As Single
        Dim last24hrrain As Single
        ''' <summary>
        ''' When False and hiRainRate is 0, Calcul_standards estimates the rain rate from rain and
        ''' nbRecPerHour.
        ''' </summary>
        Dim IsVantagePro2 As Boolean

    End Structure
    ''' <summary>
    ''' Per-day sun and wind values. In this class only the 16 sector counters are read or written,
    ''' through update_sunwind and fill_Windsun.
    ''' </summary>
    Public Structure _WINDSUN
        Public tstamp As ULong
        Public datetz As ULong
        Public lever_jour As ULong
        Public coucher_jour As ULong
        Public heure_soleil As Double

        Public jour_ensoleille As Short
        Public vent_dom As String
        ''' <summary>
        ''' One counter per sector in MyDirAlpha order, matching the sun table column names.
        ''' </summary>
        Public N As Integer
        Public NNE As Integer
        Public NE As Integer
        Public ENE As Integer
        Public E As Integer
        Public ESE As Integer
        Public SE As Integer
        Public SSE As Integer
        Public S As Integer
        Public SSO As Integer
        Public SO As Integer
        Public OSO As Integer
        Public O As Integer
        Public ONO As Integer
        Public NO As Integer
        Public NNO As Integer
        Public solar_rad As Double
        Public energie_jour As Double

    End Structure
    ''' <summary>
    ''' ANSI PeekMessage. With hWnd 0 and both filters 0, it returns any message for the calling
    ''' thread, and PM_REMOVE takes it off the queue.
    ''' </summary>
    Private Declare Function PeekMessage Lib "user32" Alias "PeekMessageA" (ByRef lpMsg As NativeMessage, ByVal hWnd As Integer, ByVal wMsgFilterMin As Integer, ByVal wMsgFilterMax As Integer, ByVal wRemoveMsg As Integer) As Integer

    ''' <summary>
    ''' Generates character messages from key messages before dispatch.
    ''' </summary>
    Private Declare Function TranslateMessage Lib "user32" (ByRef lpMsg As NativeMessage) As Integer

    ''' <summary>
    ''' Sends the message to its window procedure. MyDoEvents calls it after TranslateMessage.
    ''' </summary>
    Private Declare Function DispatchMessage Lib "user32" Alias "DispatchMessageA" (ByRef lpMsg As NativeMessage) As Integer
End Class
