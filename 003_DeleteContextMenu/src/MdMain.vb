' Removes context-menu entries that were added to the Windows registry for document, folder, PDF
' and ZIP types. Main loads localized strings for the current culture and requires administrator
' rights. It then runs the parameterless DeleteMenu, which reads a saved table of registry paths
' from an XML file, deletes each path's key tree, and deletes the file. The two overloads that
' take parameters delete a shell verb by extension or by class key. The Hashtable and array
' converters let XmlSerializer, which cannot handle a Hashtable directly, read and write that
' table.
Imports Microsoft.Win32
Imports System
Imports System.IO
Imports System.Threading
Imports System.Xml
Imports System.Xml.Serialization

Module MdMain
    'アプリケーション持ち物
    Private Const RKEY_WORD2003 = ".doc"
    Private Const RKEY_WORD2007 = ".docx"
    Private RKEY_WORDMENU As String
    Private Const RKEY_WORDKEY = "word.document"
    Private Const RKEY_EXCEL2003 = ".xls"
    Private Const RKEY_EXCEL2007 = ".xlsx"
    Private RKEY_EXCELMENU As String
    Private Const RKEY_EXCELKEY = "excel.sheet"
    Private Const RKEY_PP2003 = ".ppt"
    Private Const RKEY_PP2007 = ".pptx"
    Private RKEY_PPMENU As String
    Private Const RKEY_PPKEY = "powerpoint.show"
    'フォルダとの紐づけメニューに関する定数
    Private Const RKEY_DIRTITLE = "OfficePw"
    Private RKEY_DIRMENU As String
    Private Const RKEY_DIRKEY = "Directory"
    'PDF
    Private Const RKEY_PDF = ".pdf"
    Private RKEY_PDFMENU As String
    Private Const RKEY_PDFKEY = "acrobat.document"
    'ZIP
    Private Const RKEY_ZIP = ".zip"
    Private RKEY_ZIPMENU As String
    Private Const RKEY_ZIPKEY = "zip.file"
    ''' <summary>
    ''' Pause in milliseconds after each console error message, so the message can be read before
    ''' the window closes or the program goes on.
    ''' </summary>
    Private Const WAITTIME = 2000

    ''' <summary>
    ''' Per-user data file that lists the registry paths to remove. It is read and then deleted by
    ''' the parameterless DeleteMenu.
    ''' </summary>
    Dim xmlDir As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\DorteDor\OfficePwV5\menudat.xml"

    Private UserAnAdmin As String
    Private Notice As String
    Private Title As String

    Sub Main(CmdArgs() As String)

        ' Only the exact culture name "ja-JP" selects the Japanese resources. Any other culture,
        ' including other Japanese variants, gets the default set.
        If System.Globalization.CultureInfo.CurrentCulture.ToString = "ja-JP" Then
            'リソース送信
            RKEY_WORDMENU = My.Resources.Resource_ja_JP.RKEY_WORDMENU
            RKEY_EXCELMENU = My.Resources.Resource_ja_JP.RKEY_EXCELMENU
            RKEY_PPMENU = My.Resources.Resource_ja_JP.RKEY_PPMENU
            RKEY_DIRMENU = My.Resources.Resource_ja_JP.RKEY_DIRMENU
            RKEY_PDFMENU = My.Resources.Resource_ja_JP.RKEY_PDFMENU
            RKEY_ZIPMENU = My.Resources.Resource_ja_JP.RKEY_ZIPMENU
            UserAnAdmin = My.Resources.Resource_ja_JP.IsUserAnAdmin
            Notice = My.Resources.Resource_ja_JP.Notice
            Title = My.Resources.Resource_ja_JP.Title
        Else
            'リソース送信
            RKEY_WORDMENU = My.Resources.Resource.RKEY_WORDMENU
            RKEY_EXCELMENU = My.Resources.Resource.RKEY_EXCELMENU
            RKEY_PPMENU = My.Resources.Resource.RKEY_PPMENU
            RKEY_DIRMENU = My.Resources.Resource.RKEY_DIRMENU
            RKEY_PDFMENU = My.Resources.Resource.RKEY_PDFMENU
            RKEY_ZIPMENU = My.Resources.Resource.RKEY_ZIPMENU
            UserAnAdmin = My.Resources.Resource.IsUserAnAdmin
            Notice = My.Resources.Resource.Notice
            Title = My.Resources.Resource.Title
        End If

        ' Without administrator rights the HKEY_CLASSES_ROOT deletions would fail, so the program
        ' prints the notice, waits, and exits with code 1 before touching the registry.
        If IsUserAnAdmin() = False Then
            Console.WriteLine(UserAnAdmin)
            System.Threading.Thread.Sleep(WAITTIME)
            Environment.Exit(1)
        End If
        'レジストリ削除開始
        DeleteMenu()
        MsgBox(Notice, MsgBoxStyle.OkOnly, Title)
        Environment.Exit(0)
    End Sub
    'Officeコンテキストのレジストリ削除を行う関数
    Public Function DeleteMenu(ByVal ext As String, ByVal key As String, ByVal menukey As String)
        Dim err As Boolean = False
        Dim rkeyExt As RegistryKey = Nothing
        Dim rkeyApp As RegistryKey = Nothing
        Dim userchoice As Boolean = False
        Try
            ' A per-user choice of default program takes priority. That key is opened read-only
            ' because only its ProgId value is read.
            rkeyExt = Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\FileExts\" & ext & "\UserChoice")

            If rkeyExt Is Nothing Then
                ' Fallback: the extension's class-root key, whose default value names the handling
                ' class.
                rkeyExt = Registry.ClassesRoot.OpenSubKey(ext, True)
                If rkeyExt Is Nothing Then
                    Return 1
                End If
            Else
                userchoice = True
            End If

        Catch ex As NullReferenceException
            Console.WriteLine("Error1 : " & ex.Message)
            Return 1
        End Try

        If Not (err) Then
            'サブキーがない場合でもException発生せず
            rkeyExt.GetSubKeyNames()

            Dim appset As String = ""

            If userchoice = True Then
                ' ProgId and the default value may be missing, giving Nothing. In VB, Nothing
                ' compares equal to "", so the deletion below is then skipped.
                appset = rkeyExt.GetValue("ProgId")
            Else
                appset = rkeyExt.GetValue("")
            End If

            If appset <> "" Then

                Try
                    ' Opened writable because the verb's subtree is deleted through this handle.
                    rkeyApp = Registry.ClassesRoot.OpenSubKey(appset, True)
                Catch ex As System.UnauthorizedAccessException
                    Console.WriteLine("Error2 : " & ex.Message & appset)
                    System.Threading.Thread.Sleep(WAITTIME)
                    err = True
                Catch ex As ArgumentException
                    Console.WriteLine("Error3 : " & ex.Message & appset)
                    System.Threading.Thread.Sleep(WAITTIME)
                    err = True
                Catch ex As NullReferenceException
                    Console.WriteLine("Error4 : " & ex.Message & appset)
                    System.Threading.Thread.Sleep(WAITTIME)
                    err = True
                End Try

                If Not (err) Then

                    Try
                        ' DeleteSubKeyTree throws ArgumentException when the subkey does not
                        ' exist. A verb that is already gone is therefore logged as Error6 rather
                        ' than passing silently.
                        rkeyApp.DeleteSubKeyTree("shell\" & menukey)
                    Catch ex As System.UnauthorizedAccessException
                        Console.WriteLine("Error5 : " & ex.Message & "shell\" & menukey)
                        err = True
                        System.Threading.Thread.Sleep(WAITTIME)
                    Catch ex As ArgumentException
                        Console.WriteLine("Error6 : " & ex.Message & "shell\" & menukey)
                        err = True
                        System.Threading.Thread.Sleep(WAITTIME)
                    Catch ex As NullReferenceException
                        Console.WriteLine("Error7 : " & ex.Message & "shell\" & menukey)
                        err = True
                        System.Threading.Thread.Sleep(WAITTIME)
                    End Try
                    ' rkeyApp is Nothing when the class key does not exist, so it is closed only
                    ' when it was opened.
                    If rkeyApp IsNot Nothing Then rkeyApp.Close()

                End If

            End If

            rkeyExt.Close()

        End If
        Return 0
    End Function
    '拡張子に依存しないコンテキストメニュー参照先のレジストリ削除関数
    Public Function DeleteMenu(ByVal key As String)

        Try
            Registry.ClassesRoot.DeleteSubKeyTree(key & "\shell\OfficePw")
        Catch ex As System.UnauthorizedAccessException
            Console.WriteLine("Error8 : " & ex.Message & key & "\shell\OfficePw")
            System.Threading.Thread.Sleep(WAITTIME)
        Catch ex As ArgumentException
            Console.WriteLine("Error9 : " & ex.Message & key & "\shell\OfficePw")
            System.Threading.Thread.Sleep(WAITTIME)
        Catch ex As NullReferenceException
            Console.WriteLine("Error10 : " & ex.Message & key & "\shell\OfficePw")
            System.Threading.Thread.Sleep(WAITTIME)
        End Try
        Return 0

    End Function
    'Officeのコンテキストメニュー追加レジストリ削除関数
    Public Function DeleteMenu()
        ' Without the data file there is nothing to remove, so this is a no-op that returns 0.
        If File.Exists(xmlDir) Then
            Dim dic As Hashtable = XmlDeserialize(xmlDir)

            For Each dicEntry As DictionaryEntry In dic
                ' Only the values are used. Each one is a full registry path that starts with its
                ' hive name.
                Dim delkey As String = dicEntry.Value

                Try
                    ' The hive prefix picks the root key and is then stripped. For example,
                    ' "HKEY_CURRENT_USER\Software\Classes\x\shell\y" becomes
                    ' "Software\Classes\x\shell\y" under CurrentUser. In the pattern, "\\" matches
                    ' one literal backslash, and Replace removes every occurrence, not only the
                    ' leading one.
                    If delkey.StartsWith("HKEY_CLASSES_ROOT") Then
                        Registry.ClassesRoot.DeleteSubKeyTree(System.Text.RegularExpressions.Regex.Replace(delkey, "HKEY_CLASSES_ROOT\\", "", System.Text.RegularExpressions.RegexOptions.Singleline))

                    Else
                        Registry.CurrentUser.DeleteSubKeyTree(System.Text.RegularExpressions.Regex.Replace(delkey, "HKEY_CURRENT_USER\\", "", System.Text.RegularExpressions.RegexOptions.Singleline))
                    End If
                Catch ex As ArgumentException
                    ' A key that is already missing raises ArgumentException and is skipped. Other
                    ' exceptions leave the loop, so the file below is then not deleted.
                    Continue For
                End Try
            Next
            ' The file is removed only after every entry has been processed, so a second run finds
            ' no file and does nothing.
            File.Delete(xmlDir)
            Return 0
        End If
        Return 0
    End Function

    ''' <summary>
    ''' 辞書の要素を配列に変換します
    ''' </summary>
    Public Function ConvertHashtableToArray(ByVal ht As Hashtable) As System.Collections.DictionaryEntry()
        'DictionaryEntry型の配列を作成
        Dim ary As Collections.DictionaryEntry() = New Collections.DictionaryEntry(ht.Count - 1) {}
        'HashtableをDictionaryEntry (KeyとValue)の配列に変換してコピー
        Dim i As Integer = 0
        For Each d As Collections.DictionaryEntry In ht
            ary(i) = d
            i += 1
        Next

        Return ary
    End Function

    ''' <summary>
    ''' DictionaryEntryの配列をHashtableに変換します
    ''' </summary>
    Public Function ConvertArrayToHashtable(ByVal ary As System.Collections.DictionaryEntry()) As Hashtable
        'Hashtableを作成
        Dim ht As Hashtable = New Hashtable(ary.Length)

        'DictionaryEntryの配列をHashtableに変換してコピー
        For Each d As Collections.DictionaryEntry In ary
            ' Add throws ArgumentException on a duplicate key, so an XML file holding the same key
            ' twice fails to load.
            ht.Add(d.Key, d.Value)
        Next

        Return ht
    End Function

    ''' <summary>
    ''' DictionaryをXMLファイルにシリアル化して保存します。
    ''' </summary>
    ''' <param name="fileName">XMLファイルのパス</param>
    ''' <param name="ht">シリアル化するオブジェクト</param>
    Public Sub XmlSerialize(ByVal fileName As String, ByVal ht As Hashtable)
        'DictionaryEntry型の配列を作成
        Dim ary() As Collections.DictionaryEntry =
            ConvertHashtableToArray(ht)

        'XmlSerializerオブジェクトを作成
        'オブジェクトの型を指定する
        Dim xs As New XmlSerializer(GetType(Collections.DictionaryEntry()))
        'ファイルを開く
        Dim sw As New StreamWriter(fileName, False, New System.Text.UTF8Encoding(False))
        'シリアル化し、XMLファイルに保存する
        xs.Serialize(sw, ary)
        '閉じる
        sw.Close()
    End Sub

    ''' <summary>
    ''' XmlSerialize()で作成された、XMLファイルを読み込み、デシリアル化します。
    ''' </summary>
    Public Function XmlDeserialize(ByVal fileName As String) As Hashtable
        'XmlSerializerオブジェクトを作成
        'オブジェクトの型を指定
        Dim xs As New XmlSerializer(GetType(Collections.DictionaryEntry()))
        'ファイルを開く
        Dim sr As New StreamReader(fileName, New System.Text.UTF8Encoding(False))
        'XMLファイルから読み込み、デシリアル化する
        Dim ary As Collections.DictionaryEntry() =
            CType(xs.Deserialize(sr), Collections.DictionaryEntry())
        '閉じる
        sr.Close()

        'HashtableをDictionaryEntryの配列に変換して返す
        Return ConvertArrayToHashtable(ary)
    End Function

End Module


''' <summary>
''' Imports the shell32 export by ordinal 680. It returns True when the current process runs with
''' administrator rights.
''' </summary>
Public Module MdWin32API
    Public Declare Function IsUserAnAdmin Lib "shell32.dll" Alias "#680" () As Boolean
End Module
