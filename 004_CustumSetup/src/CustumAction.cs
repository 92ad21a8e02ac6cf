using System.ComponentModel;
using System.Configuration.Install;
using System.IO;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.Win32;
using System.Collections;
using System;
using System.Xml.Serialization;
using System.Text;

namespace CustumSetup
{
    /// <summary>
    /// Installer run by the setup project; it adds Explorer context-menu entries for Office, PDF
    /// and ZIP files and for folders, and records each entry's full registry path so uninstall can
    /// remove exactly those keys.
    /// </summary>
    [RunInstaller(true)]
    public class CustumAction : Installer
    {
        #region フィールド定義

        //Word関係    
        private const string RKEY_WORD2003 = ".doc";
        private const string RKEY_WORD2007 = ".docx";
        private const string RKEY_WORDMACRO = ".docm"; //マクロ付きOFFFICE文書
        private const string WORDMENU_JP = "WORD文書のパスワードを設定/解除...";
        private const string WORDMENU_EN = "Password of WORD document Set/Cancel...";
        private string RKEY_WORDMENU = "";
        private const string RVAL_WORDCOMMAND = "OfficePWCom.exe \"%1\"";
        private const string RKEY_WORDKEY = "word.document";

        //Excel関係
        private const string RKEY_EXCEL2003 = ".xls";
        private const string RKEY_EXCEL2007 = ".xlsx";
        private const string RKEY_EXCELMACRO = ".xlsm"; //マクロ付きOFFFICE文書
        private const string EXCELMENU_JP = "EXCEL文書のパスワードを設定/解除...";
        private const string EXCELMENU_EN = "Password of EXCEL document Set/Cancel...";
        private string RKEY_EXCELMENU = "";
        private const string RVAL_EXCELCOMMAND = "OfficePWCom.exe \"%1\"";
        private const string RKEY_EXCELKEY = "excel.sheet";

        //PowerPoint関係
        private const string RKEY_PP2003 = ".ppt";
        private const string RKEY_PP2007 = ".pptx";
        private const string RKEY_PPMACRO = ".pptm"; //マクロ付きOFFFICE文書
        private const string PPMENU_JP = "POWERPOINT文書のパスワードを設定/解除...";
        private const string PPMENU_EN = "Password of POWERPOINT document Set/Cancel...";
        private string RKEY_PPMENU = "";
        private const string RVAL_PPCOMMAND = "OfficePWCom.exe \"%1\"";
        private const string RKEY_PPKEY = "powerpoint.show";
        //PDF
        private const string RKEY_PDF = ".pdf";
        private const string PDFMENU_JP = "PDF文書のパスワードを設定/解除...";
        private const string PDFMENU_EN = "Password of PDF document Set/Cancel...";
        private string RKEY_PDFMENU = "";
        private const string RVAL_PDFCOMMAND = "OfficePWCom.exe \"%1\"";
        private const string RKEY_PDFKEY = "acrobat.document";
        //ZIP
        private const string RKEY_ZIP = ".zip";
        private const string ZIPMENU_JP = "ZIPファイルのパスワードを設定/解除...";
        private const string ZIPMENU_EN = "Password of ZIP file Set/Cancel...";
        private string RKEY_ZIPMENU = "";
        private const string RVAL_ZIPCOMMAND = "OfficePWCom.exe \"%1\"";
        private const string RKEY_ZIPKEY = "zip.file";

        //Dir名
        private const string RKEY_DIRTITLE = "OfficePw";

        //ポップアップメニュー関係
        private const string DIRMENU_JP = "オフィス文書のパスワードを設定/解除...";
        private const string DIRMENU_EN = "Password of OFFICE document Set/Cancel...";
        private string RKEY_DIRMENU = "";
        private const string RVAL_DIRCOMMAND = "OfficePWCom.exe \"%1\"";
        private const string RKEY_DIRKEY = "Directory";

        /// <summary>
        /// Pause in milliseconds after each caught registry error before the next step.
        /// </summary>
        private const int WAITTIME = 2000;

        private string pInsDir = "";

        //regini.exe関係
        private const string REGINICOM = "regini.exe";
        private const string REGINIFNAME = "FULLACCESS.txt";
        private const string REGINIFNAME_WOW = "FULLACCESS_WOW.txt";

        //レジストリバージョン
        public const string NAME_DATE = "Date";
        public const string KEY_SET = "Software\\DorteDor\\OfficePw";
        public const string KEY_SET_WOW = "Software\\WOW6432Node\\DorteDor\\OfficePw";

        //Win7対応関係
        private Hashtable instMenuPath;
        private string xmlDir;
        private string logDir;
        #endregion

        #region コンストラクタ
        /// <summary>
        /// The record file is written under the LocalApplicationData folder of the user running the
        /// installer, so uninstall only finds it when run by that same user.
        /// </summary>
        public CustumAction()
        {
            instMenuPath = new Hashtable();
            //user温存のため、AppData\localにメニューの外部パスファイルを作成する。
            xmlDir = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) + @"\InnovationMirai\OfficePW\menudat.xml";
            logDir = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) + @"\InnovationMirai\OfficePW\Log";
        }
        #endregion

        #region インストール・アンインストール
        /// <summary>
        ///     カスタムクラスのインストール
        /// </summary>
        /// <param name="stateSaver"></param>
        public override void Install(System.Collections.IDictionary stateSaver)
        {
            base.Install(stateSaver);

            // The "dir" parameter is expected to end in a path separator, because the command
            // lines below append the file name straight onto it.
            string _insDir = Context.Parameters["dir"];

            // A value ending in two backslashes has one removed, so "C:\App\\" becomes "C:\App\"
            // and the command becomes "C:\App\OfficePWCom.exe" "%1" (quotes included).
            if (Strings.Right(_insDir, 2) == @"\\")
            {
                _insDir = Strings.Left(_insDir, _insDir.Length - 1);
            }
            // 1041 selects the Japanese menu texts; any other value or no value selects English.
            switch (Context.Parameters["langID"])
            {
                case "1041":
                    RKEY_WORDMENU = WORDMENU_JP;
                    RKEY_EXCELMENU = EXCELMENU_JP;
                    RKEY_PPMENU = PPMENU_JP;
                    RKEY_DIRMENU = DIRMENU_JP;
                    RKEY_PDFMENU = PDFMENU_JP;
                    RKEY_ZIPMENU = ZIPMENU_JP;
                    break;
                default:
                    RKEY_WORDMENU = WORDMENU_EN;
                    RKEY_EXCELMENU = EXCELMENU_EN;
                    RKEY_PPMENU = PPMENU_EN;
                    RKEY_DIRMENU = DIRMENU_EN;
                    RKEY_PDFMENU = PDFMENU_EN;
                    RKEY_ZIPMENU = ZIPMENU_EN;
                    break;
            }

            // Every AddMenu call below builds its command from this field, so it must be set
            // before them.
            pInsDir = _insDir;

            //インストール前の情報を削除しておく
            DeleteMenu();

            //Word
            AddMenu(RKEY_WORD2003, RKEY_WORDKEY, RKEY_WORDMENU, "\"" + pInsDir + @"OfficePWCom.exe"" ""%1""");
            AddMenu(RKEY_WORD2007, RKEY_WORDKEY, RKEY_WORDMENU, "\"" + pInsDir + @"OfficePWCom.exe"" ""%1""");
            AddMenu(RKEY_WORDMACRO, RKEY_WORDKEY, RKEY_WORDMENU, "\"" + pInsDir + @"OfficePWCom.exe"" ""%1""");

            //Excel
            AddMenu(RKEY_EXCEL2003, RKEY_EXCELKEY, RKEY_EXCELMENU, "\"" + pInsDir + @"OfficePWCom.exe"" ""%1""");
            AddMenu(RKEY_EXCEL2007, RKEY_EXCELKEY, RKEY_EXCELMENU, "\"" + pInsDir + @"OfficePWCom.exe"" ""%1""");
            AddMenu(RKEY_EXCELMACRO, RKEY_EXCELKEY, RKEY_EXCELMENU, "\"" + pInsDir + @"OfficePWCom.exe"" ""%1""");

            //PowerPoint
            AddMenu(RKEY_PP2003, RKEY_PPKEY, RKEY_PPMENU, "\"" + pInsDir + @"OfficePWCom.exe"" ""%1""");
            AddMenu(RKEY_PP2007, RKEY_PPKEY, RKEY_PPMENU, "\"" + pInsDir + @"OfficePWCom.exe"" ""%1""");
            AddMenu(RKEY_PPMACRO, RKEY_PPKEY, RKEY_PPMENU, "\"" + pInsDir + @"OfficePWCom.exe"" ""%1""");

            //PDF
            AddMenu(RKEY_PDF, RKEY_PDFKEY, RKEY_PDFMENU, "\"" + pInsDir + @"OfficePWCom.exe"" ""%1""");

            //ZIP
            AddMenu(RKEY_ZIP, RKEY_ZIPKEY, RKEY_ZIPMENU, "\"" + pInsDir + @"OfficePWCom.exe"" ""%1""");

            //Dir
            AddMenu(RKEY_DIRKEY, RKEY_DIRMENU, "\"" + pInsDir + @"OfficePWCom.exe"" ""%1""");

            //インストール内容をXMLファイルに格納しておく
            if (!Directory.Exists(System.IO.Path.GetDirectoryName(xmlDir)))
            {
                Directory.CreateDirectory(System.IO.Path.GetDirectoryName(xmlDir));
            }
            // Overwrites any earlier record. If no entry was added, an empty array is written, and
            // a later DeleteMenu simply deletes the file.
            XmlSerialize(xmlDir, instMenuPath);
        }

        /// <summary>
        ///     カスタムクラスのアンインストール
        /// </summary>
        /// <param name="savedState"></param>
        public override void Uninstall(System.Collections.IDictionary savedState)
        {
            base.Uninstall(savedState);

            switch (Context.Parameters["langID"])
            {
                case "1041":
                    RKEY_WORDMENU = WORDMENU_JP;
                    RKEY_EXCELMENU = EXCELMENU_JP;
                    RKEY_PPMENU = PPMENU_JP;
                    RKEY_DIRMENU = DIRMENU_JP;
                    RKEY_PDFMENU = PDFMENU_JP;
                    RKEY_ZIPMENU = ZIPMENU_JP;
                    break;
                default:
                    RKEY_WORDMENU = WORDMENU_EN;
                    RKEY_EXCELMENU = EXCELMENU_EN;
                    RKEY_PPMENU = PPMENU_EN;
                    RKEY_DIRMENU = DIRMENU_EN;
                    RKEY_PDFMENU = PDFMENU_EN;
                    RKEY_ZIPMENU = ZIPMENU_EN;
                    break;
            }

            // Only keys listed in the record file are deleted, so the menu texts chosen above do
            // not affect what is removed.
            DeleteMenu();
        }
        #endregion

        #region メニューの追加

        /// <summary>
        /// メニューを追加するメソッド
        /// </summary>
        /// <param name="ext">拡張子</param>
        /// <param name="key">レジストリキー</param>
        /// <param name="menukey">メニュー名</param>
        /// <param name="com">起動コマンド</param>
        /// <returns></returns>
        public object AddMenu(string ext, string key, string menukey, string com)
        {
            bool errorFlag = false;
            RegistryKey extKey = null;
            RegistryKey progIdKey = null;
            RegistryKey shellKey = null;
            RegistryKey verbKey = null;
            RegistryKey commandKey = null;

            bool UserChoiceFlag = false;
            try
            {
                // For PDF, the Acrobat, then Acrobat Reader, App Paths key decides where the
                // ProgID is read from.
                if (ext == RKEY_PDF)
                {
                    string temppath = @"SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\Acrobat.exe";

                    extKey = Registry.LocalMachine.OpenSubKey(temppath);
                    if (extKey == null)
                    {
                        temppath = @"SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\AcroRd32.exe";

                        extKey = Registry.LocalMachine.OpenSubKey(temppath);
                    }

                    try
                    {
                        // When neither App Paths key exists, extKey is null, so this throws
                        // NullReferenceException and the catch below falls back to the same lookup
                        // used for other extensions.
                        extKey.GetValue("");
                        extKey.Close();
                        // With Acrobat present, the ProgID comes from the default value of
                        // HKCR\.pdf, not from the user's UserChoice.
                        extKey = Registry.ClassesRoot.OpenSubKey(ext, true);
                        if (extKey == null)
                            return 1;
                    }
                    catch (NullReferenceException)
                    {
                        // The per-user UserChoice key holds the ProgID of the program the user
                        // picked, which overrides the default value of the HKCR extension key.
                        extKey = Registry.CurrentUser.OpenSubKey(@"SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\FileExts\" + ext + @"\UserChoice");
                        if (extKey == null)
                        {
                            extKey = Registry.ClassesRoot.OpenSubKey(ext, true);
                            if (extKey == null)
                            {
                                return 1;
                            }
                        }
                        else
                        {
                            UserChoiceFlag = true;
                        }
                    }
                }
                else
                {
                    extKey = Registry.CurrentUser.OpenSubKey(@"SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\FileExts\" + ext + @"\UserChoice");
                    // ZIP always takes its ProgID from HKCR\.zip and never from UserChoice.
                    if (extKey == null || ext == RKEY_ZIP)
                    {
                        if (extKey != null) extKey.Close();
                        extKey = Registry.ClassesRoot.OpenSubKey(ext, true);
                        if (extKey == null)
                        {
                            return 1;
                        }
                    }
                    else
                    {
                        UserChoiceFlag = true;
                    }
                }
            }
            catch (UnauthorizedAccessException ex)
            {
                Console.WriteLine("Error1 : " + ex.Message);
                return 1;
            }

            if (!errorFlag)
            {
                string Keystr = "";
                // UserChoice keeps the ProgID in its "ProgId" value, while an HKCR extension key
                // keeps it in its default value.
                if (UserChoiceFlag == true)
                {
                    Keystr = Conversions.ToString(extKey.GetValue("ProgId"));
                }
                else
                {
                    Keystr = Conversions.ToString(extKey.GetValue(""));
                }

                // With no ProgID there is no class key to extend, so nothing is written and 0 is
                // still returned.
                if (!string.IsNullOrEmpty(Keystr))
                {
                    try
                    {
                        progIdKey = Registry.ClassesRoot.OpenSubKey(Keystr, true);

                        // For ZIP the verb always goes under HKCR\CompressedFolder, whatever
                        // ProgID was found.
                        if (ext.Equals(RKEY_ZIP))
                        {
                            if (progIdKey != null) progIdKey.Close();
                            progIdKey = Registry.ClassesRoot.OpenSubKey("CompressedFolder", true);
                        }

                        if (progIdKey == null)
                        {
                            return 1;
                        }
                    }
                    catch (UnauthorizedAccessException ex)
                    {
                        Console.WriteLine("Error2 : " + ex.Message);
                        System.Threading.Thread.Sleep(WAITTIME);
                        errorFlag = true;
                    }
                    catch (NullReferenceException ex)
                    {
                        Console.WriteLine("Error2 : " + ex.Message);
                        System.Threading.Thread.Sleep(WAITTIME);
                        errorFlag = true;
                    }

                    if (!errorFlag)
                    {
                        try
                        {
                            shellKey = progIdKey.OpenSubKey("shell", true);
                            // A missing shell key is created only for ZIP. For other types a
                            // missing shell key means nothing is added and 1 is returned.
                            if (ext.Equals(RKEY_ZIP) && shellKey == null)
                            {
                                errorFlag = true;
                            }
                            else if (!ext.Equals(RKEY_ZIP) && shellKey == null)
                            {
                                return 1;
                            }
                            if (shellKey == null && !errorFlag)
                            {
                                return 1;
                            }
                        }
                        catch (UnauthorizedAccessException ex)
                        {
                            Console.WriteLine("Error3 : " + ex.Message);
                            System.Threading.Thread.Sleep(WAITTIME);
                            errorFlag = true;
                        }
                        catch (NullReferenceException ex)
                        {
                            Console.WriteLine("Error3 : " + ex.Message);
                            System.Threading.Thread.Sleep(WAITTIME);
                            errorFlag = false;
                        }

                        if (errorFlag)
                        {
                            shellKey = progIdKey.CreateSubKey("shell", RegistryKeyPermissionCheck.ReadWriteSubTree);
                            if (shellKey == null)
                            {
                                return 1;
                            }
                        }
                        try
                        {
                            // The subkey name is the visible menu text, so it differs by language;
                            // uninstall therefore removes keys by the recorded path, not by text.
                            verbKey = shellKey.CreateSubKey(menukey, RegistryKeyPermissionCheck.ReadWriteSubTree);
                            if (verbKey == null)
                            {
                                return 1;
                            }

                            //インストール情報（メニューキー）をハッシュテーブルへ格納
                            instMenuPath.Add(ext, verbKey.Name);

                            commandKey = verbKey.CreateSubKey("command", RegistryKeyPermissionCheck.ReadWriteSubTree);
                            if (commandKey == null)
                            {
                                return 1;
                            }
                            commandKey.SetValue("", com);
                        }
                        catch (UnauthorizedAccessException ex)
                        {
                            Console.WriteLine("Error4 : " + ex.Message);
                            errorFlag = true;
                            System.Threading.Thread.Sleep(WAITTIME);
                        }
                        catch (NullReferenceException ex)
                        {
                            Console.WriteLine("Error4 : " + ex.Message);
                            errorFlag = true;
                            System.Threading.Thread.Sleep(WAITTIME);
                        }
                        // Keys are closed from innermost to outermost. progIdKey is always non-null
                        // here, because a null progIdKey has already returned.
                        if (commandKey != null) commandKey.Close();
                        if (verbKey != null) verbKey.Close();
                        if (shellKey != null) shellKey.Close();
                        progIdKey.Close();
                    }
                }
                extKey.Close();
            }
            return 0;
        }

        /// <summary>
        /// ディレクトリにメニューを追加するメソッド
        /// </summary>
        /// <param name="key">ディレクトリを指定したレジストリキー</param>
        /// <param name="menukey">メニュー名</param>
        /// <param name="com">コマンド名</param>
        /// <returns></returns>
        public object AddMenu(string key, string menukey, string com)
        {
            bool errorFlag = false;
            RegistryKey dirKey = null;
            RegistryKey shellKey = null;
            RegistryKey verbKey = null;
            RegistryKey commandKey = null;
            try
            {
                dirKey = Registry.ClassesRoot.OpenSubKey(key, true);
            }
            catch (UnauthorizedAccessException ex)
            {
                Console.WriteLine("Error2 : " + ex.Message);
                System.Threading.Thread.Sleep(WAITTIME);
                errorFlag = true;
            }
            catch (NullReferenceException ex)
            {
                Console.WriteLine("Error2 : " + ex.Message);
                System.Threading.Thread.Sleep(WAITTIME);
                errorFlag = true;
            }

            if (!errorFlag)
            {
                try
                {
                    shellKey = dirKey.OpenSubKey("shell", true);
                }
                catch (UnauthorizedAccessException ex)
                {
                    Console.WriteLine("Error3 : " + ex.Message);
                    System.Threading.Thread.Sleep(WAITTIME);
                    errorFlag = true;
                }
                // The shell key is created only after opening it was refused.
                if (errorFlag)
                {
                    shellKey = dirKey.CreateSubKey("shell", RegistryKeyPermissionCheck.ReadWriteSubTree);
                }
                try
                {
                    verbKey = shellKey.CreateSubKey(RKEY_DIRTITLE, RegistryKeyPermissionCheck.ReadWriteSubTree);
                    verbKey.SetValue("", menukey);
                    // Recorded under the fixed key "directory" for removal on uninstall.
                    instMenuPath.Add("directory", verbKey.Name);

                    commandKey = verbKey.CreateSubKey("command", RegistryKeyPermissionCheck.ReadWriteSubTree);
                    commandKey.SetValue("", com);
                }
                catch (UnauthorizedAccessException ex)
                {
                    Console.WriteLine("Error4 : " + ex.Message);
                    errorFlag = true;
                    System.Threading.Thread.Sleep(WAITTIME);
                }
                catch (NullReferenceException ex)
                {
                    Console.WriteLine("Error4 : " + ex.Message);
                    errorFlag = true;
                    System.Threading.Thread.Sleep(WAITTIME);
                }

                if (commandKey != null) commandKey.Close();
                if (verbKey != null) verbKey.Close();
                if (shellKey != null) shellKey.Close();
                if (dirKey != null)
                {
                    dirKey.Close();
                }
            }

            return 0;
        }


        /// <summary>
        /// インストール時に登録したメニュー情報を削除するメソッド
        /// </summary>
        /// <returns></returns>
        public object DeleteMenu()
        {
            if (!File.Exists(xmlDir))
            {
                return 0;
            }

            //シリアライズしたメニューの情報をEntryオブジェクトで取得する
            foreach (DictionaryEntry entry in XmlDeserialize(xmlDir))
            {
                string val = Conversions.ToString(entry.Value); //エントリ内のバリューを文字列で取得する

                //雑にレジストリ削除実行
                try
                {
                    // Recorded paths start with the hive name, which must be stripped to give a
                    // path relative to the hive. Any path not in HKCR is treated as HKCU.
                    if (val.StartsWith("HKEY_CLASSES_ROOT"))
                    {
                        Registry.ClassesRoot.DeleteSubKeyTree(System.Text.RegularExpressions.Regex.Replace(val, @"HKEY_CLASSES_ROOT\\", "", System.Text.RegularExpressions.RegexOptions.Singleline));
                    }
                    else
                    {
                        Registry.CurrentUser.DeleteSubKeyTree(System.Text.RegularExpressions.Regex.Replace(val, @"HKEY_CURRENT_USER\\", "", System.Text.RegularExpressions.RegexOptions.Singleline));
                    }
                }
                catch (ArgumentException)
                {
                }
            }
            // Deleted only after every entry has been tried, so entries already gone do not block
            // this step.
            File.Delete(xmlDir);

            return 0;
        }
        #endregion 

        #region クラス独自メソッド

        /// <summary>
        /// ハッシュテーブルをディクショナリ配列へ変換するメソッド
        /// </summary>
        /// <param name="ht"></param>
        /// <returns>変換後のディクショナリ配列</returns>
        public DictionaryEntry[] ConvertHashtableToArray(Hashtable ht)
        {
            var array = new DictionaryEntry[ht.Count];

            var arrayIndex = 0;
            foreach (DictionaryEntry entry in ht)
            {
                array[arrayIndex] = entry;
                arrayIndex++;
            }
            return array;
        }

        /// <summary>
        /// ディクショナリを配列→ハッシュテーブルへ変換を行うメソッド
        /// </summary>
        /// <param name="ary">変換対象の配列</param>
        /// <returns>変換後のハッシュテーブル</returns>
        public Hashtable ConvertArrayToHashtable(DictionaryEntry[] ary)
        {
            var newHt = new Hashtable(ary.Length);
            foreach (DictionaryEntry dicEnt in ary)
                newHt.Add(dicEnt.Key, dicEnt.Value);
            return newHt;
        }

        /// <summary>
        /// ハッシュテーブルをXML形式でシリアライズするメソッド
        /// </summary>
        /// <param name="fileName">シリアライズしたファイルパス</param>
        /// <param name="ht">シリアライズする対象のハッシュテーブル</param>
        public void XmlSerialize(string fileName, Hashtable ht)
        {
            //ハッシュテーブルには型情報が入っていないため、一度typeof(ディクショナリEntry[])を挟む
            DictionaryEntry[] ary = ConvertHashtableToArray(ht);

            var serializer = new XmlSerializer(typeof(DictionaryEntry[]));
            // UTF-8 without BOM, matching the reader below. The file is overwritten, not appended
            // to, because the second argument is false.
            var sw = new System.IO.StreamWriter(fileName, false, new UTF8Encoding(false));
            serializer.Serialize(sw, ary);
            sw.Close();
        }

        /// <summary>
        /// ハッシュテーブルをXML形式で逆シリアライズするメソッド
        /// </summary>
        /// <param name="fileName">逆シリアライズするファイルパス</param>
        /// <returns>逆シリアライズで得られたハッシュテーブル</returns>
        public Hashtable XmlDeserialize(string fileName)
        {
            //ディクショナリEntry[]型にデシリアライズ
            //そのあとハッシュテーブルへ変換し返す
            var serializer = new XmlSerializer(typeof(DictionaryEntry[]));
            // Must use the same encoding as XmlSerialize so that the Japanese menu texts inside
            // the key paths read back unchanged.
            var sr = new System.IO.StreamReader(fileName, new UTF8Encoding(false));
            var ary = (DictionaryEntry[])serializer.Deserialize(sr);
            sr.Close();
            return ConvertArrayToHashtable(ary);
        }
        #endregion
    }
}
