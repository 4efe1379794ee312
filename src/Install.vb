''' <summary>
''' Installs a program into a chosen folder by downloading every file named in a remote list, then
''' finishing the setup locally. The install click checks the folder and loads a newline-separated
''' list from My.Settings.ParentURL into filelist. getNextFile then downloads one entry at a time,
''' and each completion event calls it again, with position as the shared index. After the last
''' entry, fileDownloadComplete unpacks Telemetry.zip, runs the unpacked executable until it exits,
''' creates the ticked shortcuts, starts the first listed file and ends the application.
''' </summary>
Public Class Install

    Private WithEvents client As New Net.WebClient
    Private filelist As New List(Of String)
    ''' <summary>
    ''' Starts at -1 so the first increment in getNextFile selects index 0; the progress bar math
    ''' also reads it.
    ''' </summary>
    Private position As Integer = -1
    Private Sub Install_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txt_path.Text = Application.StartupPath
    End Sub

    Private Sub cmd_folder_OnLClick() Handles cmd_folder.OnLClick
        Dim dlg As New FolderBrowserDialog
        dlg.Description = "Bitte wähle den Pfad, in den SpedV installiert werden soll."
        dlg.ShowNewFolderButton = True
        dlg.SelectedPath = txt_path.Text
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            txt_path.Text = dlg.SelectedPath
        End If
        dlg = Nothing
    End Sub

    Private Sub cmd_install_OnLClick() Handles cmd_install.OnLClick
        If txt_path.Text.Trim = "" Then
            MsgBox("Bitte wähle einen Pfad, in den SpedV installiert werden soll.")
            Exit Sub
        End If
        ' CreateDirectory does nothing for an existing folder, so the following GetFiles cannot
        ' fail on a new path; GetFiles counts only top-level files, so a folder holding just
        ' subfolders counts as empty.
        My.Computer.FileSystem.CreateDirectory(txt_path.Text)
        If My.Computer.FileSystem.GetFiles(txt_path.Text).Count = 0 Then
            GoTo StartInstall
        End If
        If MsgBox("Dieser Pfad enthält bereits Dateien. Wirklich sicher, hier zu installieren?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
StartInstall:
        cmd_install.isEnabled = False
        lbl_progress.Text = "Lade Dateiliste ..."
        ' Lets the label repaint before the synchronous DownloadString blocks the UI thread.
        Application.DoEvents()
        Try
            ' Splitting on LF leaves a trailing CR on each line of a CRLF file, which is why
            ' entries are trimmed wherever they are used; a final newline adds an empty entry that
            ' GetTargetPath rejects.
            filelist.AddRange(client.DownloadString(My.Settings.ParentURL + "filelist.txt").Split(vbLf))
        Catch ex As Net.WebException
            MsgBox("Fehler beim Laden der Dateiliste: " & ex.Message, MsgBoxStyle.Critical)
            cmd_install.isEnabled = True
            Exit Sub
        End Try
        lbl_progress.Text = "Dateiliste geladen, starte Download ..."
        Application.DoEvents()
        getNextFile()
    End Sub

    Public Sub getNextFile()
        position += 1
        ' With 3 entries, indexes 0 to 2 are downloaded and the fourth call, at position 3,
        ' finishes the install.
        If filelist.Count = position Then
            fileDownloadComplete()
            Exit Sub
        End If
        Dim targetPath As String = GetTargetPath(filelist(position).Trim)
        ' Entries resolving outside the install folder are skipped by recursing to the next entry.
        If targetPath Is Nothing Then
            getNextFile()
            Exit Sub
        End If
        lbl_progress.Text = "Lade Datei " & position + 1 & " von " & filelist.Count & ": " & filelist(position).Trim
        ' ParentURL is concatenated directly, so it needs a trailing slash; DownloadFileCompleted
        ' continues the chain, keeping one download active at a time.
        client.DownloadFileAsync(New Uri(My.Settings.ParentURL + filelist(position).Trim), targetPath)
    End Sub

    ''' <summary>
    ''' Resolves a list entry against the install folder and returns Nothing when it leaves that
    ''' folder. For base C:\App, "data\a.txt" gives C:\App\data\a.txt, while "..\x.dll" gives
    ''' C:\x.dll and fails the prefix test. The separator is appended only after fullPath is built,
    ''' so C:\App2\y fails against "C:\App\", and an empty entry resolves to C:\App, which also
    ''' fails.
    ''' </summary>
    Private Function GetTargetPath(ByVal name As String) As String
        Dim basePath As String = System.IO.Path.GetFullPath(txt_path.Text)
        Dim fullPath As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(basePath, name))
        If Not basePath.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then basePath &= System.IO.Path.DirectorySeparatorChar
        If Not fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase) Then Return Nothing
        Return fullPath
    End Function

    Private Sub client_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles client.DownloadProgressChanged
        ' Each file gets 100 units and one extra 100 covers the final steps; with 4 entries
        ' Maximum is 500 and file index 2 at 50% shows 250.
        pb_progress.Maximum = (filelist.Count + 1) * 100
        pb_progress.Value = (position * 100 + e.ProgressPercentage)
    End Sub

    Private Sub client_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles client.DownloadFileCompleted
        ' On error getNextFile is not called, so the remaining entries are not downloaded and the
        ' install button stays disabled.
        If e.Error IsNot Nothing Then
            MsgBox("Fehler beim Laden von " & filelist(position).Trim & ": " & e.Error.Message, MsgBoxStyle.Critical)
            Exit Sub
        End If
        getNextFile()
    End Sub

    Private Sub fileDownloadComplete()
        lbl_progress.Text = "Dateidownload abgeschlossen. Entpacke Telemetry-API ..."
        UnZip()
        lbl_progress.Text = "Starte Telemetry-API für Installation. Bitte Telemetry nach der Installation wieder beenden."
        ' Here position equals filelist.Count, so with 4 entries the steps show 433, 466 and
        ' finally 500 of 500.
        pb_progress.Value = (position * 100 + 33)
        Dim telemetryProcess As Process = Process.Start(txt_path.Text + "\Telemetry\Ets2Telemetry.exe")
        ' Polls with DoEvents so the form stays responsive while setup waits for the started
        ' program to exit.
        Do
            Application.DoEvents()
        Loop Until telemetryProcess.HasExited
        pb_progress.Value = (position * 100 + 66)
        lbl_progress.Text = "Erstelle Verknüpfungen ..."
        Application.DoEvents()
        'Desktop
        If cb_desktop_spedV.Checked Then _
            CreateShortcut(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\ELROREX SpedV.lnk", txt_path.Text + "\ELROREX SpediVerwaltung.exe", "", "", "")
        If cb_desktop_telemetry.Checked Then _
            CreateShortcut(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\ETS2 Telemetry.lnk", txt_path.Text + "\Telemetry\Ets2Telemetry.exe", "", "", "")
        ' Startmenü
        If cb_start_spedV.Checked OrElse (cb_start_telemetry.Checked And Not My.Computer.FileSystem.DirectoryExists(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu) + "\ELROREX SpedV")) Then _
            My.Computer.FileSystem.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu) + "\ELROREX SpedV")
        If cb_start_spedV.Checked Then _
            CreateShortcut(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu) + "\ELROREX SpedV\ELROREX SpedV.lnk", txt_path.Text + "\ELROREX SpediVerwaltung.exe", "", "", "")
        If cb_start_telemetry.Checked Then _
            CreateShortcut(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu) + "\ELROREX SpedV\ETS2 Telemetry.lnk", txt_path.Text + "\Telemetry\Ets2Telemetry.exe", "", "", "")
        ' Autostart
        If cb_telemetry_auto.Checked Then _
            CreateShortcut(Environment.GetFolderPath(Environment.SpecialFolder.Startup) + "\ETS2 Telemetry.lnk", txt_path.Text + "\Telemetry\Ets2Telemetry.exe", "", "", "")

        pb_progress.Value = (position + 1) * 100
        lbl_progress.Text = "Installation abgeschlossen."
        Application.DoEvents()
        ' The first list entry is treated as the program to launch, then End stops the installer.
        Dim mainPath As String = GetTargetPath(filelist(0).Trim)
        If mainPath IsNot Nothing Then Process.Start(mainPath)
        End
    End Sub

    ''' <summary>
    ''' Returns False on any failure; the callers ignore the result. A path without a backslash
    ''' makes Substring throw, which the Catch turns into False.
    ''' </summary>
    Function CreateShortcut( _
    ByVal sLinkFile As String, _
    ByVal sTargetFile As String, _
    Optional ByVal sArguments As String = "", _
    Optional ByVal sDescription As String = "", _
    Optional ByVal sWorkingDir As String = "") As Boolean

        'Requires a reference to Shell32
        Try
            Dim Shell As New Shell32.Shell
            Dim sFolder As String = sLinkFile.Substring(0, sLinkFile.LastIndexOf("\"))
            Dim sFile As String = sLinkFile.Substring(sLinkFile.LastIndexOf("\") + 1)

            'Create .lnk file
            Dim Handle As Short = FreeFile()
            ' Shell32 can only get a link object for an existing item, so an empty placeholder
            ' file is written first.
            FileOpen(Handle, sLinkFile, OpenMode.Output)
            FileClose(Handle)

            Dim Link As Shell32.ShellLinkObject = Shell. _
                       NameSpace(sFolder).Items.Item(sFile).GetLink

            'Set properties and save
            If sArguments.Length > 0 Then Link.Arguments = sArguments
            If sDescription.Length > 0 Then Link.Description = sDescription
            If sWorkingDir.Length > 0 Then Link.WorkingDirectory = sWorkingDir
            Link.Path = sTargetFile
            Link.Save()

            'Clean up
            Link = Nothing
            Shell = Nothing
            Return True

        Catch ex As Exception
            ' Removes the placeholder so no empty .lnk stays behind.
            If IO.File.Exists(sLinkFile) Then Kill(sLinkFile)
            Return False

        End Try
    End Function

    Public Sub UnZip()
        Dim shellApp As New Shell32.Shell

        IO.Directory.CreateDirectory(txt_path.Text + "\Telemetry")
        ' The Shell namespace treats the .zip path as a folder whose items CopyHere extracts.
        Dim targetFolder As Shell32.Folder = shellApp.NameSpace(txt_path.Text + "\Telemetry")
        Dim zipFolder As Shell32.Folder = shellApp.NameSpace(txt_path.Text + "\Telemetry.zip")
        Dim zipItems As Shell32.FolderItems = zipFolder.Items
        targetFolder.CopyHere(zipItems, 4)
        ' CopyHere unpacks in the background: wait until all the archive's items stand in the folder.
        Do Until targetFolder.Items.Count >= zipItems.Count
            Application.DoEvents()
        Loop
    End Sub


End Class
