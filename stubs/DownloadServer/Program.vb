' Stand-in for the two programs that the installer installs and starts: the SpedV client
' (ELROREX SpedV.exe) and, as a copy named Ets2Telemetry.exe in Telemetry.zip, the telemetry
' server. When started it writes a line into started.txt beside itself, so a start can be seen.
Module Program
    Sub Main()
        Dim self As String = Reflection.Assembly.GetEntryAssembly().Location
        IO.File.AppendAllText(IO.Path.Combine(IO.Path.GetDirectoryName(self), "started.txt"), IO.Path.GetFileName(self) & " started" & vbLf)
    End Sub
End Module
