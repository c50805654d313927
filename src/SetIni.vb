''' <summary>
''' Reads and writes single key values in INI-style files through the ANSI kernel32 profile-string
''' functions, exposed as shared methods so callers need no instance.
''' </summary>
Public Class SetIni
    Private Declare Ansi Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Ansi Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    Public Shared Function GetINI(ByVal Section As String, ByVal KeyName As String, ByVal lpDefault As String, ByVal FileName As String) As String
        '增加函数参数lpDefault，用于读取值为空时，读其默认值
        Dim strTemp As String
        ' LSet pads the empty string to 256 spaces, giving the API a writable buffer, so longer
        ' values come back truncated.
        strTemp = LSet(strTemp, 256)
        GetPrivateProfileString(Section, KeyName, lpDefault, strTemp, Len(strTemp), FileName)
        ' The API null-terminates the copied value, so for "abc" InStr finds the null at 4 and
        ' Left keeps 3 characters.
        GetINI = Left(strTemp, InStr(strTemp, vbNullChar) - 1)
    End Function
    Public Shared Function WriteINI(ByVal Section As String, ByVal KeyName As String, ByVal lpString As String, ByVal FileName As String) As Long
        ' The API result is returned unchanged, with nonzero meaning the write succeeded.
        WriteINI = WritePrivateProfileString(Section, KeyName, lpString, FileName)
    End Function

End Class
