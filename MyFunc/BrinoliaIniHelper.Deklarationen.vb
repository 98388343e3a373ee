Partial Public Class BrinoliaIniHelper
#Region "Deklarations"
    ''' <summary>
    ''' The ANSI entry points of kernel32's profile calls, in the form that Builder's Funktionen
    ''' declares. Parameters that callers pass as Nothing are marshalled as LPStr, so that Nothing
    ''' reaches the call as a null pointer; the buffer that the call writes into stays as it is.
    ''' </summary>
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" ( _
        ByVal lpApplicationName As String, _
        ByVal lpSchlüsselName As String, _
        <MarshalAs(UnmanagedType.LPStr)> ByVal lpDefault As String, _
        ByVal lpReturnedString As String, _
        ByVal nSize As Integer, _
        ByVal lpFileName As String) As Integer
    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" ( _
        ByVal lpApplicationName As String, _
        <MarshalAs(UnmanagedType.LPStr)> ByVal lpSchlüsselName As String, _
        <MarshalAs(UnmanagedType.LPStr)> ByVal lpString As String, _
        ByVal lpFileName As String) As Integer
#End Region
End Class
