' Drives the WiFi monitor form end to end: each test opens it through Form1's menu item, connects
' it to a WifiModule.exe process fed from a temporary file of sample lines, and checks the grid,
' the alarm labels, the raw text, the saved settings or the updates a CloudService.exe process
' receives. OpenMonitor and WithMonitor give each test the form the menu opened and close it
' afterwards, and Connect has to come before any check that needs live data. The parser test calls
' the private line parser by reflection. The scan test builds two Linux network namespaces with
' the ip tool and moves the UI thread into one of them through libc calls.
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Diagnostics
Imports DataAnalisys

''' <summary>
''' The WiFi monitor (Form_WIFI) opened from Form1's menu, against the stand-ins in stubs/: the WiFi
''' module on 127.0.0.1 and the cloud service. The network scan runs only inside two network
''' namespaces made here, joined by a veth pair, whose only other host is the module stand-in.
''' </summary>
Public Class WifiTests

    ' One sample per line: CH1..CH38, then ALARM1..ALARM4. The alarms switch from line to line.
    Private Shared ReadOnly Samples As String() = {
        "10,5 2 3 4 5 6 7 8 9 10 11 12 13 14 15 16 17 18 19 20 21 22 23 24 25 26 27 28 29 30 31 32 33 34 35 36 37 38.25 OFF OFF OFF OFF",
        "10,5 2 3 4 5 6 7 8 9 10 11 12 13 14 15 16 17 18 19 20 21 22 23 24 25 26 27 28 29 30 31 32 33 34 35 36 37 38.25 OFF ON OFF ON"}

    ''' <summary>
    ''' Opens the monitor from Form1's menu. Form1's button only clicks while Form1 is shown; a Form1
    ''' shown here is closed again, so the next test that shows Form1 gets a new one and its Load.
    ''' </summary>
    Private Shared Function OpenMonitor() As Form_WIFI
        Dim wifi As Form_WIFI = Nothing
        Ui.Run(Sub()
                   Dim main = DataAnalisys.My.MyProject.Forms.Form1
                   Dim wasShown = main.Visible
                   main.Show()
                   main.WiFiMonitorToolStripMenuItem.PerformClick()
                   If Not wasShown Then main.Close()
                   ' The default instance is read after the click, so it is the form the menu item
                   ' opened, not a new one made by this line.
                   wifi = DataAnalisys.My.MyProject.Forms.Form_WIFI
               End Sub)
        Return wifi
    End Function

    ''' <summary>Runs the test on the monitor opened from Form1 and closes the monitor afterwards.</summary>
    Private Shared Sub WithMonitor(test As Action(Of Form_WIFI))
        ' Close sits in Finally so a failed assertion still disposes the form, and the next access
        ' to the default instance builds a new form with a fresh Load.
        Dim wifi = OpenMonitor()
        Try
            test(wifi)
        Finally
            Ui.Run(Sub() wifi.Close())
        End Try
    End Sub

    Private Shared Function StartModule(ParamArray args As String()) As StandIn
        ' The sample lines are written to a temporary file whose path is handed to the module with
        ' --file.
        Dim file = Path.GetTempFileName()
        IO.File.WriteAllLines(file, Samples)
        ' Port 0 lets the system pick a free port, which callers read back from Port; any extra
        ' arguments follow the defaults.
        Return New StandIn("WifiModule.exe", {"--port", "0", "--interval", "100", "--file", file}.Concat(args).ToArray())
    End Function

    Private Shared Sub Connect(wifi As Form_WIFI, port As Integer)
        Ui.Run(Sub()
                   wifi.txtIP.Text = "127.0.0.1"
                   wifi.numPorta.Value = port
                   wifi.btnConnetti.PerformClick()
               End Sub)
        ' Later steps rely on the connection being up, so Connect returns only after the status
        ' label reads Connected.
        Ui.Pump(Function() wifi.lblStatus.Text = "Connected")
    End Sub

    <Fact>
    Public Sub Connect_ValuesAndAlarmsReachTheGrid_ThenDisconnect()
        Using module1 = StartModule()
            WithMonitor(Sub(wifi)
                            Connect(wifi, module1.Port)
                            ' Alarms 2 and 4 are ON only in the second sample, so this condition
                            ' proves that the second line arrived.
                            Ui.Pump(Function() wifi.lblAlarm2.Text = "ON" AndAlso wifi.lblAlarm4.Text = "ON")
                            ' Alarm 2 going back to OFF shows that a line with the first sample's
                            ' alarms followed. Both samples carry the same channel values, so the
                            ' grid checks below hold for either line.
                            Ui.Pump(Function() wifi.lblAlarm2.Text = "OFF")
                            Ui.Run(Sub()
                                       ' Row i holds CH(i+1). For example, "10,5" in the sample
                                       ' shows as "10.5", and CH5 lands at index 4.
                                       Dim values = wifi.datagridRealTime.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("VALUE").Value)).ToList()
                                       Assert.Equal("10.5", values(0))
                                       Assert.Equal("5", values(4))
                                       Assert.Equal("38.25", values(37))
                                       Assert.Equal("OFF", wifi.lblAlarm1.Text)
                                       ' The raw text keeps the module's comma decimal, so
                                       ' "CH1=10,5" appears here while the grid shows a point.
                                       Assert.Contains("CH1=10,5;CH2=2;", wifi.txtRawData.Text)
                                       wifi.btnDisconnetti.PerformClick()
                                   End Sub)
                            ' After Disconnect the status label must read Disconnected and the
                            ' Connect button must be enabled again.
                            Ui.Pump(Function() wifi.lblStatus.Text = "Disconnected" AndAlso wifi.btnConnetti.Enabled)
                        End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub CloudPush_SendsTheValuesToTheServerOfTheSetting()
        Using cloud As New StandIn("CloudService.exe", {"--port", "0"}), module1 = StartModule()
            WithMonitor(Sub(wifi)
                            Ui.Run(Sub()
                                       ' The cloud process's first output line holds its address,
                                       ' and the text from "http" onward becomes the server
                                       ' setting the form pushes to.
                                       DataAnalisys.My.MySettings.Default.cloudServer = cloud.FirstLine.Substring(cloud.FirstLine.IndexOf("http"))
                                       wifi.txtTokenBlynk.Text = "tok123"
                                       wifi.checkCloud.Checked = True
                                   End Sub)
                            Connect(wifi, module1.Port)
                            ' The first line with an alarm on pushes at once.
                            Ui.Pump(Function() cloud.Lines.Count > 1)
                            Dim update = cloud.Lines.ElementAt(1)
                            Assert.StartsWith("update token=tok123 V1=10.5 V2=2 ", update)
                            ' V51 to V54 carry ALARM1 to ALARM4 as 0 or 1, so the second sample's
                            ' OFF ON OFF ON gives V51=0 V52=1 V53=0 V54=1.
                            Assert.Contains(" V38=38.25 V51=0 V52=1 V53=0 V54=1", update)
                        End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub Closing_RemembersAddressAndPort()
        Using module1 = StartModule()
            Ui.Run(Sub()
                       DataAnalisys.My.MySettings.Default.wifiIPaddress = "127.0.0.9"
                       DataAnalisys.My.MySettings.Default.wifiTCPport = 9123
                       ' Past the period list's items 0..3: the form falls back to 60 s.
                       DataAnalisys.My.MySettings.Default.cloudPeriod = 4
                   End Sub)
            Dim wifi = OpenMonitor()
            Ui.Run(Sub()
                       Assert.Equal("127.0.0.9", wifi.txtIP.Text)
                       ' The address and port come from the settings written just above.
                       Assert.Equal(9123D, wifi.numPorta.Value)
                       ' The expected index 1 is where the out-of-range setting 4 must land.
                       Assert.Equal(1, wifi.CmbPeriod.SelectedIndex)
                   End Sub)
            Connect(wifi, module1.Port)
            Ui.Run(Sub()
                       wifi.Close()
                       ' Reload rereads the stored settings and drops values held only in memory,
                       ' so these asserts pass only if Close saved the address and port.
                       DataAnalisys.My.MySettings.Default.Reload()
                       Assert.Equal("127.0.0.1", DataAnalisys.My.MySettings.Default.wifiIPaddress)
                       Assert.Equal(module1.Port, DataAnalisys.My.MySettings.Default.wifiTCPport)
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub LineParser_MapsChannelsAndAlarms_AndDropsMalformedPieces()
        WithMonitor(Sub(wifi) Ui.Run(
            Sub()
                Dim parse = GetType(Form_WIFI).GetMethod("ElaboraStringa", BindingFlags.NonPublic Or BindingFlags.Instance)
                ' Only CH5 and CH23 should count. CH0 and CH39 fall outside 1..38, CHx is not a
                ' number, CH6 has no '=', CH7=1=2 has two, and the empty piece, ALARM9, MILLIS and
                ' TIME must leave the grid unchanged. The spaces around "1,25" are trimmed and the
                ' comma becomes a point.
                parse.Invoke(wifi, {"CH5 = 1,25;CH23=7;CH0=9;CH39=9;CHx=9;CH6;CH7=1=2;;ALARM3=ON;ALARM9=ON;MILLIS=5;TIME=12:00:00;"})
                ' A line without any '=' pair must change nothing and must not throw.
                parse.Invoke(wifi, {"garbage without pairs"})
                Dim rows = wifi.datagridRealTime.Rows
                Assert.Equal(38, rows.Count)
                Assert.Equal("IMU 1", rows(4).Cells("NAME").Value)
                Assert.Equal("1.25", rows(4).Cells("VALUE").Value)
                Assert.Equal("CAN 1", rows(22).Cells("NAME").Value)
                Assert.Equal("7", rows(22).Cells("VALUE").Value)
                Dim untouched = Enumerable.Range(0, 38).Where(Function(i) i <> 4 AndAlso i <> 22)
                ' Every row the parser did not touch keeps its initial text "0.0000000".
                Assert.All(untouched, Sub(i) Assert.Equal("0.0000000", rows(i).Cells("VALUE").Value))
                Assert.Equal("ON", wifi.lblAlarm3.Text)
                Assert.Equal("OFF", wifi.lblAlarm1.Text)
                ' Lowercase "on" sets the label to OFF, so only the exact text ON counts as on.
                parse.Invoke(wifi, {"ALARM3=on"})
                Assert.Equal("OFF", wifi.lblAlarm3.Text)
            End Sub))
    End Sub

    <Fact>
    Public Sub FindModule_ScansTheOwnNetwork_InATestNamespace()
        ' The process id makes the names unique per run, e.g. "dsw4242a" and "dsw4242b". They also
        ' serve as the veth interface names, so they have to stay short.
        Dim a = "dsw" & Process.GetCurrentProcess().Id & "a", b = a.TrimEnd("a"c) & "b"
        Try
            ' Each command must exit with 0, in order: the namespaces, then the veth pair, then
            ' the moves and addresses in one /24, then links up. The order matters because an
            ' interface can only be configured once it is in its namespace.
            For Each command As String In {$"netns add {a}", $"netns add {b}", $"link add {a} type veth peer name {b}",
                                 $"link set {a} netns {a}", $"link set {b} netns {b}",
                                 $"-n {a} addr add 10.213.77.1/24 dev {a}", $"-n {b} addr add 10.213.77.2/24 dev {b}",
                                 $"-n {a} link set {a} up", $"-n {b} link set {b} up", $"-n {b} link set lo up"}
                Assert.Equal(0, RunIp(command))
            Next
            Using module1 As New StandIn("ip", {"netns", "exec", b, "mono", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WifiModule.exe"), "--address", "10.213.77.2", "--port", "9000"})
                WithMonitor(Sub(wifi)
                                Ui.Messages.Clear()
                                ' The click runs on the UI thread up to its first Await: it takes the
                                ' machine's address and opens the 254 probe sockets there, so that
                                ' thread is moved into the test namespace for the click and back after it.
                                Ui.Run(Sub()
                                           wifi.numPorta.Value = 9000
                                           ' Flags 0 opens both handles read-only. The first
                                           ' handle names the thread's current network namespace
                                           ' so it can be restored.
                                           Dim home = open("/proc/thread-self/ns/net", 0), test = open("/var/run/netns/" & a, 0)
                                           Assert.Equal(0, setns(test, &H40000000))
                                           Try
                                               wifi.btnCercaLogger.PerformClick()
                                           Finally
                                               setns(home, &H40000000)
                                               close(home)
                                               close(test)
                                           End Try
                                       End Sub)
                                Ui.Pump(Function() Ui.Messages.Count > 0)
                                Assert.Equal("Logger found at address: 10.213.77.2", Ui.Messages.Single())
                                Assert.Equal("10.213.77.2", wifi.txtIP.Text)
                            End Sub)
            End Using
        Finally
            ' Deleting the namespaces also removes the veth pair inside them. Exit codes are
            ' ignored here so that both deletions run.
            RunIp($"netns del {a}")
            RunIp($"netns del {b}")
        End Try
    End Sub

    Private Shared Function RunIp(arguments As String) As Integer
        ' Waits for ip to finish and returns its exit code, which is 0 on success.
        Using p = Process.Start(New ProcessStartInfo("ip", arguments) With {.UseShellExecute = False, .RedirectStandardError = True})
            p.WaitForExit()
            Return p.ExitCode
        End Using
    End Function

    ''' <summary>
    ''' SetLastError keeps errno from open and setns so it can be read after a failing call.
    ''' </summary>
    <DllImport("libc", SetLastError:=True)>
    Private Shared Function open(path As String, flags As Integer) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)>
    Private Shared Function setns(fd As Integer, nstype As Integer) As Integer
    End Function
    <DllImport("libc")>
    Private Shared Function close(fd As Integer) As Integer
    End Function
End Class
