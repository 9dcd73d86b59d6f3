Imports System.Xml.Linq

''' <summary>My.Settings as the program saves it (at first start and at exit) for the next start.</summary>
Public Class SettingsTests

    <Fact>
    Public Sub Save_OnAFirstStart_WritesTheDefaultsForTheNextStart()
        ' The test run's own user.config (build.sh keeps it in a folder of its own) is removed: a first start.
        Dim folder As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        Dim ours = Function() Directory.GetFiles(folder, "user.config", SearchOption.AllDirectories).Where(Function(f) f.Contains("DataAnalisys")).ToList()
        ours().ForEach(AddressOf File.Delete)
        ' As Form1_Load does at a first start: one setting assigned, then saved.
        Dim firstStart As New DataAnalisys.My.MySettings()
        firstStart.file_channels_configuration = "channels_setting.xml"
        firstStart.Save()
        Dim saved = XDocument.Load(ours().Single()).Descendants("setting").ToDictionary(Function(s) s.@name, Function(s) s.Value.Trim())
        Assert.Equal("192.168.4.1", saved("wifiIPaddress"))
        Assert.Equal("1", saved("ProviderScelto"))
        Assert.Equal("9000", saved("wifiTCPport"))
    End Sub

End Class
