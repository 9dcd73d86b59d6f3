' Stand-in for Visual Basic's GetObject("winmgmts:") (WMI through COM, which Mono lacks: "Cannot
' create ActiveX component"). A module of the global namespace, so the program's GetObject calls
' reach it before Microsoft.VisualBasic's; any other path goes on to Interaction.GetObject.
' Its ExecQuery answers "Select * from Win32_PnPEntity" from this machine's serial devices: the
' links in /dev/serial/by-id and in DATASTUDIO_SERIAL_BY_ID (default /tmp/datastudio-serial/by-id,
' where the logger stand-in registers its pty). A link named usb-<maker>_<product>-ifNN-portN gives
' Manufacturer <maker> (FTDI for an FTDI adapter), Caption "COM port <link name>" and Name
' "USB Serial Port (<link path>)": the device path stands where Windows puts COMn.
Imports System.Collections.Generic
Imports System.IO

Public Module WmiGetObject

    Public Function GetObject(Optional PathName As String = Nothing, Optional [Class] As String = Nothing) As Object
        If PathName IsNot Nothing AndAlso PathName.StartsWith("winmgmts", StringComparison.OrdinalIgnoreCase) Then Return New WmiService()
        Return Microsoft.VisualBasic.Interaction.GetObject(PathName, [Class])
    End Function

    Public Class WmiService
        Public Function ExecQuery(query As String) As List(Of PnPEntity)
            Dim devices As New List(Of PnPEntity)
            If Not query.EndsWith("Win32_PnPEntity", StringComparison.OrdinalIgnoreCase) Then Return devices
            Dim registered As String = Environment.GetEnvironmentVariable("DATASTUDIO_SERIAL_BY_ID")
            If String.IsNullOrEmpty(registered) Then registered = "/tmp/datastudio-serial/by-id"
            For Each folder As String In {"/dev/serial/by-id", registered}
                If Not Directory.Exists(folder) Then Continue For
                For Each link As String In Directory.GetFileSystemEntries(folder)
                    If File.Exists(link) Then devices.Add(New PnPEntity(link))
                Next
            Next
            Return devices
        End Function
    End Class

    Public Class PnPEntity
        Public ReadOnly Property Caption As String
        Public ReadOnly Property Manufacturer As String = ""
        Public ReadOnly Property Name As String

        Public Sub New(link As String)
            Dim fileName As String = Path.GetFileName(link)
            Caption = "COM port " & fileName
            Name = "USB Serial Port (" & link & ")"
            If fileName.StartsWith("usb-") AndAlso fileName.Contains("_") Then Manufacturer = fileName.Substring(4, fileName.IndexOf("_"c) - 4)
        End Sub
    End Class

End Module
