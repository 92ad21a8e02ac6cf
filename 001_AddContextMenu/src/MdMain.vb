' Registers Explorer context-menu entries that run OfficePWCom.exe for the .doc/.docx/.docm,
' .xls/.xlsx/.xlsm, .ppt/.pptx/.pptm, .pdf and .zip extensions and for folders. Main loads
' localized captions, stops unless the process has admin rights, and reads the install folder from
' an encrypted license file through get_licenseValue. It then removes the menu keys recorded by an
' earlier run (DeleteMenu) before calling the AddMenu overloads. Each AddMenu stores the full
' registry path of the menu key it made in the shared instMenuPath table, which Main serializes to
' XML so the next run can delete exactly those keys. The license key and IV come from gfp, which
' salts the derivation with the C: volume's GUID.
Imports System.Globalization
Imports System.IO
Imports System.Management
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading
Imports System.Xml.Serialization
Imports Microsoft.Win32

Module MdMain
    ''' <summary>
    ''' Console message shown when the admin check fails; set from resources in Main.
    ''' </summary>
    Private UserAnAdmin As String

    Const RKEY_WORD2003 As String = ".doc"
    Const RKEY_WORD2007 As String = ".docx"
    Const RKEY_WORDMACRO As String = ".docm"
    ''' <summary>
    ''' Localized caption used as the shell subkey name under the resolved ProgID; it stays unset
    ''' until Main fills it, so AddMenu must not run before that.
    ''' </summary>
    Private RKEY_WORDMENU As String
    Const RVAL_WORDCOMMAND As String = "OfficePWCom.exe ""%1"""
    Const RKEY_WORDKEY As String = "word.document"

    Const RKEY_EXCEL2003 As String = ".xls"
    Const RKEY_EXCEL2007 As String = ".xlsx"
    Const RKEY_EXCELMACRO As String = ".xlsm"
    Private RKEY_EXCELMENU As String
    Const RVAL_EXCELCOMMAND As String = "OfficePWCom.exe ""%1"""
    Const RKEY_EXCELKEY As String = "excel.sheet"

    Const RKEY_PP2003 As String = ".ppt"
    Const RKEY_PP2007 As String = ".pptx"
    Const RKEY_PPMACRO As String = ".pptm"
    Private RKEY_PPMENU As String
    Const RVAL_PPCOMMAND As String = "OfficePWCom.exe ""%1"""
    Const RKEY_PPKEY As String = "powerpoint.show"

    Const RKEY_PDF As String = ".pdf"
    Private RKEY_PDFMENU As String
    Const RVAL_PDFCOMMAND As String = "OfficePWCom.exe ""%1"""
    Const RKEY_PDFKEY As String = "acrobat.document"

    Const RKEY_ZIP As String = ".zip"
    Private RKEY_ZIPMENU As String
    Const RVAL_ZIPCOMMAND As String = "OfficePWCom.exe ""%1"""
    Const RKEY_ZIPKEY As String = "zip.file"

    ''' <summary>
    ''' Fixed subkey name for the folder entry; for folders the localized caption goes into this
    ''' key's default value instead of the key name.
    ''' </summary>
    Const RKEY_DIRTITLE As String = "OfficePwV5"
    Private RKEY_DIRMENU As String
    Const RVAL_DIRCOMMAND As String = "OfficePWCom.exe ""%1"""
    Const RKEY_DIRKEY As String = "Directory"

    Public Const NAMA_INSDIR As String = "InsDir"
    Private Title As String

    ''' <summary>
    ''' get_licenseValue builds its own local path under CommonApplicationData from the same
    ''' relative text rather than reading this constant.
    ''' </summary>
    Public Const licenseDir As String = "DorteDor\LicenseV5"
    Public Const licenseFile As String = "sys.dat"


    Dim pInsDir As String = ""
    Dim Notice1 As String
    ''' <summary>
    ''' Maps each extension, or "directory", to the full registry path of the menu key created for
    ''' it. Hashtable.Add throws on a repeated key, so each extension can be registered once per
    ''' run.
    ''' </summary>
    Dim instMenuPath As New Hashtable

    ''' <summary>
    ''' Record of created menu keys, written by Main and read and then deleted by DeleteMenu.
    ''' </summary>
    Dim xmlDir As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\DorteDor\OfficePwV5\menudat.xml"
    ''' <summary>
    ''' Milliseconds to pause after a console message before execution continues or the process
    ''' exits.
    ''' </summary>
    Const WAITTIME As Integer = 2000
    ''' <summary>
    ''' Appended to the volume GUID in gfp to form the salt text; the password is passed to
    ''' Rfc2898DeriveBytes.
    ''' </summary>
    Dim saltKey As String = "YOUR_SALT_KEY"
    Dim password As String = "YOUR_PASSWORD"
    ''' <summary>
    ''' Base64 form of the salt, computed on the first gfp call and reused afterwards, so the WMI
    ''' query runs at most once per process.
    ''' </summary>
    Public _saltString As String = ""


    Public Sub Main(ByVal CmdArgs() As String)

        ' Only the exact culture name ja-JP selects the Japanese resource set; every other
        ' culture, including other Japanese variants, uses the default set.
        If CultureInfo.CurrentCulture.ToString = "ja-JP" Then
            RKEY_WORDMENU = My.Resources.Resource_ja_JP.RKEY_WORDMENU
            RKEY_EXCELMENU = My.Resources.Resource_ja_JP.RKEY_EXCELMENU
            RKEY_PPMENU = My.Resources.Resource_ja_JP.RKEY_PPMENU
            RKEY_DIRMENU = My.Resources.Resource_ja_JP.RKEY_DIRMENU
            RKEY_PDFMENU = My.Resources.Resource_ja_JP.RKEY_PDFMENU
            RKEY_ZIPMENU = My.Resources.Resource_ja_JP.RKEY_ZIPMENU
            UserAnAdmin = My.Resources.Resource_ja_JP.IsUserAnAdmin
            Notice1 = My.Resources.Resource_ja_JP.Notice1
            Title = My.Resources.Resource_ja_JP.Title
        Else
            RKEY_WORDMENU = My.Resources.Resource.RKEY_WORDMENU
            RKEY_EXCELMENU = My.Resources.Resource.RKEY_EXCELMENU
            RKEY_PPMENU = My.Resources.Resource.RKEY_PPMENU
            RKEY_DIRMENU = My.Resources.Resource.RKEY_DIRMENU
            RKEY_PDFMENU = My.Resources.Resource.RKEY_PDFMENU
            RKEY_ZIPMENU = My.Resources.Resource.RKEY_ZIPMENU
            UserAnAdmin = My.Resources.Resource.IsUserAnAdmin
            Notice1 = My.Resources.Resource.Notice1
            Title = My.Resources.Resource.Title
        End If
        ' Registry writes under HKEY_CLASSES_ROOT need elevation, so the process exits with code 1
        ' before touching anything.
        If (MdWin32API.IsUserAnAdmin) = False Then
            Console.WriteLine(UserAnAdmin)
            Threading.Thread.Sleep(WAITTIME)
            Environment.Exit(1)
        End If
        ' The stored folder is joined straight onto "OfficePWCom.exe" with no separator, so it
        ' must end in a backslash. For example, "C:\App\" gives "C:\App\OfficePWCom.exe" "%1".
        pInsDir = GetInsDir()

        '　既存のメニュー削除
        DeleteMenu()
        ' Explorer replaces %1 with the clicked item's path; both the program path and %1 are
        ' quoted so paths containing spaces stay as single arguments.
        AddMenu(RKEY_WORD2003, RKEY_WORDKEY, RKEY_WORDMENU, """" & pInsDir & "OfficePWCom.exe"" """ & "%1" & """")
        AddMenu(RKEY_WORD2007, RKEY_WORDKEY, RKEY_WORDMENU, """" & pInsDir & "OfficePWCom.exe"" """ & "%1" & """")
        AddMenu(RKEY_WORDMACRO, RKEY_WORDKEY, RKEY_WORDMENU, """" & pInsDir & "OfficePWCom.exe"" """ & "%1" & """")


        AddMenu(RKEY_EXCEL2003, RKEY_EXCELKEY, RKEY_EXCELMENU, """" & pInsDir & "OfficePWCom.exe"" """ & "%1" & """")
        AddMenu(RKEY_EXCEL2007, RKEY_EXCELKEY, RKEY_EXCELMENU, """" & pInsDir & "OfficePWCom.exe"" """ & "%1" & """")
        AddMenu(RKEY_EXCELMACRO, RKEY_EXCELKEY, RKEY_EXCELMENU, """" & pInsDir & "OfficePWCom.exe"" """ & "%1" & """")

        AddMenu(RKEY_PP2003, RKEY_PPKEY, RKEY_PPMENU, """" & pInsDir & "OfficePWCom.exe"" """ & "%1" & """")
        AddMenu(RKEY_PP2007, RKEY_PPKEY, RKEY_PPMENU, """" & pInsDir & "OfficePWCom.exe"" """ & "%1" & """")
        AddMenu(RKEY_PPMACRO, RKEY_PPKEY, RKEY_PPMENU, """" & pInsDir & "OfficePWCom.exe"" """ & "%1" & """")

        AddMenu(RKEY_PDF, RKEY_PDFKEY, RKEY_PDFMENU, """" & pInsDir & "OfficePWCom.exe"" """ & "%1" & """")
        AddMenu(RKEY_ZIP, RKEY_ZIPKEY, RKEY_ZIPMENU, """" & pInsDir & "OfficePWCom.exe"" """ & "%1" & """")


        ' The three-argument overload targets HKCR\Directory directly instead of resolving a
        ' ProgID from an extension.
        AddMenu(RKEY_DIRKEY, RKEY_DIRMENU, """" & pInsDir & "OfficePWCom.exe"" """ & "%1" & """")


        ' StreamWriter cannot create missing folders, so the parent directory must exist before
        ' serializing.
        If Not IO.Directory.Exists(System.IO.Path.GetDirectoryName(xmlDir)) Then
            IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(xmlDir))
        End If
        ' Written only after every AddMenu call so the file lists all keys created in this run; it
        ' replaces the file DeleteMenu removed.
        XmlSerialize(xmlDir, instMenuPath)


        MsgBox(Notice1, vbOKOnly, Title)

        Environment.Exit(0)

    End Sub
    ''' <summary>
    ''' Returns the InsDir value from the license with every double quote removed, or an empty
    ''' string when the value is empty. Main adds its own quotes around the path, so quotes kept
    ''' from the license would end up doubled.
    ''' </summary>
    Private Function GetInsDir() As String
        Dim rval As String
        Dim rStr As String = get_licenseValue(NAMA_INSDIR)

        If Not rStr Is Nothing Or Not rStr.Equals("") Then
            rStr = rStr.Replace("""", "")
            rval = rStr
        Else
            rval = ""
        End If

        Return rval

    End Function
    ''' <summary>
    ''' Finds the ProgID that handles an extension and adds shell\&lt;menukey&gt;\command under it
    ''' with com as the default value. For most extensions, a per-user UserChoice ProgId wins over
    ''' the HKCR\&lt;ext&gt; default value. For .zip, HKCR is always used and the target is then
    ''' forced to CompressedFolder. For .pdf, HKCR\.pdf is used when an App Paths entry exists,
    ''' otherwise UserChoice first. Returns 1 when a required key is missing or access is denied,
    ''' otherwise 0.
    ''' </summary>
    Public Function AddMenu(ByVal ext As String, ByVal key As String, ByVal menukey As String, ByVal com As String)

        Dim errorFlag As Boolean = False
        Dim keyRef As Microsoft.Win32.RegistryKey = Nothing
        Dim progIdKey As Microsoft.Win32.RegistryKey = Nothing
        Dim shellKey As Microsoft.Win32.RegistryKey = Nothing
        Dim menukeyobj As Microsoft.Win32.RegistryKey = Nothing
        Dim commandKey As Microsoft.Win32.RegistryKey = Nothing
        Dim userChoice As Boolean = False

        Try
            If ext = RKEY_PDF Then
                Dim targetKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\Acrobat.exe"
                keyRef = Registry.LocalMachine.OpenSubKey(targetKey)
                If keyRef Is Nothing Then
                    targetKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\AcroRd32.exe"
                    keyRef = Registry.LocalMachine.OpenSubKey(targetKey)
                End If
                '拡張子に紐づけたいメニュー拡張子の取得 (pdf)
                Try
                    ' If neither App Paths key exists, keyRef is Nothing, so this call throws
                    ' NullReferenceException and control goes to the Catch, which tries the
                    ' UserChoice key first.
                    keyRef.GetValue("")
                    keyRef.Close()
                    ' Opened writable; a missing .pdf class key ends the method with 1.
                    keyRef = Registry.ClassesRoot.OpenSubKey(ext, True)
                    If keyRef Is Nothing Then
                        Return 1
                    End If
                Catch ex As NullReferenceException
                    keyRef = Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\FileExts\" & ext & "\UserChoice")
                    If keyRef Is Nothing Then
                        keyRef = Registry.ClassesRoot.OpenSubKey(ext, True)
                        If keyRef Is Nothing Then
                            Return 1
                        End If
                    Else
                        userChoice = True
                    End If
                End Try
            Else
                keyRef = Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\FileExts\" & ext & "\UserChoice")
                ' For .zip an existing UserChoice key is closed and ignored, so the ProgID always
                ' comes from HKCR\.zip.
                If keyRef Is Nothing Or ext = RKEY_ZIP Then
                    If Not keyRef Is Nothing Then keyRef.Close()
                    keyRef = Registry.ClassesRoot.OpenSubKey(ext, True)
                    If keyRef Is Nothing Then
                        Return 1
                    End If
                Else
                    userChoice = True
                End If
            End If

        Catch ex As UnauthorizedAccessException
            Console.WriteLine("Error1 : " & ex.Message)
            Return 1
        End Try
        If Not errorFlag Then

            Dim targetKey As String = ""

            If userChoice Then
                ' UserChoice keeps the ProgID in a value named "ProgId", while HKCR\<ext> keeps it
                ' in its default value.
                targetKey = keyRef.GetValue("ProgId")
            Else
                targetKey = keyRef.GetValue("")
            End If
            ' An empty ProgID skips all menu work and still returns 0, leaving nothing recorded
            ' for this extension.
            If targetKey <> "" Then

                Try

                    progIdKey = Registry.ClassesRoot.OpenSubKey(targetKey, True)
                    ' Whatever ProgID .zip names, the menu is placed under CompressedFolder.
                    If ext.Equals(RKEY_ZIP) Then
                        If Not progIdKey Is Nothing Then progIdKey.Close()
                        progIdKey = Registry.ClassesRoot.OpenSubKey("CompressedFolder", True)
                    End If
                    If progIdKey Is Nothing Then
                        Return 1
                    End If
                Catch ex As UnauthorizedAccessException
                    Console.WriteLine("Error2 : " & ex.Message & targetKey)
                    Threading.Thread.Sleep(WAITTIME)
                    errorFlag = True
                Catch ex As NullReferenceException
                    Console.WriteLine("Error3 : " & ex.Message & targetKey)
                    Threading.Thread.Sleep(WAITTIME)
                    errorFlag = True
                Catch ex As ArgumentException
                    Console.WriteLine("Error4 : " & ex.Message & targetKey)
                    Threading.Thread.Sleep(WAITTIME)
                    errorFlag = True
                Catch se As Security.SecurityException
                    Console.WriteLine("SecurityError : " & se.Message & targetKey)
                    Threading.Thread.Sleep(WAITTIME)
                    errorFlag = True
                End Try
                If Not errorFlag Then

                    Try
                        shellKey = progIdKey.OpenSubKey("shell", True)
                        ' A missing shell key is tolerated only for .zip: errorFlag makes the next
                        ' block create it. Any other extension without a shell key returns 1.
                        If ext.Equals(RKEY_ZIP) And IsNothing(shellKey) Then
                            errorFlag = True
                        ElseIf Not ext.Equals(RKEY_ZIP) And IsNothing(shellKey) Then
                            Return 1
                        End If

                        If shellKey Is Nothing And Not errorFlag Then
                            Return 1
                        End If
                    Catch ex As UnauthorizedAccessException
                        Console.WriteLine("Error5 : " & ex.Message & "shell")
                        Threading.Thread.Sleep(WAITTIME)
                        errorFlag = True
                    Catch ex As NullReferenceException
                        Console.WriteLine("Error6 : " & ex.Message & "shell")
                        Threading.Thread.Sleep(WAITTIME)
                        errorFlag = False
                    Catch ex As ArgumentException
                        Console.WriteLine("Error7 : " & ex.Message & "shell")
                        Threading.Thread.Sleep(WAITTIME)
                        errorFlag = False
                    Catch se As Security.SecurityException
                        Console.WriteLine("SecurityError : " & se.Message & "shell")
                        Threading.Thread.Sleep(WAITTIME)
                        errorFlag = False
                    End Try
                    Try
                        ' errorFlag is set here when .zip had no shell key or opening shell was
                        ' denied; CreateSubKey opens the key if it exists or creates it.
                        If errorFlag Then
                            shellKey = progIdKey.CreateSubKey("shell", RegistryKeyPermissionCheck.ReadWriteSubTree)
                            If shellKey Is Nothing Then
                                Return 1
                            End If
                        End If
                    Catch se As Security.SecurityException
                        Console.WriteLine("SecurityError : " & se.Message & "shell")
                        Threading.Thread.Sleep(WAITTIME)
                    End Try

                    Try
                        ' CreateSubKey returns the existing key when the caption key is already
                        ' present, so running again overwrites rather than duplicating.
                        menukeyobj = shellKey.CreateSubKey(menukey, RegistryKeyPermissionCheck.ReadWriteSubTree)
                        If menukeyobj Is Nothing Then
                            Return 1
                        End If

                        ' Recorded before the command subkey is made, so DeleteMenu removes the
                        ' caption key even if creating command fails. The name is the full path,
                        ' e.g. "HKEY_CLASSES_ROOT\<ProgID>\shell\<caption>". A repeated extension
                        ' throws ArgumentException here, which is reported as Error10.
                        instMenuPath.Add(ext, menukeyobj.Name)
                        commandKey = menukeyobj.CreateSubKey("command", RegistryKeyPermissionCheck.ReadWriteSubTree)


                        If commandKey Is Nothing Then
                            Return 1
                        End If
                        ' The command key's default value is the command line Explorer runs for
                        ' this entry.
                        commandKey.SetValue("", com)
                    Catch ex As UnauthorizedAccessException
                        Console.WriteLine("Error8 : " & ex.Message)
                        errorFlag = True
                        System.Threading.Thread.Sleep(WAITTIME)
                    Catch ex As NullReferenceException
                        Console.WriteLine("Error9 : " & ex.Message)
                        errorFlag = True
                        System.Threading.Thread.Sleep(WAITTIME)
                    Catch ex As ArgumentException
                        Console.WriteLine("Error10 : " & ex.Message)
                        errorFlag = True
                        System.Threading.Thread.Sleep(WAITTIME)
                    Catch se As Security.SecurityException
                        Console.WriteLine("SecurityError : " & se.Message)
                        errorFlag = True
                        System.Threading.Thread.Sleep(WAITTIME)
                    End Try
                    ' Keys are closed child first, in the reverse order of opening.
                    If Not commandKey Is Nothing Then
                        commandKey.Close()
                    End If
                    If Not menukeyobj Is Nothing Then
                        menukeyobj.Close()
                    End If
                    If Not shellKey Is Nothing Then
                        shellKey.Close()
                    End If
                    If Not progIdKey Is Nothing Then
                        progIdKey.Close()
                    End If

                End If
            End If
            keyRef.Close()
        End If

        Return 0

    End Function
    ''' <summary>
    ''' Adds the folder entry under HKCR\&lt;key&gt;\shell\OfficePwV5\command and records its path
    ''' under "directory". An exception other than UnauthorizedAccessException is not caught here
    ''' and reaches Main.
    ''' </summary>
    Public Function AddMenu(ByVal key As String, ByVal menukey As String, ByVal com As String)
        Dim errorFlag As Boolean = False

        Dim regkey As Microsoft.Win32.RegistryKey = Nothing
        Dim shellKey As Microsoft.Win32.RegistryKey = Nothing
        Dim menukeyobj As Microsoft.Win32.RegistryKey = Nothing

        Dim commandKey As Microsoft.Win32.RegistryKey = Nothing

        Try
            regkey = Registry.ClassesRoot.OpenSubKey(key, True)
        Catch ex As UnauthorizedAccessException
            Console.WriteLine("Error11 : " & ex.Message)
            System.Threading.Thread.Sleep(WAITTIME)
            errorFlag = True
        End Try
        If Not errorFlag Then
            Try

                shellKey = regkey.OpenSubKey("shell", True)
            Catch ex As UnauthorizedAccessException
                Console.WriteLine("Error12 : " & ex.Message)
                System.Threading.Thread.Sleep(WAITTIME)
                errorFlag = True
            End Try
            ' If opening shell was denied, CreateSubKey is tried on the same parent to open or
            ' create it.
            If errorFlag Then
                shellKey = regkey.CreateSubKey("shell", RegistryKeyPermissionCheck.ReadWriteSubTree)
            End If

            Try
                menukeyobj = shellKey.CreateSubKey(RKEY_DIRTITLE, RegistryKeyPermissionCheck.ReadWriteSubTree)
                ' The default value of the menu key is the text Explorer shows, since the key name
                ' is the fixed RKEY_DIRTITLE.
                menukeyobj.SetValue("", menukey)

                instMenuPath.Add("directory", menukeyobj.Name)
                commandKey = menukeyobj.CreateSubKey("command", RegistryKeyPermissionCheck.ReadWriteSubTree)
                commandKey.SetValue("", com)
            Catch ex As UnauthorizedAccessException
                Console.WriteLine("Error13 : " & ex.Message)
                errorFlag = True
                System.Threading.Thread.Sleep(WAITTIME)
            End Try
            If Not commandKey Is Nothing Then
                commandKey.Close()
            End If
            If Not menukeyobj Is Nothing Then
                menukeyobj.Close()
            End If
            If Not shellKey Is Nothing Then
                shellKey.Close()
            End If
            If Not regkey Is Nothing Then
                regkey.Close()
            End If
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Reverses the previous run: deletes every key tree listed in the XML record, then deletes the
    ''' file. Returns 0 at once when no record exists, as on a first install.
    ''' </summary>
    Public Function DeleteMenu()
        ' XMLファイル読込 それをもとに行う
        If Not System.IO.File.Exists(xmlDir) Then
            Return 0
        End If

        Dim dat As Hashtable = XmlDeserialize(xmlDir)
        For Each de As DictionaryEntry In dat
            Dim regstr As String = de.Value
            ' Regレジストリデリート
            Try
                ' The prefix chooses the hive, and the Regex strips it to give a relative path,
                ' e.g. "HKEY_CLASSES_ROOT\Directory\shell\OfficePwV5" becomes
                ' "Directory\shell\OfficePwV5". Paths without this prefix are treated as
                ' HKEY_CURRENT_USER.
                If regstr.StartsWith("HKEY_CLASSES_ROOT") Then
                    Registry.ClassesRoot.DeleteSubKeyTree(System.Text.RegularExpressions.Regex.Replace(regstr, "HKEY_CLASSES_ROOT\\", "", System.Text.RegularExpressions.RegexOptions.Singleline))
                Else
                    ' DeleteSubKeyTree throws ArgumentException for a key that no longer exists;
                    ' it is ignored so the loop goes on with the remaining entries.
                    Registry.CurrentUser.DeleteSubKeyTree(System.Text.RegularExpressions.Regex.Replace(regstr, "HKEY_CURRENT_USER\\", "", System.Text.RegularExpressions.RegexOptions.Singleline))
                End If
            Catch ex As ArgumentException

            End Try


        Next
        ' ＸＭＬファイル削除
        File.Delete(xmlDir)
        Return 0
    End Function
    ''' <summary>
    ''' Copies the table's entries into an array of exactly Count elements; an empty table gives a
    ''' zero-length array because the upper bound is -1.
    ''' </summary>
    Function ConvertHashtableToArray(ByVal ht As Hashtable) As System.Collections.DictionaryEntry()
        '配列作成
        Dim ary As System.Collections.DictionaryEntry() =
            New System.Collections.DictionaryEntry(ht.Count - 1) {}
        '要素コピー
        Dim i As Integer = 0
        For Each de As DictionaryEntry In ht
            ary(i) = de
            i += 1
        Next
        Return ary
    End Function
    'DictionaryEntryの配列をHashtableに変換して返す.
    Function ConvertArrayToHashtable(
        ByVal ary As System.Collections.DictionaryEntry()) As Hashtable
        'Hashtable作成
        Dim ht As Hashtable = New Hashtable(ary.Length)
        '要素の追加
        For Each de As DictionaryEntry In ary
            ' Add throws on repeated keys, so a record with the same extension twice cannot be
            ' loaded.
            ht.Add(de.Key, de.Value)
        Next
        Return ht
    End Function
    'HashtableをXMLシリアル化する
    Sub XmlSerialize(ByVal fileName As String, ByVal ht As Hashtable)
        'DictionaryEntry型ではシリアル化できないので, 配列に変換する.
        Dim ary As System.Collections.DictionaryEntry() =
            ConvertHashtableToArray(ht)


        Dim xs As New XmlSerializer(GetType(System.Collections.DictionaryEntry()))


        ' False overwrites any existing file; XmlDeserialize reads it back with the same BOM-less
        ' UTF-8 encoding.
        Dim sw As New StreamWriter(fileName, False,
            New System.Text.UTF8Encoding(False))
        'シリアル化し、XMLファイルに保存する
        xs.Serialize(sw, ary)
        sw.Close()
    End Sub

    'XMLファイルから読み込み, HashTableを復元する
    Function XmlDeserialize(ByVal fileName As String) As Hashtable


        Dim xs As New XmlSerializer(GetType(
            System.Collections.DictionaryEntry()))


        Dim sr As New StreamReader(fileName,
            New System.Text.UTF8Encoding(False))

        Dim ary As System.Collections.DictionaryEntry() =
            CType(xs.Deserialize(sr),
            System.Collections.DictionaryEntry())
        sr.Close()
        'DictionaryEntryの配列からHashtableを復元する
        Return ConvertArrayToHashtable(ary)
    End Function
    ''' <summary>
    ''' Queries WMI Win32_Volume and returns the brace-wrapped GUID from the DeviceID of the volume
    ''' with drive letter C:. For example, "\\?\Volume{01234567-89ab-cdef-0123-456789abcdef}\"
    ''' yields "{01234567-89ab-cdef-0123-456789abcdef}". Returns an empty string when no volume
    ''' reports C:.
    ''' </summary>
    Public ReadOnly Property Cgrid()
        Get

            Dim obj As New ManagementObjectSearcher
            Dim rid As String = ""

            obj.Query.QueryString = "Select * from Win32_Volume"
            obj.Get()
            For Each m As ManagementObject In obj.Get
                Dim did As Object = m.Item("DeviceID").ToString
                Dim dr As Object = m.Item("DriveLetter")
                ' Volumes without a mounted letter report a null or empty DriveLetter and are
                ' skipped.
                If Not IsNothing(dr) Then
                    If dr.ToString.Length <> 0 Then
                        If dr.Equals("C:") Then
                            rid = Text.RegularExpressions.Regex.Matches(did, "{([A-Fa-f0-9]{8})\-([A-Fa-f0-9]{4})\-([A-Fa-f0-9]{4})\-([A-Fa-f0-9]{4})\-([A-Fa-f0-9]{12})}")(0).Value.ToString
                            Exit For
                        End If
                    End If
                End If

            Next
            Return rid

        End Get
    End Property
    ''' <summary>
    ''' Derives the Rijndael key and IV with PBKDF2 (Rfc2898DeriveBytes, 1000 iterations). The salt
    ''' is the encoded bytes of the volume GUID plus saltKey, so a different C: volume GUID gives a
    ''' different key and IV. Both are taken from the same byte stream one after the other: with a
    ''' 256-bit key and 128-bit block, the key is the first 32 bytes and the IV the next 16.
    ''' </summary>
    Private Sub gfp(ByVal password As String, ByVal keySize As Integer, ByRef key() As Byte, ByVal blockSize As Integer, ByRef iv() As Byte)
        Dim i As Integer = 1000
        Dim salt As Byte() = New Byte(63) {}
        If _saltString = "" Then
            Dim js As Object = Cgrid
            _saltString = Convert.ToBase64String(Encoding.GetEncoding(932).GetBytes(js.ToString + saltKey))
        End If

        ' The Base64 round trip gives back the encoded bytes unchanged and replaces the 64-byte
        ' array allocated above.
        salt = Convert.FromBase64String(_saltString)

        Dim keyGen As New Rfc2898DeriveBytes(password, salt, i)

        key = keyGen.GetBytes(keySize \ 8)
        iv = keyGen.GetBytes(blockSize \ 8)
    End Sub
    ''' <summary>
    ''' Decrypts sys.dat line by line and returns the text after the first line that contains
    ''' chkKey, skipping the key and one separator character. For example, the line "InsDir=C:\App\"
    ''' with key "InsDir" gives Remove(0, 7) and returns "C:\App\". Returns an empty string when no
    ''' line matches or a read error occurs.
    ''' </summary>
    Public Function get_licenseValue(ByVal chkKey As String)
        Dim rtStr As String = ""
        Dim gKey As String = chkKey
        Dim currentDir As String = Directory.GetCurrentDirectory
        Dim licenseDir As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & "DorteDor\LicenseV5"
        ' The working directory is changed before the Try, so a missing license folder throws here
        ' and the directory is not restored at the end.
        Directory.SetCurrentDirectory(licenseDir)
        Dim rijndael As New RijndaelManaged()
        Dim key As Byte()
        Dim iv As Byte()
        gfp(password, rijndael.KeySize, key, rijndael.BlockSize, iv)
        rijndael.Key = key
        rijndael.IV = iv
        ' With zero padding the decrypted text can end in NUL characters, which the loop strips
        ' from each line.
        rijndael.Padding = PaddingMode.Zeros

        Dim encryptedFileStream As New FileStream(System.IO.Path.Combine(licenseDir, licenseFile), FileMode.Open, FileAccess.Read)
        Dim decryptor As ICryptoTransform = rijndael.CreateDecryptor()
        Dim decStream As New CryptoStream(encryptedFileStream, decryptor, CryptoStreamMode.Read)
        Dim decStreamReader As New StreamReader(decStream, System.Text.Encoding.GetEncoding("shift_jis"))

        Try
            ' Peek returns -1 at the end of the decrypted stream, which ends the loop when no line
            ' matches.
            While decStreamReader.Peek() > -1

                Dim text As String = decStreamReader.ReadLine.Replace(vbNullChar, "")
                If text.IndexOf(gKey) >= 0 Then
                    ' Remove assumes the key is at the start of the line, although IndexOf accepts
                    ' a match anywhere in it.
                    rtStr = text.ToString.Remove(0, gKey.Length + 1)
                    Exit While
                End If

            End While
            decStreamReader.Close()
            decStream.Close()
            decryptor.Dispose()
            encryptedFileStream.Close()
        Catch
            decStreamReader.Close()
            decStream.Close()
            decryptor.Dispose()
            encryptedFileStream.Close()
        End Try
        ' Restores the directory saved on entry so callers see no change to the working directory.
        Directory.SetCurrentDirectory(currentDir)
        Return rtStr
    End Function

End Module
