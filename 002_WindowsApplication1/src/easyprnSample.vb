' Builds one of three fixed print jobs and sends it to a receipt printer, over TCP or a serial
' port depending on the selected tab. Each button handler builds the job in msgdata by joining
' printer control strings from easyprn.Prn with literal text. Every Prn call gets printerset, the
' printer type taken from ComboBox1, so the control strings depend on that choice. Each handler
' then calls Comunication. It copies printerset, the connection settings from the text boxes and
' msgdata into Prn's properties, then starts the send. printerset stays Nothing until the user
' picks a type in the combo box.
Imports easyprn.Prn
Public Class easyprnSample
    'インスタンス化
    Dim Prn As New easyprn.Prn

    'デフォルト値
    Dim mIp As String = "192.168.1.190"
    ''' <summary>
    ''' These connection defaults only fill the text boxes at load. Comunication overwrites them
    ''' with whatever the text boxes hold at send time.
    ''' </summary>
    Dim mPort As Integer = 9100
    Dim comno As String = "COM1"
    Dim baudrate As Integer = 9600

    '印字するメッセージ内容を入れる
    Dim msgdata As String = ""

    ''' <summary>
    ''' Only the ComboBox1 change handler sets this. It goes to every Prn call and to PrnSet, so the
    ''' job and the send always use the same printer type.
    ''' </summary>
    Private printerset As String

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'デフォルト値を設定
        TextBox1.Text = mIp
        ' Integer fields assigned to Text are converted to strings implicitly, so 9100 shows as
        ' "9100".
        TextBox2.Text = mPort
        TextBox3.Text = comno
        TextBox4.Text = baudrate

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' The displayed text is stored, so the Select Case in Button2_Click matches it exactly,
        ' including case.
        printerset = ComboBox1.Text
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        '整理券印字内容
        Dim line1 As String = "整理券番号"
        Dim line2 As String = "printerDLL"

        ' msgdata is only assigned after the whole concatenation below is evaluated. So every Prn
        ' call in the expression gets the empty string, not the partly built job.
        msgdata = ""

        '印字データ定義
        msgdata = Prn.Int(msgdata, printerset) +
                    Prn.LF(msgdata, printerset) +
                    Prn.CTR(msgdata, printerset) +
                    Prn.JIS(msgdata, printerset) +
                    Prn.DBLON(msgdata, printerset) +
                    line1 +
                    Prn.DBLOFF(msgdata, printerset) +
                    Prn.LF(msgdata, printerset) +
                    Prn.BOLDON(msgdata, printerset) +
                    line2 +
                    Prn.BOLDOFF(msgdata, printerset) +
                    Prn.LF(msgdata, printerset) +
                    Prn.LF(msgdata, printerset) +
                    Prn.DBLON(msgdata, printerset) +
                    "001" +
                    Prn.DBLOFF(msgdata, printerset) +
                    Prn.LF(msgdata, printerset) +
                    Prn.LF(msgdata, printerset) +
                    Prn.LFT(msgdata, printerset) +
                    "整理券発行日時：" +
                    DateTime.Now +
                    Prn.LF(msgdata, printerset) +
                    Prn.LF(msgdata, printerset) +
                    Prn.LF(msgdata, printerset) +
                    Prn.LF(msgdata, printerset) +
                    Prn.LF(msgdata, printerset) +
                    Prn.CUT(msgdata, printerset)


        ' Sends the finished job using the transport of the selected tab.
        Comunication()
        

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        msgdata = ""

        ' The padded formats line up columns by character count. For example, {0, 9} right-aligns
        ' "600" as six spaces plus "600", and {0, -6} left-aligns "X1個" with two trailing spaces.
        ' The job ends with a centering command, so the barcode added below is centered.
        msgdata = Prn.Int(msgdata, printerset) +
                    Prn.LF(msgdata, printerset) +
                    Prn.JIS(msgdata, printerset) +
                    Prn.CTR(msgdata, printerset) +
                    "サンプル商事中央店" +
                    Prn.LF(msgdata, printerset) +
                    "TEL:03-1234-5678" +
                    Prn.LF(msgdata, printerset) +
                    Prn.LFT(msgdata, printerset) +
                    DateTime.Now +
                    Prn.LF(msgdata, printerset) +
                    "------------------------------" +
                    Prn.LF(msgdata, printerset) +
                    "食パン" +
                    Prn.LF(msgdata, printerset) +
                    String.Format("{0, 9}", "600") +
                    String.Format("{0, -6}", "X1個") +
                    String.Format("{0, 13}", "600円") +
                    Prn.LF(msgdata, printerset) +
                    "ジャムパン" +
                    Prn.LF(msgdata, printerset) +
                    String.Format("{0, 9}", "120") +
                    String.Format("{0, -6}", "X1個") +
                    String.Format("{0, 13}", "120円") +
                    Prn.LF(msgdata, printerset) +
                    "------------------------------" +
                    Prn.LF(msgdata, printerset) +
                    "小計：" +
                    String.Format("{0, 23}", "720円") +
                    Prn.LF(msgdata, printerset) +
                    "------------------------------" +
                    Prn.LF(msgdata, printerset) +
                    "合計：" +
                    String.Format("{0, 23}", "720円") +
                    Prn.LF(msgdata, printerset) +
                    "内税計：" +
                    String.Format("{0, 21}", "33円") +
                    Prn.LF(msgdata, printerset) +
                    "お預り：" +
                    String.Format("{0, 21}", "800円") +
                    Prn.LF(msgdata, printerset) +
                    "お釣り：" +
                    String.Format("{0, 21}", "80円") +
                    Prn.LF(msgdata, printerset) +
                    "お買上点数：" +
                    String.Format("{0, 17}", "2点") +
                    Prn.LF(msgdata, printerset) +
                    "------------------------------" +
                    Prn.LF(msgdata, printerset) +
                    "No.20120406032" +
                    Prn.LF(msgdata, printerset) +
                    "担当：山田" +
                    Prn.LF(msgdata, printerset) +
                    Prn.CTR(msgdata, printerset)


        ' A barcode and cut are added only for the listed printer types. Any other value leaves
        ' the receipt without feeds or a cut.
        Select Case printerset
            ' In this style, the height and width values each follow their own command as a single
            ' character. Then Codabar data framed by the A start and stop characters follows, and
            ' CODEOFF ends it.
            Case "EPSON", "CITIZEN", "NPI"
                'Use FX Style
                msgdata += Prn.CODEHIGHT(msgdata, printerset) +
                            "P"c +
                            Prn.CODEWIDE(msgdata, printerset) +
                            Chr(2) +
                            Prn.CODABAR(msgdata, printerset) +
                            "A"c +
                            "2"c +
                            "0"c +
                            "1"c +
                            "2"c +
                            "0"c +
                            "4"c +
                            "0"c +
                            "6"c +
                            "0"c +
                            "3"c +
                            "2"c +
                            "A"c +
                            Prn.CODEOFF(msgdata, printerset) +
                            Prn.LF(msgdata, printerset) +
                            Prn.LF(msgdata, printerset) +
                            Prn.LF(msgdata, printerset) +
                            Prn.LF(msgdata, printerset) +
                            Prn.LF(msgdata, printerset) +
                            Prn.CUT(msgdata, printerset)
            ' In this style, Chr(1) and "P" follow the CODABAR command directly, with no separate
            ' height or width commands. The barcode data is the same as in the other branch.
            Case "STAR"
                'Use Star Style
                msgdata += Prn.CODABAR(msgdata, printerset) +
                            Chr(1) +
                            "P"c +
                            "A"c +
                            "2"c +
                            "0"c +
                            "1"c +
                            "2"c +
                            "0"c +
                            "4"c +
                            "0"c +
                            "6"c +
                            "0"c +
                            "3"c +
                            "2"c +
                            "A"c +
                            Prn.CODEOFF(msgdata, printerset) +
                            Prn.LF(msgdata, printerset) +
                            Prn.LF(msgdata, printerset) +
                            Prn.LF(msgdata, printerset) +
                            Prn.LF(msgdata, printerset) +
                            Prn.LF(msgdata, printerset) +
                            Prn.CUT(msgdata, printerset)
            ' Nothing is appended, so the job is sent without a trailing feed or cut.
            Case Else
                'Do Nothing
        End Select

        Comunication()


    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        msgdata = ""
        '印字データ定義
        msgdata = Prn.Int(msgdata, printerset) +
                    Prn.JIS(msgdata, printerset) +
                    Prn.LF(msgdata, printerset) +
                    Prn.KULON(msgdata, printerset) +
                    Prn.ULON(msgdata, printerset) +
                    "サンプル商事25周年記念キャンペーン" +
                    Prn.ULOFF(msgdata, printerset) +
                    Prn.KULOFF(msgdata, printerset) +
                    Prn.LF(msgdata, printerset) +
                    Prn.LF(msgdata, printerset) +
                    Prn.DBLON(msgdata, printerset) +
                    "記念品引換券" +
                    Prn.DBLOFF(msgdata, printerset) +
                    Prn.LF(msgdata, printerset) +
                    Prn.LF(msgdata, printerset) +
                    Prn.BOLDON(msgdata, printerset) +
                    String.Format("{0, -9}", "No.120") +
                    Prn.BOLDOFF(msgdata, printerset) +
                    DateTime.Now +
                    Prn.LF(msgdata, printerset) +
                    Prn.LFT(msgdata, printerset) +
                    "★本券1枚につき、記念品1個をお渡し致します。" +
                    Prn.LF(msgdata, printerset) +
                    "★引換は当日のみ有効です。" +
                    Prn.LF(msgdata, printerset) +
                    Prn.LF(msgdata, printerset) +
                    Prn.LF(msgdata, printerset) +
                    Prn.LF(msgdata, printerset) +
                    Prn.LF(msgdata, printerset) +
                    Prn.CUT(msgdata, printerset)

        Comunication()


    End Sub

    ''' <summary>
    ''' PrnSet is assigned first so Prn works with the printer type used to build msgdata. Tab index
    ''' 0 sends by TCP and index 1 by serial. Any other index sends nothing.
    ''' </summary>
    Sub Comunication()
        'API PrnSet関数にprinterset変数を代入し定型文を変更
        Prn.PrnSet = printerset
        'タブによって通信方法を切り替える
        If TabControl1.SelectedIndex = 0 Then
            'ソケット通信
            mIp = TextBox1.Text
            ' CType throws on empty or non-numeric text: the message is shown and nothing is sent.
            Try
                ' mIp has already been taken from TextBox1 at this point, so it changes even when
                ' the port conversion fails.
                mPort = CType(TextBox2.Text, Integer)
            Catch ex As Exception
                MsgBox("ポート番号が正しくありません", MsgBoxStyle.Exclamation)
                Exit Sub
            End Try

            'IPとポート番号をAPIにセット
            Prn.IpSet = mIp
            ' Address, port and message must all be assigned before SendTcpClient is called.
            ' msgdata is both stored through MsgSet and passed as the argument.
            Prn.PortSet = mPort

            'API MsgSet関数にmsgdata変数を代入し定型文を変更
            Prn.MsgSet = msgdata

            Prn.SendTcpClient(msgdata)
        ElseIf TabControl1.SelectedIndex = 1 Then
            'シリアル通信

            comno = TextBox3.Text
            ' Same conversion rule as the port: bad text shows the message before ComSet or BRSet is touched.
            Try
                ' comno has already been updated from TextBox3 at this point, even if this
                ' conversion fails.
                baudrate = CType(TextBox4.Text, Integer)
            Catch ex As Exception
                MsgBox("ボーレートが正しくありません", MsgBoxStyle.Exclamation)
                Exit Sub
            End Try

            'COM番号とボーレートをAPIにセット
            Prn.ComSet = comno
            Prn.BRSet = baudrate

            Prn.MsgSet = msgdata

            ' serial_main takes no arguments, so ComSet, BRSet and MsgSet must all be assigned
            ' before this call.
            Prn.serial_main()

        End If
    End Sub
End Class
