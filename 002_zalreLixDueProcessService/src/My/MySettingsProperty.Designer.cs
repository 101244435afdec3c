using Microsoft.VisualBasic.CompilerServices;

namespace zalreLix.DueProcess.Service.My {
    [StandardModule()]
    [global::Microsoft.VisualBasic.HideModuleNameAttribute()]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal sealed class MySettingsProperty {

        [global::System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")]
        internal static global::zalreLix.DueProcess.Service.My.MySettings Settings {
            get {
                return global::zalreLix.DueProcess.Service.My.MySettings.Default;
            }
        }
    }
}
