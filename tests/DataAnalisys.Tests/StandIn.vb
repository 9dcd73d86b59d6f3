' Starts a helper program with each argument quoted and collects every line it writes to standard
' output in Lines. The constructor blocks until the first line arrives or 20 seconds pass. Port is
' parsed from that first line, and Dispose kills the process and waits for it to exit.
Imports System.Collections.Concurrent

''' <summary>
''' A stand-in program from stubs/ run under Mono; its first line says where it listens, the
''' lines after it are what it recorded.
''' </summary>
Friend NotInheritable Class StandIn
    Implements IDisposable
    Public ReadOnly Lines As New ConcurrentQueue(Of String)
    Private ReadOnly proc As Process

    Public Sub New(program As String, args As String())
        Dim exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, program)
        ' A file of that name next to the test binaries is run through mono, with its path as the
        ' first argument. Otherwise the name is started as given.
        If IO.File.Exists(exe) Then args = {exe}.Concat(args).ToArray() : program = "mono"
        proc = Process.Start(New ProcessStartInfo(program, String.Join(" ", args.Select(Function(x) """" & x & """"))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        AddHandler proc.OutputDataReceived, Sub(s, e) If e.Data IsNot Nothing Then Lines.Enqueue(e.Data)
        proc.BeginOutputReadLine()
        Dim watch = Stopwatch.StartNew()
        Do While Lines.IsEmpty AndAlso watch.Elapsed.TotalSeconds < 20
            Threading.Thread.Sleep(10)
        Loop
        ' With no line after 20 seconds, the process is killed before the timeout is thrown.
        If Lines.IsEmpty Then Dispose() : Throw New TimeoutException(program & " did not start.")
    End Sub

    Public ReadOnly Property FirstLine As String
        Get
            Return Lines.First()
        End Get
    End Property

    Public ReadOnly Property Port As Integer
        Get
            ' Port takes the digits after the last colon: a first line ending in ":5123" gives
            ' 5123.
            Return CInt(FirstLine.Substring(FirstLine.LastIndexOf(":"c) + 1))
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        proc.Kill()
        proc.WaitForExit()
        proc.Dispose()
    End Sub
End Class
