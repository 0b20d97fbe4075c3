' Stand-in for the Windows Script Host's WScript.Shell COM object, which these machines do not have.
' CreateObject("WScript.Shell") finds this class by its ProgId. It holds only the members that
' frmMain calls; a shortcut is a plain text file of Name=Value lines, not a Windows .lnk.

<Runtime.InteropServices.ProgId("WScript.Shell")>
Public Class WshShell

    ''' <summary>
    ''' The folder of a special folder name such as "Desktop", made if missing, as it always exists
    ''' on Windows.
    ''' </summary>
    Public Function SpecialFolders(ByVal name As String) As String
        Dim folder As String = Environment.GetFolderPath(CType([Enum].Parse(GetType(Environment.SpecialFolder), name), Environment.SpecialFolder))
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>Replaces each %NAME% by the value of that environment variable.</summary>
    Public Function ExpandEnvironmentStrings(ByVal text As String) As String
        Return Environment.ExpandEnvironmentVariables(text)
    End Function

    ''' <summary>The shortcut at path, read back from that file where it exists.</summary>
    Public Function CreateShortcut(ByVal path As String) As WshShortcut
        Return New WshShortcut(path)
    End Function
End Class

Public Class WshShortcut

    Private ReadOnly fullName As String
    Public Property TargetPath As String = ""
    Public Property Arguments As String = ""
    Public Property WorkingDirectory As String = ""
    Public Property WindowStyle As Integer = 1

    Friend Sub New(ByVal path As String)
        fullName = path
        If Not IO.File.Exists(path) Then Return
        For Each line As String In IO.File.ReadAllLines(path)
            Dim parts() As String = line.Split(New Char() {"="c}, 2)
            Select Case parts(0)
                Case "TargetPath" : TargetPath = parts(1)
                Case "Arguments" : Arguments = parts(1)
                Case "WorkingDirectory" : WorkingDirectory = parts(1)
                Case "WindowStyle" : WindowStyle = CInt(parts(1))
            End Select
        Next
    End Sub

    ''' <summary>Writes the shortcut to its file, replacing what was there.</summary>
    Public Sub Save()
        IO.File.WriteAllLines(fullName, {"TargetPath=" & TargetPath, "Arguments=" & Arguments,
                                         "WorkingDirectory=" & WorkingDirectory, "WindowStyle=" & WindowStyle})
    End Sub
End Class
