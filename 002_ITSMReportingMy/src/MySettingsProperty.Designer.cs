namespace ITSM_Reporting.My
{
    [System.Diagnostics.DebuggerNonUserCode()]
    [Microsoft.VisualBasic.HideModuleName()]
    [Microsoft.VisualBasic.CompilerServices.StandardModule()]
    internal static class MySettingsProperty
    {
        [System.ComponentModel.Design.HelpKeyword("My.Settings")]
        internal static global::ITSM_Reporting.My.MySettings Settings
        {
            get
            {
                return global::ITSM_Reporting.My.MySettings.Default;
            }
        }
    }
}
