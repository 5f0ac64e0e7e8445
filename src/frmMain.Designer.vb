<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabGetMap = New System.Windows.Forms.TabPage()
        Me.tabSetting = New System.Windows.Forms.TabPage()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblGetMap_from = New System.Windows.Forms.Label()
        Me.dtpGetMap_from = New System.Windows.Forms.DateTimePicker()
        Me.lblGetMap_to = New System.Windows.Forms.Label()
        Me.dtpGetMap_to = New System.Windows.Forms.DateTimePicker()
        Me.lblGetMap_lat = New System.Windows.Forms.Label()
        Me.txtGetMap_lat = New System.Windows.Forms.TextBox()
        Me.lblGetMap_lon = New System.Windows.Forms.Label()
        Me.txtGetMap_lon = New System.Windows.Forms.TextBox()
        Me.lblGetMap_Range = New System.Windows.Forms.Label()
        Me.cboGetMap_Range = New System.Windows.Forms.ComboBox()
        Me.lblGetMap_Filter = New System.Windows.Forms.Label()
        Me.txtGetMap_Filter = New System.Windows.Forms.TextBox()
        Me.btnGetMap_Filter = New System.Windows.Forms.Button()
        Me.lstGetMap_Place = New System.Windows.Forms.ListBox()
        Me.chkGetMap_prc = New System.Windows.Forms.CheckBox()
        Me.cboGetMap_prc_colorset = New System.Windows.Forms.ComboBox()
        Me.chkGetMap_smc = New System.Windows.Forms.CheckBox()
        Me.cboGetMap_smc_colorset = New System.Windows.Forms.ComboBox()
        Me.chkGetMap_snd = New System.Windows.Forms.CheckBox()
        Me.cboGetMap_snd_colorset = New System.Windows.Forms.ComboBox()
        Me.chkGetMap_sst = New System.Windows.Forms.CheckBox()
        Me.cboGetMap_sst_colorset = New System.Windows.Forms.ComboBox()
        Me.chkGetMap_ssw = New System.Windows.Forms.CheckBox()
        Me.cboGetMap_ssw_colorset = New System.Windows.Forms.ComboBox()
        Me.chkGetMap_Output_PNG = New System.Windows.Forms.CheckBox()
        Me.chkGetMap_Output_GRID = New System.Windows.Forms.CheckBox()
        Me.btnGetMap = New System.Windows.Forms.Button()
        Me.btnGetMapTest = New System.Windows.Forms.Button()
        Me.lblSetting_OutputFolder = New System.Windows.Forms.Label()
        Me.txtSetting_OutputFolder = New System.Windows.Forms.TextBox()
        Me.chkSetting_cacheOnly = New System.Windows.Forms.CheckBox()
        Me.chkSetting_cacheClear = New System.Windows.Forms.CheckBox()
        Me.chkSetting_LogAutoOpen = New System.Windows.Forms.CheckBox()
        Me.btnSetting_LoadAddressCsv = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.tabGetMap.SuspendLayout()
        Me.tabSetting.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabGetMap)
        Me.TabControl1.Controls.Add(Me.tabSetting)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Name = "TabControl1"
        '
        'tabGetMap
        '
        Me.tabGetMap.Controls.Add(Me.lblGetMap_from)
        Me.tabGetMap.Controls.Add(Me.dtpGetMap_from)
        Me.tabGetMap.Controls.Add(Me.lblGetMap_to)
        Me.tabGetMap.Controls.Add(Me.dtpGetMap_to)
        Me.tabGetMap.Controls.Add(Me.lblGetMap_lat)
        Me.tabGetMap.Controls.Add(Me.txtGetMap_lat)
        Me.tabGetMap.Controls.Add(Me.lblGetMap_lon)
        Me.tabGetMap.Controls.Add(Me.txtGetMap_lon)
        Me.tabGetMap.Controls.Add(Me.lblGetMap_Range)
        Me.tabGetMap.Controls.Add(Me.cboGetMap_Range)
        Me.tabGetMap.Controls.Add(Me.lblGetMap_Filter)
        Me.tabGetMap.Controls.Add(Me.txtGetMap_Filter)
        Me.tabGetMap.Controls.Add(Me.btnGetMap_Filter)
        Me.tabGetMap.Controls.Add(Me.lstGetMap_Place)
        Me.tabGetMap.Controls.Add(Me.chkGetMap_prc)
        Me.tabGetMap.Controls.Add(Me.cboGetMap_prc_colorset)
        Me.tabGetMap.Controls.Add(Me.chkGetMap_smc)
        Me.tabGetMap.Controls.Add(Me.cboGetMap_smc_colorset)
        Me.tabGetMap.Controls.Add(Me.chkGetMap_snd)
        Me.tabGetMap.Controls.Add(Me.cboGetMap_snd_colorset)
        Me.tabGetMap.Controls.Add(Me.chkGetMap_sst)
        Me.tabGetMap.Controls.Add(Me.cboGetMap_sst_colorset)
        Me.tabGetMap.Controls.Add(Me.chkGetMap_ssw)
        Me.tabGetMap.Controls.Add(Me.cboGetMap_ssw_colorset)
        Me.tabGetMap.Controls.Add(Me.chkGetMap_Output_PNG)
        Me.tabGetMap.Controls.Add(Me.chkGetMap_Output_GRID)
        Me.tabGetMap.Controls.Add(Me.btnGetMap)
        Me.tabGetMap.Controls.Add(Me.btnGetMapTest)
        Me.tabGetMap.Name = "tabGetMap"
        Me.tabGetMap.Text = "取得"
        '
        'tabSetting
        '
        Me.tabSetting.Controls.Add(Me.lblSetting_OutputFolder)
        Me.tabSetting.Controls.Add(Me.txtSetting_OutputFolder)
        Me.tabSetting.Controls.Add(Me.chkSetting_cacheOnly)
        Me.tabSetting.Controls.Add(Me.chkSetting_cacheClear)
        Me.tabSetting.Controls.Add(Me.chkSetting_LogAutoOpen)
        Me.tabSetting.Controls.Add(Me.btnSetting_LoadAddressCsv)
        Me.tabSetting.Name = "tabSetting"
        Me.tabSetting.Text = "設定"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel})
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripStatusLabel.Text = ""
        '
        'lblGetMap_from
        '
        Me.lblGetMap_from.AutoSize = True
        Me.lblGetMap_from.Location = New System.Drawing.Point(12, 15)
        Me.lblGetMap_from.Text = "開始日"
        '
        'dtpGetMap_from
        '
        Me.dtpGetMap_from.DataBindings.Add(New System.Windows.Forms.Binding("Value", Global.JaxaOpenAPITool.My.MySettings.Default, "Setting_dtpGetMap_from", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.dtpGetMap_from.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpGetMap_from.Location = New System.Drawing.Point(90, 12)
        Me.dtpGetMap_from.Name = "dtpGetMap_from"
        Me.dtpGetMap_from.Size = New System.Drawing.Size(140, 19)
        '
        'lblGetMap_to
        '
        Me.lblGetMap_to.AutoSize = True
        Me.lblGetMap_to.Location = New System.Drawing.Point(250, 15)
        Me.lblGetMap_to.Text = "終了日"
        '
        'dtpGetMap_to
        '
        Me.dtpGetMap_to.DataBindings.Add(New System.Windows.Forms.Binding("Value", Global.JaxaOpenAPITool.My.MySettings.Default, "Setting_dtpGetMap_to", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.dtpGetMap_to.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpGetMap_to.Location = New System.Drawing.Point(320, 12)
        Me.dtpGetMap_to.Name = "dtpGetMap_to"
        Me.dtpGetMap_to.Size = New System.Drawing.Size(140, 19)
        '
        'lblGetMap_lat
        '
        Me.lblGetMap_lat.AutoSize = True
        Me.lblGetMap_lat.Location = New System.Drawing.Point(12, 45)
        Me.lblGetMap_lat.Text = "緯度"
        '
        'txtGetMap_lat
        '
        Me.txtGetMap_lat.DataBindings.Add(New System.Windows.Forms.Binding("Text", Global.JaxaOpenAPITool.My.MySettings.Default, "Setting_txtGetMap_lat", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtGetMap_lat.Location = New System.Drawing.Point(90, 42)
        Me.txtGetMap_lat.Name = "txtGetMap_lat"
        Me.txtGetMap_lat.Size = New System.Drawing.Size(140, 19)
        '
        'lblGetMap_lon
        '
        Me.lblGetMap_lon.AutoSize = True
        Me.lblGetMap_lon.Location = New System.Drawing.Point(250, 45)
        Me.lblGetMap_lon.Text = "経度"
        '
        'txtGetMap_lon
        '
        Me.txtGetMap_lon.DataBindings.Add(New System.Windows.Forms.Binding("Text", Global.JaxaOpenAPITool.My.MySettings.Default, "Setting_txtGetMap_lon", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtGetMap_lon.Location = New System.Drawing.Point(320, 42)
        Me.txtGetMap_lon.Name = "txtGetMap_lon"
        Me.txtGetMap_lon.Size = New System.Drawing.Size(140, 19)
        '
        'lblGetMap_Range
        '
        Me.lblGetMap_Range.AutoSize = True
        Me.lblGetMap_Range.Location = New System.Drawing.Point(12, 75)
        Me.lblGetMap_Range.Text = "範囲(度)"
        '
        'cboGetMap_Range
        '
        Me.cboGetMap_Range.DataBindings.Add(New System.Windows.Forms.Binding("Text", Global.JaxaOpenAPITool.My.MySettings.Default, "Setting_cboGetMap_Range", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cboGetMap_Range.Items.AddRange(New Object() {"0.5", "1", "2", "3", "5"})
        Me.cboGetMap_Range.Location = New System.Drawing.Point(90, 72)
        Me.cboGetMap_Range.Name = "cboGetMap_Range"
        Me.cboGetMap_Range.Size = New System.Drawing.Size(80, 20)
        '
        'lblGetMap_Filter
        '
        Me.lblGetMap_Filter.AutoSize = True
        Me.lblGetMap_Filter.Location = New System.Drawing.Point(12, 105)
        Me.lblGetMap_Filter.Text = "地名"
        '
        'txtGetMap_Filter
        '
        Me.txtGetMap_Filter.DataBindings.Add(New System.Windows.Forms.Binding("Text", Global.JaxaOpenAPITool.My.MySettings.Default, "Setting_txtGetMap_Filter", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtGetMap_Filter.Location = New System.Drawing.Point(90, 102)
        Me.txtGetMap_Filter.Name = "txtGetMap_Filter"
        Me.txtGetMap_Filter.Size = New System.Drawing.Size(290, 19)
        '
        'btnGetMap_Filter
        '
        Me.btnGetMap_Filter.Location = New System.Drawing.Point(390, 100)
        Me.btnGetMap_Filter.Name = "btnGetMap_Filter"
        Me.btnGetMap_Filter.Size = New System.Drawing.Size(70, 23)
        Me.btnGetMap_Filter.Text = "検索"
        '
        'lstGetMap_Place
        '
        Me.lstGetMap_Place.Location = New System.Drawing.Point(90, 128)
        Me.lstGetMap_Place.Name = "lstGetMap_Place"
        Me.lstGetMap_Place.Size = New System.Drawing.Size(370, 64)
        '
        'chkGetMap_prc
        '
        Me.chkGetMap_prc.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.JaxaOpenAPITool.My.MySettings.Default, "Setting_chkGetMap_prc", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkGetMap_prc.Location = New System.Drawing.Point(12, 205)
        Me.chkGetMap_prc.Name = "chkGetMap_prc"
        Me.chkGetMap_prc.Size = New System.Drawing.Size(120, 20)
        Me.chkGetMap_prc.Text = "日降水量"
        '
        'cboGetMap_prc_colorset
        '
        Me.cboGetMap_prc_colorset.DataBindings.Add(New System.Windows.Forms.Binding("Text", Global.JaxaOpenAPITool.My.MySettings.Default, "Setting_cboGetMap_prc_colorset", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cboGetMap_prc_colorset.Location = New System.Drawing.Point(140, 205)
        Me.cboGetMap_prc_colorset.Name = "cboGetMap_prc_colorset"
        Me.cboGetMap_prc_colorset.Size = New System.Drawing.Size(120, 20)
        '
        'chkGetMap_smc
        '
        Me.chkGetMap_smc.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.JaxaOpenAPITool.My.MySettings.Default, "Setting_chkGetMap_smc", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkGetMap_smc.Location = New System.Drawing.Point(12, 232)
        Me.chkGetMap_smc.Name = "chkGetMap_smc"
        Me.chkGetMap_smc.Size = New System.Drawing.Size(120, 20)
        Me.chkGetMap_smc.Text = "土壌水分量"
        '
        'cboGetMap_smc_colorset
        '
        Me.cboGetMap_smc_colorset.DataBindings.Add(New System.Windows.Forms.Binding("Text", Global.JaxaOpenAPITool.My.MySettings.Default, "Setting_cboGetMap_smc_colorset", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cboGetMap_smc_colorset.Location = New System.Drawing.Point(140, 232)
        Me.cboGetMap_smc_colorset.Name = "cboGetMap_smc_colorset"
        Me.cboGetMap_smc_colorset.Size = New System.Drawing.Size(120, 20)
        '
        'chkGetMap_snd
        '
        Me.chkGetMap_snd.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.JaxaOpenAPITool.My.MySettings.Default, "Setting_chkGetMap_snd", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkGetMap_snd.Location = New System.Drawing.Point(12, 259)
        Me.chkGetMap_snd.Name = "chkGetMap_snd"
        Me.chkGetMap_snd.Size = New System.Drawing.Size(120, 20)
        Me.chkGetMap_snd.Text = "積雪深"
        '
        'cboGetMap_snd_colorset
        '
        Me.cboGetMap_snd_colorset.DataBindings.Add(New System.Windows.Forms.Binding("Text", Global.JaxaOpenAPITool.My.MySettings.Default, "Setting_cboGetMap_snd_colorset", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cboGetMap_snd_colorset.Location = New System.Drawing.Point(140, 259)
        Me.cboGetMap_snd_colorset.Name = "cboGetMap_snd_colorset"
        Me.cboGetMap_snd_colorset.Size = New System.Drawing.Size(120, 20)
        '
        'chkGetMap_sst
        '
        Me.chkGetMap_sst.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.JaxaOpenAPITool.My.MySettings.Default, "Setting_chkGetMap_sst", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkGetMap_sst.Location = New System.Drawing.Point(12, 286)
        Me.chkGetMap_sst.Name = "chkGetMap_sst"
        Me.chkGetMap_sst.Size = New System.Drawing.Size(120, 20)
        Me.chkGetMap_sst.Text = "海面水温"
        '
        'cboGetMap_sst_colorset
        '
        Me.cboGetMap_sst_colorset.DataBindings.Add(New System.Windows.Forms.Binding("Text", Global.JaxaOpenAPITool.My.MySettings.Default, "Setting_cboGetMap_sst_colorset", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cboGetMap_sst_colorset.Location = New System.Drawing.Point(140, 286)
        Me.cboGetMap_sst_colorset.Name = "cboGetMap_sst_colorset"
        Me.cboGetMap_sst_colorset.Size = New System.Drawing.Size(120, 20)
        '
        'chkGetMap_ssw
        '
        Me.chkGetMap_ssw.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.JaxaOpenAPITool.My.MySettings.Default, "Setting_chkGetMap_ssw", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkGetMap_ssw.Location = New System.Drawing.Point(12, 313)
        Me.chkGetMap_ssw.Name = "chkGetMap_ssw"
        Me.chkGetMap_ssw.Size = New System.Drawing.Size(120, 20)
        Me.chkGetMap_ssw.Text = "海上風速"
        '
        'cboGetMap_ssw_colorset
        '
        Me.cboGetMap_ssw_colorset.DataBindings.Add(New System.Windows.Forms.Binding("Text", Global.JaxaOpenAPITool.My.MySettings.Default, "Setting_cboGetMap_ssw_colorset", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cboGetMap_ssw_colorset.Location = New System.Drawing.Point(140, 313)
        Me.cboGetMap_ssw_colorset.Name = "cboGetMap_ssw_colorset"
        Me.cboGetMap_ssw_colorset.Size = New System.Drawing.Size(120, 20)
        '
        'chkGetMap_Output_PNG
        '
        Me.chkGetMap_Output_PNG.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.JaxaOpenAPITool.My.MySettings.Default, "Setting_chkGetMap_Output_PNG", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkGetMap_Output_PNG.Location = New System.Drawing.Point(300, 205)
        Me.chkGetMap_Output_PNG.Name = "chkGetMap_Output_PNG"
        Me.chkGetMap_Output_PNG.Size = New System.Drawing.Size(160, 20)
        Me.chkGetMap_Output_PNG.Text = "PNG出力"
        '
        'chkGetMap_Output_GRID
        '
        Me.chkGetMap_Output_GRID.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.JaxaOpenAPITool.My.MySettings.Default, "Setting_chkGetMap_Output_GRID", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkGetMap_Output_GRID.Location = New System.Drawing.Point(300, 232)
        Me.chkGetMap_Output_GRID.Name = "chkGetMap_Output_GRID"
        Me.chkGetMap_Output_GRID.Size = New System.Drawing.Size(160, 20)
        Me.chkGetMap_Output_GRID.Text = "GRD出力"
        '
        'btnGetMap
        '
        Me.btnGetMap.Location = New System.Drawing.Point(300, 282)
        Me.btnGetMap.Name = "btnGetMap"
        Me.btnGetMap.Size = New System.Drawing.Size(75, 50)
        Me.btnGetMap.Text = "取得"
        '
        'btnGetMapTest
        '
        Me.btnGetMapTest.Location = New System.Drawing.Point(385, 282)
        Me.btnGetMapTest.Name = "btnGetMapTest"
        Me.btnGetMapTest.Size = New System.Drawing.Size(75, 50)
        Me.btnGetMapTest.Text = "テスト"
        '
        'lblSetting_OutputFolder
        '
        Me.lblSetting_OutputFolder.AutoSize = True
        Me.lblSetting_OutputFolder.Location = New System.Drawing.Point(12, 15)
        Me.lblSetting_OutputFolder.Text = "出力フォルダ"
        '
        'txtSetting_OutputFolder
        '
        Me.txtSetting_OutputFolder.DataBindings.Add(New System.Windows.Forms.Binding("Text", Global.JaxaOpenAPITool.My.MySettings.Default, "Setting_txtSetting_OutputFolder", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtSetting_OutputFolder.Location = New System.Drawing.Point(100, 12)
        Me.txtSetting_OutputFolder.Name = "txtSetting_OutputFolder"
        Me.txtSetting_OutputFolder.Size = New System.Drawing.Size(360, 19)
        '
        'chkSetting_cacheOnly
        '
        Me.chkSetting_cacheOnly.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.JaxaOpenAPITool.My.MySettings.Default, "Setting_chkSetting_cacheOnly", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkSetting_cacheOnly.Location = New System.Drawing.Point(12, 45)
        Me.chkSetting_cacheOnly.Name = "chkSetting_cacheOnly"
        Me.chkSetting_cacheOnly.Size = New System.Drawing.Size(300, 20)
        Me.chkSetting_cacheOnly.Text = "キャッシュのみ使う"
        '
        'chkSetting_cacheClear
        '
        Me.chkSetting_cacheClear.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.JaxaOpenAPITool.My.MySettings.Default, "Setting_chkSetting_cacheClear", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkSetting_cacheClear.Location = New System.Drawing.Point(12, 72)
        Me.chkSetting_cacheClear.Name = "chkSetting_cacheClear"
        Me.chkSetting_cacheClear.Size = New System.Drawing.Size(300, 20)
        Me.chkSetting_cacheClear.Text = "取得前にキャッシュをクリア"
        '
        'chkSetting_LogAutoOpen
        '
        Me.chkSetting_LogAutoOpen.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.JaxaOpenAPITool.My.MySettings.Default, "Setting_LogAutoOpen", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkSetting_LogAutoOpen.Location = New System.Drawing.Point(12, 99)
        Me.chkSetting_LogAutoOpen.Name = "chkSetting_LogAutoOpen"
        Me.chkSetting_LogAutoOpen.Size = New System.Drawing.Size(300, 20)
        Me.chkSetting_LogAutoOpen.Text = "終了後にログを開く"
        '
        'btnSetting_LoadAddressCsv
        '
        Me.btnSetting_LoadAddressCsv.Location = New System.Drawing.Point(12, 135)
        Me.btnSetting_LoadAddressCsv.Name = "btnSetting_LoadAddressCsv"
        Me.btnSetting_LoadAddressCsv.Size = New System.Drawing.Size(200, 23)
        Me.btnSetting_LoadAddressCsv.Text = "位置参照情報CSVの読込"
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(484, 400)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = "frmMain"
        Me.Text = "JAXA OPEN APIツール"
        Me.TabControl1.ResumeLayout(False)
        Me.tabGetMap.ResumeLayout(False)
        Me.tabGetMap.PerformLayout()
        Me.tabSetting.ResumeLayout(False)
        Me.tabSetting.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabGetMap As System.Windows.Forms.TabPage
    Friend WithEvents tabSetting As System.Windows.Forms.TabPage
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblGetMap_from As System.Windows.Forms.Label
    Friend WithEvents dtpGetMap_from As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblGetMap_to As System.Windows.Forms.Label
    Friend WithEvents dtpGetMap_to As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblGetMap_lat As System.Windows.Forms.Label
    Friend WithEvents txtGetMap_lat As System.Windows.Forms.TextBox
    Friend WithEvents lblGetMap_lon As System.Windows.Forms.Label
    Friend WithEvents txtGetMap_lon As System.Windows.Forms.TextBox
    Friend WithEvents lblGetMap_Range As System.Windows.Forms.Label
    Friend WithEvents cboGetMap_Range As System.Windows.Forms.ComboBox
    Friend WithEvents lblGetMap_Filter As System.Windows.Forms.Label
    Friend WithEvents txtGetMap_Filter As System.Windows.Forms.TextBox
    Friend WithEvents btnGetMap_Filter As System.Windows.Forms.Button
    Friend WithEvents lstGetMap_Place As System.Windows.Forms.ListBox
    Friend WithEvents chkGetMap_prc As System.Windows.Forms.CheckBox
    Friend WithEvents cboGetMap_prc_colorset As System.Windows.Forms.ComboBox
    Friend WithEvents chkGetMap_smc As System.Windows.Forms.CheckBox
    Friend WithEvents cboGetMap_smc_colorset As System.Windows.Forms.ComboBox
    Friend WithEvents chkGetMap_snd As System.Windows.Forms.CheckBox
    Friend WithEvents cboGetMap_snd_colorset As System.Windows.Forms.ComboBox
    Friend WithEvents chkGetMap_sst As System.Windows.Forms.CheckBox
    Friend WithEvents cboGetMap_sst_colorset As System.Windows.Forms.ComboBox
    Friend WithEvents chkGetMap_ssw As System.Windows.Forms.CheckBox
    Friend WithEvents cboGetMap_ssw_colorset As System.Windows.Forms.ComboBox
    Friend WithEvents chkGetMap_Output_PNG As System.Windows.Forms.CheckBox
    Friend WithEvents chkGetMap_Output_GRID As System.Windows.Forms.CheckBox
    Friend WithEvents btnGetMap As System.Windows.Forms.Button
    Friend WithEvents btnGetMapTest As System.Windows.Forms.Button
    Friend WithEvents lblSetting_OutputFolder As System.Windows.Forms.Label
    Friend WithEvents txtSetting_OutputFolder As System.Windows.Forms.TextBox
    Friend WithEvents chkSetting_cacheOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkSetting_cacheClear As System.Windows.Forms.CheckBox
    Friend WithEvents chkSetting_LogAutoOpen As System.Windows.Forms.CheckBox
    Friend WithEvents btnSetting_LoadAddressCsv As System.Windows.Forms.Button
End Class
