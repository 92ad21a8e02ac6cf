Imports System.IO
Imports Xunit

''' <summary>Each install and uninstall runs in the installer host stand-in, as on Windows.</summary>
Public Class CustumSetupSTDTests
    ''' <summary>
    ''' Menu key names under each class: the Japanese ones come with /langID=1041, the English ones
    ''' without it, and Excel's lands under the user's chosen class.
    ''' </summary>
    Const WORD_JP As String = "Word.Document.12\shell\WORD文書のパスワードを設定/解除(V5)..."
    Const WORD_EN As String = "Word.Document.12\shell\Password of WORD document Set/Cancel(V5)..."
    Const ZIP_JP As String = "CompressedFolder\shell\ZIPファイルのパスワードを設定/解除(V5)..."
    Const EXCEL_EN As String = "Excel.Sheet.User\shell\Password of EXCEL document Set/Cancel(V5)..."

    Public Sub New()
        TestRegistry.Reset()
    End Sub

    ''' <summary>
    ''' Runs the installer host as a child process on the assembly and fails the test on any nonzero
    ''' exit code.
    ''' </summary>
    Private Shared Sub Host(args As String)
        Assert.Equal(0, TestRegistry.Run("installutil.exe", args & " CustumSetupSTD.dll").Item1)
    End Sub

    <Fact>
    Public Sub InstallInJapaneseWritesTheMenusAndTheRecord()
        Host("/dir=/opt/OfficePw/ /langID=1041")

        ' Both the program path and %1 are quoted in the value that the installer writes.
        Assert.Equal("""/opt/OfficePw/OfficePWCom.exe"" ""%1""", ValueOf(WORD_JP & "\command"))
        Assert.NotNull(ValueOf(ZIP_JP & "\command"))
        Assert.Equal("オフィス文書のパスワードを設定/解除(V5)...", ValueOf("Directory\shell\OfficePwV5"))
        Assert.Equal("""/opt/OfficePw/OfficePWCom.exe"" ""%1""", ValueOf("Directory\shell\OfficePwV5\command"))
        ' The record lists the keys just added, so a later install or uninstall knows what to
        ' remove.
        Assert.True(File.Exists(RecordFile))
    End Sub

    <Fact>
    Public Sub ASecondInstallInEnglishReplacesTheFirst()
        Host("/dir=/opt/OfficePw/ /langID=1041")
        ' The quotes keep the backslashes as they are when Mono splits the child's arguments.
        Host("'/dir=C:\OfficePw\\'")

        ' The Japanese keys are gone, so the second install removed what the first one recorded
        ' before writing the English menus.
        Assert.Null(ValueOf(WORD_JP))
        Assert.Null(ValueOf(ZIP_JP))
        Assert.Equal("""C:\OfficePw\OfficePWCom.exe"" ""%1""", ValueOf(WORD_EN & "\command"))
        Assert.NotNull(ValueOf(EXCEL_EN & "\command"))
        Assert.Equal("Password of OFFICE document Set/Cancel(V5)...", ValueOf("Directory\shell\OfficePwV5"))
    End Sub

    <Fact>
    Public Sub UninstallRemovesWhatTheRecordListsAndNothingWithoutIt()
        Host("/dir=/opt/OfficePw/")
        Host("/u")

        Assert.Null(ValueOf(WORD_EN))
        Assert.Null(ValueOf(EXCEL_EN))
        Assert.Null(ValueOf("Directory\shell\OfficePwV5"))
        Assert.False(File.Exists(RecordFile))

        ' This /u finds no record file, so it must leave unrelated keys such as the Open verb
        ' alone.
        Host("/u")
        Assert.Equal("open", ValueOf("Word.Document.12\shell\Open\command"))
    End Sub

    <Fact>
    Public Sub InstallCreatesTheShellKeyThatCompressedFolderLacks()
        Microsoft.Win32.Registry.ClassesRoot.DeleteSubKeyTree("CompressedFolder\shell")
        Host("/dir=/opt/OfficePw/ /langID=1041")
        Assert.Equal("""/opt/OfficePw/OfficePWCom.exe"" ""%1""", ValueOf(ZIP_JP & "\command"))
    End Sub

    <Fact>
    Public Sub InstallAndUninstallReturnToTheInstaller()
        ' Without the host, Context has to be set before Install, since the folder is read from
        ' its parameters; Uninstall gets no saved state.
        Dim action As New CustumSetup_STD.CustumAction With {.Context = New Configuration.Install.InstallContext()}
        action.Context.Parameters("dir") = "/opt/OfficePw/"
        action.Install(New Hashtable())
        Assert.NotNull(ValueOf(WORD_EN & "\command"))
        action.Uninstall(Nothing)
        Assert.Null(ValueOf(WORD_EN))
    End Sub
End Class
