' Drives Form1 on the UI thread through Ui.Run. One test makes a fresh default instance and checks
' that its Load writes channels_setting.xml with 38 channel IDs, from GPS1 to CAN16. The other
' test clicks the version menu item and checks the single message box it shows.
Imports System.Xml.Linq

''' <summary>The program's start: Form1 as My.MyApplication creates it, and its Load.</summary>
Public Class StartTests

    <Fact>
    Public Sub Form1_Load_WritesTheDefaultChannelFileWith38Channels()
        Dim file As String = Path.Combine(Application.StartupPath, "channels_setting.xml")
        ' The file is deleted first, so the checks below only pass on a file written by this Load.
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Ui.Run(Sub()
                   ' This empty setting is the state in which the test expects Load to write the
                   ' default channel file.
                   DataAnalisys.My.MySettings.Default.file_channels_configuration = ""
                   ' A fresh default instance, as the program's start makes it (earlier tests may have shown one).
                   DataAnalisys.My.MyProject.Forms.Form1 = Nothing
                   Dim form = DataAnalisys.My.MyProject.Forms.Form1
                   form.Show()
                   Assert.StartsWith("RENVOLIX DataStudio (ver. ", form.Text)
               End Sub)
        Dim ids = XDocument.Load(file).Descendants("ID").Select(Function(x) x.Value).ToList()
        Assert.Equal(38, ids.Count)
        Assert.Equal("GPS1", ids.First())
        Assert.Equal("CAN16", ids.Last())
    End Sub

    <Fact>
    Public Sub SoftwareVersion_ShowsNameVersionAuthorAndOs()
        Ui.Messages.Clear()
        Ui.Run(Sub() DataAnalisys.My.MyProject.Forms.Form1.SoftwareVersionToolStripMenuItem.PerformClick())
        ' Single fails unless the menu item shows exactly one message.
        Dim text = Ui.Messages.Single()
        Assert.Contains("Name Software: DataStudio", text)
        Assert.Contains("Version: 1.0.0.0", text)
        Assert.Contains("Author: RENVOLIX", text)
        Assert.Contains("Operative System: Unix", text)
    End Sub

End Class
