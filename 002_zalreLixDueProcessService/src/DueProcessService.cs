using System.ServiceProcess;

namespace zalreLix.DueProcess.Service {
    /// <summary>
    /// The "Due Process" service: a Watcher runs from start to stop.
    /// </summary>
    public class DueProcessService : ServiceBase {
        private Watcher wtchWatcher;

        public DueProcessService() {
            ServiceName = "Due Process";
        }

        public static void Main() {
            ServiceBase.Run(new DueProcessService());
        }

        protected override void OnStart(string[] args) {
            wtchWatcher = new Watcher();
        }

        protected override void OnStop() {
            wtchWatcher.Close();
        }
    }
}
