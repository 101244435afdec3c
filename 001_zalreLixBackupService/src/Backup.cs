/*
 * Mirrors a set of local folders onto an FTP server, under a folder named for the computer. Start
 * reads the server, credentials and folder list from backup.xml beside the assembly and logs in
 * once. When registration is confirmed, it first prunes remote entries that no longer exist
 * locally through VerifyBackup, then walks each local tree with DoBackup, uploading files that are
 * newer or differ in size. Both walks share one connection and its current remote folder, which
 * ChangeDirectory creates as needed. Finish sets blnStop, which the backup loops check, then polls
 * until Start clears blnActive, so it must run on a thread other than Start's.
 */
using System;
using System.Collections.Specialized;
using System.IO;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace zalreLix.Backup.Service
{
    public class Backup
    {
        /// <summary>
        /// Set to true at the start of Start's try block and cleared only after the connection is
        /// closed; Finish waits on it.
        /// </summary>
        private bool blnActive = false;
        /// <summary>
        /// Set by Finish, by the 100-file limit in DoBackup, or by ChangeDirectory when the server
        /// refuses a folder; each walk returns at its next check.
        /// </summary>
        private bool blnStop = false;
        /// <summary>
        /// Comes from Common.Registration; when true, pruning runs and the 100-file limit is
        /// lifted.
        /// </summary>
        private bool blnRegistered = false;
        /// <summary>
        /// Counts every readable file that was checked, across all folders, whether it was uploaded
        /// or not.
        /// </summary>
        private int intFileCount = 0;
        private string strComputerName;
        private string strFTPServer;
        private string strUsername;
        private string strPassword;
        /// <summary>
        /// Local root folders, taken from the text nodes under directories and handled in that
        /// order.
        /// </summary>
        private StringCollection scDirectories = new StringCollection();
        /// <summary>
        /// The one connection used by every method; Start creates it and closes it.
        /// </summary>
        private FTP ftpBackup;

        public void Start()
        {
            Common.Registration r = new Common.Registration("Backup");

            if (r.CheckRegistration())
            {
                blnRegistered = true;
            }

            r = null;
            System.Xml.XmlTextReader xrBackup = null;

            try
            {
                blnActive = true;

                // The file must start with a backup element whose first child, ftpserver, has the
                // computername, serveraddress, username and password attributes. It is followed by
                // a directories start element, with one text node per local folder.
                xrBackup = new System.Xml.XmlTextReader(Path.Combine(Path.GetDirectoryName(typeof(Backup).Assembly.Location), "backup.xml"));
                // With no resolver, the reader fetches no external DTDs or entities referenced by
                // the file.
                xrBackup.XmlResolver = null;
                // The attributes are read after ReadStartElement has moved past the backup
                // element onto ftpserver. The reader must stay in this order for MoveToAttribute to
                // find them.
                xrBackup.ReadStartElement("backup");

                if (xrBackup.MoveToAttribute("computername"))
                {
                    xrBackup.ReadAttributeValue();
                    strComputerName = xrBackup.Value;
                }

                if (xrBackup.MoveToAttribute("serveraddress"))
                {
                    xrBackup.ReadAttributeValue();
                    strFTPServer = xrBackup.Value;
                }

                if (xrBackup.MoveToAttribute("username"))
                {
                    xrBackup.ReadAttributeValue();
                    strUsername = xrBackup.Value;
                }

                if (xrBackup.MoveToAttribute("password"))
                {
                    xrBackup.ReadAttributeValue();
                    strPassword = xrBackup.Value;
                }

                // Moves the reader back from the last attribute to the ftpserver element, so
                // ReadStartElement can consume it.
                xrBackup.MoveToElement();

                xrBackup.ReadStartElement("ftpserver");
                xrBackup.ReadStartElement("directories");

                // Collects text nodes until a node named directories appears, which here is its
                // end tag; any text inside, however nested, is taken as a folder path.
                while (xrBackup.Read())
                {
                    if (xrBackup.Name == "directories")
                    {
                        break;
                    }
                    else if (xrBackup.NodeType == System.Xml.XmlNodeType.Text)
                    {
                        scDirectories.Add(xrBackup.Value);
                    }
                }

                xrBackup.Close();
                xrBackup = null;

                // Connects to port 21 with "/" as the starting folder; remote paths below are
                // built from the root.
                ftpBackup = new FTP(strFTPServer, "/", strUsername, strPassword, 21);
                ftpBackup.Login();
                ftpBackup.SetBinaryMode(true);

                // Pruning runs only when registered and always before uploading, so files removed
                // locally are deleted remotely before the new copies go up.
                if (blnRegistered)
                {
                    foreach (string strDirectory in scDirectories)
                    {
                        if (blnStop)
                        {
                            break;
                        }

                        VerifyBackup(strDirectory);
                    }
                }

                foreach (string strDirectory in scDirectories)
                {
                    if (blnStop)
                    {
                        break;
                    }

                    DoBackup(strDirectory);
                }
            }
            catch (Exception)
            {
                // Any failure in reading the file, logging in or walking the folders ends the run
                // here without a report; the connection is still closed below.
                if (xrBackup != null)
                {
                    xrBackup.Close();
                }
            }

            try
            {
                if (ftpBackup != null)
                {
                    ftpBackup.CloseConnection();
                }
                ftpBackup = null;

                // blnActive is cleared here, after the connection is closed, or below if closing
                // fails. Finish waits on this flag.
                blnActive = false;
            }
            catch (Exception)
            {
                ftpBackup = null;
                blnActive = false;
            }
        }

        public void Finish()
        {
            blnStop = true;

            // Polls once a second. If Start is not running, blnActive is false and the loop is
            // skipped.
            while (blnActive)
            {
                System.Threading.Thread.Sleep(1000);
            }

            if (ftpBackup != null)
            {
                ftpBackup.CloseConnection();
                ftpBackup = null;
            }
        }

        private void DoBackup(string strInDir)
        {
            // The trailing backslash lets file names be appended directly and makes the remote
            // path end in "/".
            if (Strings.Right(strInDir, 1) != "\\")
            {
                strInDir += "\\";
            }

            bool blnSuccess;
            DateTime dtRemote;
            FileStream fsTest;
            // The drive colon is dropped and separators are turned to "/": with computer "PC1",
            // "C:\Data\" gives "/PC1/C/Data/".
            string strFTPDir = "/" + strComputerName + "/" + Strings.Replace(Strings.Replace(strInDir, ":", ""), "\\", "/");

            // The trailing "/" is cut off before the folder is made current, so "/PC1/C/Data/"
            // becomes "/PC1/C/Data".
            ChangeDirectory(Strings.Mid(strFTPDir, 1, Strings.Len(strFTPDir) - 1));

            try
            {
                foreach (string strCurFile in Directory.GetFiles(strInDir))
                {
                    if (blnStop)
                    {
                        return;
                    }

                    // The file may have gone since the listing was taken.
                    if (File.Exists(strCurFile))
                    {
                        blnSuccess = true;

                        try
                        {
                            // Opening for read tests whether the file is locked or denied. Such
                            // files are skipped and not counted.
                            fsTest = new FileStream(strCurFile, FileMode.Open, FileAccess.Read);
                            fsTest.Close();
                        }
                        catch (Exception)
                        {
                            blnSuccess = false;
                        }

                        fsTest = null;

                        if (blnSuccess)
                        {
                            // MinValue stays if the server cannot report a date, for example when
                            // the file is not there yet, so any local file counts as newer and is
                            // uploaded.
                            dtRemote = DateTime.MinValue;

                            if (blnStop)
                            {
                                return;
                            }

                            try
                            {
                                ftpBackup.SetBinaryMode(true);
                                dtRemote = ftpBackup.GetFileLastModified(strFTPDir + Path.GetFileName(strCurFile));
                            }
                            catch (Exception)
                            {
                            }

                            if (File.GetLastWriteTime(strCurFile).CompareTo(dtRemote) > 0)
                            {
                                try
                                {
                                    ftpBackup.SetBinaryMode(true);
                                    ftpBackup.UploadFile(strCurFile, false);
                                }
                                catch (Exception)
                                {
                                    // After a failed upload, the session is reopened and the
                                    // remote copy is deleted. On the next run no date is found and
                                    // the file is sent again. If this recovery throws, the catch
                                    // below ends the rest of this folder's files, but its
                                    // subfolders are still walked.
                                    ftpBackup.CloseConnection();
                                    ftpBackup.Login();
                                    ftpBackup.ChangeDirectory(strFTPDir);
                                    ftpBackup.DeleteFile(Path.GetFileName(strCurFile));
                                }
                            }
                            else
                            {
                                // When the local file is not newer, a size difference still
                                // triggers an upload. If the size query fails, the length stays 0,
                                // so any non-empty file is re-sent and an empty one is not.
                                FileInfo fileLocal = new FileInfo(strCurFile);
                                long lngLength = 0;

                                try
                                {
                                    ftpBackup.SetBinaryMode(true);
                                    ftpBackup.ChangeDirectory(strFTPDir);
                                    lngLength = ftpBackup.GetFileSize(Path.GetFileName(strCurFile));
                                }
                                catch (Exception)
                                {
                                }

                                if (fileLocal.Length != lngLength)
                                {
                                    try
                                    {
                                        ftpBackup.SetBinaryMode(true);
                                        ftpBackup.UploadFile(strCurFile, false);
                                    }
                                    catch (Exception)
                                    {
                                        ftpBackup.CloseConnection();
                                        ftpBackup.Login();
                                        ftpBackup.ChangeDirectory(strFTPDir);
                                        ftpBackup.DeleteFile(Path.GetFileName(strCurFile));
                                    }
                                }

                                fileLocal = null;
                            }

                            intFileCount += 1;

                            // Without registration, the walk stops once 100 files have been
                            // checked in total, across all roots.
                            if (intFileCount >= 100 & !blnRegistered)
                            {
                                blnStop = true;
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
            }

            try
            {
                // The subfolders are walked only after all files of this folder, each through a
                // recursive call that first makes its own remote folder current.
                foreach (string strCurDir in Directory.GetDirectories(strInDir))
                {
                    if (blnStop)
                    {
                        return;
                    }

                    DoBackup(strCurDir);
                }
            }
            catch (Exception)
            {
            }
        }

        private void VerifyBackup(string strInDir)
        {
            try
            {
                if (Strings.Right(strInDir, 1) != "\\")
                {
                    strInDir += "\\";
                }

                bool blnSuccess;
                int lngCount;
                string strCurFile;
                string strFTPDir = "/" + strComputerName + "/" + Strings.Replace(Strings.Replace(strInDir, ":", ""), "\\", "/");
                string[] strFTPList = new string[0];
                string[] strFTPTokens;

                // If no remote folder exists, there is nothing to prune.
                if (!ftpBackup.ChangeDirectory(strFTPDir))
                {
                    return;
                }

                blnSuccess = false;

                // A GetDirList failure with the message "Transfer complete." is retried. Success
                // ends the loop, and any other error is rethrown to the outer catch, which
                // abandons this folder.
                do
                {
                    if (blnStop)
                    {
                        return;
                    }

                    try
                    {
                        strFTPList = ftpBackup.GetDirList("");
                        blnSuccess = false;
                    }
                    catch (Exception e)
                    {
                        if (e.Message == "Transfer complete.")
                        {
                            blnSuccess = true;
                        }
                        else
                        {
                            throw;
                        }
                    }
                } while (blnSuccess);

                // An empty listing has an upper bound of -1, so the loop does not run.
                for (lngCount = 0; lngCount <= Information.UBound(strFTPList); lngCount++)
                {
                    if (blnStop)
                    {
                        return;
                    }

                    // The line is split into at most nine fields, so the ninth keeps any spaces in
                    // the name; the spaces that pad the columns make no fields. Lines that do not
                    // give exactly nine fields are ignored.
                    strFTPTokens = strFTPList[lngCount].Replace("\r", "").Replace("\n", "").Split(new string[] { " " }, 9, StringSplitOptions.RemoveEmptyEntries);

                    // An upper bound of 8 means exactly nine fields. The first is the permission
                    // string and the ninth is the name.
                    if (Information.UBound(strFTPTokens) == 8)
                    {
                        strCurFile = strFTPTokens[8];

                        // A leading "d" in the permission field marks a folder.
                        if (Strings.Left(strFTPTokens[0], 1) == "d")
                        {
                            if (strCurFile != "." && strCurFile != "..")
                            {
                                // The recursion runs first, so a folder that is gone locally has
                                // already been emptied when its removal is tried. The deletes use
                                // full paths, because the recursive call changes the current
                                // remote folder.
                                VerifyBackup(strInDir + strCurFile);

                                if (!Directory.Exists(strInDir + strCurFile))
                                {
                                    ftpBackup.RemoveDirectory(strFTPDir + strCurFile);
                                }
                            }
                        }
                        else if (!File.Exists(strInDir + strCurFile))
                        {
                            // A remote file with no local file of the same name is deleted. An
                            // error ends pruning only for this folder, because each recursive call
                            // catches its own errors.
                            ftpBackup.DeleteFile(strFTPDir + strCurFile);
                        }
                    }
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Makes strInDir current on the server and creates it if needed. When creation fails, the
        /// parent path is made first, recursively, so "/PC1/C/Data" may first make "/PC1/C" and
        /// "/PC1". If the server still refuses it, the backup stops.
        /// </summary>
        private void ChangeDirectory(string strInDir)
        {
            try
            {
                while (!ftpBackup.ChangeDirectory(strInDir))
                {
                    if (blnStop)
                    {
                        return;
                    }

                    if (!ftpBackup.CreateDirectory(strInDir))
                    {
                        if (blnStop)
                        {
                            return;
                        }

                        // Everything before the last "/" is the parent: "/PC1/C/Data" gives
                        // "/PC1/C".
                        ChangeDirectory(Strings.Left(strInDir, Strings.InStrRev(strInDir, "/") - 1));

                        // With the parent made, a second refusal is final: the backup stops rather
                        // than upload into another folder.
                        if (!ftpBackup.CreateDirectory(strInDir))
                        {
                            blnStop = true;
                        }
                    }
                }
            }
            catch (Exception)
            {
            }
        }
    }
}
