' Mirrors the Windows TIME_ZONE_INFORMATION and SYSTEMTIME layouts so that GetTimeZoneInformation
' can fill a caller's structure with the bias, zone names and daylight transition dates.
Imports System.Runtime.InteropServices

Module FuseauHoraire

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
    Structure TIME_ZONE_INFORMATION
        <MarshalAs(UnmanagedType.I4)> _
        Public Bias As Integer
        ''' <summary>
        ''' Names marshal as fixed 32-character inline buffers, matching the native WCHAR[32] fields
        ''' under the Unicode layout.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)> _
        Public StandardName As String
        Public StandardDate As SYSTEMTIME
        <MarshalAs(UnmanagedType.I4)> _
        Public StandardBias As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)> _
        Public DaylightName As String
        Public DaylightDate As SYSTEMTIME
        <MarshalAs(UnmanagedType.I4)> _
        Public DaylightBias As Integer
    End Structure
    Structure SYSTEMTIME
        Public wYear As UInt16
        Public wMonth As UInt16
        Public wDayOfWeek As UInt16
        Public wDay As UInt16
        Public wHour As UInt16
        Public wMinute As UInt16
        Public wSecond As UInt16
        Public wMilliseconds As UInt16
    End Structure

    ''' <summary>
    ''' ByRef lets the native call write into the caller's variable, and the UInt32 result is the
    ''' call's status code.
    ''' </summary>
    Public Declare Auto Function GetTimeZoneInformation Lib "kernel32.dll" (ByRef lpTimeZoneInformation As TIME_ZONE_INFORMATION) As UInt32

End Module
