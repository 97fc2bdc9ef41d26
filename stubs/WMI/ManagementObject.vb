' Stand-in for System.Management.ManagementObject (WMI, a Windows facility that this machine lacks;
' Mono's System.Management throws NotImplementedException for Properties). Only the members the
' program calls: New("Win32_LogicalDisk=""C:""") and Properties("VolumeSerialNumber").Value, the
' serial of the filesystem that holds the drive's folder (its statfs id, as "stat -f" prints it).
' Where there are no drive letters a drive's folder is the root, as MONO_IOMAP maps "C:\" to "/".
Namespace System.Management

    Public Class ManagementObject

        Public ReadOnly Properties As New Dictionary(Of String, PropertyData)

        Public Sub New(path As String)
            Dim disk = path.Substring(path.IndexOf("="c) + 1).Trim(""""c)
            Dim folder = disk & IO.Path.DirectorySeparatorChar
            If IO.Path.DirectorySeparatorChar = "/"c Then folder = "/" & folder.Substring(disk.IndexOf(":"c) + 1).TrimStart("/"c)
            Using stat = Process.Start(New ProcessStartInfo("stat", "-f -c %i """ & folder & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Dim serial = stat.StandardOutput.ReadToEnd().Trim().ToUpperInvariant()
                stat.WaitForExit()
                If stat.ExitCode <> 0 Then Throw New InvalidOperationException("Win32_LogicalDisk " & disk & ": " & folder)
                Properties("VolumeSerialNumber") = New PropertyData With {.Value = serial}
            End Using
        End Sub

    End Class

    Public Class PropertyData
        Public Property Value As Object
    End Class

End Namespace
