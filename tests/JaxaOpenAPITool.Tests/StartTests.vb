''' <summary>
''' Checks that a new main window shows the saved settings in its controls and that every colour-set
''' list holds the same five sets.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub WindowShowsSavedSettingsAndColourSets()
        Dim form As frmMain = NewForm()
        Dim settings = Global.JaxaOpenAPITool.My.MySettings.Default

        ' These bindings only work because NewForm has already shown the settings and map tabs.
        Assert.Equal(settings.Setting_dtpGetMap_from, form.dtpGetMap_from.Value)
        Assert.Equal(settings.Setting_txtGetMap_lat, form.txtGetMap_lat.Text)
        Assert.Equal(settings.Setting_cboGetMap_Range, form.cboGetMap_Range.Text)
        Assert.Equal(settings.Setting_chkGetMap_prc, form.chkGetMap_prc.Checked)
        Assert.Equal(settings.Setting_cboGetMap_sst_colorset, form.cboGetMap_sst_colorset.Text)
        For Each list In {form.cboGetMap_prc_colorset, form.cboGetMap_smc_colorset, form.cboGetMap_snd_colorset, form.cboGetMap_sst_colorset, form.cboGetMap_ssw_colorset}
            ' The items are sorted first, so only which sets are listed is checked, not their
            ' order.
            Assert.Equal({"prc", "smc", "snd", "sst", "ssw"}, list.Items.Cast(Of String).OrderBy(Function(n) n))
        Next
    End Sub
End Class
