Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' The keys that Explorer would hold, seeded in the temporary registry that the README's test
''' command gives the tests through HOME and MONO_REGISTRY_PATH.
''' </summary>
Public Module TestRegistry
    Public Const UserChoice As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\FileExts\.xlsx\UserChoice"
    Public ReadOnly RecordFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "DorteDor", "OfficePwV5", "menudat.xml")

    ''' <summary>Empties both hives and the record, then seeds .doc, .docx, .xlsx (with a user's
    ''' choice), .pdf and .zip, each class with its shell key, and Directory\shell.</summary>
    Public Sub Reset()
        If Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH") Is Nothing Then
            Throw New InvalidOperationException("Run the tests with the README's command, which points HOME and MONO_REGISTRY_PATH at temporary folders.")
        End If
        For Each hive In {Registry.ClassesRoot, Registry.CurrentUser}
            For Each name In hive.GetSubKeyNames()
                hive.DeleteSubKeyTree(name)
            Next
        Next
        If File.Exists(RecordFile) Then File.Delete(RecordFile)
        SetValue(Registry.ClassesRoot, ".doc", "", "Word.Document.8")
        SetValue(Registry.ClassesRoot, ".docx", "", "Word.Document.12")
        SetValue(Registry.ClassesRoot, ".xlsx", "", "Excel.Sheet.12")
        SetValue(Registry.CurrentUser, UserChoice, "ProgId", "Excel.Sheet.User")
        SetValue(Registry.ClassesRoot, ".pdf", "", "AcroExch.Document")
        SetValue(Registry.ClassesRoot, ".zip", "", "CompressedFolder")
        For Each cls In {"Word.Document.8", "Word.Document.12", "Excel.Sheet.12", "Excel.Sheet.User", "AcroExch.Document", "CompressedFolder", "Directory"}
            SetValue(Registry.ClassesRoot, cls & "\shell\Open\command", "", "open")
        Next
    End Sub

    Public Sub SetValue(hive As RegistryKey, key As String, name As String, value As String)
        Using k = hive.CreateSubKey(key)
            k.SetValue(name, value)
        End Using
    End Sub

    ''' <summary>The value, or Nothing when the key does not exist.</summary>
    Public Function ValueOf(key As String, Optional name As String = "") As String
        Using k = Registry.ClassesRoot.OpenSubKey(key)
            Return If(k Is Nothing, Nothing, CStr(k.GetValue(name)))
        End Using
    End Function

    ''' <summary>Runs a program of the test's folder under Mono, as root or, with asUser, as the user
    ''' nobody, and returns its exit code and what it printed.</summary>
    Public Function Run(program As String, args As String, Optional asUser As Boolean = False) As Tuple(Of Integer, String)
        Dim dir = AppDomain.CurrentDomain.BaseDirectory
        Dim asNobody = asUser AndAlso Environment.UserName = "root"
        If asNobody Then
            ' nobody may not reach the build folder, so it runs a copy.
            dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
            Directory.CreateDirectory(dir)
            For Each name In {program, "libshell32.so"}
                File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name), Path.Combine(dir, name))
            Next
        End If
        Dim info = New ProcessStartInfo(If(asNobody, "setpriv", "mono"), If(asNobody, "--reuid=nobody --regid=nogroup --clear-groups mono ", "") & """" & Path.Combine(dir, program) & """ " & args)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Using p = Process.Start(info)
            Dim output = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return Tuple.Create(p.ExitCode, output)
        End Using
    End Function
End Module
