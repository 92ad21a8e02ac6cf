/*
 * Tests run the CustumSetup installer from start to finish and check the context-menu registry
 * keys and the record file it leaves behind. The constructor wipes the classes root, deletes the
 * record file and seeds .docx, .zip and Directory entries with an Open command, so every test
 * starts from the same state. Host runs installutil in a child Mono process and fails on a
 * non-zero exit. ValueOf reads a key's default value, or null when the key is absent. The last
 * test calls CustumAction directly instead of through a child process.
 */
using System;
using System.Diagnostics;
using System.IO;
using Microsoft.Win32;
using Xunit;

namespace CustumSetup.Tests
{
    /// <summary>
    /// Each install and uninstall runs in the installer host stand-in, on the temporary registry that
    /// the README's test command gives the tests through HOME and MONO_REGISTRY_PATH.
    /// </summary>
    public class CustumSetupTests
    {
        const string WordJp = @"Word.Document.12\shell\WORD文書のパスワードを設定/解除...";
        const string WordEn = @"Word.Document.12\shell\Password of WORD document Set/Cancel...";
        const string ZipEn = @"CompressedFolder\shell\Password of ZIP file Set/Cancel...";
        /// <summary>
        /// Uninstall is expected to remove exactly what this file lists, so the constructor deletes
        /// it to start each test without a record.
        /// </summary>
        static readonly string RecordFile = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "InnovationMirai", "OfficePW", "menudat.xml");

        public CustumSetupTests()
        {
            // This check must come first, since the next loop deletes every key under the classes
            // root.
            if (Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH") == null)
                throw new InvalidOperationException("Run the tests with the README's command, which points HOME and MONO_REGISTRY_PATH at temporary folders.");
            foreach (var name in Registry.ClassesRoot.GetSubKeyNames())
                Registry.ClassesRoot.DeleteSubKeyTree(name);
            if (File.Exists(RecordFile)) File.Delete(RecordFile);
            SetValue(".docx", "Word.Document.12");
            SetValue(".zip", "CompressedFolder");
            SetValue(@"Word.Document.12\shell\Open\command", "open");
            SetValue(@"CompressedFolder\shell\Open\command", "open");
            SetValue(@"Directory\shell\Open\command", "open");
        }

        static void SetValue(string key, string value)
        {
            using (var k = Registry.ClassesRoot.CreateSubKey(key)) k.SetValue("", value);
        }

        static string ValueOf(string key)
        {
            // A null return stands for a missing key, which the asserts use to prove removal.
            using (var k = Registry.ClassesRoot.OpenSubKey(key)) return k == null ? null : (string)k.GetValue("");
        }

        static void Host(string args)
        {
            // Runs from the test output folder, where installutil.exe and CustumSetup.dll must
            // both sit.
            var info = new ProcessStartInfo("mono", "installutil.exe " + args + " CustumSetup.dll") { UseShellExecute = false, WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory };
            using (var p = Process.Start(info))
            {
                p.WaitForExit();
                Assert.Equal(0, p.ExitCode);
            }
        }

        [Fact]
        public void InstallInJapaneseWritesTheMenusAndTheRecord()
        {
            Host("/dir=/opt/OfficePw/ /langID=1041");

            // The dir value is joined with the executable name and quoted, then "%1" is appended:
            // "/opt/OfficePw/" gives "/opt/OfficePw/OfficePWCom.exe".
            Assert.Equal("\"/opt/OfficePw/OfficePWCom.exe\" \"%1\"", ValueOf(WordJp + @"\command"));
            Assert.Equal("オフィス文書のパスワードを設定/解除...", ValueOf(@"Directory\shell\OfficePw"));
            Assert.Equal("\"/opt/OfficePw/OfficePWCom.exe\" \"%1\"", ValueOf(@"Directory\shell\OfficePw\command"));
            Assert.True(File.Exists(RecordFile));
        }

        [Fact]
        public void ASecondInstallInEnglishReplacesTheFirst()
        {
            Host("/dir=/opt/OfficePw/ /langID=1041");
            // The quotes keep the backslashes as they are when Mono splits the child's arguments.
            Host(@"'/dir=C:\OfficePw\\'");

            // Without langID the English labels are used, and the Japanese key from the first
            // install must be gone.
            Assert.Null(ValueOf(WordJp));
            Assert.Equal("\"C:\\OfficePw\\OfficePWCom.exe\" \"%1\"", ValueOf(WordEn + @"\command"));
            Assert.NotNull(ValueOf(ZipEn + @"\command"));
            Assert.Equal("Password of OFFICE document Set/Cancel...", ValueOf(@"Directory\shell\OfficePw"));
        }

        [Fact]
        public void UninstallRemovesWhatTheRecordListsAndNothingWithoutIt()
        {
            Host("/dir=/opt/OfficePw/");
            Host("/u");

            Assert.Null(ValueOf(WordEn));
            Assert.Null(ValueOf(ZipEn));
            Assert.Null(ValueOf(@"Directory\shell\OfficePw"));
            Assert.False(File.Exists(RecordFile));

            // With the record already deleted, a second uninstall must leave the seeded Open
            // commands untouched.
            Host("/u");
            Assert.Equal("open", ValueOf(@"Word.Document.12\shell\Open\command"));
        }

        [Fact]
        public void InstallAndUninstallReturnToTheInstaller()
        {
            // Context is set before Install because the dir parameter is read from it.
            var action = new CustumAction { Context = new System.Configuration.Install.InstallContext() };
            action.Context.Parameters["dir"] = "/opt/OfficePw/";
            action.Install(new System.Collections.Hashtable());
            Assert.NotNull(ValueOf(WordEn + @"\command"));
            action.Uninstall(null);
            Assert.Null(ValueOf(WordEn));
        }
    }
}
