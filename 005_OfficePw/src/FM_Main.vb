' Collects Office, PDF and zip files dropped onto a list, searches their text for a string or a My
' Number, and sets or changes their open passwords. Each dropped file is keyed by its full path in
' ListView1, and TypeImage maps its extension to an image key that decides both whether the file
' is accepted and how SetPassword handles it. The searches run FileText over every listed item,
' and MarkFiles ticks the matches; the password buttons act only on ticked items through
' SetPasswords, which marks each with a result image. Menu handlers start helper programs and open
' dialogs and web pages. FM_Main_Load reads the settings from an XML ini file, and they are saved
' when the compatibility item is toggled.
Imports System.IO
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Globalization

Partial Public Class FM_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Filled by FM_Main_Load; compatibilityChk_Click changes it and writes all of it back to the
    ''' same path.
    ''' </summary>
    Public iniData As XmlIniFileData
    Public Const INIFILE As String = "OfficePwIni.Xml"
    ''' <summary>
    ''' Created once in FM_Main_Load and reused, so the search settings dialog keeps its state
    ''' between showings; it is Nothing before Load has run.
    ''' </summary>
    Private g_setting As FM_SearchSetting
    ''' <summary>
    ''' Shared, so a single value serves every FM_Main instance; ToolStripMenuItemSW_Click reads it
    ''' to choose which checklist dialog to show.
    ''' </summary>
    Public Shared sw_ok As Boolean

    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents BtnProcessCancel As System.Windows.Forms.Button
    Friend WithEvents compatibilityChk As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Shown with a wait cursor by CreateMyPanel and hidden by LeaveMyPanel.
    ''' </summary>
    Friend WithEvents NoPermitPanel As TRPanel.ClearPanel

    Private Sub コンテキストメニュー追加AToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles コンテキストメニュー追加AToolStripMenuItem.Click
        Dim NotFound_txt As String = ""
        Dim NotAdmin_txt As String = ""
        Dim Title_txt As String = ""
        ' Only the exact culture name "ja-JP" gets the Japanese messages; any other culture gets
        ' Resource_en.
        If System.Globalization.CultureInfo.CurrentCulture.ToString() = "ja-JP" Then
            NotAdmin_txt = My.Resources.NoUacAddContextMenu
            NotFound_txt = My.Resources.NotFoundAddContextMenu
            Title_txt = My.Resources.TitleAdd
        Else
            NotAdmin_txt = My.Resources.Resource_en.NoUacAddContextMenu
            NotFound_txt = My.Resources.Resource_en.NotFoundAddContextMenu
            Title_txt = My.Resources.Resource_en.TitleAdd
        End If

        Dim startInfo As ProcessStartInfo = New ProcessStartInfo()
        ' The helper is looked for in the current directory, which need not be the program's own
        ' folder.
        startInfo.FileName = Environment.CurrentDirectory & "\AddContextMenu.exe"
        startInfo.CreateNoWindow = True
        startInfo.WindowStyle = ProcessWindowStyle.Hidden

        Try
            ' The Using block disposes the Process object at once; the handler does not wait for
            ' the helper to finish.
            Using contextProcess As Process = Process.Start(startInfo)
            End Using
        Catch ex As Win32Exception
            ' Process.Start raises Win32Exception both for a missing program and for a refused
            ' start, so the file check tells the two apart; any file that exists is reported as
            ' lacking administrator rights.
            If Not File.Exists(startInfo.FileName) Then
                MessageBox.Show(NotFound_txt, Title_txt, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(NotAdmin_txt, Title_txt, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
    End Sub

    Private Sub コンテキストメニュー解除DToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles コンテキストメニュー解除DToolStripMenuItem.Click

        Dim NotFound_txt As String = ""
        Dim NotAdmin_txt As String = ""
        Dim Title_txt As String = ""
        If System.Globalization.CultureInfo.CurrentCulture.ToString() = "ja-JP" Then
            NotAdmin_txt = My.Resources.NoUacDeleteContextMenu
            NotFound_txt = My.Resources.NotFoundDeleteContextMenu
            Title_txt = My.Resources.TitleDel
        Else
            NotAdmin_txt = My.Resources.Resource_en.NoUacDeleteContextMenu
            NotFound_txt = My.Resources.Resource_en.NotFoundDeleteContextMenu
            Title_txt = My.Resources.Resource_en.TitleDel
        End If

        Dim startInfo As ProcessStartInfo = New ProcessStartInfo()
        ' Same flow as the add handler above, with the deleting helper and its own messages.
        startInfo.FileName = Environment.CurrentDirectory & "\DeleteContextMenu.exe"
        startInfo.CreateNoWindow = True
        startInfo.WindowStyle = ProcessWindowStyle.Hidden

        Try
            Using contextProcess As Process = Process.Start(startInfo)
            End Using
        Catch ex As Win32Exception
            If Not File.Exists(startInfo.FileName) Then
                MessageBox.Show(NotFound_txt, Title_txt, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(NotAdmin_txt, Title_txt, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
    End Sub

    Private Sub ToolStripMenuItemSW_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemSW.Click
        Dim swChecklistOk = New FM_SwOk()
        Dim swChecklistMi = New FM_SwMi()
        ' Both dialogs are constructed, but only the one matching the shared flag is shown,
        ' modally and centred.
        If sw_ok = True Then
            swChecklistOk.StartPosition = FormStartPosition.CenterScreen
            swChecklistOk.ShowDialog()
        Else
            swChecklistMi.StartPosition = FormStartPosition.CenterScreen
            swChecklistMi.ShowDialog()
        End If

    End Sub

    Private Sub 目次CAdobeReader必要ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 目次CAdobeReader必要ToolStripMenuItem.Click
        Dim Lang As Boolean
        Lang = check_Lang()
        Dim OnlineHelp1 As String
        Dim Err As String
        If Lang = True Then
            OnlineHelp1 = My.Resources.OnlineHelp1
            Err = My.Resources.Err
        Else
            OnlineHelp1 = My.Resources.Resource_en.OnlineHelp1
            Err = My.Resources.Resource_en.Err
        End If
        ' The manual's language follows the culture, with the same "ja-JP" test as check_Lang.
        If System.Globalization.CultureInfo.CurrentCulture.ToString() = "ja-JP" Then

            OpenUrl("https://www.product-site.example/download/OfficePWV5_Manual_jp.pdf")
        Else
            OpenUrl("https://www.product-site.example/download/OfficePWV5_Manual_en.pdf")
        End If
    End Sub

    Private Sub バージョン情報AToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles バージョン情報AToolStripMenuItem.Click
        ' Opens the product's web page in the default browser.
        OpenUrl("http://www.product-site.example/")
    End Sub

    ' Opens the page in the default browser. Mono 6.8 cannot open a URL through Process.Start
    ' (mono/mono#19836); xdg-open does it there.
    Private Sub OpenUrl(url As String)
        Try
            Process.Start(url)
        Catch ex As Win32Exception When Environment.OSVersion.Platform = PlatformID.Unix
            ' Reached only on Unix; on any other platform the When filter lets the Win32Exception
            ' pass up to the caller.
            Process.Start("xdg-open", url)
        End Try
    End Sub

    Private Sub マイナンバーチェックMToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles マイナンバーチェックMToolStripMenuItem.Click
        ' The menu item shares the button's handler, so both run the same My Number search.
        btnMyNumber_Click(sender, e)
    End Sub

    ' 互換性
    Private Sub compatibilityChk_Click(sender As System.Object, e As System.EventArgs) Handles compatibilityChk.Click
        'ユーザー用格納フォルダ
        Dim INIPATH As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\DorteDor\OfficePwV5\"

        ' Privateメニュー内チェック
        If (compatibilityChk.Checked) Then
            ' The check mark is toggled here by hand, and the stored flag is set to the opposite
            ' of the new mark.
            compatibilityChk.Checked = False
            iniData.compatibilityChk = True
        Else
            compatibilityChk.Checked = True
            iniData.compatibilityChk = False
        End If

        'メニューチェックをIniに保存
        XmlIniFile.Save(INIPATH & INIFILE, iniData)

    End Sub

    Private Sub btnWordSearchSetting_Click(sender As System.Object, e As System.EventArgs) Handles btnWordSearchSetting.Click
        If ListView1.SelectedItems.Count <> 0 Then
            ' Takes the focus off the selected item before the modal settings dialog opens.
            ListView1.SelectedItems(0).Focused = False
        End If
        g_setting.StartPosition = FormStartPosition.CenterScreen
        g_setting.ShowDialog()
    End Sub

    Private Sub 文字列検索TToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 文字列検索TToolStripMenuItem.Click
        btnWordSearch_Click(sender, e)
    End Sub

    Private Sub 文字列検索設定WToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 文字列検索設定WToolStripMenuItem.Click
        g_setting.StartPosition = FormStartPosition.CenterScreen
        g_setting.ShowDialog()
    End Sub

    Private Sub MItem_SelClear_Click(sender As System.Object, e As System.EventArgs) Handles MItem_SelClear.Click
        BTN_SelClear_Click(sender, e)
    End Sub

    Private Sub FM_Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Must be created before any menu or button can show the settings dialog.
        g_setting = New FM_SearchSetting()
        iniData = XmlIniFile.Load(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\DorteDor\OfficePwV5\" & INIFILE)
        ' The saved flag is the inverse of the check state (see compatibilityChk_Click).
        compatibilityChk.Checked = Not iniData.compatibilityChk
        ' Column 0 holds the file name and column 1 the folder, which ListView1_DragDrop fills as
        ' a subitem.
        ListView1.SmallImageList = IconImageList
        ListView1.Columns.Add("ファイル名", 250)
        ListView1.Columns.Add("フォルダ", 450)
    End Sub

    ' Only the exact culture name "ja-JP" counts as Japanese.
    Private Function check_Lang() As Boolean
        Return System.Globalization.CultureInfo.CurrentCulture.ToString() = "ja-JP"
    End Function

    Private Sub ListView1_DragEnter(sender As Object, e As DragEventArgs) Handles ListView1.DragEnter
        ' Only file drops get the Copy effect; any other data leaves the effect at None, so the
        ' drop is refused.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    ' Lists each dropped file of a type the tool works on, keyed by its full path.
    Private Sub ListView1_DragDrop(sender As Object, e As DragEventArgs) Handles ListView1.DragDrop
        For Each file As String In CType(e.Data.GetData(DataFormats.FileDrop), String())
            ' A file whose type gives "" is skipped, and because items are keyed by full path, a
            ' file already listed is not added twice.
            If TypeImage(file) <> "" AndAlso Not ListView1.Items.ContainsKey(file) Then
                ListView1.Items.Add(file, System.IO.Path.GetFileName(file), TypeImage(file)).SubItems.Add(System.IO.Path.GetDirectoryName(file))
            End If
        Next
    End Sub

    ' The IconImageList key of the file's type, or "" for a type the tool does not work on.
    Private Function TypeImage(file As String) As String
        ' The extension is lowercased, so "Report.XLSX" gives ".xlsx" and maps to "excel"; a name
        ' with no extension gives "" and returns "".
        Select Case System.IO.Path.GetExtension(file).ToLower()
            Case ".doc", ".docx", ".docm"
                Return "word"
            Case ".xls", ".xlsx", ".xlsm"
                Return "excel"
            Case ".ppt", ".pptx", ".pptm"
                Return "ppt"
            Case ".pdf"
                Return "pdf"
            Case ".zip"
                Return "zip"
        End Select
        Return ""
    End Function

    ' OwnerDraw is set: the list draws itself the default way.
    Private Sub ListView1_Draw(sender As Object, e As Object) Handles ListView1.DrawColumnHeader, ListView1.DrawItem, ListView1.DrawSubItem
        ' e is late bound because the three events pass different argument types, and each of them
        ' has DrawDefault.
        e.DrawDefault = True
    End Sub

    Private Sub btnWordSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnWordSearch.Click
        ' A term made only of spaces counts as empty.
        If TBSearchWord.Text.Trim.Length = 0 Then
            MessageBox.Show("検索する文字列を入力してください。", "文字列検索", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' FM_SearchSetting writes several terms as a regular expression, e.g. "a|(b c)|d".
        Dim re As New Regex(TBSearchWord.Text)
        ' Each listed file's text is tested with the pattern; matches get the word-search image.
        MarkFiles(AddressOf re.IsMatch, ICON_WORDSEARCH)
    End Sub

    Private Sub btnMyNumber_Click(sender As System.Object, e As System.EventArgs) Handles btnMyNumber.Click
        ' The image is looked up by key; IndexOfKey gives -1 if the list has no "mynumber" image.
        MarkFiles(AddressOf HasMyNumber, IconImageList.Images.IndexOfKey("mynumber"))
    End Sub

    ' Ticks the listed files whose text matches and shows them with the image at imageIndex; the
    ' others are unticked and show their type's image again.
    Private Sub MarkFiles(match As Func(Of String, Boolean), imageIndex As Integer)
        Dim hits As Integer = 0
        For Each item As ListViewItem In ListView1.Items
            ' Every item is re-evaluated, so a tick from an earlier search or made by hand is
            ' overwritten by this result.
            item.Checked = match(FileText(item.Name))
            If item.Checked Then
                item.ImageIndex = imageIndex
                hits += 1
            Else
                ' Setting ImageKey replaces any image index a previous search left on the item.
                item.ImageKey = TypeImage(item.Name)
            End If
        Next
        ' With 5 listed files and 2 matches the status reads "5 件中 2 件が該当しました。".
        ToolStripStatusLabel1.Text = String.Format("{0} 件中 {1} 件が該当しました。", ListView1.Items.Count, hits)
    End Sub

    ' The text of an Office Open XML file is that of the XML parts in its zip, tags left out; any
    ' other file is read as text.
    Private Function FileText(file As String) As String
        Select Case System.IO.Path.GetExtension(file).ToLower()
            Case ".docx", ".docm", ".xlsx", ".xlsm", ".pptx", ".pptm"
                Dim text As New System.Text.StringBuilder()
                Try
                    Using zip = ZipFile.OpenRead(file)
                        ' Only entries ending in ".xml" are read, and their texts are joined with
                        ' nothing between them.
                        For Each part In zip.Entries.Where(Function(entry) entry.FullName.EndsWith(".xml"))
                            Using reader As New StreamReader(part.Open())
                                ' Removing tags joins text split across runs, so "a</w:t><w:t>b"
                                ' reads as "ab" and a search term can match across runs, parts or
                                ' entries.
                                text.Append(Regex.Replace(reader.ReadToEnd(), "<[^>]*>", ""))
                            End Using
                        Next
                    End Using
                Catch ex As InvalidDataException
                    ' A file with a password is no zip: its text cannot be read.
                End Try
                Return text.ToString()
        End Select
        ' Legacy Office files, PDFs and zips also come here and are read as raw text in the
        ' default encoding.
        Return System.IO.File.ReadAllText(file)
    End Function

    ' A My Number is twelve digits, or 4-4-4 split by a space or a hyphen, whose last digit is the
    ' check digit of the other eleven.
    Private Function HasMyNumber(text As String) As Boolean
        ' The lookarounds stop a match inside a longer run of digits, and \2 makes the second
        ' separator repeat the first, so "1234-5678-9018" matches but "1234 5678-9018" does not.
        For Each m As Match In Regex.Matches(text, "(?<![0-9])([0-9]{4})([ -]?)([0-9]{4})\2([0-9]{4})(?![0-9])")
            Dim digits As String = m.Groups(1).Value & m.Groups(3).Value & m.Groups(4).Value
            ' Pn is the n-th of the first eleven digits counted from the right, Qn its weight.
            Dim sum As Integer = 0
            For n = 1 To 11
                ' Weights run 2 to 7 for the six rightmost of the eleven digits and then 2 to 6.
                ' For "12345678901" the sum is 212.
                sum += Val(digits(11 - n)) * If(n <= 6, n + 1, n - 5)
            Next
            ' 212 Mod 11 is 3, so the check digit must be 11 - 3 = 8 and "123456789018" matches; a
            ' remainder of 0 or 1 requires 0.
            If Val(digits(11)) = If(sum Mod 11 <= 1, 0, 11 - sum Mod 11) Then
                ' One valid number anywhere in the text is enough.
                Return True
            End If
        Next
        Return False
    End Function

    ' Removes the ticked files from the list.
    Private Sub BTN_SelClear_Click(sender As System.Object, e As System.EventArgs) Handles BTN_SelClear.Click
        ' The ticked items are copied to a list first, because removing items while iterating
        ' CheckedItems itself would change the collection being enumerated.
        For Each item In ListView1.CheckedItems.Cast(Of ListViewItem)().ToList()
            ListView1.Items.Remove(item)
        Next
    End Sub

    Private Sub BtnRegPassword_Click(sender As System.Object, e As System.EventArgs) Handles BtnRegPassword.Click
        ' A new password is set only on files that are ticked; "" as the old password means the
        ' files currently have none.
        If TBPassWord.Text = "" OrElse ListView1.CheckedItems.Count = 0 Then
            MessageBox.Show("パスワードを入力し、ファイルにチェックを付けてください。", "パスワード登録", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        SetPasswords("", TBPassWord.Text)
    End Sub

    Private Sub btnUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdate.Click
        ' Only the new password is checked; the old one is taken from TBPassWord as it is, and
        ' with no ticked items nothing happens.
        If TBPassWord2.Text = "" Then
            MessageBox.Show("新しいパスワードを入力してください。", "パスワード変更", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        SetPasswords(TBPassWord.Text, TBPassWord2.Text)
    End Sub

    ' Sets newPassword on each ticked file that opens with oldPassword ("" for none), writing the
    ' file in place, and shows it with "passok", or "passta" when that could not be done.
    Private Sub SetPasswords(oldPassword As String, newPassword As String)
        ' Each file is handled on its own: one failure marks only that item and the loop goes on.
        For Each item As ListViewItem In ListView1.CheckedItems
            Try
                SetPassword(item.Name, oldPassword, newPassword)
                item.ImageKey = "passok"
            Catch ex As Exception
                ' Any exception counts as failure, whether it is a wrong old password, an
                ' unreadable file or an Office application that cannot be started.
                item.ImageKey = "passta"
            End Try
        Next
    End Sub

    Private Sub SetPassword(file As String, oldPassword As String, newPassword As String)
        ' A type that TypeImage does not know falls through with nothing done, so that item still
        ' gets "passok".
        Select Case TypeImage(file)
            Case "word"
                SetOfficePassword("Word.Application", Function(app) app.Documents.Open(FileName:=file, PasswordDocument:=oldPassword), newPassword)
            Case "excel"
                SetOfficePassword("Excel.Application", Function(app) app.Workbooks.Open(Filename:=file, Password:=oldPassword), newPassword)
            Case "ppt"
                ' PowerPoint takes the open password after "::" in the file name.
                SetOfficePassword("PowerPoint.Application", Function(app) app.Presentations.Open(FileName:=file & "::" & oldPassword), newPassword)
            Case "pdf"
                ' The file is read into memory first, so it is not held open while Save writes
                ' over it.
                Using pdf = PdfSharp.Pdf.IO.PdfReader.Open(New MemoryStream(System.IO.File.ReadAllBytes(file)), oldPassword, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Modify)
                    pdf.SecuritySettings.UserPassword = newPassword
                    ' The new password is stored as the PDF user password, which is the one asked
                    ' for on opening.
                    pdf.Save(file)
                End Using
            Case "zip"
                ' Every entry is written again under the new password; the file is replaced only
                ' once all of them could be read.
                Dim zipped As New MemoryStream()
                Using input As New ICSharpCode.SharpZipLib.Zip.ZipFile(New MemoryStream(System.IO.File.ReadAllBytes(file))) With {.Password = oldPassword},
                      output As New ICSharpCode.SharpZipLib.Zip.ZipOutputStream(zipped) With {.Password = newPassword, .IsStreamOwner = False}
                    For Each entry As ICSharpCode.SharpZipLib.Zip.ZipEntry In input
                        ' Each entry keeps its name and time stamp; directory entries are written
                        ' with no data.
                        output.PutNextEntry(New ICSharpCode.SharpZipLib.Zip.ZipEntry(entry.Name) With {.DateTime = entry.DateTime})
                        If entry.IsFile Then
                            input.GetInputStream(entry).CopyTo(output)
                        End If
                    Next
                End Using
                System.IO.File.WriteAllBytes(file, zipped.ToArray())
        End Select
    End Sub

    ' Through the Office application itself: open the file, set its password, save, close, quit.
    Private Sub SetOfficePassword(progId As String, open As Func(Of Object, Object), newPassword As String)
        ' CreateObject starts the application by its ProgID, and doc and app are late bound, so
        ' the Password, Save, Close and Quit calls are resolved at run time.
        Dim app As Object = CreateObject(progId)
        Try
            Dim doc As Object = open(app)
            ' Setting the document's Password property sets its open password, and Save writes the
            ' file to its own path.
            doc.Password = newPassword
            doc.Save()
            doc.Close()
        Finally
            ' Quit runs even when opening or saving throws, so no hidden application instance is
            ' left running; the exception still reaches SetPasswords.
            app.Quit()
        End Try
    End Sub

    'カスタムパネル表示
    Public Sub CreateMyPanel()
        NoPermitPanel.Visible = True
        NoPermitPanel.Cursor = Cursors.WaitCursor
    End Sub

    'キャンセルボタン表示
    Public Sub CreateCancelBtn()
        BtnProcessCancel.Visible = True
        ' The button keeps a normal cursor while the panel behind it shows the wait cursor, so the
        ' button can still be clicked.
        BtnProcessCancel.UseWaitCursor = False
        BtnProcessCancel.Cursor = Cursors.Default
        ' DoEvents processes pending window messages, so the button appears at once, before the
        ' caller's work goes on.
        Application.DoEvents()
    End Sub

    'カスタムパネル非表示
    Public Sub LeaveMyPanel()
        NoPermitPanel.Visible = False
    End Sub

    'キャンセルボタン非表示
    Public Sub LeaveCancelBtn()
        BtnProcessCancel.Visible = False
    End Sub

    Private Sub P_ListButton_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs)

    End Sub

    Private Sub ToolTip1_Popup(sender As System.Object, e As System.Windows.Forms.PopupEventArgs)

    End Sub
End Class
