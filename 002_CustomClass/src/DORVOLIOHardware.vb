''' <summary>
''' Identifies the machine the program runs on. Under Linux this is the systemd or D-Bus machine id,
''' which stays the same across restarts.
''' </summary>
Public Class DORVOLIOHardware
    Public Function GetDriveSerialNumber() As String
        For Each P As String In {"/etc/machine-id", "/var/lib/dbus/machine-id"}
            If IO.File.Exists(P) AndAlso IO.File.ReadAllText(P).Trim <> "" Then Return IO.File.ReadAllText(P).Trim.ToUpper
        Next
        Throw New IO.FileNotFoundException("No machine id was found.", "/etc/machine-id")
    End Function
End Class
