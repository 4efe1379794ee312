' Stand-in for the programs the installer downloads and starts: the SpedV client
' ("ELROREX SpediVerwaltung.exe") and the telemetry server (Telemetry\Ets2Telemetry.exe).
' Started, it writes its own name into stand-ins.log in the user's home folder and ends;
' for the telemetry server, ending stands for the user closing it.
Module Program

    Sub Main()
        Dim log As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "stand-ins.log")
        IO.File.AppendAllText(log, Environment.GetCommandLineArgs()(0) & vbLf)
    End Sub

End Module
