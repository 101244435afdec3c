/*
 * Starts a Watcher and blocks the main thread forever so its timers keep firing.
 */
using System.Threading;

namespace zalreLix.DueProcess.Service {
    public class Test {
        public static void Main() {
            Watcher wtchTest = new Watcher();
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
