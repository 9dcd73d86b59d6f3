' Drives the logger window end to end against a separate logger stub process that serves a card
' image this class writes. Each test builds a card with MakeCard and starts the stub with
' StartLogger, which must finish first so the serial port is registered before anything connects.
' It then opens the window through Form1 with OpenLogger and clicks controls inside Ui.Run.
' Assertions check the controls, the files written under the work folder and the Ui.Messages list.
' Dispose closes both forms, kills the stub and deletes the work folder, so no state survives into
' the next test.
Imports System.Xml.Linq

''' <summary>
''' The logger window (Form_logger) over USB serial, opened from Form1, against the logger stand-in
''' (stubs/LoggerDevice) on a pseudo-terminal, found through the GetObject("winmgmts:") stand-in.
''' Each test starts its own logger on a card image it makes, registered in a folder of its own.
''' </summary>
Public Class LoggerTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own instance of the class, so every test has a fresh, uniquely named
    ''' folder under the temp path. The folder holds the card image, the by-id registrations and
    ''' every exported file, and Dispose deletes it recursively.
    ''' </summary>
    Private ReadOnly work As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "logger-tests-" & Guid.NewGuid().ToString("N"))).FullName
    Private device As Process
    Private main As Form1
    Private logger As Form_logger

    Public Sub New()
        ' Set for this process so the window's port search looks only in this test's by-id folder.
        ' StartLogger passes the same path to the stub, so both sides agree on where the
        ' registration goes.
        Environment.SetEnvironmentVariable("DATASTUDIO_SERIAL_BY_ID", Path.Combine(work, "by-id"))
        ' The saved XML files are read back when the window opens, as the save test shows, so they
        ' are removed to keep a previous test's configuration out of this one.
        File.Delete(Path.Combine(Application.StartupPath, "logger_configuration_setting.xml"))
        File.Delete(Path.Combine(Application.StartupPath, "logger_channel_setting.xml"))
        ' Ui.Messages collects the message boxes, and clearing it lets each test assert its exact
        ' sequence of messages.
        Ui.Messages.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Form1 is closed as well, so the next test that shows it runs its Load again.
        Ui.Run(Sub()
                   If logger IsNot Nothing Then logger.Close()
                   If main IsNot Nothing Then main.Close()
               End Sub)
        ' The stub is only started by tests that call StartLogger. WaitForExit runs after Kill so
        ' the process has ended before its card image in the work folder is deleted.
        If device IsNot Nothing Then
            device.Kill()
            device.WaitForExit()
        End If
        Directory.Delete(work, True)
    End Sub

    ''' <summary>
    ''' Writes a card image in the logger's SD layout with one dataset per count of data sectors:
    ''' 4 sectors of configuration pages (page 0: name TRACKn, marker, rate 10 Hz, all channels on but
    ''' GPS), then 3 records a sector: ticks at +8, the 38 channel floats at +18, big-endian.
    ''' </summary>
    Private Function MakeCard(ParamArray dataSectors() As Integer) As String
        ' starts holds each dataset's first sector and datasets holds its bytes; the two lists are
        ' filled in step and handed to CardImage.Write together.
        Dim starts As New List(Of Integer)
        Dim datasets As New List(Of Byte())
        Dim start As Integer = 1300
        For d As Integer = 1 To dataSectors.Length
            starts.Add(start)
            ' Each dataset is 4 configuration sectors plus its data sectors. For MakeCard(3, 5)
            ' the first buffer is 7 × 512 = 3584 bytes, which is the "00003.5 Kbyte, Sectors:
            ' 00007" the download test expects.
            Dim bytes(512 * (4 + dataSectors(d - 1)) - 1) As Byte
            Text.Encoding.ASCII.GetBytes("TRACK" & d).CopyTo(bytes, 0)
            CardImage.Put(bytes, 16, BitConverter.GetBytes(&HDDCCBBAA), False)
            For c As Integer = 0 To 37
                bytes(20 + c) = 10
            Next
            For m As Integer = 97 To 101
                bytes(m) = &HFF
            Next
            For k As Integer = 0 To dataSectors(d - 1) * 3 - 1
                ' Records are 162 bytes apart inside a data sector, and three of them take 486 of
                ' its 512 bytes. For k = 4 the record is in sector 4 + 4 \ 3 = 5 at slot 1, so its
                ' offset is 5 × 512 + 162 = 2722.
                Dim record As Integer = (4 + k \ 3) * 512 + (k Mod 3) * 162
                ' Ticks start at 1, so record k carries k + 1.
                CardImage.Put(bytes, record + 8, BitConverter.GetBytes(k + 1))
                For c As Integer = 0 To 37
                    CardImage.Put(bytes, record + 18 + 4 * c, BitConverter.GetBytes(Value(d, k, c)))
                Next
            Next
            datasets.Add(bytes)
            ' Datasets are laid out back to back. For MakeCard(3, 5) the first starts at 1300 and
            ' the second at 1300 + 7 = 1307.
            start += bytes.Length \ 512
        Next
        Return CardImage.Write(Path.Combine(work, "card.img"), True, starts.ToArray(), datasets.ToArray())
    End Function

    ''' <summary>Channel c of record k of dataset d on the made card.</summary>
    Private Shared Function Value(d As Integer, k As Integer, c As Integer) As Single
        ' With VB's / operator, k / 2 is a floating division, so Value(1, 1, 0) = 100 + 0 + 0.5 =
        ' 100.5. Each dataset's values therefore sit in their own hundred, and tests can tell
        ' datasets, records and channels apart from a single number.
        Return d * 100 + c + k / 2
    End Function

    ''' <summary>Starts the logger stand-in on the card and waits until its pty is registered.</summary>
    Private Sub StartLogger(card As String, ParamArray options() As String)
        Dim root As String = AppDomain.CurrentDomain.BaseDirectory
        ' Each pass climbs one directory until the folder holding DataStudio.slnx is found. The
        ' stub binary path is built from that folder.
        Do Until File.Exists(Path.Combine(root, "DataStudio.slnx"))
            root = Path.GetDirectoryName(root.TrimEnd("/"c))
        Loop
        Dim start As New ProcessStartInfo(Path.Combine(root, "stubs/LoggerDevice/bin/logger-device"), card & " " & String.Join(" ", options)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        start.EnvironmentVariables("DATASTUDIO_SERIAL_BY_ID") = Path.Combine(work, "by-id")
        device = Process.Start(start)
        ' ReadLine blocks until the stub prints its first line, a /dev path. This is the wait for
        ' the pty registration before the window searches for it.
        Assert.StartsWith("/dev/", device.StandardOutput.ReadLine())
    End Sub

    ''' <summary>Opens Form_logger with one of Form1's buttons (SETTING, DOWNLOAD, CAN BRIDGE).</summary>
    Private Sub OpenLogger(button As Func(Of Form1, Button))
        Ui.Run(Sub()
                   ' Going through the default instances means a Form1 closed in an earlier
                   ' Dispose comes back as a new instance, so its Load runs again.
                   main = DataAnalisys.My.MyProject.Forms.Form1
                   main.Show()
                   button(main).PerformClick()
                   ' Read after the click, so logger is the Form_logger instance that the button
                   ' just opened.
                   logger = DataAnalisys.My.MyProject.Forms.Form_logger
               End Sub)
    End Sub

    <Fact>
    Public Sub Connect_FindsTheLoggerAndShowsUnitTypeAndFirmware()
        StartLogger(MakeCard(1), "-v", "12", "-t", "101")
        OpenLogger(Function(f) f.Button1)
        Ui.Run(Sub()
                   Assert.Equal("CONNECTED", logger.Label4.Text)
                   ' The expected registration name includes the stub's process id, so only the
                   ' port of this test's own stub can match.
                   Assert.Equal(Path.Combine(work, "by-id", "usb-FTDI_Logger_stand-in_" & device.Id & "-if00-port0"), logger.Label3.Text)
                   Assert.Equal("DRATELOR-02", logger.Label18.Text)
                   ' With the remembered port cleared, Button11 has to find the logger again, and
                   ' the label must still read CONNECTED.
                   logger.porta_com_selezionata = ""
                   logger.Button11.PerformClick()
                   Assert.Equal("CONNECTED", logger.Label4.Text)
                   logger.Button1.PerformClick()
               End Sub)
        ' The "-v 12" option given to the stub comes back as firmware 0012, and it is the only
        ' message of the run.
        Assert.Equal({"Datalogger's firmware version: 0012"}, Ui.Messages)
    End Sub

    <Fact>
    Public Sub WithoutTheLogger_ItShowsDisconnectedAndUsbNotConnected()
        OpenLogger(Function(f) f.Button1)
        Ui.Run(Sub()
                   Assert.Equal("DISCONNECTED", logger.Label4.Text)
                   logger.Button1.PerformClick()
               End Sub)
        ' Exactly two copies are expected, across the window opening and the Button1 click, with
        ' no stub running.
        Assert.Equal(Enumerable.Repeat("USB not connected", 2), Ui.Messages)
    End Sub

    <Fact>
    Public Sub SendAndReceiveConfiguration_ControlsComeBackFromTheLogger()
        StartLogger(MakeCard(1))
        OpenLogger(Function(f) f.Button1)
        Ui.Run(Sub()
                   logger.TextBox1.Text = "CIRCUIT"
                   logger.ComboBox1.Text = "250 Kbps"
                   logger.ComboBox2.Text = "29 bit (Extended)"
                   logger.DataGridView2.Rows(1).Cells("Switch_2").Value = False
                   logger.DataGridView5.Rows(2).Cells("Multiplier_5").Value = 2.5
                   logger.DataGridView3.Rows(0).Cells("CAN_ID_3").Value = &H18FEF100
                   logger.DataGridView3.Rows(0).Cells("Protocol_3").Value = "OBD II - O2 sensor voltage"
                   logger.TextBox15.Text = "apn.example"
                   logger.TextBox16.Text = "user"
                   logger.TextBox17.Text = "secret"
                   logger.TextBox18.Text = "1234"
                   ' Button13 sends the controls to the logger. Every control is then changed
                   ' before Button12 receives, so the assertions can only pass if the values come
                   ' back from the logger.
                   logger.Button13.PerformClick()

                   logger.TextBox1.Text = "OTHER"
                   logger.ComboBox1.Text = "1 Mbps"
                   logger.ComboBox2.Text = "11 bit"
                   logger.DataGridView2.Rows(1).Cells("Switch_2").Value = True
                   logger.DataGridView5.Rows(2).Cells("Multiplier_5").Value = 1.0
                   logger.DataGridView3.Rows(0).Cells("CAN_ID_3").Value = 0
                   logger.DataGridView3.Rows(0).Cells("Protocol_3").Value = "CUSTOM"
                   For Each box In {logger.TextBox15, logger.TextBox16, logger.TextBox17, logger.TextBox18}
                       box.Text = ""
                   Next
                   logger.Button12.PerformClick()

                   Assert.Equal("CIRCUIT", logger.TextBox1.Text)
                   Assert.Equal("250 Kbps", logger.ComboBox1.Text)
                   Assert.Equal("29 bit (Extended)", logger.ComboBox2.Text)
                   Assert.Equal(False, logger.DataGridView2.Rows(1).Cells("Switch_2").Value)
                   ' The multiplier reads back as a Single, so the expectation is 2.5F rather than
                   ' a Double.
                   Assert.Equal(2.5F, logger.DataGridView5.Rows(2).Cells("Multiplier_5").Value)
                   Assert.Equal(&H18FEF100, logger.DataGridView3.Rows(0).Cells("CAN_ID_3").Value)
                   Assert.Equal("OBD II - O2 sensor voltage", logger.DataGridView3.Rows(0).Cells("Protocol_3").Value)
                   Assert.Equal({"apn.example", "user", "secret", "1234"}, {logger.TextBox15.Text, logger.TextBox16.Text, logger.TextBox17.Text, logger.TextBox18.Text})
               End Sub)
        Assert.Equal({"Configuration sent succesfully", "Configuration received succesfully"}, Ui.Messages)
    End Sub

    <Fact>
    Public Sub CanBridge_IdsFlagsAndFrequencyGoToTheLoggerAndComeBack()
        StartLogger(MakeCard(1))
        ' Button6 opens the window on the CAN bridge tab, which the first assertion checks.
        OpenLogger(Function(f) f.Button6)
        Ui.Run(Sub()
                   Assert.Same(logger.TabPage8, logger.TabControl1.SelectedTab)
                   For i As Integer = 0 To 7
                       logger.DataGridView7.Rows(i).Cells("CB_ID").Value = &H600 + i
                       logger.DataGridView7.Rows(i).Cells("CB_flag").Value = (i Mod 2 = 0)
                   Next
                   logger.ComboBox20.SelectedIndex = 3
                   ' The eight IDs and the alternating flags are sent, then zeroed before Button12
                   ' receives them back.
                   logger.Button13.PerformClick()
                   For i As Integer = 0 To 7
                       logger.DataGridView7.Rows(i).Cells("CB_ID").Value = 0
                       logger.DataGridView7.Rows(i).Cells("CB_flag").Value = False
                   Next
                   logger.ComboBox20.SelectedIndex = 0
                   logger.Button12.PerformClick()
                   For i As Integer = 0 To 7
                       Assert.Equal(&H600 + i, logger.DataGridView7.Rows(i).Cells("CB_ID").Value)
                       Assert.Equal(i Mod 2 = 0, logger.DataGridView7.Rows(i).Cells("CB_flag").Value)
                   Next
                   ' Index 3 of ComboBox20 is read back through the logger as the text 50Hz.
                   Assert.Equal("50Hz", logger.ComboBox20.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveOpenAndClose_KeepTheConfigurationInTheXmlFiles()
        Dim pages As String = Path.Combine(Application.StartupPath, "logger_configuration_setting.xml")
        Dim channels As String = Path.Combine(Application.StartupPath, "logger_channel_setting.xml")
        OpenLogger(Function(f) f.Button1)
        Ui.Run(Sub()
                   logger.TextBox1.Text = "SAVED"
                   logger.DataGridView5.Rows(0).Cells("Label_5").Value = "Oil_pressure"
                   logger.SaveConfigurationToolStripMenuItem.PerformClick()
               End Sub)
        ' The configuration file keeps page 0 as base64 in a Pagina0 element, and the board name
        ' is its first ASCII bytes.
        Dim page0 As Byte() = Convert.FromBase64String(XDocument.Load(pages).Root.Element("Pagina0").Value)
        Assert.Equal("SAVED", Text.Encoding.ASCII.GetString(page0, 0, 5))
        Assert.Contains("Oil_pressure", XDocument.Load(channels).Descendants("Label").Select(Function(x) x.Value))

        Dim copy As String = Path.Combine(work, "copy.xml")
        File.Copy(pages, copy)
        ' LoadFileWithDialog takes its file from Ui.FileAnswers. It loads a copy of the saved
        ' file, so changing the text box afterwards can be undone by the load.
        Ui.FileAnswers.Enqueue(copy)
        Ui.Run(Sub()
                   logger.TextBox1.Text = "CHANGED"
                   logger.LoadFileWithDialog()
                   Assert.Equal("SAVED", logger.TextBox1.Text)
                   logger.TextBox1.Text = "CLOSED"
                   ' Closing the window saves again, which is what the CLOSED check on the files
                   ' proves.
                   logger.Close()
               End Sub)
        ' Cleared so Dispose does not close the already-closed window a second time.
        logger = Nothing
        page0 = Convert.FromBase64String(XDocument.Load(pages).Root.Element("Pagina0").Value)
        Assert.Equal("CLOSED", Text.Encoding.ASCII.GetString(page0, 0, 6))

        ' Reopening the window shows that both XML files are loaded back into the controls.
        OpenLogger(Function(f) f.Button1)
        Ui.Run(Sub()
                   Assert.Equal("CLOSED", logger.TextBox1.Text)
                   Assert.Equal("Oil_pressure", logger.DataGridView5.Rows(0).Cells("Label_5").Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub ResetsAndDebug_ReachTheLogger()
        StartLogger(MakeCard(2))
        OpenLogger(Function(f) f.Button2)
        Ui.Run(Sub()
                   ' The debug bytes are read before any reset. Bytes 0–3 are the marker that
                   ' MakeCard wrote at offset 16, and bytes 6–7 are the dataset's last sector,
                   ' high byte first.
                   logger.Ricevi_debug()
                   logger.Button4.PerformClick()
                   ' After the reset, the second scan finds no dataset.
                   Assert.Equal(1, logger.ListBox1.Items.Count)
                   logger.Button2.PerformClick()
                   logger.Button4.PerformClick()
                   Assert.Equal("No dataset found.", logger.TextBox5.Text)
                   logger.Button5.PerformClick()
               End Sub)
        ' MakeCard(2) puts one dataset of 4 + 2 sectors at 1300, so the last sector is 1305 =
        ' 0x0519, and the expected bytes 6 and 7 are 05 and 19.
        Dim last As Integer = 1300 + 4 + 2 - 1
        ' The three messages follow the order of the calls above, ending with the Button5 reset.
        Assert.Equal({"Datalogger's debug data: " & vbCrLf & "0: AA" & vbCrLf & "1: BB" & vbCrLf & "2: CC" & vbCrLf & "3: DD" & vbCrLf &
                      "4: 00" & vbCrLf & "5: 00" & vbCrLf & "6: " & (last >> 8).ToString("X2") & vbCrLf & "7: " & (last And 255).ToString("X2") & vbCrLf &
                      "8: 00" & vbCrLf & "9: 00",
                      "SD memory empty", "Reset SD completely..."}, Ui.Messages)
    End Sub

    <Fact>
    Public Sub Download_WritesDatChannelFilesAndExports_AndTheGraphsWindowOpensTheDat()
        Dim channelsSetting As String = Path.Combine(work, "channels.xml")
        File.WriteAllText(channelsSetting, "<channels/>")
        ' Two datasets are written here: dataset 1 at 1300 with 7 sectors and dataset 2 at 1307
        ' with 9 sectors.
        StartLogger(MakeCard(3, 5))
        OpenLogger(Function(f) f.Button2)
        Dim dat As String = Path.Combine(work, "run.dat")
        Ui.Run(Sub()
                   DataAnalisys.My.MySettings.Default.file_channels_configuration = channelsSetting
                   ' All three check boxes are on, so the download also writes the channel files
                   ' and both CSV exports next to the .dat file.
                   logger.CheckBox1.Checked = True
                   logger.CheckBox2.Checked = True
                   logger.CheckBox3.Checked = True
                   logger.Button4.PerformClick()
                   ' The list shows the newest dataset first, so index 1 selected below is dataset
                   ' 1.
                   Assert.Equal({"Dataset Nr.00002", "Dataset Nr.00001"}, logger.ListBox1.Items.Cast(Of String)())
                   Assert.Contains("Dataset Nr.000001,  Start address: 001300, Dimension: 00003.5 Kbyte, Sectors: 00007", logger.TextBox5.Text)
                   logger.ListBox1.SelectedIndex = 1
                   Ui.FileAnswers.Enqueue(dat)
                   logger.Button3.PerformClick()
               End Sub)
        Dim aem As String = Path.Combine(work, "run_AEM.csv")
        ' The download runs after the click returns, so the test pumps until run_AEM.csv appears
        ' before checking the results.
        Ui.Pump(Function() File.Exists(aem))
        Ui.Run(Sub()
                   Assert.Equal(100, logger.ProgressBar1.Value)
                   Assert.Equal("TRACK1", logger.TextBox2.Text)
               End Sub)

        Dim lines() As String = File.ReadAllLines(dat)
        Dim card() As Byte = File.ReadAllBytes(Path.Combine(work, "card.img"))
        Assert.Matches("^\d\d/\d\d/\d{4}-\d\d:\d\d\.\d\d$", lines(0))
        ' The .dat file has one timestamp line, then one line per sector of dataset 1, 7 in all.
        ' Each sector line is its 512 bytes in decimal, joined by commas, so line s + 1 matches
        ' card sector 1300 + s.
        Assert.Equal(1 + 7, lines.Length)
        For s As Integer = 0 To 6
            Assert.Equal(String.Join(",", card.Skip((1300 + s) * 512).Take(512)), lines(1 + s))
        Next
        ' The channel settings file named in the settings is copied unchanged into a folder named
        ' after the .dat file.
        Assert.Equal("<channels/>", File.ReadAllText(Path.Combine(work, "run", "Channels_setting.xml")))
        Assert.True(File.Exists(Path.Combine(work, "run", "Channels_details.xml")))
        Dim motec() As String = File.ReadAllLines(Path.Combine(work, "run_Motec.csv"))
        Assert.Equal("Format,MoTeC CSV File", motec(0))
        ' In this export, row 9 holds record 0 at time 0.1000 with channels 4 to 37, 34 values
        ' written with G9 in invariant culture.
        Assert.Equal("0.1000," & String.Join(",", Enumerable.Range(4, 34).Select(Function(c) Value(1, 0, c).ToString("G9", Globalization.CultureInfo.InvariantCulture))), motec(9))
        Assert.StartsWith("""Time"",""IMU Accel X""", File.ReadAllLines(aem)(0))

        Ui.Run(Sub()
                   Dim graphs = DataAnalisys.My.MyProject.Forms.Form_graphs
                   graphs.ImportaDatiDaFileDat(dat, "A")
                   ' 3 data sectors × 3 records give the 9 samples. The checks show ANALOG(0) is
                   ' channel 14 and CAN(15) is channel 37 of the record.
                   Assert.Equal(9, graphs.Logger_Data_a.Samples.Count)
                   Assert.Equal(Value(1, 8, 14), graphs.Logger_Data_a.Samples(8).ANALOG(0))
                   Assert.Equal(Value(1, 4, 37), graphs.Logger_Data_a.Samples(4).CAN(15))
               End Sub)
    End Sub

    <Fact>
    Public Sub Scan_KeepsEachDatasetNumberWithItsStartAddress_AfterAnEmptySlot()
        ' The first slot of the card's table is emptied, so the logger lists datasets 2 and 3.
        Dim card As String = MakeCard(1, 2)
        Dim image() As Byte = File.ReadAllBytes(card)
        ' Array.Copy handles the overlap, so the 8 bytes at offset 12 of sector 1200 (the starts
        ' 1300 and 1305) move 4 bytes later, and offset 12 is then zeroed. The logger numbers
        ' slots by position, so the dataset at 1300 becomes number 2, with 5 sectors, which is 2.5
        ' Kbyte.
        Array.Copy(image, 1200 * 512 + 12, image, 1200 * 512 + 16, 8)
        CardImage.Put(image, 1200 * 512 + 12, BitConverter.GetBytes(0))
        File.WriteAllBytes(card, image)
        StartLogger(card)
        OpenLogger(Function(f) f.Button2)
        Ui.Run(Sub()
                   logger.Button4.PerformClick()
                   Assert.Equal({"Dataset Nr.00003", "Dataset Nr.00002"}, logger.ListBox1.Items.Cast(Of String)())
                   Assert.Contains("Dataset Nr.000002,  Start address: 001300, Dimension: 00002.5 Kbyte, Sectors: 00005", logger.TextBox5.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub Download_AsksAgainForASectorCutShort()
        ' MakeCard(6) gives 4 + 6 = 10 sectors, matching "Downloaded sectors: 10". The "-l 3"
        ' option cuts one sector short, and the file must still hold its full contents.
        StartLogger(MakeCard(6), "-l", "3")
        OpenLogger(Function(f) f.Button2)
        Dim dat As String = Path.Combine(work, "retry.dat")
        Ui.Run(Sub()
                   ' With the exports off, only the .dat file is written and only the single
                   ' summary message appears.
                   logger.CheckBox1.Checked = False
                   logger.CheckBox2.Checked = False
                   logger.CheckBox3.Checked = False
                   logger.Button4.PerformClick()
                   logger.ListBox1.SelectedIndex = 0
                   Ui.FileAnswers.Enqueue(dat)
                   logger.Button3.PerformClick()
               End Sub)
        Ui.Pump(Function() File.Exists(dat))
        Ui.Run(Sub() Assert.Equal("Configuration received succesfully " & vbCrLf & "Downloaded sectors: 10" & vbCrLf, Ui.Messages.Single()))
        Dim card() As Byte = File.ReadAllBytes(Path.Combine(work, "card.img"))
        Assert.Equal(String.Join(",", card.Skip(1303 * 512).Take(512)), File.ReadAllLines(dat)(4))
    End Sub

    <Fact>
    Public Sub RealTime_ShowsTheValuesUntilOff()
        StartLogger(MakeCard(1, 2))
        OpenLogger(Function(f) f.Button1)
        Ui.Run(Sub()
                   logger.TabControl1.SelectedTab = logger.TabPage4
                   logger.Button7.PerformClick()
               End Sub)
        Dim cell = Function(row As Integer) CStr(logger.DataGridView6.Rows(row).Cells(2).Value)
        ' The stub streams dataset 2. Pumping continues until the last row shows Value(2, 1, 37) =
        ' 237.5, which appears as "237.500000" under the invariant culture.
        Ui.Pump(Function() cell(37) = Value(2, 1, 37).ToString("0.000000"))
        Assert.Equal(Value(2, 1, 0).ToString("0.000000"), cell(0))
        ' After Button8 switches real time off, two readings one second apart must be equal, which
        ' shows the updates have stopped.
        Ui.Run(Sub() logger.Button8.PerformClick())
        Ui.Wait(1)
        Dim stopped As String = cell(0)
        Ui.Wait(1)
        Assert.Equal(stopped, cell(0))
        Assert.Equal("Real Time Data: OFF", logger.Label29.Text)
    End Sub

    <Fact>
    Public Sub ConfigurationPages_HoldTheControlsAtTheirOffsets()
        OpenLogger(Function(f) f.Button1)
        Ui.Run(Sub()
                   logger.TextBox1.Text = "AB"
                   logger.DataGridView1.Rows(0).Cells("Sampling_Rate_1").Value = "0.01"
                   logger.DataGridView4.Rows(1).Cells("Switch_4").Value = True
                   logger.ComboBox1.Text = "500 Kbps"
                   logger.ComboBox2.Text = "29 bit (Extended)"
                   logger.DataGridView3.Rows(1).Cells("Protocol_3").Value = "OBD II - O2 sensor voltage"
                   logger.DataGridView7.Rows(7).Cells("CB_ID").Value = &H12345
                   logger.TextBox15.Text = "apn"
                   logger.TextBox16.Text = "usr"
                   logger.TextBox17.Text = "pwd"
                   logger.TextBox18.Text = "0000"
                   ' carica_pagina_com fills pagina_com from the controls. The checks read pages
                   ' 0–3 at their offsets without sending anything.
                   logger.carica_pagina_com()
                   Dim page = Function(p As Integer, from As Integer, count As Integer) Enumerable.Range(from, count).Select(Function(i) logger.pagina_com(p, i)).ToArray()
                   ' The name is ASCII, padded with zeros.
                   Assert.Equal(New Byte() {65, 66, 0}, page(0, 0, 3))
                   Assert.Equal(New Byte() {&HAA, &HBB, &HCC, &HDD, 252}, page(0, 16, 5))
                   Assert.Equal(2, logger.pagina_com(0, 98))
                   ' 500 Kbps is stored as two bytes, high byte first (1 × 256 + 244 = 500),
                   ' followed by 29 for the extended frame setting.
                   Assert.Equal(New Byte() {1, 244, 29}, page(1, 0, 3))
                   Assert.Equal(9, logger.pagina_com(1, 155))
                   ' CB_ID row 7 (&H12345) is stored in four bytes, high byte first, at offset 34
                   ' of page 2.
                   Assert.Equal(New Byte() {0, 1, &H23, &H45}, page(2, 34, 4))
                   ' The four text boxes sit at offsets 32, 96, 128 and 160 of page 3. Seven bytes
                   ' are read at each offset and the trailing zeros trimmed.
                   Assert.Equal("apn|usr|pwd|0000", String.Join("|", {32, 96, 128, 160}.Select(Function(f) Text.Encoding.ASCII.GetString(page(3, f, 7)).TrimEnd(ChrW(0)))))
               End Sub)
    End Sub

End Class
