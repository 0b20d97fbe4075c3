''' <summary>
''' Installer form that writes the embedded program files into a chosen folder and can put a desktop
''' shortcut to the program executable. The user picks or keeps a target folder, and
''' btnInstall_Click then runs a fixed sequence: a write-rights probe through CanWrite, a check that
''' the folder exists and is empty, a confirmation dialog, and the file extraction. Each embedded
''' byte array goes through ExtractResourceToDisk while ProgressBar1 advances one step per file. All
''' steps read the target folder from tbInstallFolder.Text, which the folder dialog may change and
''' which Create_Shortcut also uses for the shortcut target.
''' </summary>
Public Class frmMain

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Puts the assembly's product version into the title bar and preselects the default folder
        ' under Program Files that the other handlers compare against.
        Me.Text = "SHARP Fiscal Setup - V" & Application.ProductVersion
        tbInstallFolder.Text = My.Computer.FileSystem.SpecialDirectories.ProgramFiles & "\SHARP\SHARP Fiscal"
    End Sub

    Private Sub btnSelectFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFolder.Click
        Dim selFolder As String = ""
        ' An empty result means the dialog was cancelled, and the current folder is then kept
        ' unchanged.
        selFolder = DialogSelectFolder("Bitte Verzeichnis wählen...", "")
        If selFolder <> "" Then
            ' The probe takes a random file name, so it does not overwrite an existing file in the
            ' chosen folder.
            If Not CanWrite(selFolder & "\" & System.IO.Path.GetRandomFileName()) Then
                MessageBox.Show("Programm hat keine Schreibrechte auf das gewählte Verzeichnis!" & vbNewLine _
                                & vbNewLine & "Bitte anderes Verzeichnis wählen, oder Programm mit Admin-Rechte starten.", "SHARP Fiscal Setup", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If
            ' Only an exact match with the Program Files root is redirected to the default
            ' subfolder; any folder below it is accepted as chosen.
            If selFolder = My.Computer.FileSystem.SpecialDirectories.ProgramFiles Then
                MessageBox.Show("Programm kann nicht in das Verzeichnis" & vbNewLine _
                                & My.Computer.FileSystem.SpecialDirectories.ProgramFiles & vbNewLine _
                                & "installiert werden!" & vbNewLine _
                                & "Ziel-Verzeichnis wurde erweitert.", "SHARP Fiscal Setup", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                selFolder = My.Computer.FileSystem.SpecialDirectories.ProgramFiles & "\SHARP\SHARP Fiscal"
            End If
            tbInstallFolder.Text = selFolder
        End If

    End Sub


    Private Sub btnInstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstall.Click


        Try
            ' For the default folder, the probe writes into the Program Files root instead of the
            ' target, since the SHARP subfolders may not exist yet.
            If tbInstallFolder.Text = My.Computer.FileSystem.SpecialDirectories.ProgramFiles & "\SHARP\SHARP Fiscal" Then
                If Not CanWrite(My.Computer.FileSystem.SpecialDirectories.ProgramFiles & "\" & System.IO.Path.GetRandomFileName()) Then
                    MessageBox.Show("Programm hat keine Schreibrechte auf das gewählte Verzeichnis!" & vbNewLine _
                                    & vbNewLine & "Bitte anderes Verzeichnis wählen, oder Programm mit Admin-Rechte starten.", "SHARP Fiscal Setup", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Programm hat keine Schreibrechte auf das gewählte Verzeichnis!" & vbNewLine _
                            & vbNewLine & "Bitte anderes Verzeichnis wählen, oder Programm mit Admin-Rechte starten.", "SHARP Fiscal Setup", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End Try


        Try
            ' Only files directly inside the folder count toward "not empty"; a folder that holds
            ' only subfolders installs without asking.
            If System.IO.Directory.Exists(tbInstallFolder.Text) Then
                If System.IO.Directory.GetFiles(tbInstallFolder.Text).Length > 0 Then
                    If MessageBox.Show("Verzeichnis ist nicht leer!" & vbNewLine & "Vorhandene Dateien überschreiben?", "SHARP Fiscal Setup", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                        Return
                    End If
                End If
            Else
                ' CreateDirectory also creates any missing parent folders, such as the SHARP level
                ' in the default path.
                System.IO.Directory.CreateDirectory(tbInstallFolder.Text)
            End If
        Catch ex As Exception
            MessageBox.Show("SHARP Fiscal nicht installiert!" & vbNewLine & ex.Message, "SHARP Fiscal Setup", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try


        If MessageBox.Show("Programm wird in das angegebene Verzeichnis installiert!" & vbNewLine _
            & vbNewLine & "Anti-Viren Programme können fälschlicherweise, bedingt durch den verwendeten Kopierschutz, eine Bedrohung melden.", "SHARP Fiscal Setup", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Cancel Then
            Return
        End If


        Dim count As Integer = 0

        ' Twenty files are written and the bar takes the values 0 through 19, so a maximum of 19
        ' puts it at full on the last file. The DoEvents calls let the form repaint between the
        ' synchronous writes.
        ProgressBar1.Maximum = 19
        Try
            'DSFinVK Stammdaten
            ExtractResourceToDisk(My.Resources.DSFinVK_Stamm_Landeskennzeichen, tbInstallFolder.Text & "\DSFinVK_Stamm_Landeskennzeichen.txt")
            ProgressBar1.Value = count : Application.DoEvents() : count += 1
            ExtractResourceToDisk(My.Resources.DSFinVK_Stamm_Ust, tbInstallFolder.Text & "\DSFinVK_Stamm_Ust.xml")
            ProgressBar1.Value = count : Application.DoEvents() : count += 1
            ExtractResourceToDisk(My.Resources.DSFinVK_Stamm_Währungskennzeichen, tbInstallFolder.Text & "\DSFinVK_Stamm_Währungskennzeichen.txt")
            ProgressBar1.Value = count : Application.DoEvents() : count += 1

            ExtractResourceToDisk(My.Resources.FileListApp, tbInstallFolder.Text & "\FileListApp.txt")
            ProgressBar1.Value = count : Application.DoEvents() : count += 1
            ExtractResourceToDisk(My.Resources.rsc04, tbInstallFolder.Text & "\rsc04.ec")
            ProgressBar1.Value = count : Application.DoEvents() : count += 1
            ExtractResourceToDisk(My.Resources.rsc05, tbInstallFolder.Text & "\rsc05.ec")
            ProgressBar1.Value = count : Application.DoEvents() : count += 1
            ExtractResourceToDisk(My.Resources.rsc06, tbInstallFolder.Text & "\rsc06.ec")
            ProgressBar1.Value = count : Application.DoEvents() : count += 1
            ExtractResourceToDisk(My.Resources.rsc07, tbInstallFolder.Text & "\rsc07.ec")
            ProgressBar1.Value = count : Application.DoEvents() : count += 1
            ExtractResourceToDisk(My.Resources.rsc08, tbInstallFolder.Text & "\rsc08.ec")
            ProgressBar1.Value = count : Application.DoEvents() : count += 1
            ExtractResourceToDisk(My.Resources.rsc10, tbInstallFolder.Text & "\rsc10.ec")
            ProgressBar1.Value = count : Application.DoEvents() : count += 1
            ExtractResourceToDisk(My.Resources.rsc11, tbInstallFolder.Text & "\rsc11.ec")
            ProgressBar1.Value = count : Application.DoEvents() : count += 1
            ExtractResourceToDisk(My.Resources.rsc12, tbInstallFolder.Text & "\rsc12.ec")
            ProgressBar1.Value = count : Application.DoEvents() : count += 1
            ExtractResourceToDisk(My.Resources.rsc13, tbInstallFolder.Text & "\rsc13.ec")
            ProgressBar1.Value = count : Application.DoEvents() : count += 1
            ExtractResourceToDisk(My.Resources.rsc16, tbInstallFolder.Text & "\rsc16.ec")
            ProgressBar1.Value = count : Application.DoEvents() : count += 1
            ExtractResourceToDisk(My.Resources.rsc17, tbInstallFolder.Text & "\rsc17.ec")
            ProgressBar1.Value = count : Application.DoEvents() : count += 1

            ExtractResourceToDisk(My.Resources.SHARP_Fiscal, tbInstallFolder.Text & "\SHARP Fiscal.exe")
            ProgressBar1.Value = count : Application.DoEvents() : count += 1
            ExtractResourceToDisk(My.Resources.SHARP_Fiscal_License, tbInstallFolder.Text & "\SHARP Fiscal.license")
            ProgressBar1.Value = count : Application.DoEvents() : count += 1
            ExtractResourceToDisk(My.Resources.SHARP_Fiscal_resource_de, tbInstallFolder.Text & "\SHARP Fiscal_resource_de.ec")
            ProgressBar1.Value = count : Application.DoEvents() : count += 1
            ExtractResourceToDisk(My.Resources.SHARP_Fiscal_resource_gb, tbInstallFolder.Text & "\SHARP Fiscal_resource_gb.ec")
            ProgressBar1.Value = count : Application.DoEvents() : count += 1
            ExtractResourceToDisk(My.Resources.version_history, tbInstallFolder.Text & "\version_history.txt")
            ' The last step sets the value without incrementing, leaving count at 19, which equals
            ' Maximum.
            ProgressBar1.Value = count : Application.DoEvents()
            If CheckBox1.Checked Then
                Create_Shortcut()
                MessageBox.Show("SHARP Fiscal erfolgreich installiert!" & vbNewLine & "Verknüpfung erfolgreich erstellt!" & vbNewLine & "Setup wird beendet.", "SHARP Fiscal Setup", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("SHARP Fiscal erfolgreich installiert!" & vbNewLine & "Setup wird beendet.", "SHARP Fiscal Setup", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            Application.DoEvents()
            ' If any extraction throws, the catch below skips all remaining files, and the files
            ' already written stay on disk.
            Application.Exit()
        Catch ex As Exception

            MessageBox.Show("SHARP Fiscal nicht installiert!" & vbNewLine & ex.Message, "SHARP Fiscal Setup", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Resets the bar after a failed install so a retry starts again from zero.
        ProgressBar1.Value = 0
    End Sub

    Private Function DialogSelectFolder(ByVal strHeader As String, ByVal strCurrentFolder As String) As String
        FolderBrowserDialog1.ShowNewFolderButton = True
        FolderBrowserDialog1.Description = strHeader
        FolderBrowserDialog1.SelectedPath = strCurrentFolder
        ' Any result other than Cancel returns the selected path, so the caller only has to test
        ' for an empty string.
        If FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
            Return ""
        Else
            Return FolderBrowserDialog1.SelectedPath
        End If
    End Function

    ''' <summary>
    ''' Writes a byte array to the given path. FileMode.Create replaces an existing file of that
    ''' name.
    ''' </summary>
    Public Function ExtractResourceToDisk(ByVal Resource As Byte(), ByVal FileToExtractTo As String) As Boolean
        Try
            Using ResourceStream As New System.IO.MemoryStream(Resource)
                Using WriterStream As New System.IO.FileStream(FileToExtractTo, System.IO.FileMode.Create)

                    ' A VB array declared with bound n has n+1 elements. A 10-byte resource gives
                    ' an 11-element buffer, and the write below passes Length - 1 = 10, so exactly
                    ' the resource bytes are written.
                    Dim ReadContents(CInt(ResourceStream.Length)) As Byte
                    ResourceStream.Read(ReadContents, 0, CInt(ResourceStream.Length))
                    WriterStream.Write(ReadContents, 0, ReadContents.Length - 1)

                    WriterStream.Flush()
                    WriterStream.Close()

                End Using
            End Using

            Return True

        Catch ex As Exception
            ' Any failure is rethrown as a plain Exception that carries only the message text,
            ' which btnInstall_Click shows to the user. The original exception type is not passed
            ' on.
            Throw New Exception(ex.Message)
        End Try
    End Function



    ''' <summary>
    ''' Uses the Windows Script Host shell through late binding to place a shortcut named SHARP
    ''' Fiscal.lnk on the current user's desktop. An existing shortcut with that name is replaced.
    ''' The returned shortcut path is not used by btnInstall_Click.
    ''' </summary>
    Public Function Create_Shortcut() As String
        Dim WSHShell As Object = CreateObject("WScript.Shell")
        Dim sDesktop As Object = WSHShell.SpecialFolders("Desktop")

        Dim oShellLink As Object = WSHShell.CreateShortcut(sDesktop & "\SHARP Fiscal.lnk")
        ' Both paths come from tbInstallFolder.Text, so the folder must not change between
        ' extraction and this call. ExpandEnvironmentStrings resolves any %VAR% parts of the path.
        oShellLink.TargetPath = WSHShell.ExpandEnvironmentStrings(tbInstallFolder.Text & "\SHARP Fiscal.exe")
        oShellLink.WorkingDirectory = WSHShell.ExpandEnvironmentStrings(tbInstallFolder.Text)
        ' A WshShortcut WindowStyle of 1 starts the program in a normal window.
        oShellLink.WindowStyle = 1
        oShellLink.Save()
        Return sDesktop & "\SHARP Fiscal.lnk"

    End Function


    ''' <summary>
    ''' Opens the desktop shortcut under the same fixed name that Create_Shortcut writes. It returns
    ''' the target followed by one space and the arguments, so a shortcut without arguments yields a
    ''' trailing space.
    ''' </summary>
    Public Function LeseShellLinkPath(ByVal sLink As String) As String
        Dim WSHShell As Object = CreateObject("WScript.Shell")
        Dim sDesktop As Object = WSHShell.SpecialFolders("Desktop")

        Dim oShellLink As Object = WSHShell.CreateShortcut(sDesktop & "\SHARP Fiscal.lnk")
        Dim sPath As String = oShellLink.TargetPath
        Dim sArgument As String = oShellLink.Arguments
        Return sPath & " " & sArgument
    End Function

    ''' <summary>
    ''' Tests write access by creating the file, writing a short text, and deleting it again. Any
    ''' exception at any of these steps gives False, so a missing folder is reported the same way as
    ''' missing rights. Callers pass a random file name so an existing file is never overwritten.
    ''' </summary>
    Public Function CanWrite(ByVal FilePath As String) As Boolean
        Try
            Dim fs As System.IO.FileStream = System.IO.File.Create(FilePath)
            Dim text As Byte() = New System.Text.UTF8Encoding(True).GetBytes("Access Test")
            fs.Write(text, 0, text.Length)
            fs.Close()
            System.IO.File.Delete(FilePath)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
