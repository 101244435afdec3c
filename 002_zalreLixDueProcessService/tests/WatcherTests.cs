/*
 * Each test lists programs in setup.cfg, starts them and then checks, with repeated polling,
 * whether the watcher ended them or changed their priority class. A listed entry has the form
 * "name=class", and its name becomes the path of a copied program in the temporary folder. The
 * watcher is driven by the service's protected methods through reflection, directly, or through
 * Test.Main in a separate AppDomain.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.ServiceProcess;
using System.Threading;
using Xunit;

namespace zalreLix.DueProcess.Service.Tests {
    /// <summary>
    /// Runs the watcher against setup.cfg beside the service, as the setup writes it, and against
    /// programs that the tests start from copies of sleep.
    /// </summary>
    public class WatcherTests : IDisposable {
        private string strFolder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName;
        /// <summary>
        /// Written next to the assembly so that the watcher finds it as it would after setup.
        /// </summary>
        private string strSettings = Path.Combine(Path.GetDirectoryName(typeof(Watcher).Assembly.Location), "setup.cfg");

        public void Dispose() {
            File.Delete(strSettings);
            Directory.Delete(strFolder, true);
        }

        /// <summary>
        /// Starts a copy of sleep under the given name, in lower case so that its path can match.
        /// </summary>
        private Process Run(string strName) {
            string strProgram = Path.Combine(strFolder, strName);
            // Overwrites any earlier copy, and the 120-second sleep outlives every test.
            File.Copy("/usr/bin/sleep", strProgram, true);
            return Process.Start(strProgram, "120");
        }

        private void List(params string[] strEntries) {
            // "victim=0" gives filename strFolder/victim and priorityclass 0.
            File.WriteAllText(strSettings, "<processes>" + string.Concat(strEntries.Select(strEntry => "<process><filename>" + Path.Combine(strFolder, strEntry.Split('=')[0]) + "</filename><priorityclass>" + strEntry.Split('=')[1] + "</priorityclass></process>")) + "</processes>");
        }

        private static bool WaitFor(Func<bool> fncDone) {
            // Tries for at most 40 × 500 ms, about 20 seconds, then returns the final check, so a
            // late success still counts.
            for (int intTry = 0; intTry < 40 && !fncDone(); intTry++) {
                Thread.Sleep(500);
            }
            return fncDone();
        }

        private static void Call(ServiceBase sbService, string strMethod, params object[] objArgs) {
            sbService.GetType().GetMethod(strMethod, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(sbService, objArgs);
        }

        [Fact]
        public void ServiceEndsAListedProgramWithClassZeroAndStopsOnStop() {
            Process prcVictim = Run("victim");
            List("victim=0");
            DueProcessService dpsService = new DueProcessService();

            // Stopped before its first pass, a service makes none.
            Call(dpsService, "OnStart", new object[] { new string[0] });
            Call(dpsService, "OnStop");
            // Waits longer than the ten seconds before a first pass, so a pass that still ran
            // would have ended the program.
            Thread.Sleep(11000);
            Assert.False(prcVictim.HasExited);

            dpsService = new DueProcessService();
            Call(dpsService, "OnStart", new object[] { new string[0] });

            Assert.True(WaitFor(() => prcVictim.HasExited));
            Call(dpsService, "OnStop");
        }

        [Fact]
        public void ServiceSetsTheListedPriorityClass() {
            Process prcIdle = Run("idle");
            List("idle=64");
            DueProcessService dpsService = new DueProcessService();

            Call(dpsService, "OnStart", new object[] { new string[0] });

            // A new Process object is read on each try, and class 64 is expected to come out as
            // Idle.
            Assert.True(WaitFor(() => Process.GetProcessById(prcIdle.Id).PriorityClass == ProcessPriorityClass.Idle));
            Call(dpsService, "OnStop");
            // The sleeping copy would otherwise outlive the test.
            prcIdle.Kill();
        }

        [Fact]
        public void UnregisteredCopyActsOnTheFirstMatchOfEachPassOnly() {
            Process[] prcPrograms = { Run("first"), Run("second"), Run("unlisted") };
            List("first=64", "second=64");
            Watcher wtchWatcher = new Watcher();

            // The first pass comes after ten seconds and the next after fifteen.
            Thread.Sleep(17000);
            // Closed after 17 seconds, between the first pass and the second at 25 seconds.
            wtchWatcher.Close();

            // Exactly one of the two listed programs must be Idle; the unlisted one must stay
            // untouched.
            Assert.Equal(1, prcPrograms.Count(prcProgram => Process.GetProcessById(prcProgram.Id).PriorityClass == ProcessPriorityClass.Idle));
            foreach (Process prcProgram in prcPrograms) {
                prcProgram.Kill();
            }
        }

        [Fact]
        public void ConsoleStartKeepsAWatcherRunning() {
            Process prcVictim = Run("victim");
            List("victim=0");
            // Test.Main runs in its own domain so that unloading the domain ends it.
            AppDomain adConsole = AppDomain.CreateDomain("Test.Main", null, AppDomain.CurrentDomain.SetupInformation);

            adConsole.DoCallBack(StartConsole);

            Assert.True(WaitFor(() => prcVictim.HasExited));
            AppDomain.Unload(adConsole);
        }

        private static void StartConsole() {
            // A background thread keeps Test.Main from holding the process open, and DoCallBack
            // needs a static method.
            new Thread(() => Test.Main()) { IsBackground = true }.Start();
        }
    }
}
