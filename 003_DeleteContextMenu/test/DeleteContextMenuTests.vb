Imports System.IO
Imports DeleteContextMenu
Imports Xunit

Public Class DeleteContextMenuTests
    ''' <summary>
    ''' Seeds the command keys that the record below names, each with its default value set.
    ''' </summary>
    Public Sub New()
        TestRegistry.Reset()
        For Each key In {"Word.Document.12\shell\Word menu\command", "CompressedFolder\shell\Zip menu\command", "Directory\shell\OfficePwV5\command"}
            TestRegistry.SetValue(Microsoft.Win32.Registry.ClassesRoot, key, "", "OfficePWCom.exe ""%1""")
        Next
    End Sub

    <Fact>
    Public Sub DeleteMenuRemovesTheRecordedKeysAndTheRecord()
        ' The record that AddContextMenu writes; the .pdf key is already gone.
        Dim record As New Hashtable From {
            {".docx", "HKEY_CLASSES_ROOT\word.document.12\shell\Word menu"},
            {".pdf", "HKEY_CLASSES_ROOT\acroexch.document\shell\Pdf menu"},
            {".zip", "HKEY_CLASSES_ROOT\compressedfolder\shell\Zip menu"},
            {"directory", "HKEY_CLASSES_ROOT\directory\shell\officepwv5"}}
        Directory.CreateDirectory(Path.GetDirectoryName(RecordFile))
        ' The record is written with MdMain's own serializer, in the format DeleteMenu reads back.
        MdMain.XmlSerialize(RecordFile, record)

        ' Returns 0 even though the recorded .pdf key is missing; the absent key is passed over
        ' and the others still go.
        Assert.Equal(0, MdMain.DeleteMenu())

        Assert.Null(ValueOf("Word.Document.12\shell\Word menu"))
        Assert.Null(ValueOf("CompressedFolder\shell\Zip menu"))
        Assert.Null(ValueOf("Directory\shell\OfficePwV5"))
        ' Only the recorded menu keys go; sibling verbs under the same shell key stay.
        Assert.Equal("open", ValueOf("Word.Document.12\shell\Open\command"))
        Assert.False(File.Exists(RecordFile))
    End Sub

    <Fact>
    Public Sub DeleteMenuWithoutARecordRemovesNothing()
        ' With no record file, DeleteMenu still reports success and leaves every seeded key in
        ' place.
        Assert.Equal(0, MdMain.DeleteMenu())
        Assert.NotNull(ValueOf("Word.Document.12\shell\Word menu\command"))
        Assert.NotNull(ValueOf("Directory\shell\OfficePwV5\command"))
    End Sub

    <Fact>
    Public Sub MainRefusesAUserWithoutAdministratorRights()
        Dim result = TestRegistry.Run("DeleteContextMenu.exe", "", asUser:=True)
        Assert.Equal(1, result.Item1)
        Assert.Contains(Global.DeleteContextMenu.My.Resources.Resource.IsUserAnAdmin, result.Item2)
    End Sub
End Class
