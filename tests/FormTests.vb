Imports System.Text
Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

''' <summary>
''' Each test runs in a fresh empty working folder from InNewFolder, so the window never starts from
''' a demo.INI left by another test.
''' </summary>
Public Class FormTests
    Inherits InNewFolder

    Private Shared ReadOnly ShiftJis As Encoding = Encoding.GetEncoding("shift_jis")

    ''' <summary>
    ''' Opens the window, chooses the model (Nothing chooses none) and clicks the button on the socket tab,
    ''' with the boxes pointed at a listener; returns what reached it as text.
    ''' </summary>
    Private Shared Function Print(model As String, button As Func(Of easyprnSample, Button)) As String
        ' Tcp runs the sub inside Dialogs, so message boxes raised by the click are closed and
        ' PerformClick returns; the form is built inside the sub because only there is the
        ' listener's port known.
        Return ShiftJis.GetString(Printer.Tcp(Sub(port)
                                                  Using form As New easyprnSample()
                                                      form.Show()
                                                      If model IsNot Nothing Then form.ComboBox1.SelectedItem = model
                                                      form.TextBox1.Text = "127.0.0.1"
                                                      form.TextBox2.Text = port
                                                      button(form).PerformClick()
                                                  End Using
                                              End Sub))
    End Function

    <Fact>
    Public Sub WindowOpensWithTheDefaults()
        Using form As New easyprnSample()
            form.Show()
            ' These four boxes hold the IP, the port, the serial line and the baud rate; each test
            ' below overwrites only the ones its tab uses.
            Assert.Equal("192.168.1.190", form.TextBox1.Text)
            Assert.Equal("9100", form.TextBox2.Text)
            Assert.Equal("COM1", form.TextBox3.Text)
            Assert.Equal("9600", form.TextBox4.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TicketPrintsInTheChosenModel()
        ' These bytes are the ones PrnTests expects from Prn for EPSON: Int (27,'@') first, DBLON
        ' and DBLOFF around the heading, and CUT at the end.
        Dim ticket As String = Print("EPSON", Function(form) form.Button1)
        Assert.StartsWith(ChrW(27) & "@" & ChrW(10) & ChrW(27) & "a" & ChrW(1), ticket)
        Assert.Contains(ChrW(29) & "!" & ChrW(17) & "整理券番号" & ChrW(29) & "!" & ChrW(0), ticket)
        Assert.Contains("整理券発行日時：", ticket)
        Assert.EndsWith(ChrW(10) & ChrW(29) & "V" & ChrW(1), ticket)
    End Sub

    <Fact>
    Public Sub ReceiptEndsInTheModelsBarcodeAndCut()
        Dim feed As String = StrDup(5, ChrW(10))
        Dim fx As String = Print("CITIZEN", Function(form) form.Button2)
        Assert.Contains("サンプル商事中央店", fx)
        ' CITIZEN uses the same family as EPSON: centering, then CODEHIGHT and CODEWIDE each
        ' followed by an argument, CODABAR (29,'k',6), the data, and a zero after it.
        Assert.EndsWith("担当：山田" & ChrW(10) & ChrW(27) & "a" & ChrW(1) &
                        ChrW(29) & "hP" & ChrW(29) & "w" & ChrW(2) & ChrW(29) & "k" & ChrW(6) & "A20120406032A" & ChrW(0) &
                        feed & ChrW(29) & "V" & ChrW(1), fx)
        ' STAR has no height or width command (PrnTests gets empty strings), so its barcode
        ' follows STAR's own centering directly, ends with 30, and STAR's cut 27,'d',1 comes last.
        Dim star As String = Print("STAR", Function(form) form.Button2)
        Assert.EndsWith("担当：山田" & ChrW(10) & ChrW(27) & ChrW(29) & "a" & ChrW(1) &
                        ChrW(27) & "b" & ChrW(8) & ChrW(1) & ChrW(1) & "PA20120406032A" & ChrW(30) &
                        feed & ChrW(27) & "d" & ChrW(1), star)
        ' With no model chosen the receipt carries no commands at either end, as PrnTests finds an
        ' unknown model leaves the message as given.
        Dim none As String = Print(Nothing, Function(form) form.Button2)
        Assert.StartsWith("サンプル商事中央店TEL:03-1234-5678", none)
        Assert.EndsWith("担当：山田", none)
    End Sub

    <Fact>
    Public Sub CouponPrintsInTheChosenModel()
        ' NPI's Int is empty, so the coupon opens with NPI's JIS selection (27,'R',8), a line feed
        ' and both underline commands instead of a reset, and ends with NPI's cut 27,'i'.
        Dim coupon As String = Print("NPI", Function(form) form.Button3)
        Assert.StartsWith(ChrW(27) & "R" & ChrW(8) & ChrW(10) & ChrW(28) & "-" & ChrW(1) & ChrW(27) & "-" & ChrW(1) &
                          "サンプル商事25周年記念キャンペーン", coupon)
        Assert.Contains("記念品引換券", coupon)
        Assert.Contains("★引換は当日のみ有効です。", coupon)
        Assert.EndsWith(ChrW(10) & ChrW(27) & "i", coupon)
    End Sub

    <Fact>
    Public Sub SerialTabSendsOverTheSerialLine()
        ' Serial supplies a pseudo-terminal path; it goes into TextBox3, and tab index 1 switches
        ' the form to the serial send.
        Dim received As Byte() = Printer.Serial(Sub(line)
                                                    Using form As New easyprnSample()
                                                        form.Show()
                                                        form.ComboBox1.SelectedItem = "STAR"
                                                        form.TabControl1.SelectedIndex = 1
                                                        form.TextBox3.Text = line
                                                        form.Button3.PerformClick()
                                                    End Using
                                                End Sub)
        ' The serial send is decoded as code page 932; the coupon opens with STAR's Int (27,'$',1)
        ' and ends with STAR's cut.
        Dim coupon As String = Encoding.GetEncoding(932).GetString(received)
        Assert.StartsWith(ChrW(27) & "$" & ChrW(1), coupon)
        Assert.Contains("記念品引換券", coupon)
        Assert.EndsWith(ChrW(27) & "d" & ChrW(1), coupon)
    End Sub

    <Fact>
    Public Sub UnusableBoxesShowAMessageAndSendNothing()
        ' IP address, port (Nothing: the listener's), and the message that must be shown.
        For Each boxes As String() In {New String() {"127.0.0.1", "", "ポート番号"},
                                       New String() {"127.0.0.1", "70000", "通信エラー"},
                                       New String() {"", Nothing, "通信エラー"}}
            Dim shown As String = ""
            Dim received As Byte() = Printer.Tcp(Sub(port)
                                                     Using form As New easyprnSample()
                                                         form.Show()
                                                         form.TextBox1.Text = boxes(0)
                                                         ' Nothing in the second entry means the listener's
                                                         ' real port, so in the third case only the empty IP
                                                         ' is wrong.
                                                         form.TextBox2.Text = If(boxes(1), port.ToString())
                                                         form.Button1.PerformClick()
                                                     End Using
                                                 End Sub, shown)
            ' Nothing from Tcp means no connection was pending when the click returned, so no
            ' bytes went out; shown collects the texts of every box that was closed.
            Assert.Null(received)
            Assert.Contains(boxes(2), shown)
        Next
        ' Dialogs alone is enough here, since with an empty baud rate the send is expected to stop
        ' at the message before any serial line is opened.
        Dim serial As String = Printer.Dialogs(Sub()
                                                   Using form As New easyprnSample()
                                                       form.Show()
                                                       form.TabControl1.SelectedIndex = 1
                                                       form.TextBox4.Text = ""
                                                       form.Button1.PerformClick()
                                                   End Using
                                               End Sub)
        Assert.Contains("ボーレート", serial)
    End Sub

End Class
