''' <summary>
''' Adds and removes Explorer context-menu entries that launch OfficePWCom.exe for Word, Excel,
''' PowerPoint, PDF and ZIP files and for folders, as an installer custom action. Install picks
''' Japanese or English menu text from the langID parameter. It first undoes any menus recorded by
''' an earlier run, then calls AddMenu once per extension and once for folders. AddMenu stores the
''' full registry path of each menu key it creates in instMenuPath, and Install saves that table as
''' XML under the user's local application data folder. Uninstall, and the start of Install, call
''' DeleteMenu, which reads those paths back, deletes each key tree and removes the XML file.
''' </summary>
<System.ComponentModel.RunInstaller(True)> Public Class CustumAction
    Inherits System.Configuration.Install.Installer

    '追加するレジストリ
    Const RKEY_WORD2003 = ".doc"  'ワード2003までの形式
    Const RKEY_WORD2007 = ".docx" 'ワード2007より以降の形式
    Const RKEY_WORDMACRO = ".docm" 'マクロ有ワード
    ''' <summary>
    ''' Japanese and English menu texts; Install and Uninstall copy one of each pair into the
    ''' matching RKEY_*MENU field.
    ''' </summary>
    Const WORDMENU_JP As String = "WORD文書のパスワードを設定/解除(V5)..."
    Const WORDMENU_EN As String = "Password of WORD document Set/Cancel(V5)..."
    ''' <summary>
    ''' Filled in by Install or Uninstall from langID; the extension form of AddMenu uses this text
    ''' as the name of the subkey it creates under shell, so changing the text also changes the
    ''' registry key name.
    ''' </summary>
    Dim RKEY_WORDMENU As String 'コンテキストメニューの表示名
    Const RVAL_WORDCOMMAND As String = "OfficePWCom.exe ""%1"""
    Const RKEY_WORDKEY As String = "word.document"

    Const RKEY_EXCEL2003 = ".xls"  'エクセル2003までの形式
    Const RKEY_EXCEL2007 = ".xlsx" 'エクセル2007より以降の形式
    Const RKEY_EXCELMACRO = ".xlsm" 'マクロ有エクセル
    Const EXCELMENU_JP As String = "EXCEL文書のパスワードを設定/解除(V5)..."
    Const EXCELMENU_EN As String = "Password of EXCEL document Set/Cancel(V5)..."
    Dim RKEY_EXCELMENU As String 'コンテキストメニューの表示名
    Const RVAL_EXCELCOMMAND As String = "OfficePWCom.exe ""%1"""
    Const RKEY_EXCELKEY As String = "excel.sheet"

    Const RKEY_PP2003 = ".ppt"  'パワーポイント2003までの形式
    Const RKEY_PP2007 = ".pptx" 'パワーポイント2007以降の形式
    Const RKEY_PPMACRO = ".pptm" 'マクロ有パワーポイント
    Const PPMENU_JP As String = "POWERPOINT文書のパスワードを設定/解除(V5)..."
    Const PPMENU_EN As String = "Password of POWERPOINT document Set/Cancel(V5)..."
    Dim RKEY_PPMENU As String 'コンテキストメニューの表示名
    Const RVAL_PPCOMMAND As String = "OfficePWCom.exe ""%1"""
    Const RKEY_PPKEY As String = "powerpoint.show"

    Const RKEY_PDF = ".pdf"    'pdfファイル形式
    Const PDFMENU_JP As String = "PDF文書のパスワードを設定/解除(V5)..."
    Const PDFMENU_EN As String = "Password of PDF document Set/Cancel(V5)..."
    Dim RKEY_PDFMENU As String 'コンテキストメニューの表示名
    Const RVAL_PDFCOMMAND As String = "OfficePWCom.exe ""%1"""
    Const RKEY_PDFKEY As String = "acrobat.document"

    Const RKEY_ZIP = ".zip"    'zipファイル形式
    Const ZIPMENU_JP As String = "ZIPファイルのパスワードを設定/解除(V5)..."
    Const ZIPMENU_EN As String = "Password of ZIP file Set/Cancel(V5)..."
    Dim RKEY_ZIPMENU As String 'コンテキストメニューの表示名
    Const RVAL_ZIPCOMMAND As String = "OfficePWCom.exe ""%1"""
    Const RKEY_ZIPKEY As String = "zip.file"

    Const RKEY_DIRTITLE As String = "OfficePwV5"    'フォルダパスワード
    Const DIRMENU_JP As String = "オフィス文書のパスワードを設定/解除(V5)..."
    Const DIRMENU_EN As String = "Password of OFFICE document Set/Cancel(V5)..."
    ''' <summary>
    ''' For folders this text goes into the default value of the fixed OfficePwV5 key rather than
    ''' into the key name.
    ''' </summary>
    Dim RKEY_DIRMENU As String 'コンテキストメニューの表示名
    Const RVAL_DIRCOMMAND As String = "OfficePWCom.exe ""%1"""
    Const RKEY_DIRKEY As String = "Directory"

    ''' <summary>
    ''' Milliseconds AddMenu pauses after it logs each caught error, before it carries on.
    ''' </summary>
    Private Const WAITTIME As Integer = 2000
    ''' <summary>
    ''' Install directory as received in the dir parameter; it is joined directly to
    ''' OfficePWCom.exe, so it has to end with a single backslash.
    ''' </summary>
    Private pInsDir As String = ""       'インストールディレクトリ

    'lockerファイル内で使われるアクセス権設定コマンド
    Const REGINICOM = "regini.exe"
    'Lockerに付与するアクセス権限を設定するファイル名
    Const REGINIFNAME = "FULLACCESS.txt"
    Const REGINIFNAME_WOW = "FULLACCESS_WOW.txt"
    Public Const NAME_DATE = "Date"


    Public Const KEY_SET = "Software\DorteDor\OfficePw"
    Public Const KEY_SET_WOW = "Software\WOW6432Node\DorteDor\OfficePw"

    'インストールするメニューのパス保持用
    Private instMenuPath As New Hashtable

    'XMLファイル
    Private xmlDir As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\DorteDor" + "\OfficePwV5" + "\menudat.xml"
    'ログフォルダ
    Private logDir As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\DorteDor" + "\OfficePwV5" + "\Log"

    Private licenseDir As String = "DorteDor" + "\LicenseV5"
    Private licenseFile As String = "sys.dat"


    ''' <summary>
    ''' Order matters here: DeleteMenu runs before any AddMenu, so keys recorded by an earlier
    ''' install are removed and the old XML is deleted before the new list is written. AddMenu's
    ''' return values are ignored, so an extension that could not be registered simply has no entry
    ''' in the saved list.
    ''' </summary>
    Public Overrides Sub Install(ByVal stateSaver As System.Collections.IDictionary)
        'なにも処理を書かない場合も、以下の１行を消してはならない
        MyBase.Install(stateSaver)

        'カスタムアクション書く
        Dim dir As String = Me.Context.Parameters("dir")
        ' Right and Left count characters, and "\\" is two backslash characters in Visual Basic,
        ' so "C:\App\\" loses one and becomes "C:\App\"; a path with a single trailing backslash
        ' is left as it is.
        If (Right(dir, 2) = "\\") Then
            dir = Left(dir, dir.Length - 1)
        End If

        ' Only the exact string "1041" selects Japanese; "1033", any other value or a missing
        ' parameter falls through to English.
        If (Me.Context.Parameters("langID") = "1041") Then
            ' 1033 is English, 1041 is Japanese
            RKEY_WORDMENU = WORDMENU_JP
            RKEY_EXCELMENU = EXCELMENU_JP
            RKEY_PPMENU = PPMENU_JP
            RKEY_DIRMENU = DIRMENU_JP
            RKEY_PDFMENU = PDFMENU_JP
            RKEY_ZIPMENU = ZIPMENU_JP
        Else
            RKEY_WORDMENU = WORDMENU_EN
            RKEY_EXCELMENU = EXCELMENU_EN
            RKEY_PPMENU = PPMENU_EN
            RKEY_DIRMENU = DIRMENU_EN
            RKEY_PDFMENU = PDFMENU_EN
            RKEY_ZIPMENU = ZIPMENU_EN
        End If


        ' With "C:\App\" the command becomes "C:\App\OfficePWCom.exe" "%1". Explorer replaces %1
        ' with the clicked path, and the quotes keep each path with spaces as one argument.
        pInsDir = dir

        'Wordメニュー登録
        DeleteMenu()

        ' Each command becomes the quoted exe path plus "%1". A return of 1 means the extension's
        ' lookup failed early; Install goes on to the next extension either way.
        AddMenu(RKEY_WORD2003, RKEY_WORDKEY, RKEY_WORDMENU, """" + pInsDir + "OfficePWCom.exe"" ""%1""")
        AddMenu(RKEY_WORD2007, RKEY_WORDKEY, RKEY_WORDMENU, """" + pInsDir + "OfficePWCom.exe"" ""%1""")
        AddMenu(RKEY_WORDMACRO, RKEY_WORDKEY, RKEY_WORDMENU, """" + pInsDir + "OfficePWCom.exe"" ""%1""")

        'Excelメニュー登録
        AddMenu(RKEY_EXCEL2003, RKEY_EXCELKEY, RKEY_EXCELMENU, """" + pInsDir + "OfficePWCom.exe"" ""%1""")
        AddMenu(RKEY_EXCEL2007, RKEY_EXCELKEY, RKEY_EXCELMENU, """" + pInsDir + "OfficePWCom.exe"" ""%1""")
        AddMenu(RKEY_EXCELMACRO, RKEY_EXCELKEY, RKEY_EXCELMENU, """" + pInsDir + "OfficePWCom.exe"" ""%1""")

        'PowerPointメニュー登録
        AddMenu(RKEY_PP2003, RKEY_PPKEY, RKEY_PPMENU, """" + pInsDir + "OfficePWCom.exe"" ""%1""")
        AddMenu(RKEY_PP2007, RKEY_PPKEY, RKEY_PPMENU, """" + pInsDir + "OfficePWCom.exe"" ""%1""")
        AddMenu(RKEY_PPMACRO, RKEY_PPKEY, RKEY_PPMENU, """" + pInsDir + "OfficePWCom.exe"" ""%1""")

        'pdfメニュー登録
        AddMenu(RKEY_PDF, RKEY_PDFKEY, RKEY_PDFMENU, """" + pInsDir + "OfficePWCom.exe"" ""%1""")

        'zipメニュー登録
        AddMenu(RKEY_ZIP, RKEY_ZIPKEY, RKEY_ZIPMENU, """" + pInsDir + "OfficePWCom.exe"" ""%1""")

        'フォルダメニュー登録
        AddMenu(RKEY_DIRKEY, RKEY_DIRMENU, """" + pInsDir + "OfficePWCom.exe"" ""%1""")

        '親ディレクトリ存在しない場合は、作成する
        If Not System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(xmlDir)) Then
            ' The folder must exist before XmlSerialize opens its StreamWriter, because the writer
            ' does not create missing directories.
            System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(xmlDir))
        End If

        'インストールされたメニューのパス記録
        XmlSerialize(xmlDir, instMenuPath)
    End Sub

    ''' <summary>
    ''' Removal relies only on the paths saved in the XML file, so the keys are found even if file
    ''' associations have changed since install; if the file is missing, nothing is removed.
    ''' </summary>
    Public Overrides Sub Uninstall(ByVal savedState As System.Collections.IDictionary)
        'カスタムアクション書く
        If (Me.Context.Parameters("langID") = "1041") Then
            ' 1033 is English, 1041 is Japanese
            RKEY_WORDMENU = WORDMENU_JP
            RKEY_EXCELMENU = EXCELMENU_JP
            RKEY_PPMENU = PPMENU_JP
            RKEY_DIRMENU = DIRMENU_JP
            RKEY_PDFMENU = PDFMENU_JP
            RKEY_ZIPMENU = ZIPMENU_JP
        Else
            RKEY_WORDMENU = WORDMENU_EN
            RKEY_EXCELMENU = EXCELMENU_EN
            RKEY_PPMENU = PPMENU_EN
            RKEY_DIRMENU = DIRMENU_EN
            RKEY_PDFMENU = PDFMENU_EN
            RKEY_ZIPMENU = ZIPMENU_EN
        End If

        'メニュー削除
        DeleteMenu()
    End Sub

    'メニューの追加
    Function AddMenu(ByVal ext As String, ByVal key As String, ByVal menukey As String, ByVal com As String)
        'メニューを登録する
        Dim bError = False
        Dim regkextkey As Microsoft.Win32.RegistryKey = Nothing                         '拡張キー
        Dim regprogidkey As Microsoft.Win32.RegistryKey = Nothing                       'プログラムIDキー
        Dim regshellkey As Microsoft.Win32.RegistryKey = Nothing                        'shellキー
        Dim regmenukey As Microsoft.Win32.RegistryKey = Nothing                         'menukeyキー
        Dim regcmdkey As Microsoft.Win32.RegistryKey = Nothing                          'cmdキー
        ' True when the ProgID comes from the per-user UserChoice key rather than from the default
        ' value of HKEY_CLASSES_ROOT\<ext>; this decides which value is read later.
        Dim userchoice As Boolean = False                                               'UserChoiceキーがあるかどうか
        ' This first step finds the key that names the file's ProgID. For PDF it checks whether an
        ' Acrobat or Acrobat Reader App Paths entry exists under HKEY_LOCAL_MACHINE. Other types
        ' prefer UserChoice and fall back to HKEY_CLASSES_ROOT\<ext>, and ZIP always takes the
        ' HKEY_CLASSES_ROOT route. An access error returns 1 before anything is written.
        Try
            ' 2020/04/08
            'REFINE修正
            'WOW6432node以下にアプリケーションキーエントリーがある場合
            'UserChoiceのキーエントリーから拡張子キーのOpenWithProgidsのキーバリューを取得し、
            'OpenWithProgidsのキーバリューに拡張子キーの値をキーに持つキーバリューを追加する
            'のちの書き込みはOpenWithProgidsのキーバリューを使用する

            'REFINE修正例
            '[HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\FileExts\.pptx]
            '[HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\FileExts\.pptx\OpenWithProgids]
            '"PowerPoint.OpenXMLPresentation.12"=-　修正後
            '"PowerPoint.Slide.8"=-　修正前

            '対象is pdf系
            If ext = RKEY_PDF Then
                ' If neither Acrobat.exe nor AcroRd32.exe is registered under App Paths,
                ' regkextkey stays Nothing.
                Dim path = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\Acrobat.exe"
                regkextkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(path)
                If regkextkey Is Nothing Then
                    path = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\AcroRd32.exe"
                    regkextkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(path)
                End If

                Try
                    ' When both App Paths lookups failed, this call throws NullReferenceException,
                    ' which sends PDF handling into the Catch branch and its UserChoice lookup;
                    ' the value that is read is discarded.
                    regkextkey.GetValue("")
                    regkextkey.Close()

                    '拡張子キーをオープン
                    '[HKEY_CLASSES_ROOT\.pdfファイルのプログラムID>]
                    regkextkey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(ext, True)
                    '表示されるファイルが拡張子キーからに変更される場合

                    '拡張子キーが存在しない場合
                    If regkextkey Is Nothing Then
                        '処理を終了する
                        Return 1
                    End If
                Catch ex As NullReferenceException 'REFINE 修正
                    'サブキーあり
                    regkextkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(
                        "SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\FileExts\" & ext & "\UserChoice")
                    '拡張子キーが存在しない場合
                    If regkextkey Is Nothing Then
                        '拡張子キーをオープン
                        '[HKEY_CLASSES_ROOT\.pdfファイルのプログラムID>]
                        regkextkey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(ext, True)
                        '拡張子キーが存在しない場合
                        If regkextkey Is Nothing Then
                            '処理を終了する
                            Return 1
                        End If
                    Else
                        ' The PDF association now comes from UserChoice, so its ProgId value is
                        ' read below instead of a default value.
                        userchoice = True
                    End If
                End Try
            Else
                '拡張子キーをオープン
                '[HKEY_CLASSES_ROOT\.pptxファイルのプログラムID>]
                regkextkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(
                    "SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\FileExts\" & ext & "\UserChoice")

                '拡張子キーが存在しない場合　また zipの際にUserChoice側に登録してしまうと、送るメニューが潰れるため
                If regkextkey Is Nothing Or ext = RKEY_ZIP Then
                    ' For .zip a UserChoice key may already be open; it is closed before
                    ' regkextkey is reused for HKEY_CLASSES_ROOT\.zip.
                    If Not regkextkey Is Nothing Then regkextkey.Close()
                    '拡張子キーをオープン
                    '[HKEY_CLASSES_ROOT\.pptxファイルのプログラムID>]
                    regkextkey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(ext, True)
                    '拡張子キーが存在しない場合
                    If regkextkey Is Nothing Then
                        '処理を終了する
                        Return 1
                    End If
                Else
                    userchoice = True
                End If
            End If

        Catch ex As UnauthorizedAccessException
            Console.WriteLine("Error1 : " + ex.Message)
            Return 1
        End Try

        If Not bError Then
            'REFINE追加
            '.docxでファイル形式を含む場合WWに割り当てられたプログラムIDをWOW以下にも登録
            'WW+.docxでファイル形式を含む
            'WOW以下に登録したプログラムIDを拡張子キーに書き込むようにする
            ' 2020/04/08
            'REFINE修正
            Dim value As String = ""
            ' Example: for .docx with a UserChoice key, value is its ProgId string; without one,
            ' it is the default value of HKEY_CLASSES_ROOT\.docx. A missing value comes back as
            ' Nothing, which Visual Basic treats as equal to "", so the check below then skips to
            ' closing the key and returning 0.
            If userchoice = True Then
                '拡張子キーの値を取得する
                value = regkextkey.GetValue("ProgId")
            Else
                '拡張子キーの値を取得する
                value = regkextkey.GetValue("")
            End If

            '値が存在するならば
            If value <> "" Then
                Try
                    'ファイルのプログラムIDをオープン
                    '[HKEY_CLASSES_ROOT\ファイルのプログラムID]
                    '"ProgID"か既定のキーバリュー取得
                    regprogidkey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(value, True)
                    ' ZIP ignores the ProgID it found and always attaches its menu under
                    ' HKEY_CLASSES_ROOT\CompressedFolder; the key opened from value is closed
                    ' first.
                    If ext.Equals(RKEY_ZIP) Then
                        If Not regprogidkey Is Nothing Then regprogidkey.Close()
                        regprogidkey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("CompressedFolder", True)
                    End If

                    'プログラムIDキーが存在しない場合
                    If regprogidkey Is Nothing Then
                        '処理を終了する
                        Return 1
                    End If
                Catch ue As UnauthorizedAccessException
                    ' bError = True skips the remaining steps for this extension, and the
                    ' function still returns 0.
                    Console.WriteLine("Error2 : " + ue.Message)
                    System.Threading.Thread.Sleep(WAITTIME)
                    bError = True
                Catch np As NullReferenceException
                    Console.WriteLine("Error2 : " + np.Message)
                    System.Threading.Thread.Sleep(WAITTIME)
                    bError = True
                End Try

                If Not bError Then
                    ' A missing shell key ends the call with 1 for every type except ZIP. For ZIP,
                    ' bError is set only to reach the CreateSubKey step below, not to report a
                    ' failure.
                    Try 'REFINE 修正 WOW6432Node以下にアプリケーションのキーエントリーがある場合
                        'shellサブキーをオープン
                        '[HKEY_CLASSES_ROOT\ファイルのプログラムID\shell]
                        regshellkey = regprogidkey.OpenSubKey("shell", True)
                        'zipは特殊処理要
                        If ext.Equals(RKEY_ZIP) And IsNothing(regshellkey) Then
                            '早期終了
                            'shellキーが存在しない場合あり
                            '直後にcreatesubkeyあり
                            bError = True
                        ElseIf ext.Equals(RKEY_ZIP) = False And IsNothing(regshellkey) Then
                            '処理を終了する
                            Return 1
                        End If

                        'shellキーが存在しない場合
                        If regshellkey Is Nothing And Not bError Then
                            '処理を終了する
                            Return 1
                        End If
                    Catch ue As UnauthorizedAccessException
                        Console.WriteLine("Error3 : " + ue.Message)
                        System.Threading.Thread.Sleep(WAITTIME)
                        ' After an access error, bError being True also leads into the
                        ' CreateSubKey step below, which tries to open or create shell with write
                        ' access.
                        bError = True
                    Catch np As NullReferenceException
                        Console.WriteLine("Error3 : " + np.Message)
                        System.Threading.Thread.Sleep(WAITTIME)
                        ' A NullReferenceException leaves bError False, so the shell-creation step
                        ' is skipped and the next step works with regshellkey as it stands.
                        bError = False
                    End Try
                    ' Reached for ZIP without a shell key and after an access error; CreateSubKey
                    ' returns the key whether it already existed or was just made.
                    If bError Then
                        'zipのshellキーが存在しない場合は作成する
                        regshellkey = regprogidkey.CreateSubKey("shell", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
                        'shellキーが存在しない場合
                        If regshellkey Is Nothing Then
                            '処理を終了する
                            Return 1
                        End If
                    End If

                    ' The menu text itself becomes the verb key name under shell, and no default
                    ' value is written here. CreateSubKey reuses an existing key of that name, so
                    ' a rerun overwrites the command rather than adding a second entry.
                    Try

                        'メニューキーをオープン
                        '[HKEY_CLASSES_ROOT\ファイルのプログラムID\shell\menukey]
                        'メニューキーを作成
                        regmenukey = regshellkey.CreateSubKey(menukey, Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
                        'menukeyキーが存在しない場合
                        If regmenukey Is Nothing Then
                            '処理を終了する
                            Return 1
                        End If
                        ' The full path, e.g. "HKEY_CLASSES_ROOT\<ProgID>\shell\<menu text>", is
                        ' stored under the extension before the command is written, so DeleteMenu
                        ' removes this key even if the command step fails. Hashtable.Add throws
                        ' ArgumentException if the same extension is added twice.
                        instMenuPath.Add(ext, regmenukey.Name)

                        'cmdキーをオープン
                        '[HKEY_CLASSES_ROOT\ファイルのプログラムID\shell\menukey\command]
                        'cmdキーを作成
                        regcmdkey = regmenukey.CreateSubKey("command", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
                        'cmdキーが存在しない場合
                        If regcmdkey Is Nothing Then
                            '処理を終了する
                            Return 1
                        End If

                        '既定のキー値付加
                        '[HKEY_CLASSES_ROOT\ファイルのプログラムID\Shell\menukey\command]
                        '@="暗号化コマンド"
                        regcmdkey.SetValue("", com)
                    Catch ue As UnauthorizedAccessException
                        Console.WriteLine("Error4 : " + ue.Message)
                        bError = True
                        System.Threading.Thread.Sleep(WAITTIME)
                    Catch np As NullReferenceException
                        Console.WriteLine("Error4 : " + np.Message)
                        bError = True
                        System.Threading.Thread.Sleep(WAITTIME)
                    End Try

                    'cmdキーをクローズ
                    If Not regcmdkey Is Nothing Then
                        ' Keys are closed innermost first; each one may still be Nothing if a step
                        ' above stopped early.
                        regcmdkey.Close()
                    End If
                    'menukeyキーをクローズ
                    If Not regmenukey Is Nothing Then
                        regmenukey.Close()
                    End If
                    'shellキーをクローズ
                    If Not regshellkey Is Nothing Then
                        regshellkey.Close()
                    End If
                    'ファイルのプログラムIDをクローズ
                    regprogidkey.Close()
                End If
            End If
            '拡張子キーをクローズ
            regkextkey.Close()
        End If

        ' 0 comes back both after success and after the caught errors that set bError; only the
        ' early exits return 1.
        Return 0
    End Function

    'メニューの追加
    Function AddMenu(ByVal key As String, ByVal menukey As String, ByVal com As String)
        'メニューを登録する
        Dim bError = False
        Dim regkextkey As Microsoft.Win32.RegistryKey = Nothing                         '拡張キー
        Dim regshellkey As Microsoft.Win32.RegistryKey = Nothing                        'shellキー
        Dim regmenukey As Microsoft.Win32.RegistryKey = Nothing                         'menukeyキー
        Dim regcmdkey As Microsoft.Win32.RegistryKey = Nothing                          'cmdキー

        ' Folder variant: it writes HKEY_CLASSES_ROOT\<key>\shell\OfficePwV5 with the menu text as
        ' its default value and a command subkey, and records the path under the fixed key
        ' "directory". Install passes "Directory" as key.
        Try
            'フォルダキーをオープン
            '[HKEY_CLASSES_ROOT\Directory]
            regkextkey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(key, True)

        Catch ue As UnauthorizedAccessException
            Console.WriteLine("Error2 : " + ue.Message)
            System.Threading.Thread.Sleep(WAITTIME)
            bError = True
        Catch np As NullReferenceException
            Console.WriteLine("Error2 : " + np.Message)
            System.Threading.Thread.Sleep(WAITTIME)
            bError = True
        End Try

        If Not bError Then

            Try
                'shellサブキーをオープン
                '[HKEY_CLASSES_ROOT\Directory\shell]
                regshellkey = regkextkey.OpenSubKey("shell", True)
            Catch ue As UnauthorizedAccessException
                Console.WriteLine("Error3 : " + ue.Message)
                System.Threading.Thread.Sleep(WAITTIME)
                bError = True
            End Try

            'shellキーを開けない場合は作成する
            If bError Then
                ' Reached only after an access error on opening shell; CreateSubKey returns the
                ' existing key or makes a new one.
                regshellkey = regkextkey.CreateSubKey("shell", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
            End If

            ' Unlike the per-extension menus, the key name here is always RKEY_DIRTITLE, and the
            ' localized text goes into the default value.
            Try
                'メニューキーをオープン
                '[HKEY_CLASSES_ROOT\Directory\shell\OfficePwV5]
                'メニューキーを作成
                regmenukey = regshellkey.CreateSubKey(RKEY_DIRTITLE, Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
                '既定のキー値付加
                '[HKEY_CLASSES_ROOT\Directory\Shell\OfficePwV5]
                '@="オフィスパスワード暗号化コントロール"
                regmenukey.SetValue("", menukey)
                ' Recorded as soon as the menu key exists, so DeleteMenu removes it even if
                ' writing the command fails.
                instMenuPath.Add("directory", regmenukey.Name)

                'cmdキーをオープン
                '[HKEY_CLASSES_ROOT\Directory\shell\OfficePwV5\command]
                'cmdキーを作成
                regcmdkey = regmenukey.CreateSubKey("command", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
                '既定のキー値付加
                '[HKEY_CLASSES_ROOT\Directory\Shell\menukey\command]
                '@="暗号化コマンド"
                regcmdkey.SetValue("", com)
            Catch ue As UnauthorizedAccessException
                Console.WriteLine("Error4 : " + ue.Message)
                bError = True
                System.Threading.Thread.Sleep(WAITTIME)
            Catch np As NullReferenceException
                Console.WriteLine("Error4 : " + np.Message)
                bError = True
                System.Threading.Thread.Sleep(WAITTIME)
            End Try

            'cmdキーをクローズ
            If Not regcmdkey Is Nothing Then
                regcmdkey.Close()
            End If
            'menukeyキーをクローズ
            If Not regmenukey Is Nothing Then
                regmenukey.Close()
            End If
            'shellキーをクローズ
            If Not regshellkey Is Nothing Then
                regshellkey.Close()
            End If
            'フォルダキーをクローズ
            If Not regkextkey Is Nothing Then
                regkextkey.Close()
            End If
        End If
        ' Always 0; failures here show up only in console output.
        Return 0
    End Function

#Region "メニュー削除処理"
    ''' <summary>
    ''' Deletes every key tree whose path Install recorded, then deletes the XML file, so a second
    ''' call finds no file and returns 0 at once. A recorded key that no longer exists makes
    ''' DeleteSubKeyTree throw ArgumentException, which is ignored so the loop moves on to the next
    ''' path.
    ''' </summary>
    Function DeleteMenu()
        'XMLファイルがない場合は終了
        If System.IO.File.Exists(xmlDir) = False Then
            Return 0
        Else

            '保持していたメニューパスでレジストリをオープンする
            For Each paraentry As DictionaryEntry In XmlDeserialize(xmlDir)
                Dim path As String = paraentry.Value
                Try
                    If path.StartsWith("HKEY_CLASSES_ROOT") Then
                        ' RegistryKey.Name includes the hive name; the regex strips it, e.g.
                        ' "HKEY_CLASSES_ROOT\<ProgID>\shell\X" becomes "<ProgID>\shell\X",
                        ' relative to ClassesRoot. The doubled backslash in the pattern matches
                        ' one literal backslash.
                        Microsoft.Win32.Registry.ClassesRoot.DeleteSubKeyTree(Text.RegularExpressions.Regex.Replace(path, "HKEY_CLASSES_ROOT\\", "", Text.RegularExpressions.RegexOptions.Singleline))
                    Else
                        ' Any path that does not start with HKEY_CLASSES_ROOT is treated as lying
                        ' under HKEY_CURRENT_USER.
                        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(Text.RegularExpressions.Regex.Replace(path, "HKEY_CURRENT_USER\\", "", Text.RegularExpressions.RegexOptions.Singleline))
                    End If
                Catch ex As ArgumentException
                    '存在しないパスでも成功にしておく
                End Try

            Next
            ' The file is deleted only after the loop; an exception other than ArgumentException
            ' leaves it in place.
            System.IO.File.Delete(xmlDir)
            Return 0
        End If
    End Function
#End Region

#Region "XML処理"
    ''' <summary>
    ''' XmlSerializer cannot serialize a Hashtable, so the entries are copied into a DictionaryEntry
    ''' array in Hashtable enumeration order, which is not insertion order. An empty table gives a
    ''' zero-length array, because its upper bound is -1.
    ''' </summary>
    Function ConvertHashtableToArray(ByVal ht As Hashtable) As DictionaryEntry()
        Dim ary(ht.Count - 1) As DictionaryEntry

        Dim i As Integer = 0
        For Each paraentry As DictionaryEntry In ht
            ary(i) = paraentry
            i += 1
        Next paraentry

        Return ary
    End Function

    Function ConvertArrayToHashtable(ByVal ary As DictionaryEntry()) As Hashtable
        ' Duplicate keys in the array make Add throw ArgumentException.
        Dim newht As New Hashtable(ary.Length)
        Dim de As DictionaryEntry
        For Each de In ary
            '配列の要素をHashtableに追加
            newht.Add(de.Key, de.Value)
        Next

        Return newht
    End Function

    ''' <summary>
    ''' Overwrites any existing file, since append is False, and writes the array that
    ''' XmlDeserialize expects to read back.
    ''' </summary>
    Sub XmlSerialize(ByVal fileName As String, ByVal ht As Hashtable)
        Dim ary As DictionaryEntry() = ConvertHashtableToArray(ht)

        'オブジェクトをシリアル化するためのXmlSerializerオブジェクトを作成
        Dim xmlSrl As New Xml.Serialization.XmlSerializer(GetType(DictionaryEntry()))

        'ファイルを開く。UTF-8 BOMなしで書き込む
        Dim sw As New System.IO.StreamWriter(fileName, False, New System.Text.UTF8Encoding(False))

        'シリアル化し、XMLファイルに保存
        xmlSrl.Serialize(sw, ary)

        '閉じる
        sw.Close()
    End Sub

    ''' <summary>
    ''' Counterpart of XmlSerialize, used only by DeleteMenu; it returns a table of extensions, plus
    ''' "directory", mapped to the saved registry paths.
    ''' </summary>
    Function XmlDeserialize(ByVal fileName As String) As Hashtable
        'XmlSerializerオブジェクトを作成
        Dim xmlSrl As New Xml.Serialization.XmlSerializer(GetType(DictionaryEntry()))

        'ファイルを開く。UTF-8 BOMなしで読み込む
        Dim sr As New System.IO.StreamReader(fileName, New System.Text.UTF8Encoding(False))

        '読み込んで逆シリアル化（型が一致しない場合は例外が発生）
        Dim ary As DictionaryEntry() = CType(xmlSrl.Deserialize(sr), DictionaryEntry())

        '閉じる
        sr.Close()

        Return ConvertArrayToHashtable(ary)
    End Function

#End Region

End Class
