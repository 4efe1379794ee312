' The installer's window in process, as My.Application builds it; dialogs are answered by a timer.
Public Class InstallFormTests

    ''' <summary>
    ''' Runs the application's non-public OnCreateMainForm by reflection and reads MainForm. The
    ''' form is built as at startup without starting the application's message loop.
    ''' </summary>
    Private Shared Function CreateMainForm() As Install
        Dim app As New My.MyApplication()
        GetType(My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
        Dim form As Install = GetType(My.MyApplication).GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(app)
        form.Show()
        Return form
    End Function

    Private Shared Sub Click(ByVal button As TrapezeImageButton, ByVal which As MouseButtons)
        ' Goes through the protected OnMouseClick, so the button's own left-button and isEnabled
        ' checks apply. The click is a single one at (5,5).
        GetType(Control).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(button, {New MouseEventArgs(which, 1, 5, 5, 0)})
    End Sub

    ' Runs answer on the first dialog that opens over the installer's window.
    Private Shared Sub AnswerDialog(ByVal answer As Action(Of Form))
        ' A forms timer ticks on the UI thread, so it still fires while a modal dialog runs its
        ' own loop. It stops at the first form that is not an Install, so the answer runs once.
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick, Sub()
                                   For Each open As Form In Application.OpenForms
                                       If TypeOf open IsNot Install Then
                                           timer.Stop()
                                           answer(open)
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Searches depth first through every level of child controls, not just direct children.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal parent As Control) As IEnumerable(Of T)
        Dim found As New List(Of T)
        For Each child As Control In parent.Controls
            If TypeOf child Is T Then found.Add(child)
            found.AddRange(Find(Of T)(child))
        Next
        Return found
    End Function

    <Fact>
    Public Sub StartOpensTheWindowWithThePathPreset()
        Using form As Install = CreateMainForm()
            Assert.Equal("ELROREX SpedV Installer", form.Text)
            Assert.Equal(Application.StartupPath, form.txt_path.Text)
            Assert.Contains("Installation starten", form.Label4.Text)
        End Using
    End Sub

    <Fact>
    Public Sub FolderButtonWritesTheChosenFolder()
        Dim preset As String = Nothing
        Using form As Install = CreateMainForm()
            form.txt_path.Text = Path.GetTempPath()
            AnswerDialog(Sub(dialog)
                             ' The dialog's private "owner" field leads back to its
                             ' FolderBrowserDialog. Its SelectedPath is what the installer preset
                             ' before showing it.
                             preset = CType(dialog.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), FolderBrowserDialog).SelectedPath
                             Dim tree As TreeView = Find(Of TreeView)(dialog).Single()
                             ' Picks the "Personal" node under the first root node; pressing OK
                             ' should then put the Personal folder into txt_path.
                             tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Personal")
                             Find(Of Button)(dialog).Single(Function(b) b.Text = "OK").PerformClick()
                         End Sub)
            ' Returns only after the dialog has closed, because the modal dialog runs inside the
            ' click handler.
            Click(form.cmd_folder, MouseButtons.Left)
            Assert.Equal(Path.GetTempPath(), preset)
            Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.Personal), form.txt_path.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ButtonRaisesOnLClickOnlyOnLeftClickWhileEnabled()
        Dim clicks As Integer = 0
        Using button As New TrapezeImageButton()
            AddHandler button.OnLClick, Sub() clicks += 1
            button.isEnabled = False
            Click(button, MouseButtons.Left)
            Assert.Equal(0, clicks)
            button.isEnabled = True
            Click(button, MouseButtons.Right)
            Assert.Equal(0, clicks)
            Click(button, MouseButtons.Left)
            Assert.Equal(1, clicks)
        End Using
    End Sub

    <Fact>
    Public Sub NoToTheNonEmptyFolderQuestionInstallsNothing()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        ' One file makes the folder non-empty, which leads to the question answered below.
        File.WriteAllText(Path.Combine(folder, "present.txt"), "")
        Try
            Using form As Install = CreateMainForm()
                form.txt_path.Text = folder
                AnswerDialog(Sub(dialog) dialog.DialogResult = DialogResult.No)
                Click(form.cmd_install, MouseButtons.Left)
                ' After No, the folder still holds only its one file, the button stays enabled and
                ' the progress label keeps "...".
                Assert.Equal({Path.Combine(folder, "present.txt")}, Directory.GetFileSystemEntries(folder))
                Assert.True(form.cmd_install.isEnabled)
                Assert.Equal("...", form.lbl_progress.Text)
            End Using
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub EmptyPathOrUnreachableServerShowsAMessageAndKeepsTheButton()
        ' A random name that is not created beforehand.
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim messages As Integer = 0
        Try
            Using form As Install = CreateMainForm()
                ' An empty path, then a real folder; each is expected to give exactly one message,
                ' answered with OK.
                For Each typed As String In {"", folder}
                    form.txt_path.Text = typed
                    AnswerDialog(Sub(dialog)
                                     messages += 1
                                     dialog.DialogResult = DialogResult.OK
                                 End Sub)
                    Click(form.cmd_install, MouseButtons.Left)
                    Assert.True(form.cmd_install.isEnabled)
                Next
                Assert.Equal(2, messages)
                ' Listing the folder requires it to exist, so the second case creates it but
                ' leaves it empty.
                Assert.Empty(Directory.GetFileSystemEntries(folder))
            End Using
        Finally
            ' A plain delete, which only works because the folder is expected to be empty.
            If Directory.Exists(folder) Then Directory.Delete(folder)
        End Try
    End Sub

End Class
