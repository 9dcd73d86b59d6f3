''' <summary>
''' Form1's Info→"Update software" against the update-site stand-in (stubs/UpdateSite), pointed at by
''' the setting url_update_site. The install prompt is answered No, so no test downloads, starts the
''' installer .bat or runs Application.Exit.
''' </summary>
Public Class UpdateTests

    <Theory>
    <InlineData("1.0.0.1", "New version available: 1.0.0.1")>
    <InlineData("1.0.0.0", "already updated to the latest available version")>
    Public Sub UpdateCheck_ComparesTheSiteVersionWithTheProgram(siteVersion As String, expected As String)
        Dim folder = Path.Combine(Application.StartupPath, "update_site")
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "versione_software.txt"), siteVersion & vbLf)
        Using site As New UpdateSite.Server(folder)
            Assert.Contains(expected, CheckForUpdates(site.Url))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateCheck_UnreachableSite_SaysNoConnection()
        Assert.StartsWith("Unable to connect to server.", CheckForUpdates("http://127.0.0.1:" & UpdateSite.Server.FreePort() & "/"))
    End Sub

    ''' <summary>Runs the menu command on a Form1 made with the site at url; returns the one message shown.</summary>
    Private Function CheckForUpdates(url As String) As String
        Ui.Messages.Clear()
        Ui.MessageAnswer = DialogResult.No
        Dim form As DataAnalisys.Form1 = Nothing
        Try
            Ui.Run(Sub()
                       DataAnalisys.My.MySettings.Default.url_update_site = url
                       form = New DataAnalisys.Form1()
                       form.CheckForUpdatesToolStripMenuItem.PerformClick()
                   End Sub)
            Ui.Pump(Function() form.CheckForUpdatesToolStripMenuItem.Enabled)
            Ui.Run(Sub() form.Dispose())
        Finally
            Ui.MessageAnswer = DialogResult.OK
        End Try
        Return Ui.Messages.Single()
    End Function

End Class
