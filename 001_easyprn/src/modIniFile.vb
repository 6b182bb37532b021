' Keeps a trial start time in demo.INI in the current working directory and checks whether 30 days
' have passed since then. The result goes into module fields that Prn reads before sending.
Imports System.IO
Imports System.Text

Module modIniFile


    Declare Auto Function GetPrivateProfileInt Lib "KERNEL32.DLL" (lpApplicationName As String, ByVal lpKeyName As String, nDefault As Integer, ByVal lpFileName As String) As Integer

    Public pathIni As String
    Public basePort As String
    Public StrD As Date         '日時
    Public StrD2 As Date         '日時
    Public StrD3 As String         '日時

    Sub Ini()
        Dim dir As String = Directory.GetCurrentDirectory()
        Dim RetStr As StringBuilder = New StringBuilder(1024)
        Dim rc As Integer
        pathIni = dir & "\demo.INI"
        If Not File.Exists(pathIni) Then
            IniWriteOnly()
        End If
        rc = GetPrivateProfileString("試験運用", "日時", "", RetStr, RetStr.Capacity, pathIni)
        StrD = RetStr.ToString
        StrD2 = DateAdd("d", 30, CDate(StrD))
        ' Compare returns a negative number before StrD2 and a positive one after it. While the
        ' stored time plus 30 days still lies ahead, StrD3 holds a negative number as text, and
        ' Prn's CDbl check lets the send go ahead.
        StrD3 = DateTime.Compare(DateTime.Now, StrD2)
    End Sub

    Sub IniWriteOnly()
        Dim rc As Integer

        rc = WritePrivateProfileString("試験運用", "日時", DateTime.Now, pathIni)
    End Sub


End Module
