using System.ServiceProcess;
using System.Threading;

namespace zalreLix.Backup.Service
{
    /// <summary>
    /// The "Backup" service: each start runs one backup on its own thread, and stop ends it.
    /// </summary>
    public class BackupService : ServiceBase
    {
        private Backup bkpBackup = new Backup();

        public BackupService()
        {
            ServiceName = "Backup";
        }

        public static void Main()
        {
            ServiceBase.Run(new BackupService());
        }

        protected override void OnStart(string[] args)
        {
            new Thread(bkpBackup.Start).Start();
        }

        protected override void OnStop()
        {
            bkpBackup.Finish();
        }
    }
}
