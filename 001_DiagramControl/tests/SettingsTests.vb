''' <summary>
''' Checks two settings: setting FormReadOnly to True turns ToolStripButton1 from enabled to
''' disabled, and the non-public shared Settings property of ITSM_Reporting.My.MySettingsProperty,
''' found by reflection, returns the very object held in DiagramControl.My.MySettings.Default.
''' </summary>
Public Class SettingsTests
    <Fact>
    Sub FormReadOnly_disables_the_save_button()
        Dim c = NewControl()
        Assert.True(c.ToolStripButton1.Enabled)
        c.FormReadOnly = True
        Assert.False(c.ToolStripButton1.Enabled)
        Close(c)
    End Sub

    <Fact>
    Sub ITSM_Reporting_settings_accessor_gives_the_shared_settings_object()
        Dim accessor = Type.GetType("ITSM_Reporting.My.MySettingsProperty, ITSM_Reporting", True)
        Dim settings = accessor.GetProperty("Settings", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing)
        Assert.NotNull(settings)
        Assert.Same(Global.DiagramControl.My.MySettings.Default, settings)
    End Sub
End Class
