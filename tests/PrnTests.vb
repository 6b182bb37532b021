Imports easyprn
Imports Xunit

''' <summary>
''' Each Prn method takes a message and a model name and returns a string; passing "" isolates the
''' command that model gets.
''' </summary>
Public Class PrnTests

    ''' <summary>
    ''' xUnit builds a new PrnTests for each test, so every test gets its own Prn.
    ''' </summary>
    Private ReadOnly p As New Prn()

    ''' <summary>The command made of these character codes.</summary>
    Private Shared Function Cmd(ParamArray codes() As Integer) As String
        ' Cmd(27, 64) gives ChrW(27) followed by "@", the form the tests expect from EPSON's Int.
        Return String.Concat(codes.Select(Function(c) ChrW(c)))
    End Function

    <Fact>
    Public Sub TextLayoutCommandsFollowTheModel()
        Assert.Equal(Cmd(27, 64), p.Int("", "EPSON"))
        Assert.Equal(Cmd(27, 64), p.Int("", "CITIZEN"))
        ' Passing "x" rather than "" shows that a known model's result does not keep the message:
        ' NPI has no reset, and the result is empty.
        Assert.Equal("", p.Int("x", "NPI"))
        Assert.Equal(Cmd(27, 36, 1), p.Int("", "STAR"))
        Assert.Equal(Cmd(10), p.LF("", "STAR"))
        Assert.Equal(Cmd(29, 33, 17), p.DBLON("", "EPSON"))
        ' NPI doubles with two commands, 27,33 then 28,33, where EPSON uses a single 29,33;
        ' CITIZEN's off command has the same two-part form.
        Assert.Equal(Cmd(27, 33, 48, 28, 33, 12), p.DBLON("", "NPI"))
        Assert.Equal(Cmd(27, 105, 1, 1), p.DBLON("", "STAR"))
        Assert.Equal(Cmd(29, 33, 0), p.DBLOFF("", "EPSON"))
        Assert.Equal(Cmd(27, 33, 0, 28, 33, 0), p.DBLOFF("", "CITIZEN"))
        Assert.Equal(Cmd(27, 105, 0, 0), p.DBLOFF("", "STAR"))
        Assert.Equal(Cmd(27, 69, 1), p.BOLDON("", "NPI"))
        ' STAR's bold on and off are separate codes, 69 and 70, with no argument byte.
        Assert.Equal(Cmd(27, 69), p.BOLDON("", "STAR"))
        Assert.Equal(Cmd(27, 69, 0), p.BOLDOFF("", "CITIZEN"))
        Assert.Equal(Cmd(27, 70), p.BOLDOFF("", "STAR"))
        Assert.Equal(Cmd(27, 45, 1), p.ULON("", "EPSON"))
        Assert.Equal(Cmd(27, 45, 0), p.ULOFF("", "STAR"))
        Assert.Equal(Cmd(28, 45, 1), p.KULON("", "NPI"))
        Assert.Equal(Cmd(28, 45, 0), p.KULOFF("", "CITIZEN"))
        Assert.Equal(Cmd(28, 67, 1), p.JIS("", "EPSON"))
        Assert.Equal(Cmd(28, 67, 1), p.JIS("", "CITIZEN"))
        Assert.Equal(Cmd(27, 82, 8), p.JIS("", "NPI"))
        Assert.Equal(Cmd(27, 97, 0), p.LFT("", "EPSON"))
        ' STAR's alignment puts 29 between 27 and 97; the other models use 27,97 followed by 0, 1
        ' or 2 for left, center and right.
        Assert.Equal(Cmd(27, 29, 97, 0), p.LFT("", "STAR"))
        Assert.Equal(Cmd(27, 97, 1), p.CTR("", "NPI"))
        Assert.Equal(Cmd(27, 29, 97, 1), p.CTR("", "STAR"))
        Assert.Equal(Cmd(27, 97, 2), p.RGT("", "CITIZEN"))
        Assert.Equal(Cmd(27, 29, 97, 2), p.RGT("", "STAR"))
    End Sub

    <Fact>
    Public Sub CutFollowsTheModel()
        Assert.Equal(Cmd(29, 86, 1), p.CUT("", "EPSON"))
        Assert.Equal(Cmd(29, 86, 1), p.CUT("", "CITIZEN"))
        Assert.Equal(Cmd(27, 105), p.CUT("", "NPI"))
        Assert.Equal(Cmd(27, 100, 1), p.CUT("", "STAR"))
    End Sub

    <Fact>
    Public Sub DrawerKickIsAFiftyMillisecondPulse()
        ' EPSON, NPI and CITIZEN share one drawer command; STAR gets none.
        For Each model As String In {"EPSON", "NPI", "CITIZEN"}
            Assert.Equal(Cmd(27, 112, 0, 25, 25), p.DOPEN("", model))
        Next
        Assert.Equal("", p.DOPEN("x", "STAR"))
    End Sub

    <Fact>
    Public Sub BarcodeCommandsFollowTheModel()
        Assert.Equal(Cmd(29, &H68), p.CODEHIGHT("", "EPSON"))
        Assert.Equal("", p.CODEHIGHT("x", "STAR"))
        Assert.Equal(Cmd(29, &H77), p.CODEWIDE("", "NPI"))
        Assert.Equal("", p.CODEWIDE("x", "STAR"))
        Assert.Equal(Cmd(29, &H6B, 3), p.JAN8("", "EPSON"))
        Assert.Equal(Cmd(27, 98, 2, 1), p.JAN8("", "STAR"))
        Assert.Equal(Cmd(29, &H6B, 2), p.JAN13("", "CITIZEN"))
        Assert.Equal(Cmd(27, 98, 3, 1), p.JAN13("", "STAR"))
        Assert.Equal(Cmd(29, &H6B, 4), p.CODE39("", "NPI"))
        Assert.Equal(Cmd(27, 98, 4, 1), p.CODE39("", "STAR"))
        Assert.Equal(Cmd(29, &H6B, 5), p.ITF("", "EPSON"))
        Assert.Equal(Cmd(27, 98, 5, 1), p.ITF("", "STAR"))
        Assert.Equal(Cmd(29, &H6B, 6), p.CODABAR("", "CITIZEN"))
        Assert.Equal(Cmd(27, 98, 8, 1), p.CODABAR("", "STAR"))
        Assert.Equal(Cmd(29, &H6B, &H73), p.CODE128("", "EPSON"))
        ' CODE128 differs within the 29 family: EPSON uses 29,0x6B,0x73 while NPI uses 29,0x62,7.
        Assert.Equal(Cmd(29, &H62, 7), p.CODE128("", "NPI"))
        Assert.Equal(Cmd(27, 98, 6, 1), p.CODE128("", "STAR"))
        ' The receipt test finds the zero after CITIZEN's barcode data and 30 after STAR's.
        Assert.Equal(Cmd(0), p.CODEOFF("", "NPI"))
        Assert.Equal(Cmd(30), p.CODEOFF("", "STAR"))
    End Sub

    <Fact>
    Public Sub LogoFollowsTheModel()
        Assert.Equal(Cmd(28, 112, 1, 0), p.LOGO("", "EPSON"))
        Assert.Equal(Cmd(29, 80, 1), p.LOGO("", "NPI"))
        Assert.Equal("", p.LOGO("x", "STAR"))
    End Sub

    <Fact>
    Public Sub AnotherModelLeavesTheMessageAsGiven()
        Dim msg As String = "kept"
        Assert.Equal("kept", p.CUT(msg, "OTHER"))
        ' Nothing as the model is handled like any name the methods do not know.
        Assert.Equal("kept", p.Int(msg, Nothing))
        ' The caller's variable still holds its text after both calls.
        Assert.Equal("kept", msg)
    End Sub

End Class
