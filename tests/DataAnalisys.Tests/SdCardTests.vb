' Builds card images in a temp folder and drives Form_logger's MICRO SD tab against them on the UI
' thread through Ui.Run. Dataset lays out one dataset's sectors, and Card hands an index table and
' the datasets to CardImage.Write. Each test first opens the tab with OpenMicroSdTab, then either
' picks the image through the disk-selection dialog or types its path into txtPercorsoSD. It
' presses Button9 to scan and checks ListBox2 and the TextBox7 report. The download test then
' selects a dataset and presses Button10, and Ui.FileAnswers answers the save dialog.
Imports System.Text

''' <summary>
''' Form_logger's MICRO SD tab on card images made here (the disk list comes from the
''' System.Management stand-in through SD_CARD_IMAGES, the sectors from the kernel32 stand-in).
''' </summary>
Public Class SdCardTests
    ''' <summary>
    ''' Card creates this folder on demand. The download test deletes its old outputs here first, so
    ''' files left by an earlier run cannot satisfy its checks.
    ''' </summary>
    Private Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "sdcard-tests")

    ''' <summary>
    ''' A dataset as the logger writes it: sector 0 holds the name, the marker, the rates (10 Hz)
    ''' and the enable masks (GPS1, ANALOG1); sectors 1-3 are header; each data sector holds three
    ''' records 162 bytes apart, with the timestamp at +8 and channel ch at +18+4ch (big-endian).
    ''' </summary>
    Private Shared Function Dataset(name As String, dataSectors As Integer) As Byte()
        ' Four sectors of name and header come before the data sectors. Dataset(…, 2) is 6
        ' sectors, or 3072 bytes, which the report shows as 3.0Kbyte.
        Dim bytes(512 * (4 + dataSectors) - 1) As Byte
        Encoding.ASCII.GetBytes(name).CopyTo(bytes, 0)
        CardImage.Put(bytes, 16, BitConverter.GetBytes(&HDDCCBBAA), False)
        ' One rate byte for each channel 0 to 37, in bytes 20 to 57, all set to 10 Hz.
        For ch = 0 To 37
            bytes(20 + ch) = 10
        Next
        bytes(96) = 1
        bytes(99) = 1
        ' Each data sector holds three records. For k = 4 the record starts at (4 + 1) * 512 + 1 *
        ' 162 = 2722, with timestamp 5, channel 0 = 7.5 and channel 14 = 5.
        For k = 0 To dataSectors * 3 - 1
            Dim record = (4 + k \ 3) * 512 + (k Mod 3) * 162
            CardImage.Put(bytes, record + 8, BitConverter.GetBytes(k + 1))
            CardImage.Put(bytes, record + 18, BitConverter.GetBytes(CSng(1.5 * (k + 1))))
            CardImage.Put(bytes, record + 18 + 4 * 14, BitConverter.GetBytes(CSng(k + 1)))
        Next
        Return bytes
    End Function

    ''' <summary>
    ''' The folder is created before each write, so any test can build its image first.
    ''' </summary>
    Private Shared Function Card(name As String, marker As Boolean, table As Integer(), ParamArray datasets As Byte()()) As String
        Directory.CreateDirectory(Folder)
        Return CardImage.Write(Path.Combine(Folder, name), marker, table, datasets)
    End Function

    ''' <summary>Two datasets at 1300 (6 sectors) and 1306 (5 sectors); the entries 5 and 1299 are not datasets.</summary>
    Private Shared Function TwoDatasetCard(Optional marker As Boolean = True) As String
        ' Dataset 1 takes sectors 1300 to 1305 and dataset 2 takes 1306 to 1310, so with the
        ' marker the report's last written sector is 1306 + 5 - 1 = 1310.
        Return Card(If(marker, "card.img", "nomarker.img"), marker, {1300, 5, 1299, 1306}, Dataset("SDTEST", 2), Dataset("SDTEST", 1))
    End Function

    ''' <summary>
    ''' Button8 on the shown Form1 opens the logger, and the first test checks that it opens on
    ''' TabPage5. The default Form_logger instance is returned, so the caller drives that same
    ''' window.
    ''' </summary>
    Private Shared Function OpenMicroSdTab() As DataAnalisys.Form_logger
        DataAnalisys.My.MyProject.Forms.Form1.Show()
        DataAnalisys.My.MyProject.Forms.Form1.Button8.PerformClick()
        Return DataAnalisys.My.MyProject.Forms.Form_logger
    End Function

    <Fact>
    Public Sub PickAndScan_ListsTheCardImageAndItsDatasets()
        Dim image = TwoDatasetCard()
        ' The disk list reads card images from this folder. The other tests type the path directly
        ' and do not depend on this variable.
        Environment.SetEnvironmentVariable("SD_CARD_IMAGES", Folder)
        Dim listed As New List(Of String)
        ' This is registered before the click, so Ui's dialog timer runs it once when
        ' FormSelezioneDisco shows. It records column 3 of every row, selects this image's row and
        ' confirms.
        Ui.FormAnswers("FormSelezioneDisco") =
            Sub(f)
                Dim lv = CType(f, DataAnalisys.FormSelezioneDisco).lvDischi
                listed.AddRange(lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(3).Text))
                lv.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(3).Text = image).Selected = True
                CType(f, DataAnalisys.FormSelezioneDisco).btnOK.PerformClick()
            End Sub
        Ui.Run(Sub()
                   Dim logger = OpenMicroSdTab()
                   Assert.Same(logger.TabPage5, logger.TabControl1.SelectedTab)
                   logger.btnSelezionaSD.PerformClick()
                   Assert.Equal(image, logger.txtPercorsoSD.Text)
                   logger.Button9.PerformClick()
                   ' The list is newest first: the dataset at 1306 is Nr.2 and comes first.
                   Assert.Equal({"Dataset Nr.00002", "Dataset Nr.00001"}, logger.ListBox2.Items.Cast(Of String))
                   Dim report = logger.TextBox7.Text
                   Assert.Contains("Datasets found: 2", report)
                   Assert.Contains("Last written sector: 1310", report)
                   ' 5 sectors of 512 bytes make 2560 bytes, shown as 2.5Kbyte.
                   Assert.Contains("Dataset Nr.000002,  Start address: 001306, Dimension: 00002.5Kbyte, Sectors: 00005", report)
                   Assert.Contains("Dataset Nr.000001,  Start address: 001300, Dimension: 00003.0Kbyte, Sectors: 00006", report)
               End Sub)
        ' This is checked after Run, because the list is filled inside the dialog's answer.
        Assert.Contains(image, listed)
    End Sub

    <Fact>
    Public Sub Scan_WithoutMarkerIgnoresTheLastWrittenSector()
        ' The datasets are the same but no marker is written, so the scan still finds both while
        ' the report no longer shows 1310.
        Dim image = TwoDatasetCard(marker:=False)
        Ui.Run(Sub()
                   Dim logger = OpenMicroSdTab()
                   logger.txtPercorsoSD.Text = image
                   logger.Button9.PerformClick()
                   Assert.Equal(2, logger.ListBox2.Items.Count)
                   Assert.DoesNotContain("1310", logger.TextBox7.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub Download_WritesTheDatTheChannelFilesAndBothCsvExports()
        Dim image = TwoDatasetCard()
        Dim dat = Path.Combine(Folder, "run1.dat")
        For Each f In {dat, Path.Combine(Folder, "run1_Motec.csv"), Path.Combine(Folder, "run1_AEM.csv")}
            If IO.File.Exists(f) Then IO.File.Delete(f)
        Next
        Ui.Messages.Clear()
        ' This answers the save dialog that Button10 opens. The CSV names and the run1 folder
        ' checked below follow this .dat path.
        Ui.FileAnswers.Enqueue(dat)
        Ui.Run(Sub()
                   Dim logger = OpenMicroSdTab()
                   logger.txtPercorsoSD.Text = image
                   logger.Button9.PerformClick()
                   ' Index 1 is Dataset Nr.00001, the six-sector one at 1300, which gives 6
                   ' downloaded sectors.
                   logger.ListBox2.SelectedIndex = 1
                   logger.CheckBox6.Checked = True
                   logger.CheckBox5.Checked = True
                   logger.CheckBox4.Checked = True
                   logger.Button10.PerformClick()
                   ' Auto naming takes the logger's name from the dataset's first sector.
                   Assert.Equal("SDTEST", logger.TextBox11.Text)
               End Sub)
        Assert.Contains(Ui.Messages, Function(m) m.Contains("Downloaded sectors: 6"))
        Dim lines = IO.File.ReadAllLines(dat)
        Assert.Equal(7, lines.Length)
        Assert.StartsWith("83,68,84,69,83,84,0,", lines(1))
        Assert.Equal(512, lines(6).Split(","c).Length)
        ' The first record, k = 0, has channel 0 = 1.5 and channel 14 = 1, listed at 0.1000.
        Assert.Equal("0.1000,1.5,1", IO.File.ReadAllLines(Path.Combine(Folder, "run1_AEM.csv"))(2))
        ' The last record of the two data sectors, k = 5, gives 1.5 * 6 = 9 and 6, listed at
        ' 0.6000.
        Assert.Contains("0.6000,9,6", IO.File.ReadAllLines(Path.Combine(Folder, "run1_Motec.csv")))
        Assert.True(IO.File.Exists(Path.Combine(Folder, "run1", "Channels_setting.xml")))
    End Sub

    <Fact>
    Public Sub Scan_PastAThousandDatasets_SizesTheLastSlotFromTheWrappedOne()
        ' 1001 one-sector datasets: the table's ring keeps the latest 1000, the 1001st in slot 0, so
        ' the size of dataset 1000 (slot 999) is taken from slot 0.
        Dim table = Enumerable.Range(0, 1001).Select(Function(k) 1300 + k).ToArray()
        ' Each dataset is one empty sector, so the table entries 1300 to 2300 are one sector
        ' apart.
        Dim image = Card("ring.img", True, table, Enumerable.Repeat(New Byte(511) {}, 1001).ToArray())
        Ui.Run(Sub()
                   Dim logger = OpenMicroSdTab()
                   logger.txtPercorsoSD.Text = image
                   logger.Button9.PerformClick()
                   ' Dataset 1000 starts at 1300 + 999 = 2299. Slot 0's entry, 2300, ends it after
                   ' one sector, shown as 0.5Kbyte.
                   Assert.Contains("Dataset Nr.001000,  Start address: 002299, Dimension: 00000.5Kbyte, Sectors: 00001", logger.TextBox7.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub Scan_ReadsEveryEntryOfTheLastIndexSector()
        ' Only the last index sector (1298) holds datasets, as its first and second entries.
        Dim table = Enumerable.Repeat(0, 98 * 125).Concat({1300, 1301}).ToArray()
        ' Two one-sector datasets sit at 1300 and 1301, and the zero entries before them are not
        ' listed as datasets.
        Dim image = Card("lastsector.img", True, table, New Byte(511) {}, New Byte(511) {})
        Ui.Run(Sub()
                   Dim logger = OpenMicroSdTab()
                   logger.txtPercorsoSD.Text = image
                   logger.Button9.PerformClick()
                   Assert.Equal({"Dataset Nr.00002", "Dataset Nr.00001"}, logger.ListBox2.Items.Cast(Of String))
               End Sub)
    End Sub

End Class
