Imports System.IO
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Globalization

Partial Public Class FM_Main
    Inherits System.Windows.Forms.Form

    Public iniData As XmlIniFileData
    Public Const INIFILE As String = "OfficePwIni.Xml"
    Private g_setting As FM_SearchSetting
    Public Shared sw_ok As Boolean

    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents BtnProcessCancel As System.Windows.Forms.Button
    Friend WithEvents compatibilityChk As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NoPermitPanel As TRPanel.ClearPanel

    Private Sub コンテキストメニュー追加AToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        Dim NotFound_txt As String = ""
        Dim NotAdmin_txt As String = ""
        Dim Title_txt As String = ""
        ' Only the exact culture name "ja-JP" gets Japanese resources. Every other culture,
        ' including other Japanese variants, falls back to the English strings.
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
        ' The helper is resolved against the current working directory, so launching the app from
        ' elsewhere changes which file is started.
        startInfo.FileName = Environment.CurrentDirectory & "\AddContextMenu.exe"
        startInfo.CreateNoWindow = True
        startInfo.WindowStyle = ProcessWindowStyle.Hidden

        ' Process.Start raises Win32Exception both when the file is missing and when the user
        ' refuses elevation. The file check below decides which message to show.
        Try
            Dim contextProcess As Process = Process.Start(startInfo)

        Catch ex As Win32Exception
            If Not File.Exists(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(
                    Process.GetCurrentProcess().MainModule.FileName), "AddContextMenu\AddContextMenu.exe")) Then
                MessageBox.Show(NotFound_txt, Title_txt, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(NotAdmin_txt, Title_txt, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
    End Sub

    Private Sub コンテキストメニュー解除DToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)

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

        ' This path depends on the working directory in the same way as the add handler.
        Dim startInfo As ProcessStartInfo = New ProcessStartInfo()
        startInfo.FileName = Environment.CurrentDirectory & "\DeleteContextMenu.exe"
        startInfo.CreateNoWindow = True
        startInfo.WindowStyle = ProcessWindowStyle.Hidden

        Try
            Dim contextProcess As Process = Process.Start(startInfo)

        Catch ex As Win32Exception
            If Not File.Exists(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(
                    Process.GetCurrentProcess().MainModule.FileName), "..\DeleteContextMenu\DeleteContextMenu.exe")) Then
                MessageBox.Show(NotFound_txt, Title_txt, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(NotAdmin_txt, Title_txt, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
    End Sub

    Private Sub ToolStripMenuItemSW_Click(sender As System.Object, e As System.EventArgs)
        Dim swChecklistOk = New FM_SwOk()
        Dim swChecklistMi = New FM_SwMi()
        If sw_ok = True Then
            swChecklistOk.StartPosition = FormStartPosition.CenterScreen
            swChecklistOk.ShowDialog()
        Else
            swChecklistMi.StartPosition = FormStartPosition.CenterScreen
            swChecklistMi.ShowDialog()
        End If

    End Sub

    Private Sub 目次CAdobeReader必要ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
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
        ' The manual is picked by culture, not by the Lang flag computed above.
        If System.Globalization.CultureInfo.CurrentCulture.ToString() = "ja-JP" Then

            Process.Start("https://www.product-site.example/download/OfficePWV5_Manual_jp.pdf")
        Else
            Process.Start("https://www.product-site.example/download/OfficePWV5_Manual_en.pdf")
        End If
    End Sub

    Private Sub バージョン情報AToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        Process.Start("http://www.product-site.example/")
    End Sub

    Private Sub マイナンバーチェックMToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        btnMyNumber_Click(sender, e)
    End Sub

    ' 互換性
    Private Sub compatibilityChk_Click(sender As System.Object, e As System.EventArgs)
        'ユーザー用格納フォルダ
        Dim INIPATH As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\DorteDor\OfficePwV5\"

        ' Privateメニュー内チェック
        If (compatibilityChk.Checked) Then
            ' The saved flag is the inverse of the menu's new check state. Unchecking saves True
            ' and checking saves False, so code reading the setting must follow that rule.
            compatibilityChk.Checked = False
            iniData.compatibilityChk = True
        Else
            compatibilityChk.Checked = True
            iniData.compatibilityChk = False
        End If

        'メニューチェックをIniに保存
        XmlIniFile.Save(INIPATH & INIFILE, iniData)

    End Sub

    Private Sub btnWordSearchSetting_Click(sender As System.Object, e As System.EventArgs)
        If ListView1.SelectedItems.Count <> 0 Then
            ListView1.SelectedItems(0).Focused = False
        End If
        ' A form shown with ShowDialog is hidden, not disposed, when closed, so this single
        ' instance can be shown again and keeps its settings.
        g_setting.StartPosition = FormStartPosition.CenterScreen
        g_setting.ShowDialog()
    End Sub

    Private Sub 文字列検索TToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        btnWordSearch_Click(sender, e)
    End Sub

    Private Sub 文字列検索設定WToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        g_setting.StartPosition = FormStartPosition.CenterScreen
        g_setting.ShowDialog()
    End Sub

    Private Sub MItem_SelClear_Click(sender As System.Object, e As System.EventArgs)
        BTN_SelClear_Click(sender, e)
    End Sub

    'カスタムパネル表示
    Public Sub CreateMyPanel()
        ' The overlay shows a wait cursor over the form while it is visible. LeaveMyPanel hides it
        ' but leaves the cursor setting in place.
        NoPermitPanel.Visible() = True
        NoPermitPanel.Cursor = Cursors.WaitCursor
    End Sub

    'キャンセルボタン表示
    Public Sub CreateCancelBtn()
        BtnProcessCancel.Visible() = True
        ' The cancel button opts out of the wait cursor so it still looks clickable above the busy
        ' overlay.
        BtnProcessCancel.UseWaitCursor = False
        BtnProcessCancel.Cursor = Cursors.Default
        ' This pumps pending messages so the button paints at once. Queued events, including
        ' clicks, can run here re-entrantly before the caller continues.
        Application.DoEvents()
    End Sub

    'カスタムパネル非表示
    Public Sub LeaveMyPanel()
        NoPermitPanel.Visible() = False
    End Sub

    'キャンセルボタン非表示
    Public Sub LeaveCancelBtn()
        BtnProcessCancel.Visible() = False
    End Sub

    Private Sub P_ListButton_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs)

    End Sub

    Private Sub ToolTip1_Popup(sender As System.Object, e As System.Windows.Forms.PopupEventArgs)

    End Sub
End Class
