Imports System.Text
Imports easyprn
Imports Xunit

Public Class SendTests
    Inherits InNewFolder

    Private ReadOnly p As New Prn()
    ''' <summary>
    ''' One message mixes EPSON commands, the JIS selection and kanji, so each byte comparison
    ''' checks both control characters and Japanese text.
    ''' </summary>
    Private ReadOnly msg As String = p.Int("", "EPSON") & p.JIS("", "EPSON") & "整理券番号 001" & p.CUT("", "EPSON")

    <Fact>
    Public Sub TcpSendsTheTextAsShiftJis()
        Dim sent As Boolean
        Dim received As Byte() = Printer.Tcp(Sub(port)
                                                 p.IpSet = "127.0.0.1"
                                                 p.PortSet = port
                                                 sent = p.SendTcpClient(msg)
                                             End Sub)
        ' SendTcpClient returns True when the send went through.
        Assert.True(sent)
        Assert.Equal(Encoding.GetEncoding("shift_jis").GetBytes(msg), received)
    End Sub

    <Fact>
    Public Sub TcpSendsBytesUnchanged()
        ' High bytes, a zero and 255 check that the Byte() overload sends its array without any
        ' text encoding.
        Dim bytes As Byte() = {27, 64, &H90, &HAE, 0, 255}
        Dim received As Byte() = Printer.Tcp(Sub(port)
                                                 p.IpSet = "127.0.0.1"
                                                 p.PortSet = port
                                                 p.SendTcpClient(bytes)
                                             End Sub)
        Assert.Equal(bytes, received)
    End Sub

    <Fact>
    Public Sub RefusedConnectionShowsErrorAndReturnsFalse()
        Dim port As Integer
        ' Tcp stops its listener before returning, so this port was just free and now has nothing
        ' listening, and the connection is refused.
        Printer.Tcp(Sub(free) port = free)
        p.IpSet = "127.0.0.1"
        p.PortSet = port
        Dim sent As Boolean = True
        ' Dialogs closes the error box so that SendTcpClient can return False.
        Assert.StartsWith("通信エラー", Printer.Dialogs(Sub() sent = p.SendTcpClient(msg)))
        Assert.False(sent)
    End Sub

    <Fact>
    Public Sub SerialSendsTheTextInCodePage932()
        Dim received As Byte() = Printer.Serial(Sub(line)
                                                    p.ComSet = line
                                                    p.BRSet = 9600
                                                    p.MsgSet = msg
                                                    p.serial_main()
                                                End Sub)
        ' The serial send is compared with code page 932 bytes, where the TCP send above is
        ' compared with shift_jis.
        Assert.Equal(Encoding.GetEncoding(932).GetBytes(msg), received)
    End Sub

    <Fact>
    Public Sub SerialPortThatCannotOpenShowsError()
        p.ComSet = "/nonexistent/ttyS0"
        p.BRSet = 9600
        p.MsgSet = msg
        ' Compared whole, since Dialogs joins the text of every box it closed.
        Assert.Equal("シリアル通信エラー", Printer.Dialogs(Sub() p.serial_main()))
    End Sub

End Class
