' Keeps running minima, maxima, period averages and period totals for about thirty weather
' readings, and stores them in one row of the minimaxi table named with I_table. Each reading has
' a numbered slot, and that number is the same in SondeMin, SondeMax, SondeAvg, SondeJour and the
' SQL column lists, so slot 2 is outside temperature everywhere. InsertMinMax adds a row keyed by
' CurrentMinMax and seeds the slots from the current DataRecord. Charge_MinMax then folds each new
' record into the extremes. CalcAvg recomputes averages and totals from the raw records since that
' row's tstamp, and UpdateMinMax writes all of it back to that row. When Reprise_Charge is set,
' recup_minmax and Get_MinMax first reload the latest row and its key.
Imports System.Data.Odbc


Public Module MinMax

    ''' <summary>
    ''' Holds only a value, because averages and period totals carry no time of occurrence.
    ''' </summary>
    Public Structure _AVG_SONDE
        Dim ValSonde As Single
    End Structure
    ''' <summary>
    ''' One extreme: the value, the raw packedTime it was seen at, and the same moment as a
    ''' twelve-digit local yyyyMMddHHmm number. Tstamp 0 marks a slot that has never been set, and
    ''' traite_Sonde relies on that.
    ''' </summary>
    Public Structure _SONDE
        Dim ValSonde As Single
        Dim Tstamp As ULong
        Dim RecDateTZ As ULong

    End Structure

    ''' <summary>
    ''' Key of the current minimaxi row. UpdateMinMax matches Tstamp in its WHERE, and CalcAvg uses
    ''' it as the lower bound of the records it aggregates.
    ''' </summary>
    Public Structure _MINMAX
        Dim Tstamp As ULong
        Dim RecDateTZ As ULong

        Dim Moy As ULong
    End Structure

    Public TstampStart As ULong
    Public RecdateStart As ULong
    Public RecdateTZStart As ULong

    Public CurrentMinMax As _MINMAX
    Public MinMax1 As _MINMAX

    ''' <summary>
    ''' Slots are indexed by reading from 1 up to 30, and index 0 is never used. The declared size
    ''' of 50 lasts only until the first ReDim in this module, which gives upper bounds of 30 or 40.
    ''' </summary>
    Dim Sonde(50) As _SONDE
    Dim AvgSonde(50) As _AVG_SONDE
    Dim JourSonde(50) As _AVG_SONDE
    ''' <summary>
    ''' Arrays are reference types, so until the first ReDim SondeMin and SondeMax are the same
    ''' array as Sonde, and a write through one is seen through the other. Every ReDim below creates
    ''' a separate array for each name.
    ''' </summary>
    Dim SondeMin() As _SONDE = Sonde
    Dim SondeMax() As _SONDE = Sonde
    Dim SondeAvg() As _AVG_SONDE = AvgSonde
    Dim SondeJour() As _AVG_SONDE = JourSonde

    ''' <summary>
    ''' Starts slot i afresh from Value: min and max both become Value at the current record's time,
    ''' and the average and period slots take Value too. Nothing is assigned to the result, so it is
    ''' False, and the callers here ignore it.
    ''' </summary>
    Function Init_Sonde(ByVal Value As Single, i As Integer) As Boolean
        Dim RecDateString As String


        ' DataRecord.packedTime is read as a count of seconds from this base. The base has
        ' Unspecified kind, so ToLocalTime treats it as UTC and shifts it into the machine's zone.
        Dim dateTime As New DateTime(1970, 1, 1)

        Dim RecDate As Date = dateTime.AddSeconds(DataRecord.packedTime).ToLocalTime()
        RecDateString = RecDate.ToString("yyyyMMddHHmm")
        ' The digit string becomes a number that sorts in time order: four digits for the year,
        ' then two each for month, day, hour and minute.
        Dim recordateTZ As ULong = CULng(RecDateString)
        SondeMin(i).ValSonde = Value
        SondeMin(i).Tstamp = DataRecord.packedTime
        SondeMin(i).RecDateTZ = recordateTZ

        SondeMax(i).ValSonde = Value
        SondeMax(i).Tstamp = DataRecord.packedTime
        SondeMax(i).RecDateTZ = recordateTZ

        SondeAvg(i).ValSonde = Value
        SondeJour(i).ValSonde = Value

    End Function

    ''' <summary>
    ''' Folds Value into slot i, keeping the smallest and largest value seen and the time each was
    ''' last seen. It works on whatever arrays the module currently holds, so they must reach index
    ''' i (Charge_MinMax grows them to 40 first).
    ''' </summary>
    Function traite_Sonde(ByVal Value As Single, i As Integer) As Boolean
        Dim RecDateString As String

        Dim dateTime As New DateTime(1970, 1, 1)

        Dim RecDate As Date = dateTime.AddSeconds(DataRecord.packedTime).ToLocalTime()
        ' This gives twelve digits, year down to minute, as Init_Sonde does.
        RecDateString = RecDate.ToString("yyyyMMddHHmm")

        Dim recordateTZ As ULong = CULng(RecDateString)


        ' Tstamp 0 means the slot came from a fresh ReDim or was not filled by recup_minmax.
        ' Seeding it here makes the comparisons start from this value; without it, a zeroed
        ' minimum of 0 would never rise to a first reading of 12.5.
        If SondeMin(i).Tstamp = 0 Then
            SondeMin(i).ValSonde = Value
            SondeMin(i).Tstamp = DataRecord.packedTime
            SondeMin(i).RecDateTZ = recordateTZ
        End If

        If SondeMax(i).Tstamp = 0 Then
            SondeMax(i).ValSonde = Value
            SondeMax(i).Tstamp = DataRecord.packedTime
            SondeMax(i).RecDateTZ = recordateTZ
        End If

        ' The tests use <= and >=, so repeating the current extreme moves its time to the newest
        ' record. For example, with a stored minimum of 3.5 and Value 3.5, Tstamp and RecDateTZ
        ' take the current record's times.
        If Value <= SondeMin(i).ValSonde Then
            SondeMin(i).ValSonde = Value
            SondeMin(i).Tstamp = DataRecord.packedTime
            SondeMin(i).RecDateTZ = recordateTZ
        End If

        If Value >= SondeMax(i).ValSonde Then
            SondeMax(i).ValSonde = Value
            SondeMax(i).Tstamp = DataRecord.packedTime
            SondeMax(i).RecDateTZ = recordateTZ
        End If

        ' The average and period slots get the raw value. CalcAvg replaces the slots it computes
        ' with period figures, so UpdateMinMax writes aggregates only when CalcAvg ran after the
        ' last call here.
        SondeAvg(i).ValSonde = Value
        SondeJour(i).ValSonde = Value
    End Function

    ''' <summary>
    ''' Reloads the extremes of the most recent minimaxi row into the slots. It then sets
    ''' CurrentMinMax through Get_MinMax, so later updates go to that same row rather than to a new
    ''' one.
    ''' </summary>
    Function recup_minmax() As Boolean

        Dim recupCall As String
        Try

            If WeatherDatabase.MainConnection.State = ConnectionState.Closed Then Return False
            ' Column 1 is tstamp, so order by 1 desc limit 1 picks the row with the largest
            ' tstamp, which is the same row whose key Get_MinMax returns.
            recupCall = "select tstamp," _
            + "recdatetz ," _
            + " t_in_mini," _
            + "TStamp_t_in_mini  ," _
            + "recdateTZ_t_in_mini," _
            + "t_in_maxi," _
            + "TStamp_t_in_maxi," _
            + "recdateTZ_t_in_maxi ," _
            + "t_out_mini ," _
            + "TStamp_t_out_mini ," _
            + "recdateTZ_t_out_mini ," _
            + "t_out_maxi ," _
            + "TStamp_t_out_maxi ," _
            + "recdateTZ_t_out_maxi," _
            + "h_in_mini ," _
            + "TStamp_h_in_mini," _
            + "recdateTZ_h_in_mini," _
            + "h_in_maxi ," _
            + "TStamp_h_in_maxi ," _
            + "recdateTZ_h_in_maxi," _
            + "h_out_mini ," _
            + "TStamp_h_out_mini," _
            + "recdateTZ_h_out_mini," _
            + "h_out_maxi ," _
            + "TStamp_h_out_maxi," _
            + "recdateTZ_h_out_maxi ," _
            + "chill_mini," _
            + "TStamp_chill_mini ," _
            + "recdateTZ_chill_mini," _
            + "chill_maxi," _
            + "TStamp_chill_maxi ," _
            + "recdateTZ_chill_maxi," _
            + "dew_mini," _
            + "TStamp_dew_mini ," _
            + "recdateTZ_dew_mini," _
            + "dew_maxi," _
            + "TStamp_dew_maxi," _
            + "recdateTZ_dew_maxi," _
            + "bar_mini," _
            + "TStamp_bar_mini," _
            + "recdateTZ_bar_mini," _
            + "bar_maxi," _
            + "TStamp_bar_maxi," _
            + "recdateTZ_bar_maxi," _
            + "soil1temperature_mini,TStamp_soil1temperature_mini,recdateTZ_soil1temperature_mini," _
            + "soil1temperature_maxi,TStamp_soil1temperature_maxi,recdateTZ_soil1temperature_maxi," _
            + "soil2temperature_mini,TStamp_soil2temperature_mini,recdateTZ_soil2temperature_mini," _
              + "soil2temperature_maxi,TStamp_soil2temperature_maxi,recdateTZ_soil2temperature_maxi," _
            + "soil3temperature_mini,TStamp_soil3temperature_mini,recdateTZ_soil3temperature_mini," _
              + "soil3temperature_maxi,TStamp_soil3temperature_maxi,recdateTZ_soil3temperature_maxi," _
           + "soil1moisture_mini,TStamp_soil1moisture_mini,recdateTZ_soil1moisture_mini," _
            + "soil1moisture_maxi,TStamp_soil1moisture_maxi,recdateTZ_soil1moisture_maxi," _
            + "soil2moisture_mini,TStamp_soil2moisture_mini,recdateTZ_soil2moisture_mini," _
            + "soil2moisture_maxi,TStamp_soil2moisture_maxi,recdateTZ_soil2moisture_maxi," _
            + "soil3moisture_mini,TStamp_soil3moisture_mini,recdateTZ_soil3moisture_mini," _
              + "soil3moisture_maxi,TStamp_soil3moisture_maxi,recdateTZ_soil3moisture_maxi," _
           + "vent_maxi,TStamp_vent_maxi ," _
            + "recdateTZ_vent_maxi,Gust_maxi,TStamp_Gust_maxi," _
            + "recdateTZ_Gust_maxi,UV_maxi,TStamp_UV_maxi," _
            + "recdateTZ_UV_maxi,SolarRad_maxi,TStamp_SolarRad_maxi," _
            + "recdateTZ_SolarRad_maxi,Rain_jour ," _
            + "t_in_moy,t_out_moy,h_in_moy,h_out_moy,chill_moy,dew_moy,bar_moy,vent_moy,gust_moy," _
            + "heat_mini,TStamp_heat_mini,recdateTZ_heat_mini," _
            + "heat_maxi,TStamp_heat_maxi,recdateTZ_heat_maxi," _
            + "UV_Dose_jour,SolarRad_Jour,ET_jour,WindRun_Jour," _
            + "DegDayHeat_Jour,DegDayCool_Jour" _
            + " from minimaxi" + I_table + " order by 1 desc limit 1"


            If WeatherDatabase.MainConnection.State = ConnectionState.Closed Then Return False
            Try
                ' cmd and Reader are module-level objects shared with CalcAvg and Get_MinMax. That
                ' is why the reader is closed on both paths below before Get_MinMax reuses them.
                cmd = New OdbcCommand(recupCall, MainConnection)
                Reader = cmd.ExecuteReader
            Catch ex As Exception
                log("recup_minmax" + vbCr + ex.ToString + vbCr)
                Return False
            End Try

            ' ReDim without Preserve gives fresh zeroed arrays. Any slot the row does not fill (18
            ' to 25, 27 to 30, and the minima of 14 to 17) keeps Tstamp 0 and is seeded by the
            ' next traite_Sonde call.
            ReDim Sonde(30)
            ReDim SondeMin(30)
            ReDim SondeMax(30)
            ReDim SondeJour(30)
            ReDim SondeAvg(30)

            Try
                ' Reader values are Objects converted on assignment. If no row came back, reading
                ' a column throws, and a NULL column makes its conversion throw. Either way
                ' control jumps to the Catch: slots filled before the failure keep their values
                ' and the rest stay zero.
                Reader.Read()
                SondeMin(1).ValSonde = Reader("t_in_mini")
                SondeMin(1).RecDateTZ = Reader("RecDatetz_t_in_mini")
                SondeMin(1).Tstamp = Reader("tstamp_t_in_mini")
                SondeMax(1).ValSonde = Reader("t_in_maxi")
                SondeMax(1).RecDateTZ = Reader("RecDatetz_t_in_maxi")
                SondeMax(1).Tstamp = Reader("tstamp_t_in_maxi")

                SondeMin(2).ValSonde = Reader("t_out_mini")
                SondeMin(2).RecDateTZ = Reader("RecDatetz_t_out_mini")
                SondeMin(2).Tstamp = Reader("tstamp_t_out_mini")
                SondeMax(2).ValSonde = Reader("t_out_maxi")
                SondeMax(2).RecDateTZ = Reader("RecDatetz_t_out_maxi")
                SondeMax(2).Tstamp = Reader("tstamp_t_out_maxi")

                SondeMin(3).ValSonde = Reader("h_in_mini")
                SondeMin(3).RecDateTZ = Reader("RecDatetz_h_in_mini")
                SondeMin(3).Tstamp = Reader("tstamp_h_in_mini")
                SondeMax(3).ValSonde = Reader("h_in_maxi")
                SondeMax(3).RecDateTZ = Reader("RecDatetz_h_in_maxi")
                SondeMax(3).Tstamp = Reader("tstamp_h_in_maxi")

                SondeMin(4).ValSonde = Reader("h_out_mini")
                SondeMin(4).RecDateTZ = Reader("RecDatetz_h_out_mini")
                SondeMin(4).Tstamp = Reader("tstamp_h_out_mini")
                SondeMax(4).ValSonde = Reader("h_out_maxi")
                SondeMax(4).RecDateTZ = Reader("RecDatetz_h_out_maxi")
                SondeMax(4).Tstamp = Reader("tstamp_h_out_maxi")

                SondeMin(5).ValSonde = Reader("chill_mini")
                SondeMin(5).RecDateTZ = Reader("RecDatetz_chill_mini")
                SondeMin(5).Tstamp = Reader("tstamp_chill_mini")
                SondeMax(5).ValSonde = Reader("chill_maxi")
                SondeMax(5).RecDateTZ = Reader("RecDatetz_chill_maxi")
                SondeMax(5).Tstamp = Reader("tstamp_chill_maxi")

                SondeMin(6).ValSonde = Reader("dew_mini")
                SondeMin(6).RecDateTZ = Reader("RecDatetz_dew_mini")
                SondeMin(6).Tstamp = Reader("tstamp_dew_mini")
                SondeMax(6).ValSonde = Reader("dew_maxi")
                SondeMax(6).RecDateTZ = Reader("RecDatetz_dew_maxi")
                SondeMax(6).Tstamp = Reader("tstamp_dew_maxi")

                SondeMin(7).ValSonde = Reader("bar_mini")
                SondeMin(7).RecDateTZ = Reader("RecDatetz_bar_mini")
                SondeMin(7).Tstamp = Reader("tstamp_bar_mini")
                SondeMax(7).ValSonde = Reader("bar_maxi")
                SondeMax(7).RecDateTZ = Reader("RecDatetz_bar_maxi")
                SondeMax(7).Tstamp = Reader("tstamp_bar_maxi")


                SondeMin(8).ValSonde = Reader("soil1temperature_mini")
                SondeMin(8).RecDateTZ = Reader("RecDatetz_soil1temperature_mini")
                SondeMin(8).Tstamp = Reader("tstamp_soil1temperature_mini")
                SondeMax(8).ValSonde = Reader("soil1temperature_maxi")
                SondeMax(8).RecDateTZ = Reader("RecDatetz_soil1temperature_maxi")
                SondeMax(8).Tstamp = Reader("tstamp_soil1temperature_maxi")

                SondeMin(9).ValSonde = Reader("soil2temperature_mini")
                SondeMin(9).RecDateTZ = Reader("RecDatetz_soil2temperature_mini")
                SondeMin(9).Tstamp = Reader("tstamp_soil2temperature_mini")
                SondeMax(9).ValSonde = Reader("soil2temperature_maxi")
                SondeMax(9).RecDateTZ = Reader("RecDatetz_soil2temperature_maxi")
                SondeMax(9).Tstamp = Reader("tstamp_soil2temperature_maxi")

                SondeMin(10).ValSonde = Reader("soil3temperature_mini")
                SondeMin(10).RecDateTZ = Reader("RecDatetz_soil3temperature_mini")
                SondeMin(10).Tstamp = Reader("tstamp_soil3temperature_mini")
                SondeMax(10).ValSonde = Reader("soil3temperature_maxi")
                SondeMax(10).RecDateTZ = Reader("RecDatetz_soil3temperature_maxi")
                SondeMax(10).Tstamp = Reader("tstamp_soil3temperature_maxi")

                SondeMin(11).ValSonde = Reader("soil1moisture_mini")
                SondeMin(11).RecDateTZ = Reader("RecDatetz_soil1moisture_mini")
                SondeMin(11).Tstamp = Reader("tstamp_soil1moisture_mini")
                SondeMax(11).ValSonde = Reader("soil1moisture_maxi")
                SondeMax(11).RecDateTZ = Reader("RecDatetz_soil1moisture_maxi")
                SondeMax(11).Tstamp = Reader("tstamp_soil1moisture_maxi")

                SondeMin(12).ValSonde = Reader("soil2moisture_mini")
                SondeMin(12).RecDateTZ = Reader("RecDatetz_soil2moisture_mini")
                SondeMin(12).Tstamp = Reader("tstamp_soil2moisture_mini")
                SondeMax(12).ValSonde = Reader("soil2moisture_maxi")
                SondeMax(12).RecDateTZ = Reader("RecDatetz_soil2moisture_maxi")
                SondeMax(12).Tstamp = Reader("tstamp_soil2moisture_maxi")

                SondeMin(13).ValSonde = Reader("soil3moisture_mini")
                SondeMin(13).RecDateTZ = Reader("RecDatetz_soil3moisture_mini")
                SondeMin(13).Tstamp = Reader("tstamp_soil3moisture_mini")
                SondeMax(13).ValSonde = Reader("soil3moisture_maxi")
                SondeMax(13).RecDateTZ = Reader("RecDatetz_soil3moisture_maxi")
                SondeMax(13).Tstamp = Reader("tstamp_soil3moisture_maxi")

                ' Wind speed, gust, UV and solar radiation have only maxima in the table, so their
                ' SondeMin entries are not reloaded.
                SondeMax(14).ValSonde = Reader("vent_maxi")
                SondeMax(14).RecDateTZ = Reader("RecDatetz_vent_maxi")
                SondeMax(14).Tstamp = Reader("tstamp_vent_maxi")
                SondeMax(15).ValSonde = Reader("gust_maxi")
                SondeMax(15).RecDateTZ = Reader("RecDatetz_gust_maxi")
                SondeMax(15).Tstamp = Reader("tstamp_gust_maxi")
                SondeMax(16).ValSonde = Reader("uv_maxi")
                SondeMax(16).RecDateTZ = Reader("RecDatetz_uv_maxi")
                SondeMax(16).Tstamp = Reader("tstamp_uv_maxi")

                SondeMax(17).ValSonde = Reader("solarrad_maxi")
                SondeMax(17).RecDateTZ = Reader("RecDatetz_solarrad_maxi")
                SondeMax(17).Tstamp = Reader("tstamp_solarrad_maxi")


                ' Heat index uses slot 26, the slot that Charge_MinMax feeds with outheatindex and
                ' UpdateMinMax writes to the heat columns.
                SondeMin(26).ValSonde = Reader("heat_mini")
                SondeMin(26).RecDateTZ = Reader("RecDatetz_heat_mini")
                SondeMin(26).Tstamp = Reader("tstamp_heat_mini")
                SondeMax(26).ValSonde = Reader("heat_maxi")
                SondeMax(26).RecDateTZ = Reader("RecDatetz_heat_maxi")
                SondeMax(26).Tstamp = Reader("tstamp_heat_maxi")

                Reader.Close()
            Catch ex As Exception
                Reader.Close()
            End Try
            ' Reached whether or not the row was read, as long as the select ran. A False from
            ' Get_MinMax, which means a closed connection, is passed on.
            If Get_MinMax() = False Then Return False

        Catch ex As Exception
            log("recup_minmax" + vbCr + ex.ToString + vbCr)
        End Try
        ' True is returned even when the row could not be read. False comes only from a closed
        ' connection, a failed select or Get_MinMax.
        Return True
    End Function

    Dim oldMinmax1 As String = "00000"
    Dim myMinmax1 As String
    Dim oldtstamp As ULong

    Function Charge_MinMax() As Boolean

        ' recup_minmax replaces every slot array with a new one of upper bound 30 and fills it
        ' from the table. Its result is ignored, so a failed reload still goes on to fold the
        ' record into whatever it left behind.
        If Reprise_Charge Then
            recup_minmax()

        End If
        Try
            ' Preserve keeps the reloaded or accumulated values while growing the arrays.
            ' recup_minmax and CalcAvg leave some of them at upper bound 30, and the calls below
            ' reach slot 30.
            ReDim Preserve Sonde(40)
            ReDim Preserve SondeMin(40)
            ReDim Preserve SondeMax(40)
            ReDim Preserve SondeJour(40)
            ReDim Preserve SondeAvg(40)
            ' The soil slots are fed in the order 8, 11, 9, 12, 10, 13. Each call touches only its
            ' own slot, so this order does not change the results.
            traite_Sonde(DataRecord.insideTemp, 1)
            traite_Sonde(DataRecord.outsideTemp, 2)
            traite_Sonde(DataRecord.insideHum, 3)
            traite_Sonde(DataRecord.outsideHum, 4)
            traite_Sonde(DataRecord.windchill, 5)
            traite_Sonde(DataRecord.prose, 6)
            traite_Sonde(DataRecord.sealevelpressure, 7)
            traite_Sonde(DataRecord.soil1temperature, 8)
            traite_Sonde(DataRecord.soil1moisture, 11)
            traite_Sonde(DataRecord.soil2temperature, 9)
            traite_Sonde(DataRecord.soil2moisture, 12)
            traite_Sonde(DataRecord.soil3temperature, 10)
            traite_Sonde(DataRecord.soil3moisture, 13)
            traite_Sonde(DataRecord.windSpeed, 14)
            traite_Sonde(DataRecord.hiWindSpeed, 15)
            traite_Sonde(DataRecord.hiUV, 16)
            traite_Sonde(DataRecord.hisolarRad, 17)

            ' Slot 17 is fed twice, first with hisolarRad and then with solarRad. Its maximum ends
            ' as the larger of the two and of earlier values, and its minimum as the smaller.
            traite_Sonde(DataRecord.solarRad, 17)
            traite_Sonde(DataRecord.rain, 18)
            traite_Sonde(DataRecord.UV, 19)
            traite_Sonde(DataRecord.ET, 20)
            traite_Sonde(DataRecord.hiUV, 21)
            traite_Sonde(DataRecord.degdaysheatingdaily, 23)
            traite_Sonde(DataRecord.degdayscoolingdaily, 24)

            traite_Sonde(DataRecord.windrun, 25)
            traite_Sonde(DataRecord.outheatindex, 26)
            traite_Sonde(DataRecord.hiTHSW, 27)
            traite_Sonde(DataRecord.lowTHSW, 28)
            traite_Sonde(DataRecord.hiTHW, 29)
            traite_Sonde(DataRecord.lowTHW, 30)

            oldMinmax1 = myMinmax1

            ' The flag is cleared only when every call above has completed. If one throws, the
            ' Catch skips this line and the next call reloads from the table again.
            Reprise_Charge = False
        Catch ex As Exception

        End Try
        ' The Catch is empty, so True is returned whatever happened above.
        Return True
    End Function

    ''' <summary>
    ''' Starts a new minimaxi row keyed by CurrentMinMax, which must already hold the new period's
    ''' Tstamp and RecDateTZ because this function does not set them. Only the two key columns are
    ''' written; UpdateMinMax fills the rest later by matching Tstamp.
    ''' </summary>
    Function InsertMinMax() As Boolean
        Dim miniMaxiCall As String = ""
        If WeatherDatabase.MainConnection.State = ConnectionState.Closed Then Return False

        miniMaxiCall = "INSERT INTO  minimaxi" + I_table + " (Tstamp,recdateTZ ) VALUES (" + CStr(CurrentMinMax.Tstamp) + "," + CurrentMinMax.RecDateTZ.ToString() + "); "

        ' Only OdbcException is caught here, and other exceptions reach the caller. On an SQL
        ' error the slots are left as they were and False is returned, so the previous period's
        ' extremes survive.
        Try
            myCommand.CommandText = miniMaxiCall
            myCommand.ExecuteNonQuery()
        Catch ex As OdbcException
            Dim errorMessages As New Text.StringBuilder
            ' Each entry in the error collection adds its message, native code, source and SQL
            ' state to the log text.
            For i As Integer = 0 To ex.Errors.Count - 1
                errorMessages.Append("Index #" & i.ToString() & vbCrLf &
                                         "Message: " & ex.Errors(i).Message & vbCrLf &
                                         "NativeError: " & ex.Errors(i).NativeError & vbCrLf &
                                         "Source: " & ex.Errors(i).Source & vbCrLf &
                                        "SQLState: " & ex.Errors(i).SQLState & vbCrLf)
            Next
            log("Erreur SQL : minimaxi" + I_table + errorMessages.ToString)
            Return False

        End Try


        ' Fresh zeroed arrays drop the previous period's extremes. The Init_Sonde calls below then
        ' seed each slot they name from the current record, so the new row's first extremes are
        ' this record's values.
        ReDim Sonde(40)
        ReDim SondeMin(40)
        ReDim SondeMax(40)
        ReDim SondeJour(40)
        ReDim SondeAvg(40)

        Init_Sonde(DataRecord.insideTemp, 1)
        Init_Sonde(DataRecord.outsideTemp, 2)
        Init_Sonde(DataRecord.insideHum, 3)
        Init_Sonde(DataRecord.outsideHum, 4)
        Init_Sonde(DataRecord.windchill, 5)
        Init_Sonde(DataRecord.prose, 6)
        Init_Sonde(DataRecord.sealevelpressure, 7)

        Init_Sonde(DataRecord.soil1temperature, 8)
        Init_Sonde(DataRecord.soil1moisture, 11)

        Init_Sonde(DataRecord.soil2temperature, 9)
        Init_Sonde(DataRecord.soil2moisture, 12)

        Init_Sonde(DataRecord.soil3temperature, 10)
        Init_Sonde(DataRecord.soil3moisture, 13)

        Init_Sonde(DataRecord.windSpeed, 14)
        Init_Sonde(DataRecord.hiWindSpeed, 15)
        Init_Sonde(DataRecord.hiUV, 16)

        Init_Sonde(DataRecord.hisolarRad, 17)

        Init_Sonde(DataRecord.solarRad, 17)
        Init_Sonde(DataRecord.rain, 18)
        Init_Sonde(DataRecord.UV, 19)
        Init_Sonde(DataRecord.ET, 20)
        Init_Sonde(DataRecord.hiUV, 21)

        Init_Sonde(DataRecord.degdaysheating, 22)
        Init_Sonde(DataRecord.degdayscooling, 23)
        Init_Sonde(DataRecord.windrun, 24)

        Init_Sonde(DataRecord.outheatindex, 26)
        Init_Sonde(DataRecord.hiTHSW, 27)
        Init_Sonde(DataRecord.lowTHSW, 28)
        Init_Sonde(DataRecord.hiTHW, 29)
        Init_Sonde(DataRecord.lowTHW, 30)
        Return True
    End Function

    ''' <summary>
    ''' Rewrites the row whose tstamp equals CurrentMinMax.Tstamp with the slot values, their
    ''' timestamps and their local date numbers. The moy and jour columns take SondeAvg and
    ''' SondeJour as they stand, so they hold period figures only if CalcAvg ran after the last
    ''' Charge_MinMax.
    ''' </summary>
    Function UpdateMinMax() As Boolean
        Dim miniMaxiCall As String = ""
        If WeatherDatabase.MainConnection.State = ConnectionState.Closed Then Return False

        Try
            ' Each column reads a fixed slot: minima from SondeMin, maxima from SondeMax, moy
            ' columns from SondeAvg and jour columns from SondeJour. For example, Rain_jour reads
            ' SondeJour(18) and WindRun_Jour reads SondeJour(25). The THSW and THW columns keep
            ' only a value, without times. ET and the degree-day totals use FormatFourDecimals.
            miniMaxiCall = "UPDATE minimaxi" + I_table + "  SET t_in_mini = " _
                 + WeatherDatabase.FormatOneDecimal(SondeMin(1).ValSonde) + " ,TStamp_t_in_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(1).Tstamp) + " ,recdateTZ_t_in_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(1).RecDateTZ) + " ,t_in_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(1).ValSonde) + " ,TStamp_t_in_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(1).Tstamp) + ",recdateTZ_t_in_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(1).RecDateTZ) + " ,t_out_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(2).ValSonde) + " ,TStamp_t_out_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(2).Tstamp) + ",recdateTZ_t_out_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(2).RecDateTZ) + " ,t_out_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(2).ValSonde) + " ,TStamp_t_out_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(2).Tstamp) + " ,recdateTZ_t_out_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(2).RecDateTZ) + " ,h_in_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(3).ValSonde) + " ,TStamp_h_in_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(3).Tstamp) + "  ,recdateTZ_h_in_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(3).RecDateTZ) + " ,h_in_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(3).ValSonde) + " ,TStamp_h_in_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(3).Tstamp) + "  ,recdateTZ_h_in_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(3).RecDateTZ) + " ,h_out_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(4).ValSonde) + " ,TStamp_h_out_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(4).Tstamp) + " ,recdateTZ_h_out_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(4).RecDateTZ) + " ,h_out_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(4).ValSonde) + " ,TStamp_h_out_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(4).Tstamp) + " ,recdateTZ_h_out_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(4).RecDateTZ) + " ,chill_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(5).ValSonde) + " ,TStamp_chill_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(5).Tstamp) + "  ,recdateTZ_chill_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(5).RecDateTZ) + " ,chill_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(5).ValSonde) + " ,TStamp_chill_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(5).Tstamp) + " ,recdateTZ_chill_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(5).RecDateTZ) + " ,dew_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(6).ValSonde) + " ,TStamp_dew_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(6).Tstamp) + "  ,recdateTZ_dew_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(6).RecDateTZ) + " ,dew_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(6).ValSonde) + " ,TStamp_dew_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(6).Tstamp) + "  ,recdateTZ_dew_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(6).RecDateTZ) + " ,bar_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(7).ValSonde) + " ,TStamp_bar_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(7).Tstamp) + " ,recdateTZ_bar_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(7).RecDateTZ) + " ,bar_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(7).ValSonde) + " ,TStamp_bar_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(7).Tstamp) + " ,recdateTZ_bar_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(7).RecDateTZ) + " ,soil1temperature_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(8).ValSonde) + " ,TStamp_soil1temperature_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(8).Tstamp) + "  ,recdateTZ_soil1temperature_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(8).RecDateTZ) + " ,soil1temperature_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(8).ValSonde) + " ,TStamp_soil1temperature_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(8).Tstamp) + "  ,recdateTZ_soil1temperature_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(8).RecDateTZ) + " ,soil2temperature_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(9).ValSonde) + " ,TStamp_soil2temperature_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(9).Tstamp) + "  ,recdateTZ_soil2temperature_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(9).RecDateTZ) + " ,soil2temperature_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(9).ValSonde) + " ,TStamp_soil2temperature_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(9).Tstamp) + "  ,recdateTZ_soil2temperature_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(9).RecDateTZ) + " ,soil3temperature_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(10).ValSonde) + " ,TStamp_soil3temperature_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(10).Tstamp) + "  ,recdateTZ_soil3temperature_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(10).RecDateTZ) + " ,soil3temperature_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(10).ValSonde) + " ,TStamp_soil3temperature_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(10).Tstamp) + "  ,recdateTZ_soil3temperature_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(10).RecDateTZ) + " ,soil1moisture_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(11).ValSonde) + " ,TStamp_soil1moisture_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(11).Tstamp) + " ,recdateTZ_soil1moisture_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(11).RecDateTZ) + " ,soil1moisture_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(11).ValSonde) + " ,TStamp_soil1moisture_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(11).Tstamp) + "  ,recdateTZ_soil1moisture_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(11).RecDateTZ) + " ,soil2moisture_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(12).ValSonde) + " ,TStamp_soil2moisture_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(12).Tstamp) + "  ,recdateTZ_soil2moisture_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(12).RecDateTZ) + " ,soil2moisture_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(12).ValSonde) + " ,TStamp_soil2moisture_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(12).Tstamp) + "  ,recdateTZ_soil2moisture_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(12).RecDateTZ) + " ,soil3moisture_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(13).ValSonde) + " ,TStamp_soil3moisture_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(13).Tstamp) + "  ,recdateTZ_soil3moisture_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(13).RecDateTZ) + " ,soil3moisture_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(13).ValSonde) + " ,TStamp_soil3moisture_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(13).Tstamp) + " ,recdateTZ_soil3moisture_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(13).RecDateTZ) + " ,vent_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(14).ValSonde) + " ,TStamp_vent_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(14).Tstamp) + "  ,recdateTZ_vent_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(14).RecDateTZ) + " ,Gust_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(15).ValSonde) + " ,TStamp_Gust_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(15).Tstamp) + "  ,recdateTZ_Gust_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(15).RecDateTZ) + " ,UV_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(16).ValSonde) + " ,TStamp_UV_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(16).Tstamp) + " ,recdateTZ_UV_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(16).RecDateTZ) + " ,SolarRad_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(17).ValSonde) + " ,TStamp_SolarRad_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(17).Tstamp) + " ,recdateTZ_SolarRad_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(17).RecDateTZ) + " ,Rain_jour = " _
                + WeatherDatabase.FormatOneDecimal(SondeJour(18).ValSonde) + " ,t_in_moy = " _
                + WeatherDatabase.FormatOneDecimal(SondeAvg(1).ValSonde) + " ,t_out_moy = " _
                + WeatherDatabase.FormatOneDecimal(SondeAvg(2).ValSonde) + " ,h_in_moy = " _
                + WeatherDatabase.FormatOneDecimal(SondeAvg(3).ValSonde) + " ,h_out_moy = " _
                + WeatherDatabase.FormatOneDecimal(SondeAvg(4).ValSonde) + " ,chill_moy = " _
                + WeatherDatabase.FormatOneDecimal(SondeAvg(5).ValSonde) + " ,dew_moy = " _
                + WeatherDatabase.FormatOneDecimal(SondeAvg(6).ValSonde) + " ,bar_moy = " _
                + WeatherDatabase.FormatOneDecimal(SondeAvg(7).ValSonde) + " ,vent_moy = " _
                + WeatherDatabase.FormatOneDecimal(SondeAvg(14).ValSonde) + " ,gust_moy = " _
                + WeatherDatabase.FormatOneDecimal(SondeAvg(15).ValSonde) + " ,heat_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(26).ValSonde) + " ,TStamp_heat_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(26).Tstamp) + "  ,recdateTZ_heat_mini = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(26).RecDateTZ) + " ,heat_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(26).ValSonde) + " ,TStamp_heat_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(26).Tstamp) + "  ,recdateTZ_heat_maxi = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(26).RecDateTZ) + " ,hithsw = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(27).ValSonde) + " ,lowthsw = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(28).ValSonde) + " ,hithw = " _
                + WeatherDatabase.FormatOneDecimal(SondeMax(29).ValSonde) + " ,lowthw = " _
                + WeatherDatabase.FormatOneDecimal(SondeMin(30).ValSonde) + " ,UV_Dose_jour = " _
                + WeatherDatabase.FormatOneDecimal(SondeJour(19).ValSonde) + " ,SolarRad_Jour = " _
                + WeatherDatabase.FormatOneDecimal(SondeAvg(17).ValSonde) + " ,ET_jour = " _
                + WeatherDatabase.FormatFourDecimals(SondeJour(20).ValSonde) + " ,WindRun_Jour = " _
                + WeatherDatabase.FormatOneDecimal(SondeJour(25).ValSonde) + " ,DegDayHeat_Jour = " _
                + WeatherDatabase.FormatFourDecimals(SondeJour(23).ValSonde) + " ,DegDayCool_Jour = " _
                + WeatherDatabase.FormatFourDecimals(SondeJour(24).ValSonde) + " " _
                + " WHERE tstamp = " + CType(CurrentMinMax.Tstamp, String) + " ;"

            ' If no row has this tstamp, the UPDATE changes nothing and raises no error, so True
            ' is still returned.
            myCommand.CommandText = miniMaxiCall
            myCommand.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            ' An exception raised while the statement was still being built leaves miniMaxiCall
            ' empty. That case returns True and nothing is logged.
            If miniMaxiCall = "" Then Return True
            log("Erreur  base de données *" + vbCr + miniMaxiCall + vbCr + ex.ToString + vbCr +
                            "perte d'accès à la base de données" + vbCr + "Tentative de reprise")
            If WeatherDatabase.MainConnection.State = ConnectionState.Closed Then
                Return False
            End If
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Recomputes the period's averages and totals from the raw records table named by I_table. It
    ''' covers every record with TStamp at or after CurrentMinMax.Tstamp and stores the results in
    ''' SondeAvg and SondeJour, leaving SondeMin and SondeMax untouched.
    ''' </summary>
    Function CalcAvg() As Boolean
        ' The ReDim clears both arrays before the connection check, so even a False return leaves
        ' them zeroed. This also discards the raw values traite_Sonde stored there.
        ReDim SondeJour(30)
        ReDim SondeAvg(30)
        Dim AvgCall As String = ""


        If MainConnection.State = ConnectionState.Closed Then Return False
        ' Result columns map by position: 0 goes to SondeJour(18); 1 to 9 go to SondeAvg 1 to 7,
        ' 14 and 15; 10 (windrun) to SondeJour(25); 11 (rain again) to SondeJour(21); 12 and 13 to
        ' SondeJour(23) and (24); 14 to SondeAvg(17); 15 to SondeJour(20); 16 to SondeJour(19).
        AvgCall = "SELECT sum(instantrain), avg(indoortemperature),avg(outdoortemperature),avg(indoorhumidity),avg(outdoorhumidity),avg(windchill),avg(dewpoint),avg(sealevelpressure),avg(windspeed),avg(windgust), sum(windrun), sum(instantrain), sum(degdaysheating), sum(degdayscooling), avg(solarradiation), sum(evapotranspiration), sum(uvindex/40) FROM " + I_table + " WHERE TStamp >= " + CType(CurrentMinMax.Tstamp, String) + " ;"
        Try
            cmd = New OdbcCommand(AvgCall, MainConnection)
            Reader = cmd.ExecuteReader

            Reader.Read()

            ' With no matching record every SUM and AVG is NULL, so this first conversion throws.
            ' The Catch then logs, and all slots stay zero from the ReDim.
            SondeJour(18).ValSonde = Reader(0)
            SondeAvg(1).ValSonde = Reader(1)
            SondeAvg(2).ValSonde = Reader(2)
            SondeAvg(3).ValSonde = Reader(3)
            SondeAvg(4).ValSonde = Reader(4)
            SondeAvg(5).ValSonde = Reader(5)
            SondeAvg(6).ValSonde = Reader(6)
            SondeAvg(7).ValSonde = Reader(7)
            SondeAvg(14).ValSonde = Reader(8)
            SondeAvg(15).ValSonde = Reader(9)
            ' The current record is already stored, so the sums below include it.
            SondeJour(25).ValSonde = CType(Reader(10), Single)
            SondeJour(21).ValSonde = CType(Reader(11), Single) + DataRecord.rain
            SondeJour(23).ValSonde = CType(Reader(12), Single)
            SondeJour(24).ValSonde = CType(Reader(13), Single)
            SondeAvg(17).ValSonde = Reader(14)
            SondeJour(20).ValSonde = CType(Reader(15), Single)
            ' VB's / divides in floating point, so archiveInterval / 280 is not truncated. With
            ' archiveInterval 5, a stored sum of 3.0 gives 3.0 × 5 / 280 ≈ 0.054.
            SondeJour(19).ValSonde = CType(Reader(16), Single) * (DataRecord.archiveInterval / 280)
            Reader.Close()

        Catch ex As Exception
            Reader.Close()
            log("calc_avg " + CType(DataRecord.recdateTZ, String) + " " + CType(CurrentMinMax.Tstamp, String) + " " + ex.ToString)
        End Try
        ' True is returned even after a failed read; only a closed connection gives False.
        Return True
    End Function

    ''' <summary>
    ''' Sets CurrentMinMax to the newest key in the minimaxi table. Each column's max is taken
    ''' separately, so Tstamp and RecDateTZ come from the same row only when both grow together from
    ''' row to row.
    ''' </summary>
    Function Get_MinMax() As Boolean
        Dim MaxCall As String = ""

        If WeatherDatabase.MainConnection.State = ConnectionState.Closed Then Return False

        MaxCall = "SELECT  max(tstamp),max(recdatetz) FROM minimaxi" + I_table + ";"

        Try
            cmd = New OdbcCommand(MaxCall, MainConnection)
            Reader = cmd.ExecuteReader
            Reader.Read()
            ' An aggregate query without GROUP BY returns one row even for an empty table. In that
            ' case the values are NULL, their conversion fails in the inner Try, and CurrentMinMax
            ' keeps its previous contents.
            If Not Reader.HasRows Then
                Reader.Close()
                Return True

            End If

            Try
                CurrentMinMax.Tstamp = CType(Reader(0), ULong) ' conversion de 32 à 64 bits
                CurrentMinMax.RecDateTZ = CType(Reader(1), ULong)
            Catch
            End Try
            Reader.Close()

        Catch
        End Try
        ' Every failure after the connection check is swallowed and True is returned, so callers
        ' cannot tell whether CurrentMinMax changed.
        Return True
    End Function


End Module
