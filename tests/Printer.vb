Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

' The sends share one working folder (demo.INI), so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Gives each test a new empty working folder, so the trial starts from no demo.INI.
''' </summary>
Public Class InNewFolder
    Implements IDisposable

    Private ReadOnly before As String = Directory.GetCurrentDirectory()

    Public Sub New()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Directory.SetCurrentDirectory(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.SetCurrentDirectory(before)
    End Sub
End Class

Module Printer

    ''' <summary>
    ''' Runs send with the port of a listener on 127.0.0.1; returns what it received, or Nothing when
    ''' nothing connected, and the texts of the message boxes that it closed in shown.
    ''' </summary>
    Function Tcp(send As Action(Of Integer), Optional ByRef shown As String = "") As Byte()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Try
            shown = Dialogs(Sub() send(CType(listener.LocalEndpoint, IPEndPoint).Port))
            If Not listener.Pending() Then Return Nothing
            Using client As TcpClient = listener.AcceptTcpClient(), received As New MemoryStream()
                client.GetStream().CopyTo(received)
                Return received.ToArray()
            End Using
        Finally
            listener.Stop()
        End Try
    End Function

    ''' <summary>
    ''' Runs send with the path of a serial line, a pseudo-terminal made by socat as the printer stand-in
    ''' makes it, and returns the bytes that reached the line.
    ''' </summary>
    Function Serial(send As Action(Of String)) As Byte()
        Dim folder As String = Directory.GetCurrentDirectory()
        Dim line As String = Path.Combine(folder, "ttyS0")
        Dim received As String = Path.Combine(folder, "serial.bin")
        Using socat As Process = Process.Start("socat", "-u PTY,link=" & line & ",raw,echo=0,ignoreeof OPEN:" & received & ",creat,append")
            Try
                Dim waited As Integer = 0
                Do Until File.Exists(line) AndAlso File.Exists(received) OrElse waited > 5000
                    Threading.Thread.Sleep(50) : waited += 50
                Loop
                Dialogs(Sub() send(line))
                ' The bytes have left the port; give socat time to pass on the last of them.
                Dim length As Long = -1
                Do Until length = New FileInfo(received).Length AndAlso length > 0 OrElse waited > 10000
                    length = New FileInfo(received).Length
                    Threading.Thread.Sleep(200) : waited += 200
                Loop
                Return File.ReadAllBytes(received)
            Finally
                socat.Kill()
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Runs action, closing each message box that it shows; returns their texts.
    ''' </summary>
    Function Dialogs(action As Action) As String
        Dim shown As String = ""
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    For Each form As Form In Application.OpenForms.Cast(Of Form).ToArray()
                        Dim text As FieldInfo = form.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        If text IsNot Nothing Then
                            shown &= text.GetValue(form)
                            form.Close()
                        End If
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Return shown
    End Function

End Module
