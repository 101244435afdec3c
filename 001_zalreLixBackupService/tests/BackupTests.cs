/*
 * Each test starts a throwaway FTP server rooted at a new temporary folder, writes the settings
 * file, runs a backup and then reads the server's folder directly to check what arrived. Backups
 * run either on the test thread through Backup.Start or through the service's protected OnStart
 * and OnStop, reached by reflection. Dispose stops the server before deleting both folders and the
 * settings file.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using Xunit;

namespace zalreLix.Backup.Service.Tests
{
    /// <summary>
    /// Backs up folders made for each test to an FTP server on this machine, on port 21 as the
    /// code asks, with backup.xml beside the service as the setup writes it.
    /// </summary>
    public class BackupTests : IDisposable
    {
        /// <summary>
        /// Local folders to back up are made under this folder and removed with it in Dispose.
        /// </summary>
        private string strLocal = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName;
        /// <summary>
        /// Root folder the FTP server serves, so the server's copies can be read here as plain
        /// files.
        /// </summary>
        private string strRemote = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName;
        private string strSettings = Path.Combine(Path.GetDirectoryName(typeof(Backup).Assembly.Location), "backup.xml");
        private Process prcServer;

        /// <summary>
        /// Each test gets a new instance, so each test gets its own server and folders.
        /// </summary>
        public BackupTests()
        {
            // The -w flag lets the server accept writes, and -d serves strRemote as its root.
            prcServer = Process.Start(new ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p 21 -w -u backup -P secret -d " + strRemote) { UseShellExecute = false, RedirectStandardError = true });
            // Redirected stderr is read and discarded so that the server's output cannot fill the
            // pipe and block it.
            prcServer.ErrorDataReceived += (objSender, e) => { };
            prcServer.BeginErrorReadLine();
            // Gives the server time to start listening before a test connects.
            Thread.Sleep(1500);
        }

        public void Dispose()
        {
            prcServer.Kill();
            // Waits for the server to exit before its root folder is deleted.
            prcServer.WaitForExit();
            File.Delete(strSettings);
            Directory.Delete(strLocal, true);
            Directory.Delete(strRemote, true);
        }

        /// <summary>
        /// Each file holds the folder name and its index, so a copy shows which file it came from:
        /// Folder("first", 2) writes file0.txt as "first 0" and file1.txt as "first 1".
        /// </summary>
        private string Folder(string strName, int intFiles)
        {
            string strFolder = Directory.CreateDirectory(Path.Combine(strLocal, strName)).FullName;

            for (int intFile = 0; intFile < intFiles; intFile++)
            {
                File.WriteAllText(Path.Combine(strFolder, "file" + intFile + ".txt"), strName + " " + intFile);
            }

            return strFolder;
        }

        private void Settings(params string[] strFolders)
        {
            File.WriteAllText(strSettings, "<backup><ftpserver computername=\"PC1\" serveraddress=\"127.0.0.1\" username=\"backup\" password=\"secret\" /><directories>" + string.Concat(strFolders.Select(strFolder => "<directory>" + strFolder + "</directory>")) + "</directories></backup>");
        }

        /// <summary>
        /// Where the server keeps its copy of a local file.
        /// </summary>
        private string Remote(string strFile)
        {
            // The local path is appended to the computer name, so /tmp/abc/first/file1.txt is
            // expected at strRemote/PC1/tmp/abc/first/file1.txt.
            return Path.Combine(strRemote, "PC1" + strFile);
        }

        [Fact]
        public void ServiceStartBacksUpEachFolderAndItsSubfoldersAndStopCallsFinish()
        {
            string strFirst = Folder("first", 2);
            string strSecond = Folder("second", 1);
            // Created inside first but not listed in the settings, so its copy shows that
            // subfolders are followed.
            string strSub = Folder("first/sub", 1);
            Settings(strFirst, strSecond);
            BackupService bsService = new BackupService();

            // Another program reads one of the files meanwhile.
            using (new FileStream(Path.Combine(strSecond, "file0.txt"), FileMode.Open, FileAccess.Read, FileShare.Read))
            {
                // OnStart is protected, so it is called by reflection; the backup then runs on the
                // thread it starts.
                bsService.GetType().GetMethod("OnStart", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(bsService, new object[] { new string[0] });

                // Polls every 500 ms, for at most 20 seconds, until second's file, listed last,
                // appears on the server.
                for (int intTry = 0; intTry < 40 && !File.Exists(Remote(strSecond + "/file0.txt")); intTry++)
                {
                    Thread.Sleep(500);
                }
            }
            // OnStop ends the backup through Finish before the copies are checked.
            bsService.GetType().GetMethod("OnStop", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(bsService, null);
            Assert.Equal("first 1", File.ReadAllText(Remote(strFirst + "/file1.txt")));
            Assert.Equal("first/sub 0", File.ReadAllText(Remote(strSub + "/file0.txt")));
            Assert.Equal("second 0", File.ReadAllText(Remote(strSecond + "/file0.txt")));
        }

        [Fact]
        public void UploadsAgainOnlyFilesNewerThanOrOfAnotherSizeThanTheRemoteCopy()
        {
            string strFolder = Folder("data", 3);
            Settings(strFolder);
            // The server gives whole seconds, so the local files are made a minute older.
            foreach (string strFile in Directory.GetFiles(strFolder))
            {
                File.SetLastWriteTime(strFile, DateTime.Now.AddMinutes(-1));
            }
            // Runs the whole backup on the test thread and returns when it is done.
            new Backup().Start();
            // The remote copies now carry the upload time. The first is marked on the server so
            // that an upload shows; the second also gets another size; the third is changed here.
            File.WriteAllText(Remote(strFolder + "/file0.txt"), "mark 0");
            File.WriteAllText(Remote(strFolder + "/file1.txt"), "remote copy 1");
            File.WriteAllText(Path.Combine(strFolder, "file2.txt"), "changed");
            File.SetLastWriteTime(Path.Combine(strFolder, "file2.txt"), DateTime.Now.AddMinutes(1));

            new Backup().Start();

            // "mark 0" and "data 0" are both 6 bytes and the local file is older, so file0 is
            // expected to be left alone.
            Assert.Equal("mark 0", File.ReadAllText(Remote(strFolder + "/file0.txt")));
            // "remote copy 1" has 13 bytes against 6 locally, so file1 is expected to be uploaded
            // again despite its older date.
            Assert.Equal("data 1", File.ReadAllText(Remote(strFolder + "/file1.txt")));
            // file2 is dated a minute ahead, so it is expected to be uploaded again.
            Assert.Equal("changed", File.ReadAllText(Remote(strFolder + "/file2.txt")));
        }

        [Fact]
        public void StopsWhenTheServerRefusesToCreateAFolder()
        {
            // A file on the server stands where the computer's folder would go.
            File.WriteAllText(Path.Combine(strRemote, "PC1"), "");
            Settings(Folder("refused", 1));
            Thread thrBackup = new Thread(new Backup().Start) { IsBackground = true };

            thrBackup.Start();

            // Join returns false if the backup is still running after 20 seconds.
            Assert.True(thrBackup.Join(20000));
            // Nothing but the blocking file may appear on the server.
            Assert.Equal(new[] { Path.Combine(strRemote, "PC1") }, Directory.GetFileSystemEntries(strRemote));
        }

        [Fact]
        public void UnregisteredCopyStopsAfterAHundredFiles()
        {
            string strFolder = Folder("many", 105);
            Settings(strFolder);

            new Backup().Start();

            // Of the 105 local files, exactly 100 are expected on the server.
            Assert.Equal(100, Directory.GetFiles(Remote(strFolder)).Length);
        }
    }
}
