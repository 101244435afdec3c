/*
 * Applies per-executable rules from setup.cfg beside the assembly to running processes. A
 * five-second one-shot timer raises this process to High priority, starts a five-second repeating
 * timer and records the registration check. Each tick reloads the file, matches process executable
 * paths against process/filename entries, and kills the process or sets its priority class. All
 * handlers and Close lock the same instance, so passes never overlap each other or Close.
 */
using System.Diagnostics;
using System.Threading;
using System;
using System.IO;
using System.Runtime.CompilerServices;

namespace zalreLix.DueProcess.Service {
    public class Watcher {
        private System.Timers.Timer _tmrStartTimer;

        /// <summary>
        /// The setter moves the Elapsed handler from the old timer to the new one, so assigning
        /// null also unhooks it.
        /// </summary>
        private System.Timers.Timer tmrStartTimer {
            get { return _tmrStartTimer; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set {
                if (_tmrStartTimer != null) {
                    _tmrStartTimer.Elapsed -= tmrStartTimer_Elapsed;
                }
                _tmrStartTimer = value;
                if (_tmrStartTimer != null) {
                    _tmrStartTimer.Elapsed += tmrStartTimer_Elapsed;
                }
            }
        }

        private bool blnActive;
        private bool blnRegistered;
        private System.Timers.Timer _tmrTimer;

        /// <summary>
        /// Same pattern as tmrStartTimer: replacing or clearing the timer also detaches its
        /// handler.
        /// </summary>
        private System.Timers.Timer tmrTimer {
            get { return _tmrTimer; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set {
                if (_tmrTimer != null) {
                    _tmrTimer.Elapsed -= tmrTimer_Elapsed;
                }
                _tmrTimer = value;
                if (_tmrTimer != null) {
                    _tmrTimer.Elapsed += tmrTimer_Elapsed;
                }
            }
        }

        private string strConfigFilename;

        public Watcher() {
            blnRegistered = false;
            // Collapsing doubled backslashes covers a directory that already ends in one: "C:\"
            // gives "C:\\setup.cfg", which becomes "C:\setup.cfg".
            strConfigFilename = (Path.GetDirectoryName(typeof(Watcher).Assembly.Location) + "\\setup.cfg").Replace("\\\\", "\\");
            tmrStartTimer = new System.Timers.Timer(5000);
            tmrStartTimer.AutoReset = false;
            tmrStartTimer.Enabled = true;
        }

        /// <summary>
        /// Runs once, five seconds after construction, because AutoReset is false, and not at all
        /// once Close has run.
        /// </summary>
        [MethodImpl(MethodImplOptions.Synchronized)]
        private void tmrStartTimer_Elapsed(object sender, System.Timers.ElapsedEventArgs e) {
            Process prcCurrent;

            // A tick already queued when Close cleared the timer sees null here and does nothing.
            if (tmrStartTimer == null) {
                return;
            }

            prcCurrent = Process.GetCurrentProcess();
            prcCurrent.PriorityClass = ProcessPriorityClass.High;
            prcCurrent = null;

            // AutoReset keeps its default of true, so this timer repeats every five seconds until
            // it is disabled.
            tmrTimer = new System.Timers.Timer(5000);
            tmrTimer.Enabled = true;

            zalreLix.Common.Registration objCommon = new zalreLix.Common.Registration("Due Process");

            if (objCommon.CheckRegistration()) {
                blnRegistered = true;
            }
            objCommon = null;
        }

        /// <summary>
        /// Runs under the same lock as the timers' handlers, so a pass in progress finishes first
        /// and none starts afterwards, even when Close comes within the first five seconds.
        /// </summary>
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void Close() {
            while (blnActive) {
                Thread.Sleep(0);
            }

            tmrStartTimer.Enabled = false;
            tmrStartTimer = null;
            if (tmrTimer != null) {
                tmrTimer.Enabled = false;
            }
            tmrTimer = null;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        private void tmrTimer_Elapsed(object sender, System.Timers.ElapsedEventArgs e) {
            // A missing file skips the pass without setting blnActive or disabling the timer, so
            // it is looked for again next tick.
            if (tmrTimer == null || !File.Exists(strConfigFilename)) {
                return;
            }

            blnActive = true;

            // Stopping the timer for the whole pass keeps a slow pass from queuing more ticks; it
            // is restarted below even if the outer try throws.
            tmrTimer.Enabled = false;
            Process[] arrProcesses;
            System.Xml.XmlDocument xmlDoc;
            string strFilename;
            System.Xml.XmlNodeList xnlProcesses;
            int intCurrentPriority;
            int intNewPriority;
            try {
                xmlDoc = new System.Xml.XmlDocument();
                // Reloading on every pass lets edits to setup.cfg take effect without a restart.
                xmlDoc.Load(strConfigFilename);
                arrProcesses = Process.GetProcesses();
                foreach (Process prcProcess in arrProcesses) {
                    // Processes with an Id of 8 or less are never examined.
                    if (prcProcess.Id > 8) {
                        Thread.Sleep(0);
                        try {
                            // MainModule throws for processes this one can't open, and the inner
                            // catch skips just that one. Paths are lowercased, so entries must be
                            // lowercase to match.
                            strFilename = prcProcess.MainModule.FileName.Replace("\\??\\", "").ToLower();
                            // An XPath literal can't contain its own quote character, so a path
                            // with an apostrophe is wrapped in double quotes instead.
                            if (strFilename.IndexOf("'") >= 0) {
                                xnlProcesses = xmlDoc.DocumentElement.SelectNodes("descendant::process[filename=\"" + strFilename + "\"]");
                            } else {
                                xnlProcesses = xmlDoc.DocumentElement.SelectNodes("descendant::process[filename='" + strFilename + "']");
                            }

                            if (xnlProcesses.Count > 0) {
                                // Only the first matching entry counts. Its number is cast to
                                // ProcessPriorityClass, so 128 is High and 32 is Normal, while 0
                                // means kill.
                                intNewPriority = Microsoft.VisualBasic.CompilerServices.Conversions.ToInteger(xnlProcesses[0]["priorityclass"].InnerText);
                                intCurrentPriority = (int)prcProcess.PriorityClass;
                                if (intNewPriority == 0) {
                                    prcProcess.Kill();
                                } else {
                                    if (intCurrentPriority != intNewPriority) {
                                        prcProcess.PriorityClass = (ProcessPriorityClass)intNewPriority;
                                    }
                                }

                                // Without registration, the pass stops after the first process
                                // that matched a rule, so at most one process is handled per tick.
                                if (!blnRegistered) {
                                    break;
                                }
                            }
                            xnlProcesses = null;
                        } catch (Exception) {
                        }
                    }
                }
                foreach (Process prcDispose in arrProcesses) {
                    prcDispose.Dispose();
                }
                arrProcesses = null;
                xmlDoc = null;
            } catch (Exception) {
            }

            tmrTimer.Enabled = true;
            blnActive = false;

        }
    }
}
