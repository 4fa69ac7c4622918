namespace Control_Engine.My
{
    
    
    [global::Microsoft.VisualBasic.HideModuleName()]
    [global::Microsoft.VisualBasic.CompilerServices.StandardModule()]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal sealed class MySettingsProperty {
        [global::System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")]
        internal static global::Control_Engine.My.MySettings Settings {
            get {
                return global::Control_Engine.My.MySettings.Default;
            }
        }
    }
}
