' The whole install out of process, as a user runs it (fileDownloadComplete ends the process with End):
' the stand-in download server of stubs/server.sh, the built installer under mono, driven with xdotool.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class InstallEndToEndTests

    ''' <summary>
    ''' Four levels above the test output folder; the server script is looked up under it.
    ''' </summary>
    Private Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
    ''' <summary>
    ''' An absolute folder at the filesystem root; the links are expected there, and the folder is
    ''' deleted after the test.
    ''' </summary>
    Private Const StartMenu As String = "/ELROREX SpedV"

    ''' <summary>
    ''' With a home given, the child sees that folder as HOME and gets MONO_IOMAP=all so mono maps
    ''' Windows-style paths. Only runs without a home redirect output so it can be read.
    ''' </summary>
    Private Shared Function Start(ByVal file As String, ByVal arguments As String, Optional ByVal home As String = Nothing) As Process
        Dim info As New ProcessStartInfo(file, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = home Is Nothing}
        If home IsNot Nothing Then
            info.EnvironmentVariables("HOME") = home
            info.EnvironmentVariables("MONO_IOMAP") = "all"
        End If
        Return Process.Start(info)
    End Function

    ''' <summary>
    ''' Output is read to the end before waiting, so a full pipe cannot stall the child.
    ''' </summary>
    Private Shared Function Xdotool(ByVal arguments As String) As String
        Using run As Process = Start("xdotool", arguments)
            Dim output As String = run.StandardOutput.ReadToEnd()
            run.WaitForExit()
            Return output
        End Using
    End Function

    ''' <summary>
    ''' Polls every half second and fails the test with "timed out" once two minutes have passed.
    ''' </summary>
    Private Shared Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim deadline As Date = Date.Now.AddMinutes(2)
        Do Until done()
            Assert.True(Date.Now < deadline, "timed out")
            Threading.Thread.Sleep(500)
        Loop
    End Sub

    ' Starts the installer, types the target folder and clicks points of the designed 677 x 436 client area.
    Private Shared Function StartInstaller(ByVal home As String, ByVal target As String, ByVal points As Integer()()) As Process
        Dim installer As Process = Start("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ELROREXSpedVClientInstall.exe") & """", home)
        ' The search blocks until a window with this title exists; the first id it prints is used.
        Dim window As String = Xdotool("search --sync --name ""ELROREX SpedV Installer""").Split(vbLf)(0)
        ' The pause lets the window settle, because the typed text goes to whatever control has
        ' the focus.
        Threading.Thread.Sleep(2000)
        Xdotool("type --delay 20 """ & target & """")
        ' The --shell form prints lines such as WIDTH=1354. Substring skips "WIDTH=" (6
        ' characters) and "HEIGHT=" (7).
        Dim size As String() = Xdotool("getwindowgeometry --shell " & window).Split(vbLf)
        Dim width As Integer = size.Single(Function(line) line.StartsWith("WIDTH=")).Substring(6)
        Dim height As Integer = size.Single(Function(line) line.StartsWith("HEIGHT=")).Substring(7)
        For Each point As Integer() In points
            ' Designed points are scaled to the real size. For example, x 338 in a 1354-wide
            ' window becomes 338*1354\677 = 676.
            Xdotool(String.Format("mousemove --window {0} {1} {2} click 1", window, point(0) * width \ 677, point(1) * height \ 436))
        Next
        Return installer
    End Function

    ''' <summary>
    ''' Returns the whole "Path=" line of a link file, which must hold exactly one such line.
    ''' </summary>
    Private Shared Function LinkPath(ByVal linkFile As String) As String
        Return File.ReadAllLines(linkFile).Single(Function(line) line.StartsWith("Path="))
    End Function

    <Fact>
    Public Sub InstallDownloadsUnpacksLinksAndStartsSpedV()
        Dim temp As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        ' Home gets a Desktop folder so the desktop link has somewhere to go.
        Dim home As String = Directory.CreateDirectory(Path.Combine(temp, "home", "Desktop")).Parent.FullName
        Dim target As String = Path.Combine(temp, "target")
        Dim serve As String = Path.Combine(temp, "serve")
        Dim installer As Process = Nothing
        Dim server As Process = Start("bash", String.Format("""{0}"" ""{1}""", Path.Combine(Root, "stubs", "server.sh"), serve))
        Try
            ' Waits until the server answers filelist.txt with non-empty text.
            WaitFor(Function()
                        Try
                            Return New Net.WebClient().DownloadString("http://127.0.0.1:8080/filelist.txt") <> ""
                        Catch ex As Net.WebException
                            Return False
                        End Try
                    End Function)
            File.AppendAllText(Path.Combine(serve, "filelist.txt"), "../outside.txt" & vbLf)
            File.WriteAllText(Path.Combine(serve, "outside.txt"), "outside")

            ' Into a folder not made yet: the box cb_desktop_spedV, then cmd_install.
            installer = StartInstaller(home, target, {New Integer() {26, 191}, New Integer() {338, 378}})
            Assert.True(installer.WaitForExit(120000), "installer still running")
            Assert.Equal(0, installer.ExitCode)

            Dim spedV As String = Path.Combine(target, "ELROREX SpediVerwaltung.exe")
            ' Built with backslashes, the form in which the installer writes this path to the log
            ' and the link.
            Dim telemetry As String = target & "\Telemetry\Ets2Telemetry.exe"
            Assert.True(File.Exists(spedV))
            Assert.True(File.Exists(Path.Combine(target, "Telemetry.zip")))
            Assert.True(File.Exists(Path.Combine(target, "Telemetry", "Ets2Telemetry.exe")))
            Assert.False(File.Exists(Path.Combine(temp, "outside.txt")))
            Dim log As String = Path.Combine(home, "stand-ins.log")
            ' Each started program appends one line, so two lines mean both have run; the
            ' telemetry server is expected first.
            WaitFor(Function() File.Exists(log) AndAlso File.ReadAllLines(log).Length = 2)
            Assert.Equal({telemetry, spedV}, File.ReadAllLines(log))
            Assert.Equal("Path=" & target & "\ELROREX SpediVerwaltung.exe", LinkPath(Path.Combine(home, "Desktop", "ELROREX SpedV.lnk")))
            Assert.Equal("Path=" & target & "\ELROREX SpediVerwaltung.exe", LinkPath(StartMenu & "/ELROREX SpedV.lnk"))
            Assert.Equal("Path=" & telemetry, LinkPath(StartMenu & "/ETS2 Telemetry.lnk"))
            Assert.False(File.Exists("/ETS2 Telemetry.lnk"))

            ' A listed file missing on the server: the installer says so, and neither ends nor starts a program.
            File.AppendAllText(Path.Combine(serve, "filelist.txt"), "missing.txt" & vbLf)
            ' A fresh folder and only the install button, so the desktop box stays unticked.
            installer = StartInstaller(home, Path.Combine(temp, "second"), {New Integer() {338, 378}})
            ' timeout ends the search after 60 seconds with a nonzero code, so code 0 means the
            ' message window appeared.
            Using message As Process = Start("timeout", "60 xdotool search --sync --name ELROREXSpedVClientInstall")
                message.WaitForExit()
                Assert.Equal(0, message.ExitCode)
            End Using
            Assert.False(installer.HasExited)
            ' Still two log lines: the second run started no program.
            Assert.Equal(2, File.ReadAllLines(log).Length)
        Finally
            ' Cleanup runs even after a failed assertion, so no installer or server is left
            ' running and no folder is left behind.
            If installer IsNot Nothing AndAlso Not installer.HasExited Then installer.Kill()
            server.Kill()
            If Directory.Exists(StartMenu) Then Directory.Delete(StartMenu, True)
            Directory.Delete(temp, True)
        End Try
    End Sub

End Class
