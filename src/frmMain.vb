Public Class frmMain
    Private taPlace As New mainDataSetTableAdapters.T_位置参照情報TableAdapter
    Private dtPlace As New mainDataSet.T_位置参照情報DataTable

    ''' <summary>
    ''' Each set in the colour-set file (lines of name, lower bound, R, G, B, A) replaces the set of
    ''' that name in the colorset table, and the five colour-set lists offer the sets in the table.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim bands = (From line In File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, My.Settings.File_Colorset)) Where line.Trim <> "" Select line.Split(","c)).ToArray
        For Each setName In (From band In bands Select band(0)).Distinct
            taColorset.DeleteQueryByName(setName)
        Next
        For Each band In bands
            taColorset.Insert(band(0), CSng(band(1)), CByte(band(2)), CByte(band(3)), CByte(band(4)), CByte(band(5)))
        Next
        taColorset.Fill(dtColorset)
        Dim names() As String = (From row In dtColorset Select row.name Distinct).ToArray
        For Each cbo In {cboGetMap_prc_colorset, cboGetMap_smc_colorset, cboGetMap_snd_colorset, cboGetMap_sst_colorset, cboGetMap_ssw_colorset}
            cbo.Items.AddRange(names)
        Next
    End Sub

    Private Sub btnGetMap_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGetMap.Click
        RunJob(Sub(api)
                   If chkGetMap_prc.Checked Then api.GetData日降水量()
                   If chkGetMap_smc.Checked Then api.GetData土壌水分量()
                   If chkGetMap_snd.Checked Then api.GetData積雪深()
                   If chkGetMap_sst.Checked Then api.GetData海面水温()
                   If chkGetMap_ssw.Checked Then api.GetData海上風速()
               End Sub)
    End Sub

    Private Sub btnGetMapTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGetMapTest.Click
        RunJob(Sub(api) api.GetDataTest())
    End Sub

    ''' <summary>
    ''' One run with a log file of its own in the output folder, named by the run's start time and
    ''' ending in the summary.
    ''' </summary>
    Private Sub RunJob(ByVal job As Action(Of ClassJaxaOpenApi))
        _logfile = New LogFile(Path.Combine(txtSetting_OutputFolder.Text, "JaxaOpenAPITool_" & Date.Now.ToString("yyyyMMdd_HHmmss_fff") & ".log"))
        job(New ClassJaxaOpenApi)
        _logfile.WriteSummaryLogTable()
        _logfile.Close()
    End Sub

    Private Sub btnSetting_LoadAddressCsv_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSetting_LoadAddressCsv.Click
        Using dlg As New OpenFileDialog
            dlg.FileName = My.Settings.Setting_LoadAddressCsvPath
            dlg.Filter = "CSV (*.csv)|*.csv|*.*|*.*"
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                My.Settings.Setting_LoadAddressCsvPath = dlg.FileName
                LoadAddressCsv(dlg.FileName)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Replaces the places with those of a 位置参照情報 CSV (Shift_JIS, a header line). A place's
    ''' name joins the columns before 緯度 whose header ends in 名.
    ''' </summary>
    Friend Sub LoadAddressCsv(ByVal csvPath As String)
        Using parser As New FileIO.TextFieldParser(csvPath, Encoding.GetEncoding("Shift_JIS"))
            parser.SetDelimiters(",")
            Dim header() As String = parser.ReadFields()
            Dim latIndex As Integer = Array.IndexOf(header, "緯度")
            Dim lonIndex As Integer = Array.IndexOf(header, "経度")
            Dim nameIndexes() As Integer = (From i In Enumerable.Range(0, latIndex) Where header(i).EndsWith("名")).ToArray
            taPlace.DeleteAll()
            Do Until parser.EndOfData
                Dim fields() As String = parser.ReadFields()
                taPlace.Insert(String.Concat(From i In nameIndexes Select fields(i)), CSng(fields(latIndex)), CSng(fields(lonIndex)))
            Loop
        End Using
    End Sub

    ''' <summary>
    ''' Lists the places whose name holds the typed text.
    ''' </summary>
    Private Sub btnGetMap_Filter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGetMap_Filter.Click
        taPlace.FillByLikeName(dtPlace, "%" & txtGetMap_Filter.Text & "%")
        lstGetMap_Place.Items.Clear()
        lstGetMap_Place.Items.AddRange((From row In dtPlace Select row.地名).ToArray)
    End Sub

    Private Sub lstGetMap_Place_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstGetMap_Place.SelectedIndexChanged
        If lstGetMap_Place.SelectedIndex >= 0 Then
            Dim row As mainDataSet.T_位置参照情報Row = dtPlace.Rows(lstGetMap_Place.SelectedIndex)
            txtGetMap_lat.Text = row.緯度.ToString
            txtGetMap_lon.Text = row.経度.ToString
        End If
    End Sub
End Class
