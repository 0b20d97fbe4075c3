<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the real form through its buttons. Each dialog that opens over it is answered in turn
''' from a list, as a user would: a DialogResult for a message box or Cancel in the folder dialog,
''' a path for a folder picked in the folder dialog's tree and confirmed with OK.
''' </summary>
Public Class FormTests

    ''' <summary>
    ''' Both the expected default install folder and the folder picked in the Program Files test
    ''' come from this path.
    ''' </summary>
    Private ReadOnly ProgramFiles As String = My.Computer.FileSystem.SpecialDirectories.ProgramFiles
    ''' <summary>
    ''' The desktop shortcut the install writes. WshShortcut.Save stores it as Name=Value text
    ''' lines, so the tests read it with ReadAllLines and then delete it.
    ''' </summary>
    Private ReadOnly Link As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "SHARP Fiscal.lnk")
    ''' <summary>
    ''' Goes four folders up from the test binaries to reach stubs/payload, whose files the install
    ''' test compares against the installed copies.
    ''' </summary>
    Private ReadOnly Payload As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "payload")

    Private Shared Function NewForm() As SHARP_Fiscal_Setup.frmMain
        Dim form As New SHARP_Fiscal_Setup.frmMain()
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' A random name under the temp folder gives each test an empty directory that no other test
    ''' uses.
    ''' </summary>
    Private Shared Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>Opens the folder dialog's tree from My Computer down to the folder and selects it.</summary>
    Private Shared Sub Pick(tree As TreeView, folder As String)
        ' Tree nodes carry their file system path in a RealPath property. It is read by reflection
        ' because the node's type is not referenced here, and node.Text is only a display name.
        Dim realPath = Function(n As TreeNode) CStr(n.GetType().GetProperty("RealPath").GetValue(n, Nothing))
        ' The walk starts from the single "My Computer" node under the root. Single throws if
        ' there is none or more than one.
        Dim node = tree.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "My Computer")
        Do Until realPath(node) = folder
            node.Expand()
            ' Each pass expands one level and takes the child that is either the folder itself or
            ' an ancestor of it. For example, with folder /tmp/x/new, a child /tmp/ trims to /tmp
            ' and matches the prefix /tmp/. A root "/" trims to "" and stays "/". First throws if
            ' no child matches.
            node = node.Nodes.Cast(Of TreeNode)().First(Function(n) realPath(n) = folder OrElse folder.StartsWith(realPath(n).TrimEnd("/"c) & "/"))
        Loop
        tree.SelectedNode = node
    End Sub

    ''' <summary>Clicks the named button and returns the text of each dialog it showed.</summary>
    Private Shared Function Click(form As Form, button As String, ParamArray answers() As Object) As List(Of String)
        Dim shown As New List(Of String)
        Dim pending As New Queue(Of Object)(answers)
        ' A dialog stays in OpenForms across several ticks, so Add returning False marks one that
        ' is already answered and is skipped.
        Dim answered As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                ' ToList takes a copy, because answering a dialog can close it while the loop is
                ' still running.
                For Each dialog As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If TypeOf dialog Is SHARP_Fiscal_Setup.frmMain OrElse Not answered.Add(dialog) Then Continue For
                    ' Message dialogs keep their text in a private msgbox_text field. Any other
                    ' dialog, such as the folder dialog, is recorded by its title.
                    Dim text = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    shown.Add(If(text Is Nothing, dialog.Text, CStr(text.GetValue(dialog))))
                    ' Once the list is used up, every further dialog gets Cancel, so a test with
                    ' too few answers still finishes.
                    Dim answer As Object = If(pending.Count > 0, pending.Dequeue(), DialogResult.Cancel)
                    If TypeOf answer Is String Then
                        Pick(dialog.Controls.OfType(Of TreeView)().Single(), CStr(answer))
                        dialog.Controls.OfType(Of Button)().Single(Function(b) b.Text = "OK").PerformClick()
                    Else
                        ' Setting DialogResult on a modal form closes it and returns that result
                        ' to the code that showed it.
                        dialog.DialogResult = CType(answer, DialogResult)
                    End If
                Next
            End Sub
        timer.Start()
        ' PerformClick returns only after the handler ends. Meanwhile the modal loops of its
        ' dialogs keep processing messages, which lets the timer tick and answer them.
        CType(form.Controls(button), Button).PerformClick()
        ' Takes up the quit message that Application.Exit leaves after an install, which would
        ' otherwise end the next test's first dialog at once.
        Application.DoEvents()
        ' Disposing stops the timer, so it cannot answer dialogs opened by a later Click.
        timer.Dispose()
        Return shown
    End Function

    <Fact>
    Public Sub Start_ShowsVersionTitleAndDefaultFolder()
        Using form = NewForm()
            Assert.Matches("^SHARP Fiscal Setup - V\d+\.\d+", form.Text)
            Assert.Equal(ProgramFiles & "\SHARP\SHARP Fiscal", form.Controls("tbInstallFolder").Text)
        End Using
    End Sub

    <Fact>
    Public Sub SelectFolder_CancelKeepsBox_PickLandsInBox_ProgramFilesIsExtended()
        Using form = NewForm()
            Dim box = form.Controls("tbInstallFolder")
            Dim before = box.Text
            Assert.Single(Click(form, "btnSelectFolder", DialogResult.Cancel))
            Assert.Equal(before, box.Text)

            Dim folder = NewFolder()
            Click(form, "btnSelectFolder", folder)
            Assert.Equal(folder, box.Text)

            ' Picking Program Files itself opens a second message, answered OK, and the box then
            ' gets \SHARP\SHARP Fiscal appended.
            Dim shown = Click(form, "btnSelectFolder", ProgramFiles, DialogResult.OK)
            Assert.Contains("Ziel-Verzeichnis wurde erweitert.", shown(1))
            Assert.Equal(ProgramFiles & "\SHARP\SHARP Fiscal", box.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Install_Unchecked_WritesAllFilesByteForByte()
        ' The "new" subfolder does not exist yet, so the install has to create it.
        Dim folder = Path.Combine(NewFolder(), "new")
        Using form = NewForm()
            form.Controls("tbInstallFolder").Text = folder
            CType(form.Controls("CheckBox1"), CheckBox).Checked = False
            ' The first OK answers the confirmation and the second answers the result message,
            ' which is shown(1).
            Dim shown = Click(form, "btnInstall", DialogResult.OK, DialogResult.OK)
            Assert.Equal("SHARP Fiscal erfolgreich installiert!" & vbNewLine & "Setup wird beendet.", shown(1))
        End Using
        Dim stubs = Directory.GetFiles(Payload)
        ' The payload is expected to hold exactly 20 files, each compared byte for byte with its
        ' installed copy.
        Assert.Equal(20, stubs.Length)
        For Each stub In stubs
            Assert.Equal(File.ReadAllBytes(stub), File.ReadAllBytes(Path.Combine(folder, Path.GetFileName(stub))))
        Next
    End Sub

    <Fact>
    Public Sub Install_CancelAtConfirmation_WritesNothing()
        Dim folder = NewFolder()
        Using form = NewForm()
            form.Controls("tbInstallFolder").Text = folder
            Assert.Single(Click(form, "btnInstall", DialogResult.Cancel))
        End Using
        Assert.Empty(Directory.GetFileSystemEntries(folder))
    End Sub

    <Fact>
    Public Sub Install_FolderNotEmptyAnsweredNo_LeavesItAsItWas()
        Dim folder = NewFolder()
        File.WriteAllText(Path.Combine(folder, "keep.txt"), "keep")
        Using form = NewForm()
            form.Controls("tbInstallFolder").Text = folder
            Dim shown = Click(form, "btnInstall", DialogResult.No)
            Assert.StartsWith("Verzeichnis ist nicht leer!", Assert.Single(shown))
        End Using
        Assert.Equal({Path.Combine(folder, "keep.txt")}, Directory.GetFileSystemEntries(folder))
    End Sub

    <Fact>
    Public Sub Install_TargetThatCannotBeMade_ShowsErrorAndWritesNoFiles()
        ' GetTempFileName creates a file, so no directory can be made under blocker\sub.
        Dim blocker = Path.GetTempFileName()
        Using form = NewForm()
            form.Controls("tbInstallFolder").Text = blocker & "\sub"
            Dim shown = Click(form, "btnInstall", DialogResult.OK)
            Assert.StartsWith("SHARP Fiscal nicht installiert!", Assert.Single(shown))
        End Using
        Assert.False(Directory.Exists(blocker & "\sub"))
    End Sub

    <Fact>
    Public Sub Install_Checked_LeavesDesktopShortcutToInstalledExe()
        Dim folder = Path.Combine(NewFolder(), "new")
        Using form = NewForm()
            form.Controls("tbInstallFolder").Text = folder
            Dim shown = Click(form, "btnInstall", DialogResult.OK, DialogResult.OK)
            Assert.StartsWith("SHARP Fiscal erfolgreich installiert!" & vbNewLine & "Verknüpfung erfolgreich erstellt!", shown(1))
        End Using
        ' The shortcut is read and deleted before any assertion, so a failing assert still leaves
        ' the desktop without it.
        Dim shortcut = File.ReadAllLines(Link)
        File.Delete(Link)
        Assert.Contains("TargetPath=" & folder & "\SHARP Fiscal.exe", shortcut)
        Assert.Contains("WorkingDirectory=" & folder, shortcut)
    End Sub

    <Fact>
    Public Sub LeseShellLinkPath_ReadsBackShortcutTarget()
        Using form = NewForm()
            Dim folder = form.Controls("tbInstallFolder").Text
            ' Create_Shortcut returns the path of the shortcut file it wrote to the desktop.
            Assert.Equal(Path.GetDirectoryName(Link) & "\SHARP Fiscal.lnk", form.Create_Shortcut())
            ' The expected text is the exe path in the current box folder followed by a single
            ' space with nothing after it.
            Assert.Equal(folder & "\SHARP Fiscal.exe ", form.LeseShellLinkPath(""))
        End Using
        File.Delete(Link)
    End Sub
End Class
