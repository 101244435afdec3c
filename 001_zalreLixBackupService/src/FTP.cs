using System;
using System.IO;
using System.Linq;
using FluentFTP;
using FluentFTP.Exceptions;

namespace zalreLix.Backup.Service
{
    /// <summary>
    /// The FTP connection that Backup works through. FluentFTP does the protocol work; remote
    /// dates are given in this computer's local time, to compare with local file dates.
    /// </summary>
    public class FTP
    {
        private FtpClient ftpClient;
        private string strRemoteFolder;

        public FTP(string strServer, string strRemoteFolderIn, string strUsername, string strPassword, int intPort)
        {
            ftpClient = new FtpClient(strServer, strUsername, strPassword, intPort);
            ftpClient.Config.TimeConversion = FtpDate.LocalTime;
            strRemoteFolder = strRemoteFolderIn;
        }

        public void Login()
        {
            ftpClient.Connect();
            ftpClient.SetWorkingDirectory(strRemoteFolder);
        }

        public void SetBinaryMode(bool blnBinary)
        {
            FtpDataType fdtType = blnBinary ? FtpDataType.Binary : FtpDataType.ASCII;

            ftpClient.Config.UploadDataType = fdtType;
            ftpClient.Config.DownloadDataType = fdtType;
            ftpClient.Config.ListingDataType = fdtType;
        }

        /// <summary>
        /// Makes strDirectory the current remote folder. False when the server refuses.
        /// </summary>
        public bool ChangeDirectory(string strDirectory)
        {
            try
            {
                ftpClient.SetWorkingDirectory(strDirectory);
                return true;
            }
            catch (FtpCommandException)
            {
                return false;
            }
        }

        /// <summary>
        /// Creates strDirectory, whose parent must exist. False when the server refuses or it
        /// exists already.
        /// </summary>
        public bool CreateDirectory(string strDirectory)
        {
            try
            {
                return ftpClient.CreateDirectory(strDirectory, false);
            }
            catch (FtpCommandException)
            {
                return false;
            }
        }

        public DateTime GetFileLastModified(string strFile)
        {
            return ftpClient.GetModifiedTime(strFile);
        }

        /// <summary>
        /// The size of strFile in bytes, or -1 when it is missing.
        /// </summary>
        public long GetFileSize(string strFile)
        {
            return ftpClient.GetFileSize(strFile);
        }

        /// <summary>
        /// Uploads strLocalFile under its own name into the current remote folder, over any copy
        /// there. With blnResume, a partial remote copy is completed instead.
        /// </summary>
        public void UploadFile(string strLocalFile, bool blnResume)
        {
            ftpClient.UploadFile(strLocalFile, Path.GetFileName(strLocalFile), blnResume ? FtpRemoteExists.Resume : FtpRemoteExists.Overwrite);
        }

        public void DeleteFile(string strFile)
        {
            ftpClient.DeleteFile(strFile);
        }

        public void RemoveDirectory(string strDirectory)
        {
            ftpClient.DeleteDirectory(strDirectory);
        }

        /// <summary>
        /// The server's own LIST lines for strDirectory, or the current folder when it is empty.
        /// </summary>
        public string[] GetDirList(string strDirectory)
        {
            return ftpClient.GetListing(strDirectory, FtpListOption.ForceList).Select(fliItem => fliItem.Input).ToArray();
        }

        public void CloseConnection()
        {
            ftpClient.Disconnect();
        }
    }
}
