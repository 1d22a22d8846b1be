Imports System.Runtime.InteropServices

''' <summary>
''' Chemins, réglages et déclarations partagés par formexe, ParamDB et XNETDll. Les fichiers sont
''' dans le répertoire du programme.
''' </summary>
Module Commun

    ''' <summary>
    ''' Every path is joined to Application.StartupPath when the module initialises, so settings,
    ''' logs and CSV copies sit next to the executable.
    ''' </summary>
    Public METEO_INI As String = IO.Path.Combine(Application.StartupPath, "XNET2SQL1.ini")
    Public METEO_DB1 As String = IO.Path.Combine(Application.StartupPath, "XNET2SQL1_DB1.ini")
    Public METEO_DB2 As String = IO.Path.Combine(Application.StartupPath, "XNET2SQL1_DB2.ini")
    Public METEO_LOG1 As String = IO.Path.Combine(Application.StartupPath, "XNET2SQL1_1.log")
    Public METEO_LOG2 As String = IO.Path.Combine(Application.StartupPath, "XNET2SQL1_2.log")
    Public METEO_COPY1 As String = IO.Path.Combine(Application.StartupPath, "XNET2SQL1_copie1.csv")
    Public METEO_COPY2 As String = IO.Path.Combine(Application.StartupPath, "XNET2SQL1_copie2.csv")

    ' fichiers de l'instance en cours
    Public mon_fichierDB As String = METEO_DB1
    Public mon_fichierLOG As String = METEO_LOG1
    Public mon_fichierCOPY As String = METEO_COPY1

    Public Const I_VERSION As String = "XNET2SQL1 1.0"
    Public I_Instance1 As Boolean = True
    Public I_auto As Short

    Public I_host As String
    Public I_port As String
    Public I_drv As String
    Public I_user As String
    Public I_pw As String
    Public I_db As String
    Public I_table As String
    Public drv As String

    Public I_CoeffPluie As Single
    Public I_CoeffVit As Single
    ''' <summary>
    ''' Whole sectors added to the vane reading: the tests show −1 turning north (0°) into 337.5°,
    ''' one 22.5° sector back.
    ''' </summary>
    Public I_CoeffDir As Integer
    Public I_Altitude As Single
    Public I_Latitude As Single
    Public I_Longitude As Single
    Public total_pluie As Single

    ''' <summary>
    ''' File.Exists answers False, without an exception, for a directory, an empty or invalid path,
    ''' or a location that cannot be read.
    ''' </summary>
    Public Function Test_fichier(ByVal fichier As String) As Boolean
        Return IO.File.Exists(fichier)
    End Function

    ''' <summary>
    ''' Choisit les fichiers DB, log et copie de l'instance donnée par I_Instance1, et passe le log
    ''' à la bibliothèque.
    ''' </summary>
    Public Sub Check_Instance()
        If I_Instance1 Then
            mon_fichierDB = METEO_DB1
            mon_fichierLOG = METEO_LOG1
            mon_fichierCOPY = METEO_COPY1
        Else
            mon_fichierDB = METEO_DB2
            mon_fichierLOG = METEO_LOG2
            mon_fichierCOPY = METEO_COPY2
        End If
        ' The DB library keeps its own log path; setting it here makes both write to this
        ' instance's log.
        DB.WeatherDatabase.METEO_LOG = mon_fichierLOG
    End Sub

    ' Icône de la zone de notification
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure NOTIFYICONDATA
        ''' <summary>
        ''' Sequential layout in the Win32 field order; szTip is a 64-character inline buffer, so
        ''' longer tip text is cut when marshalled.
        ''' </summary>
        Public cbSize As Integer
        Public hwnd As IntPtr
        Public uID As Integer
        Public uFlags As Integer
        Public uCallbackMessage As Integer
        Public hIcon As IntPtr
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=64)> _
        Public szTip As String
    End Structure

    Public IconeT As NOTIFYICONDATA

    ''' <summary>
    ''' Declare without Auto marshals strings as ANSI, matching the A entry point, so szTip travels
    ''' as 64 single-byte characters.
    ''' </summary>
    Public Declare Function Shell_NotifyIcon Lib "shell32" Alias "Shell_NotifyIconA" (ByVal dwMessage As Integer, ByRef pnid As NOTIFYICONDATA) As Boolean

End Module
