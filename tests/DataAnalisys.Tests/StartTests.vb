Imports System.Xml.Linq

''' <summary>The program's start: Form1 as My.MyApplication creates it, and its Load.</summary>
Public Class StartTests

    <Fact>
    Public Sub Form1_Load_WritesTheDefaultChannelFileWith38Channels()
        Dim file As String = Path.Combine(Application.StartupPath, "channels_setting.xml")
        If IO.File.Exists(file) Then IO.File.Delete(file)
        DataAnalisys.My.MySettings.Default.file_channels_configuration = ""

        Dim form = DataAnalisys.My.MyProject.Forms.Form1
        form.Show()
        Try
            Dim ids = XDocument.Load(file).Descendants("ID").Select(Function(x) x.Value).ToList()
            Assert.Equal(38, ids.Count)
            Assert.Equal("GPS1", ids.First())
            Assert.Equal("CAN16", ids.Last())
            Assert.StartsWith("RENVOLIX DataStudio (ver. ", form.Text)
        Finally
            form.Close()
        End Try
    End Sub

End Class
