' Builds printer control sequences for four printer dialects and sends the finished print data
' over TCP or a serial port. Each formatting method picks its dialect's sequence with Select Case
' on the name passed in, writes it into the ByRef msg and returns it, so callers join the returned
' pieces into one string. That string goes either to SendTcpClient, which encodes it as Shift_JIS
' and writes it to the address set through IpSet and PortSet, or through MsgSet to serial_main,
' which writes it to the port set by ComSet and BRSet. Both send paths call Ini first and send
' nothing once the trial date kept by modIniFile has passed.
Imports System.IO.Ports
Imports System.Text
Imports System.Net
Imports System.Net.Sockets

Public Class Prn

    ' IPアドレスとポート番号を仮定する
    Dim printerset, mIP As String
    Dim mPort As Integer
    Dim mRes As String
    ''' <summary>
    ''' One SerialPort instance serves every Sendcom call, which reconfigures, opens and closes it
    ''' each time.
    ''' </summary>
    Private sp As New SerialPort()
    Dim comno As String
    Dim baudrate As Integer
    ''' <summary>
    ''' Held for serial_main, while SendTcpClient takes its data as a parameter instead.
    ''' </summary>
    Dim msgdata As String

    Private Sub LoadIni()
        Call Ini()
    End Sub

    Public WriteOnly Property PrnSet() As String
        Set(ByVal value As String)
            printerset = value
        End Set
    End Property
    ''Printer初期化　
    Public Function Int(ByRef msg As String, printerset As String)
        ' The dialect name must match one of the listed names exactly. For any other name, msg is
        ' returned just as the caller passed it in. NPI gets an empty string, which adds nothing
        ' when joined. No return type is declared, so the result is an Object that callers join as
        ' text.
        Select Case printerset
            Case "EPSON", "CITIZEN"
                msg = ChrW(27) & ChrW(64)     'イニシャライズ
            Case "NPI"
                msg = ""     'イニシャライズ
            Case "STAR"
                msg = ChrW(27) & "$" & ChrW(1) 'イニシャライズ
        End Select
        Return msg
    End Function

    ''改行　
    Public Function LF(ByRef msg As String, printerset As String)
        ' All four dialects get the same single character, and the case list only decides which
        ' names overwrite msg.
        Select Case printerset
            Case "EPSON", "NPI", "CITIZEN", "STAR"
                msg = ChrW(10) '改行
        End Select
        Return msg
    End Function

    ''倍角　
    Public Function DBLON(ByRef msg As String, printerset As String)
        ' NPI and CITIZEN join two three-character commands here, while EPSON and STAR use one.
        ' DBLOFF resets the same commands with a zero last character, so each dialect's ON and OFF
        ' pair must be edited together.
        Select Case printerset
            Case "NPI", "CITIZEN"
                msg = ChrW(27) & ChrW(33) & ChrW(48) & ChrW(28) & ChrW(33) & ChrW(12) '倍角ON
            Case "EPSON"
                msg = ChrW(29) & ChrW(33) & ChrW(17) '倍角ON
            Case "STAR"
                msg = ChrW(27) & "i" & ChrW(1) & ChrW(1)      '倍角ON
        End Select
        Return msg
    End Function
    ''倍角OFF　
    Public Function DBLOFF(ByRef msg As String, printerset As String)

        Select Case printerset
            Case "EPSON"
                msg = ChrW(29) & ChrW(33) & ChrW(0)        '倍角Off
            Case "NPI", "CITIZEN"
                msg = ChrW(27) & ChrW(33) & ChrW(0) & ChrW(28) & ChrW(33) & ChrW(0) ''倍角OFF
            Case "STAR"
                msg = ChrW(27) & "i" & ChrW(0) & ChrW(0)      '倍角Off
        End Select
        Return msg
    End Function
    ''強調文字ON　
    Public Function BOLDON(ByRef msg As String, printerset As String)

        ' For STAR, ON and OFF differ by the command letter, while the other three dialects keep
        ' the letter and change a trailing argument character.
        Select Case printerset
            Case "EPSON", "NPI", "CITIZEN"
                msg = ChrW(27) & "E" & ChrW(1) '強調文字ON
            Case "STAR"
                msg = ChrW(27) & "E"      '強調文字ON
        End Select
        Return msg
    End Function
    ''強調文字OFF　
    Public Function BOLDOFF(ByRef msg As String, printerset As String)

        Select Case printerset
            Case "EPSON", "NPI", "CITIZEN"
                msg = ChrW(27) & "E" & ChrW(0) '強調文字OFF
            Case "STAR"
                msg = ChrW(27) & "F"      '強調文字OFF
        End Select
        Return msg
    End Function

    ''アンダーラインON
    Public Function ULON(ByRef msg As String, printerset As String)
        ' The sequence is the same for every listed dialect, and ULOFF differs only in its last
        ' character.
        Select Case printerset
            Case "EPSON", "NPI", "CITIZEN", "STAR"
                msg = ChrW(27) & ChrW(45) & ChrW(1) 'アンダーライン印刷ON　
        End Select
        Return msg

    End Function
    ''アンダーラインOFF
    Public Function ULOFF(ByRef msg As String, printerset As String)
        Select Case printerset
            Case "EPSON", "NPI", "CITIZEN", "STAR"
                msg = ChrW(27) & ChrW(45) & ChrW(0) 'アンダーライン印刷Off　
        End Select
        Return msg

    End Function
    ''漢字アンダーラインON　
    Public Function KULON(ByRef msg As String, printerset As String)
        ' Same shape as ULON but with a different first character, so this underline is switched
        ' separately from the one set by ULON.
        Select Case printerset
            Case "EPSON", "NPI", "CITIZEN", "STAR"
                msg = ChrW(28) & ChrW(45) & ChrW(1) 'アンダーライン印刷ON　
        End Select
        Return msg
    End Function
    ''漢字アンダーラインOFF
    Public Function KULOFF(ByRef msg As String, printerset As String)
        Select Case printerset
            Case "EPSON", "NPI", "CITIZEN", "STAR"
                msg = ChrW(28) & ChrW(45) & ChrW(0)   'アンダーライン印刷Off　
        End Select
        Return msg
    End Function
    ''左寄せ　
    Public Function LFT(ByRef msg As String, printerset As String)

        ' The last character picks the alignment: 0 here, 1 in CTR and 2 in RGT, in both the
        ' three-character form and STAR's four-character form.
        Select Case printerset
            Case "EPSON", "NPI", "CITIZEN"
                msg = ChrW(27) & ChrW(97) & ChrW(0) '左寄せ                 
            Case "STAR"
                msg = ChrW(27) & ChrW(29) & ChrW(97) & ChrW(0) '左寄せ 
        End Select
        Return msg
    End Function

    ''中央寄せ　
    Public Function CTR(ByRef msg As String, printerset As String)

        Select Case printerset
            Case "EPSON", "NPI", "CITIZEN"
                msg = ChrW(27) & ChrW(97) & ChrW(1) '中央寄せ 
            Case "STAR"
                msg = ChrW(27) & ChrW(29) & ChrW(97) & ChrW(1) '中央寄せ 
        End Select
        Return msg
    End Function

    ''右寄せ　
    Public Function RGT(ByRef msg As String, printerset As String)

        Select Case printerset
            Case "EPSON", "NPI", "CITIZEN"
                msg = ChrW(27) & ChrW(97) & ChrW(2) '右寄せ 
            Case "STAR"
                msg = ChrW(27) & ChrW(29) & ChrW(97) & ChrW(2) '右寄せ 
        End Select
        Return msg
    End Function

    ''カット　
    Public Function CUT(ByRef msg As String, printerset As String)

        ' NPI uses a two-character command with no argument, while the other dialects add a third
        ' character.
        Select Case printerset
            Case "EPSON", "CITIZEN"
                msg = ChrW(29) & ChrW(86) & ChrW(1) 'カット　
            Case "NPI"
                msg = ChrW(27) & ChrW(105)  'カット　
            Case "STAR"
                msg = ChrW(27) & ChrW(100) & ChrW(1) 'カット　
        End Select
        Return msg
    End Function

    ''オープン　
    Public Function DOPEN(ByRef msg As String, printerset As String)
        ' STAR gets an empty string, so for it this adds nothing to the output.
        Select Case printerset
            Case "EPSON", "NPI", "CITIZEN"
                msg = ChrW(27) & ChrW(112) & ChrW(0) & ChrW(25) & ChrW(25) '50MS
            Case "STAR"
                msg = ""
        End Select
        Return msg
    End Function

    ''漢字モードON　
    Public Function JIS(ByRef msg As String, printerset As String)

        ' EPSON and CITIZEN are separate cases but produce the same sequence.
        Select Case printerset
            Case "EPSON"
                msg = ChrW(28) & ChrW(67) & ChrW(1) '漢字モードON
            Case "CITIZEN"
                msg = ChrW(28) & ChrW(67) & ChrW(1) '漢字モードON
            Case "STAR", "NPI"
                msg = ChrW(27) & ChrW(82) & ChrW(8) '漢字モードON
        End Select
        Return msg
    End Function

    Public Function CODEHIGHT(ByRef msg As String, printerset As String)

        ' Returns only a two-character command with nothing after it, and STAR gets an empty
        ' string. CODEWIDE has the same layout.
        Select Case printerset
            Case "EPSON", "CITIZEN", "NPI"
                msg = ChrW(29) & ChrW(&H68)
            Case "STAR"
                msg = ""
        End Select
        Return msg
    End Function

    Public Function CODEWIDE(ByRef msg As String, printerset As String)

        Select Case printerset
            Case "EPSON", "CITIZEN", "NPI"
                msg = ChrW(29) & ChrW(&H77)
            Case "STAR"
                msg = ""
        End Select
        Return msg
    End Function
    Public Function JAN8(ByRef msg As String, printerset As String)

        ' JAN8 through CODABAR share one layout. EPSON, CITIZEN and NPI use a three-character form
        ' whose last character picks the barcode type. STAR uses a four-character form whose third
        ' character picks it.
        Select Case printerset
            Case "EPSON", "CITIZEN", "NPI"
                msg = ChrW(29) & ChrW(&H6B) & ChrW(&H3)
            Case "STAR"
                msg = ChrW(27) & "b" & ChrW(&H2) & ChrW(&H1)
        End Select
        Return msg
    End Function
    Public Function JAN13(ByRef msg As String, printerset As String)

        Select Case printerset
            Case "EPSON", "CITIZEN", "NPI"
                msg = ChrW(29) & ChrW(&H6B) & ChrW(&H2)
            Case "STAR"
                msg = ChrW(27) & "b" & ChrW(&H3) & ChrW(&H1)
        End Select
        Return msg
    End Function
    Public Function CODE39(ByRef msg As String, printerset As String)

        Select Case printerset
            Case "EPSON", "CITIZEN", "NPI"
                msg = ChrW(29) & ChrW(&H6B) & ChrW(&H4)
            Case "STAR"
                msg = ChrW(27) & "b" & ChrW(&H4) & ChrW(&H1)
        End Select
        Return msg
    End Function

    Public Function ITF(ByRef msg As String, printerset As String)

        Select Case printerset
            Case "EPSON", "CITIZEN", "NPI"
                msg = ChrW(29) & ChrW(&H6B) & ChrW(&H5)
            Case "STAR"
                msg = ChrW(27) & "b" & ChrW(&H5) & ChrW(&H1)
        End Select
        Return msg
    End Function
    
    Public Function CODABAR(ByRef msg As String, printerset As String)

        Select Case printerset
            Case "EPSON", "CITIZEN", "NPI"
                msg = ChrW(29) & ChrW(&H6B) & ChrW(&H6)
            Case "STAR"
                msg = ChrW(27) & "b" & ChrW(&H8) & ChrW(&H1)
        End Select
        Return msg
    End Function

    Public Function CODE128(ByRef msg As String, printerset As String)
        ' Unlike the other barcode methods, NPI gets a different middle character here than EPSON
        ' and CITIZEN.
        Select Case printerset
            Case "EPSON", "CITIZEN"
                msg = ChrW(29) & ChrW(&H6B) & ChrW(&H73)         'CODE128 
            Case "NPI"
                msg = ChrW(29) & ChrW(&H62) & ChrW(&H7)         'CODE128
            Case "STAR"
                msg = ChrW(27) & "b" & ChrW(&H6) & ChrW(&H1)         'CODE128
        End Select
        Return msg
    End Function

    Public Function CODEOFF(ByRef msg As String, printerset As String)

        ' Returns a single character, with STAR's value differing from that of the other three
        ' dialects.
        Select Case printerset
            Case "EPSON", "CITIZEN", "NPI"
                msg = ChrW(0)
            Case "STAR"
                msg = ChrW(30)
        End Select
        Return msg
    End Function


    Public Function LOGO(ByRef msg As String, printerset As String)

        ' Each dialect family uses a different command here, and STAR gets an empty string.
        Select Case printerset
            Case "EPSON", "CITIZEN"
                msg = ChrW(28) & "p" & ChrW(1) & ChrW(0)
            Case "NPI"
                msg = ChrW(29) & ChrW(80) & ChrW(1)
            Case "STAR"
                msg = ""
        End Select
        Return msg

    End Function

    ''' <summary>
    ''' mIP is parsed only when SendTcpClient connects, so a malformed address appears there as a
    ''' FormatException and an unset one as an ArgumentNullException.
    ''' </summary>
    Public WriteOnly Property IpSet() As String
        Set(ByVal value As String)
            mIP = value
        End Set
    End Property
    ''' <summary>
    ''' IPEndPoint checks the port range at send time and throws ArgumentOutOfRangeException when
    ''' the value is outside it.
    ''' </summary>
    Public WriteOnly Property PortSet() As Integer
        Set(ByVal value As Integer)
            mPort = value
        End Set
    End Property
    Public WriteOnly Property ComSet() As String
        Set(ByVal value As String)
            comno = value
        End Set
    End Property
    ''' <summary>
    ''' Stored only; it is applied to sp when Sendcom next runs.
    ''' </summary>
    Public WriteOnly Property BRSet() As Integer
        Set(ByVal value As Integer)
            baudrate = value
        End Set
    End Property
    Public WriteOnly Property MsgSet() As String
        Set(ByVal value As String)
            msgdata = value
        End Set
    End Property

    'TCP通信
    Public Function SendTcpClient(ByVal msgdata As String) As Boolean
        ' Encodes with Shift_JIS and passes the bytes to the byte overload, so double-byte
        ' characters become two bytes each.
        Return SendTcpClient(Encoding.GetEncoding("shift_jis").GetBytes(msgdata))
    End Function

    Public Function SendTcpClient(ByVal msgdata As Byte()) As Boolean

        'Inifile呼び出し
        Call Ini()
        ' Ini recalculates StrD3 as the sign of comparing the current time with the expiry date. A
        ' positive value means the trial has passed. The function then shows a message, sends
        ' nothing and ends without a Return, so the caller gets the default False.
        If CDbl(StrD3) > 0 Then
            MsgBox("試用期間は終了しました")
        Else
            ' 初期値はエラー（送信失敗）とする
            Dim sendResult As Boolean = False

            ' Only the four exception types below are caught. Any other failure, such as an I/O
            ' error while writing, propagates to the caller.
            Try

                ' TcpClientオブジェクトを取得
                Using tcp As New TcpClient

                    ' 通信する機器の IPアドレス/ポート番号でコネクトする
                    tcp.Connect(New IPEndPoint(IPAddress.Parse(mIP), mPort))

                    ' 送受信のタイムアウト時間を設定　ここでは３秒とする
                    tcp.ReceiveTimeout = 3000
                    ' These timeouts are set after Connect has returned, so they limit the write
                    ' but not the connection attempt.
                    tcp.SendTimeout = 3000

                    ' 通信ストリームを取得
                    Using stream As NetworkStream = tcp.GetStream()

                        ' 通信ストリームに送信データを書き込む
                        stream.Write(msgdata, 0, msgdata.Length)
                    End Using
                End Using

                ' Reached only after both Using blocks have disposed the stream and the client.
                ' True therefore means the bytes were written without an exception, not that the
                ' printer acted on them.
                sendResult = True

            Catch ex As ArgumentNullException
                MsgBox("通信エラー" & vbCrLf & "[NullException]" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
            Catch ex As SocketException
                MsgBox("通信エラー" & vbCrLf & "[SocketException]" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
            Catch ex As FormatException
                MsgBox("通信エラー" & vbCrLf & "[FormatException]" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
            Catch ex As ArgumentOutOfRangeException
                MsgBox("通信エラー" & vbCrLf & "[OutOfRangeException]" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
            End Try

            Return sendResult
        End If
    End Function
    Public Sub serial_main()

        ' Sends whatever MsgSet last stored.
        Sendcom(msgdata)
        'プリンタの設定に応じて変更しください。
    End Sub

    Private Sub Sendcom(ByVal msgdata As String)

        ' Same trial check as SendTcpClient, but this Sub has no result, so an expired trial shows
        ' only the message box.
        Call Ini()
        If CDbl(StrD3) > 0 Then
            MsgBox("試用期間は終了しました")
        Else

            With sp
                ' After Write, a busy loop spins until BytesToWrite reaches zero, so Close does
                ' not run while data is still in the output buffer.
                Try
                    ' The settings are applied on every call. If sp is still open, changing
                    ' PortName throws, and the catch below handles it.
                    .PortName = comno '名称
                    .BaudRate = baudrate   'ボーレート
                    .Parity = System.IO.Ports.Parity.None 'パリティービッド
                    .DataBits = 8 'データービッド
                    .StopBits = System.IO.Ports.StopBits.One 'ストップビット
                    .Handshake = System.IO.Ports.Handshake.RequestToSend  'フロー方式
                    ' Code page 932 is the Windows Shift_JIS code page, matching the encoding used
                    ' by the TCP path.
                    .Encoding = Encoding.GetEncoding(932) 'キャラクターコード

                    '--シリアルポートのオープン
                    .Open()

                    'データー送信
                    .Write(msgdata)

                    'すべてのデータが送信されるまで待機
                    Do
                    Loop While (.BytesToWrite > 0)

                    'シリアルポートのクローズ
                    .Close()

                Catch ex As Exception
                    ' Every exception type lands here. Closing sp releases the port after a
                    ' failure in Open, Write or the wait loop, so a later call can open it again.
                    sp.Close()
                    MsgBox("シリアル通信エラー", MsgBoxStyle.Critical)

                End Try

            End With

        End If

    End Sub

End Class
