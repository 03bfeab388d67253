namespace ITSM_Reporting.My
{
    [System.Diagnostics.DebuggerNonUserCode()]
    [Microsoft.VisualBasic.HideModuleName()]
    [Microsoft.VisualBasic.CompilerServices.StandardModule()]
    internal static class MySettingsProperty
    {
        [System.ComponentModel.Design.HelpKeyword("My.Settings")]
        internal static global::DiagramControl.My.MySettings Settings
        {
            get
            {
                return global::DiagramControl.My.MySettings.Default;
            }
        }
    }
}
