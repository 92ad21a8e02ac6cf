Imports System.IO
Imports System.Reflection
Imports AddContextMenu
Imports Microsoft.Win32
Imports Xunit

Public Class AddContextMenuTests
    ''' <summary>
    ''' The command each menu gets; the shell puts the clicked file's path in place of %1.
    ''' </summary>
    Const COM As String = "/opt/OfficePw/OfficePWCom.exe ""%1"""

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with a reset registry and an
    ''' empty record; MdMain's record is static and would otherwise keep keys from earlier tests.
    ''' </summary>
    Public Sub New()
        TestRegistry.Reset()
        Recorded().Clear()
    End Sub

    ''' <summary>The keys that AddMenu has recorded in this process (Main saves them).</summary>
    Private Shared Function Recorded() As Hashtable
        ' GetValue returns MdMain's own Hashtable, so Clear and XmlSerialize act on the table that
        ' AddMenu fills.
        Return CType(GetType(MdMain).GetField("instMenuPath", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Hashtable)
    End Function

    <Fact>
    Public Sub AddMenuWritesTheCommandUnderTheClassOfEachType()
        ' 0 means the menu was written; it lands under Word.Document.12, the class the test
        ' registry gives .docx.
        Assert.Equal(0, MdMain.AddMenu(".docx", "word.document", "Word menu", COM))
        Assert.Equal(0, MdMain.AddMenu(".xlsx", "excel.sheet", "Excel menu", COM))
        ' ZIP ignores the user's choice.
        TestRegistry.SetValue(Registry.CurrentUser, UserChoice.Replace(".xlsx", ".zip"), "ProgId", "Excel.Sheet.User")
        ' The .xlsx user-choice path is reused for .zip, yet the command still goes under
        ' CompressedFolder.
        Assert.Equal(0, MdMain.AddMenu(".zip", "zip.file", "Zip menu", COM))
        Assert.Equal(0, MdMain.AddMenu(".pdf", "acrobat.document", "Pdf menu", COM))

        Assert.Equal(COM, ValueOf("Word.Document.12\shell\Word menu\command"))
        ' The user's choice wins over the class that HKCR\.xlsx names.
        Assert.Equal(COM, ValueOf("Excel.Sheet.User\shell\Excel menu\command"))
        Assert.Null(ValueOf("Excel.Sheet.12\shell\Excel menu\command"))
        Assert.Equal(COM, ValueOf("CompressedFolder\shell\Zip menu\command"))
        Assert.Equal(COM, ValueOf("AcroExch.Document\shell\Pdf menu\command"))
        ' The record maps the extension to the full path of the menu key, hive included, not of
        ' its command subkey; case is ignored in the comparison.
        Assert.Equal("hkey_classes_root\excel.sheet.user\shell\excel menu", CStr(Recorded()(".xlsx")).ToLower())
    End Sub

    <Fact>
    Public Sub AddMenuOfATypeWithoutAKeyOrAShellKeyWritesNothing()
        ' No class is registered for .pptx, and once its shell key is deleted .docx fails
        ' likewise; neither failure creates keys or adds to the record.
        Assert.Equal(1, MdMain.AddMenu(".pptx", "powerpoint.show", "Ppt menu", COM))
        Registry.ClassesRoot.DeleteSubKeyTree("Word.Document.12\shell")
        Assert.Equal(1, MdMain.AddMenu(".docx", "word.document", "Word menu", COM))
        Assert.Null(ValueOf("Word.Document.12\shell"))
        Assert.Empty(Recorded())
    End Sub

    <Fact>
    Public Sub AddMenuOfZipCreatesTheShellKeyThatCompressedFolderLacks()
        Registry.ClassesRoot.DeleteSubKeyTree("CompressedFolder\shell")
        Assert.Equal(0, MdMain.AddMenu(".zip", "zip.file", "Zip menu", COM))
        Assert.Equal(COM, ValueOf("CompressedFolder\shell\Zip menu\command"))
    End Sub

    <Fact>
    Public Sub AddMenuForFoldersWritesTheFixedKeyWithTheTextAsItsValue()
        ' For folders the key name is fixed and the menu text becomes that key's default value.
        MdMain.AddMenu("Directory", "Folder menu", COM)
        Assert.Equal("Folder menu", ValueOf("Directory\shell\OfficePwV5"))
        Assert.Equal(COM, ValueOf("Directory\shell\OfficePwV5\command"))
    End Sub

    <Fact>
    Public Sub TheRecordLetsDeleteMenuRemoveExactlyTheAddedKeys()
        MdMain.AddMenu(".doc", "word.document", "Word menu", COM)
        MdMain.AddMenu(".zip", "zip.file", "Zip menu", COM)
        MdMain.AddMenu("Directory", "Folder menu", COM)
        Directory.CreateDirectory(Path.GetDirectoryName(RecordFile))
        ' Writes the record file as Main does; DeleteMenu takes the keys to remove from it.
        MdMain.XmlSerialize(RecordFile, Recorded())

        MdMain.DeleteMenu()

        Assert.Null(ValueOf("Word.Document.8\shell\Word menu"))
        Assert.Null(ValueOf("CompressedFolder\shell\Zip menu"))
        Assert.Null(ValueOf("Directory\shell\OfficePwV5"))
        Assert.Equal("open", ValueOf("Word.Document.8\shell\Open\command"))
        Assert.False(File.Exists(RecordFile))
    End Sub

    <Fact>
    Public Sub MainRefusesAUserWithoutAdministratorRights()
        ' Runs the program as a user without administrator rights; the tuple holds the exit code
        ' and the output.
        Dim result = TestRegistry.Run("AddContextMenu.exe", "", asUser:=True)
        Assert.Equal(1, result.Item1)
        Assert.Contains(Global.AddContextMenu.My.Resources.Resource.IsUserAnAdmin, result.Item2)
    End Sub
End Class
