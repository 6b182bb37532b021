Imports System.IO
Imports easyprn
Imports Xunit

Public Class TrialTests
    Inherits InNewFolder

    <Fact>
    Public Sub FirstRunRecordsTheDateAndTheTrialRuns()
        ' In the empty folder Ini writes the trial section and today's date; a negative StrD3
        ' means the trial is still running.
        modIniFile.Ini()
        Assert.Contains("[試験運用]", File.ReadAllText(modIniFile.pathIni))
        Assert.Equal(Today, modIniFile.StrD.Date)
        Assert.True(CDbl(modIniFile.StrD3) < 0)
    End Sub

    <Fact>
    Public Sub After30DaysBothSendsRefuseAndSendNothing()
        modIniFile.Ini()
        ' The recorded date is moved 31 days back, past the trial, so the second Ini makes StrD3
        ' positive.
        File.WriteAllLines(modIniFile.pathIni, {"[試験運用]", "日時=" & DateTime.Now.AddDays(-31)})
        modIniFile.Ini()
        Assert.True(CDbl(modIniFile.StrD3) > 0)

        Dim p As New Prn()
        Dim shown As String = ""
        Dim received As Byte() = Printer.Tcp(Sub(port)
                                                 p.IpSet = "127.0.0.1"
                                                 p.PortSet = port
                                                 p.SendTcpClient("整理券")
                                             End Sub, shown)
        Assert.Null(received)
        Assert.Equal("試用期間は終了しました", shown)

        p.ComSet = "/nonexistent/ttyS0"
        p.MsgSet = "整理券"
        ' The same bad path gave a serial error in SendTests; here only the trial message appears,
        ' so the trial check comes before the port is opened.
        Assert.Equal("試用期間は終了しました", Printer.Dialogs(Sub() p.serial_main()))
    End Sub

End Class
