Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports OfficePw
Imports Xunit

''' <summary>
''' Each test works on FM_Main's default instance, the window that the program shows, under the X
''' display and the temporary HOME that the README's test command gives.
''' </summary>
Public Class FM_MainTests
    Implements IDisposable

    ''' <summary>
    ''' Dispose clears My.Forms' default instance, so each test, and the second window in the
    ''' compatibility test, gets a freshly built FM_Main.
    ''' </summary>
    Private ReadOnly form As FM_Main
    ''' <summary>
    ''' A random folder per test for dropped files and scripts; Dispose deletes it with all its
    ''' contents.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(dir)
        form = OfficePw.My.Forms.FM_Main
        form.Show()
        ' DoEvents runs the messages that Show queued, so the window is laid out before any click.
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        OfficePw.My.Forms.FM_Main = Nothing
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>Runs click; when it opens a dialog, hands the dialog to onDialog and closes it.
    ''' Returns the dialog, or Nothing when none opened.</summary>
    Private Shared Function WithDialog(click As Action, Optional onDialog As Action(Of Form) = Nothing) As Form
        ' Ticks fire only while a message loop runs; a modal ShowDialog runs one inside click, so
        ' the handler finds the dialog, while a click that opens none returns before any tick and
        ' leaves dialog Nothing.
        Dim dialog As Form = Nothing
        Using timer As New System.Windows.Forms.Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
                                       If dialog IsNot Nothing Then
                                           ' Stopping first keeps a later tick from handling the
                                           ' same dialog again while onDialog is still running.
                                           timer.Stop()
                                           onDialog?.Invoke(dialog)
                                           ' onDialog may already have closed the dialog through
                                           ' one of its own buttons.
                                           If dialog.Visible Then dialog.Close()
                                       End If
                                   End Sub
            timer.Start()
            click()
        End Using
        Return dialog
    End Function

    ''' <summary>Writes an executable script that adds line to file & ".log" when it starts.</summary>
    Private Sub Recorder(file As String, line As String)
        ' Process.Start on the file runs this script through its shebang line; with line set to
        ' "$1" the script logs its first argument, the address it was asked to open.
        IO.File.WriteAllText(file, "#!/bin/sh" & vbLf & "echo " & line & " >> """ & file & ".log""" & vbLf)
        ' Waiting for chmod makes sure the script is executable before any click starts it.
        Process.Start("chmod", "+x """ & file & """").WaitForExit()
    End Sub

    ''' <summary>The lines that the started programs wrote to file, sorted, once there are count.</summary>
    Private Shared Function WaitForLog(file As String, count As Integer) As String()
        Dim lines As String() = {}
        ' Polls up to 50 times, 100 ms apart, about five seconds; if fewer than count lines
        ' arrive, the short list is returned so the assertion shows the shortfall.
        For i = 1 To 50
            If IO.File.Exists(file) Then lines = IO.File.ReadAllLines(file)
            If lines.Length >= count Then Exit For
            Thread.Sleep(100)
        Next
        ' Sorting makes the result independent of the order in which the asynchronously started
        ' programs append.
        Return lines.OrderBy(Function(l) l).ToArray()
    End Function

    Private Sub Drop(ParamArray names() As String)
        Dim data As New DataObject(DataFormats.FileDrop, names.Select(Function(n) Path.Combine(dir, n)).ToArray())
        ' OnDragDrop is protected, so reflection calls it on ListView1 with a FileDrop of full
        ' paths, raising DragDrop as a real drop would.
        GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.ListView1, {New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)})
    End Sub

    Private Sub Zip(name As String, part As String, text As String)
        Using archive = ZipFile.Open(Path.Combine(dir, name), ZipArchiveMode.Create)
            Using writer As New StreamWriter(archive.CreateEntry(part, CompressionLevel.NoCompression).Open())
                writer.Write(text)
            End Using
        End Using
    End Sub

    ''' <summary>Lists a.docx (red car, a My Number split by hyphens), b.pdf (blue, a My Number
    ''' split by spaces), c.zip and d.xlsx (green, twelve digits with a wrong check digit).</summary>
    Private Sub DropFiles()
        ' "red " and "car" sit in separate runs, yet the search below ticks a.docx, so the runs'
        ' texts are read as one string.
        Zip("a.docx", "word/document.xml", "<w:document><w:p><w:r><w:t>the red </w:t></w:r><w:r><w:t>car</w:t></w:r><w:r><w:t>ID 1234-5678-9018</w:t></w:r></w:p></w:document>")
        IO.File.WriteAllText(Path.Combine(dir, "b.pdf"), "%PDF-1.4 blue sky 9876 5432 1093")
        Zip("c.zip", "note.txt", "nothing")
        Zip("d.xlsx", "xl/sharedStrings.xml", "<sst><si><t>green 123456789019</t></si></sst>")
        IO.File.WriteAllText(Path.Combine(dir, "e.txt"), "red car")
        ' e.txt is dropped too but not listed: the list holds four items afterwards.
        Drop("a.docx", "b.pdf", "c.zip", "d.xlsx", "e.txt")
    End Sub

    Private Function Item(name As String) As ListViewItem
        ' Items are looked up by key, and the form keys each item by its full path.
        Return form.ListView1.Items(Path.Combine(dir, name))
    End Function

    <Fact>
    Public Sub ToolsItemsStartTheContextMenuProgramsFromTheWorkingDirectory()
        Dim before = Environment.CurrentDirectory
        ' The form looks for the two programs in the working directory, a process-wide setting
        ' that Finally restores for other tests.
        Environment.CurrentDirectory = dir
        Try
            Recorder(Path.Combine(dir, "AddContextMenu.exe"), "add")
            Recorder(Path.Combine(dir, "DeleteContextMenu.exe"), "delete")
            form.コンテキストメニュー追加AToolStripMenuItem.PerformClick()
            form.コンテキストメニュー解除DToolStripMenuItem.PerformClick()
            Assert.Equal({"add"}, WaitForLog(Path.Combine(dir, "AddContextMenu.exe.log"), 1))
            Assert.Equal({"delete"}, WaitForLog(Path.Combine(dir, "DeleteContextMenu.exe.log"), 1))
        Finally
            Environment.CurrentDirectory = before
        End Try
    End Sub

    <Fact>
    Public Sub ToolsItemsTellAMissingProgramFromOneThatDoesNotStart()
        Dim before = Environment.CurrentDirectory
        Environment.CurrentDirectory = dir
        ' Mono's message box keeps its text in the field msgbox_text.
        Dim messages As New List(Of String)
        Dim clickBoth = Sub()
                            For Each menuItem In {form.コンテキストメニュー追加AToolStripMenuItem, form.コンテキストメニュー解除DToolStripMenuItem}
                                ' The message box's text is read through reflection and collected
                                ' in click order.
                                WithDialog(AddressOf menuItem.PerformClick, Sub(box) messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))))
                            Next
                        End Sub
        Try
            ' With neither file present, this round shows the two not-found messages.
            clickBoth()
            ' There, but they do not start, as when the user refuses elevation.
            IO.File.WriteAllText(Path.Combine(dir, "AddContextMenu.exe"), "")
            IO.File.WriteAllText(Path.Combine(dir, "DeleteContextMenu.exe"), "")
            clickBoth()
        Finally
            Environment.CurrentDirectory = before
        End Try
        Assert.Equal({OfficePw.My.Resources.Resource_en.NotFoundAddContextMenu, OfficePw.My.Resources.Resource_en.NotFoundDeleteContextMenu,
                      OfficePw.My.Resources.Resource_en.NoUacAddContextMenu, OfficePw.My.Resources.Resource_en.NoUacDeleteContextMenu}, messages)
    End Sub

    <Fact>
    Public Sub HelpItemsOpenTheManualOfTheCultureAndTheSite()
        Dim browser = Path.Combine(dir, "browser")
        Recorder(browser, """$1""")
        ' The recording script becomes the browser through BROWSER, so each opened address lands
        ' in browser.log.
        Environment.SetEnvironmentVariable("BROWSER", browser)
        Dim culture = Thread.CurrentThread.CurrentCulture
        Try
            form.目次CAdobeReader必要ToolStripMenuItem.PerformClick()
            ' The manual follows the current culture: the first click gives the English manual,
            ' this one under ja-JP the Japanese one.
            Thread.CurrentThread.CurrentCulture = New CultureInfo("ja-JP")
            form.目次CAdobeReader必要ToolStripMenuItem.PerformClick()
        Finally
            Thread.CurrentThread.CurrentCulture = culture
        End Try
        form.バージョン情報AToolStripMenuItem.PerformClick()

        ' WaitForLog sorts the lines, so the site comes first here although its item is clicked
        ' last.
        Assert.Equal({"http://www.product-site.example/",
                      "https://www.product-site.example/download/OfficePWV5_Manual_en.pdf",
                      "https://www.product-site.example/download/OfficePWV5_Manual_jp.pdf"}, WaitForLog(browser & ".log", 3))
    End Sub

    <Fact>
    Public Sub SwShowsThatTheCheckIsNotYetDone()
        Assert.IsType(Of FM_SwMi)(WithDialog(AddressOf form.ToolStripMenuItemSW.PerformClick))
    End Sub

    <Fact>
    Public Sub CompatibilitySavesTheInvertedFlagAndANewWindowReadsItBack()
        ' With no settings file yet, Load gives the default False flag, and the item shows its
        ' inverse, checked.
        Assert.True(form.compatibilityChk.Checked)
        form.compatibilityChk.PerformClick()
        Assert.False(form.compatibilityChk.Checked)
        Assert.True(form.iniData.compatibilityChk)

        ' The click saved True, so the rebuilt window reads it back and shows the item unchecked.
        OfficePw.My.Forms.FM_Main = Nothing
        Dim again = OfficePw.My.Forms.FM_Main
        again.Show()
        Assert.False(again.compatibilityChk.Checked)
        again.compatibilityChk.PerformClick()
        Assert.True(again.compatibilityChk.Checked)
    End Sub

    <Fact>
    Public Sub SearchSettingsSplitTheSearchTextAndJoinTheBoxes()
        form.TBSearchWord.Text = "(red car)|blue"
        Dim boxes As String() = Nothing
        WithDialog(AddressOf form.btnWordSearchSetting.PerformClick,
                   Sub(dialog)
                       Dim setting = CType(dialog, FM_SearchSetting)
                       boxes = {setting.TBSearchWord.Text, setting.TBSearchWord2.Text, setting.TBSearchWord3.Text}
                       setting.TBSearchWord.Text = "green"
                       setting.TBSearchWord2.Text = ""
                       setting.TBSearchWord3.Text = " big  red car "
                       setting.SettingBtn.PerformClick()
                   End Sub)
        ' Splitting "(red car)|blue" gives one box per alternative, drops the parentheses and
        ' leaves the third box empty.
        Assert.Equal({"red car", "blue", ""}, boxes)
        ' Joining skips the empty box and trims " big  red car " before wrapping it in
        ' parentheses, while "green" stays bare; the inner double space survives.
        Assert.Equal("green|(big  red car)", form.TBSearchWord.Text)

        ' The window works again after 設定 and after キャンセル, and the dialog splits the new text.
        WithDialog(AddressOf form.btnWordSearchSetting.PerformClick,
                   Sub(dialog)
                       Dim setting = CType(dialog, FM_SearchSetting)
                       boxes = {setting.TBSearchWord.Text, setting.TBSearchWord2.Text, setting.TBSearchWord3.Text}
                       setting.CancelBtn.PerformClick()
                   End Sub)
        ' Splitting the joined text again gives "big red car": the double space closes up on the
        ' way back into the box.
        Assert.Equal({"green", "big red car", ""}, boxes)
        Assert.NotNull(WithDialog(AddressOf form.btnWordSearchSetting.PerformClick))
    End Sub

    <Fact>
    Public Sub StringSearchTicksTheFilesWhoseTextMatches()
        DropFiles()
        Assert.Equal(4, form.ListView1.Items.Count)
        Assert.Equal("word", Item("a.docx").ImageKey)
        Assert.Equal(dir, Item("a.docx").SubItems(1).Text)

        form.TBSearchWord.Text = "(red car)|blue"
        form.btnWordSearch.PerformClick()
        ' Both alternatives match: a.docx through the text across its runs, b.pdf through "blue";
        ' d.xlsx, holding only "green", stays unticked.
        Assert.Equal({"a.docx", "b.pdf"}, form.ListView1.CheckedItems.Cast(Of ListViewItem).Select(Function(i) i.Text))
        ' A matched file shows the search icon by index, while an unmatched one such as c.zip
        ' keeps its type key.
        Assert.Equal(FM_Main.ICON_WORDSEARCH, Item("b.pdf").ImageIndex)
        Assert.Equal("zip", Item("c.zip").ImageKey)
        Assert.Contains("4 件中 2 件", form.ToolStripStatusLabel1.Text)

        form.TBSearchWord.Text = " "
        ' A search text of only a space is refused with a dialog and leaves the earlier ticks as
        ' they were.
        Assert.NotNull(WithDialog(AddressOf form.文字列検索TToolStripMenuItem.PerformClick))
        Assert.Equal(2, form.ListView1.CheckedItems.Count)
    End Sub

    <Fact>
    Public Sub MyNumberCheckTicksTheFilesWithAValidMyNumber()
        DropFiles()
        form.マイナンバーチェックMToolStripMenuItem.PerformClick()
        ' Both ways of grouping the digits pass the check, while d.xlsx's twelve digits fail it.
        Assert.Equal({"a.docx", "b.pdf"}, form.ListView1.CheckedItems.Cast(Of ListViewItem).Select(Function(i) i.Text))
        Assert.Equal("mynumber", form.IconImageList.Images.Keys(Item("b.pdf").ImageIndex))
    End Sub

    <Fact>
    Public Sub SelectionClearRemovesTheTickedFiles()
        DropFiles()
        Item("a.docx").Checked = True
        Item("c.zip").Checked = True
        ' Clearing the selection removes the ticked items from the list, not just their ticks.
        form.MItem_SelClear.PerformClick()
        Assert.Equal({"b.pdf", "d.xlsx"}, form.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
    End Sub

    ''' <summary>Lists and ticks a.docx, c.zip, d.xlsx, f.pptx and p.pdf; lists g.docx unticked.</summary>
    Private Sub TickPasswordFiles()
        For Each name In {"a.docx", "d.xlsx", "f.pptx", "g.docx"}
            ' Each Office file is a ZIP holding only its own name as text, which the search at the
            ' end of the register test looks for.
            Zip(name, "content.xml", "<t>" & name & "</t>")
        Next
        Zip("c.zip", "note.txt", "note")
        Using pdf As New PdfSharp.Pdf.PdfDocument()
            pdf.AddPage()
            pdf.Save(Path.Combine(dir, "p.pdf"))
        End Using
        Drop("a.docx", "c.zip", "d.xlsx", "f.pptx", "p.pdf", "g.docx")
        For Each item As ListViewItem In form.ListView1.Items
            ' Every item but g.docx is ticked, so the password buttons act on five files.
            item.Checked = item.Text <> "g.docx"
        Next
    End Sub

    ''' <summary>Whether the file opens with the password: Office files through the stand-ins,
    ''' the PDF and the ZIP through their packages.</summary>
    Private Function OpensWith(name As String, password As String) As Boolean
        Dim file = Path.Combine(dir, name)
        Try
            ' Any exception while opening counts as a failed open, so a wrong password and an
            ' unreadable file both give False.
            Select Case Path.GetExtension(name)
                Case ".docx"
                    CreateObject("Word.Application").Documents.Open(FileName:=file, PasswordDocument:=password)
                Case ".xlsx"
                    CreateObject("Excel.Application").Workbooks.Open(Filename:=file, Password:=password)
                Case ".pptx"
                    CreateObject("PowerPoint.Application").Presentations.Open(FileName:=file & "::" & password)
                Case ".pdf"
                    PdfSharp.Pdf.IO.PdfReader.Open(file, password, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import).Dispose()
                Case ".zip"
                    Using zip As New ICSharpCode.SharpZipLib.Zip.ZipFile(file) With {.Password = password}
                        ' Reading a byte of the first entry makes the archive decrypt it under
                        ' Password.
                        zip.GetInputStream(0).ReadByte()
                    End Using
            End Select
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    <Fact>
    Public Sub RegisterAndUpdateSetThePasswordOfTheTickedFiles()
        TickPasswordFiles()
        ' Its bytes before registering, to show afterwards that an unticked file is not rewritten.
        Dim unticked = IO.File.ReadAllBytes(Path.Combine(dir, "g.docx"))

        form.TBPassWord.Text = "secret"
        form.BtnRegPassword.PerformClick()
        For Each name In {"a.docx", "c.zip", "d.xlsx", "f.pptx", "p.pdf"}
            Assert.Equal("passok", Item(name).ImageKey)
            Assert.True(OpensWith(name, "secret"), name)
            Assert.False(OpensWith(name, ""), name)
        Next
        Assert.Equal(unticked, IO.File.ReadAllBytes(Path.Combine(dir, "g.docx")))

        form.TBPassWord2.Text = "new"
        ' Update takes the current password from TBPassWord, still "secret", and the new one from
        ' TBPassWord2.
        form.btnUpdate.PerformClick()
        For Each name In {"a.docx", "c.zip", "d.xlsx", "f.pptx", "p.pdf"}
            Assert.Equal("passok", Item(name).ImageKey)
            Assert.True(OpensWith(name, "new"), name)
            Assert.False(OpensWith(name, "secret"), name)
        Next

        ' A search passes by the text of an Office file with a password, which cannot be read.
        form.TBSearchWord.Text = "docx"
        form.btnWordSearch.PerformClick()
        ' The earlier ticks are dropped: only g.docx, still readable and holding "g.docx", is
        ' ticked, since the protected files' text cannot be read.
        Assert.Equal({"g.docx"}, form.ListView1.CheckedItems.Cast(Of ListViewItem).Select(Function(i) i.Text))
    End Sub

    <Fact>
    Public Sub AWrongOrEmptyPasswordChangesNothing()
        TickPasswordFiles()
        form.TBPassWord.Text = "secret"
        form.BtnRegPassword.PerformClick()

        ' Registering again meets files that have a password already; updating, a wrong old one.
        form.BtnRegPassword.PerformClick()
        Assert.Equal("passta", Item("c.zip").ImageKey)
        form.TBPassWord.Text = "wrong"
        form.TBPassWord2.Text = "new"
        form.btnUpdate.PerformClick()
        For Each name In {"a.docx", "c.zip", "d.xlsx", "f.pptx", "p.pdf"}
            ' Both refused cases end in "passta", and each file still opens with "secret", so
            ' neither rewrote it.
            Assert.Equal("passta", Item(name).ImageKey)
            Assert.True(OpensWith(name, "secret"), name)
        Next

        form.TBPassWord2.Text = ""
        ' An empty new password is refused with a dialog, as is an empty password at registering
        ' below, and no file changes.
        Assert.NotNull(WithDialog(AddressOf form.btnUpdate.PerformClick))
        form.TBPassWord.Text = ""
        Assert.NotNull(WithDialog(AddressOf form.BtnRegPassword.PerformClick))
        For Each name In {"a.docx", "c.zip", "d.xlsx", "f.pptx", "p.pdf"}
            Assert.Equal("passta", Item(name).ImageKey)
            Assert.True(OpensWith(name, "secret"), name)
        Next
        Assert.True(OpensWith("g.docx", ""))
    End Sub
End Class
