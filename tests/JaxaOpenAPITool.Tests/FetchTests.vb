''' <summary>
''' Drives frmMain through its buttons against the API data file and checks what each run leaves:
''' rows in the kind caches, PNG, world and GRD files in the output folder, and run-log lines. A
''' test builds a form with FormFor, writes the cells the API should answer with AddApiRow, and runs
''' a button through Run. It then reads the cache back with CachedRows and the log with Count. The
''' API data file and the module-level cache adapters are shared by all tests, and each fetching
''' test uses days of its own, so one test's rows do not fall on another test's dates.
''' </summary>
Public Class FetchTests
    Private Shared ReadOnly kinds() As String = {"prc", "smc", "snd", "sst", "ssw"}

    ''' <summary>
    ''' A form set for lat 35.2, lon 139.2 and range 0.2: one tile (35, 139) a day and a 4 × 4 pixel
    ''' box from 35.0 to 35.4 and 139.0 to 139.4, the dates given, only the kinds given checked, and
    ''' a new output folder of the name given.
    ''' </summary>
    Private Shared Function FormFor(ByVal outputName As String, ByVal fromDate As Date, ByVal toDate As Date, ByVal ParamArray checkedKinds() As String) As frmMain
        Dim form As frmMain = NewForm()
        form.dtpGetMap_from.Value = fromDate
        form.dtpGetMap_to.Value = toDate
        form.txtGetMap_lat.Text = "35.2"
        form.txtGetMap_lon.Text = "139.2"
        form.cboGetMap_Range.Text = "0.2"
        form.txtSetting_OutputFolder.Text = NewFolder(outputName)
        form.chkSetting_cacheOnly.Checked = False
        form.chkSetting_cacheClear.Checked = False
        form.chkGetMap_Output_PNG.Checked = True
        form.chkGetMap_Output_GRID.Checked = True
        ' Kinds not named are unchecked, so a test fetches only the kinds it names.
        form.chkGetMap_prc.Checked = checkedKinds.Contains("prc")
        form.chkGetMap_smc.Checked = checkedKinds.Contains("smc")
        form.chkGetMap_snd.Checked = checkedKinds.Contains("snd")
        form.chkGetMap_sst.Checked = checkedKinds.Contains("sst")
        form.chkGetMap_ssw.Checked = checkedKinds.Contains("ssw")
        Return form
    End Function

    ''' <summary>
    ''' Gives the stand-in a cell's value for a kind and day.
    ''' </summary>
    Private Shared Sub AddApiRow(ByVal kind As String, ByVal day As Date, ByVal lat As String, ByVal lon As String, ByVal value As String)
        ' One line kind,yyyy-MM-dd,lat,lon,value per call, e.g. prc,2013-02-01,35.05,139.05,12.34.
        File.AppendAllText(ApiData, String.Join(",", kind, day.ToString("yyyy-MM-dd"), lat, lon, value) & vbLf)
    End Sub

    Private Shared Function CachedRows(ByVal kind As String, ByVal day As Date) As Integer
        Dim adapters As New Dictionary(Of String, JaxaDataSetTableAdapters.KindTableAdapter) From {{"prc", taPrc}, {"smc", taSmc}, {"snd", taSnd}, {"sst", taSst}, {"ssw", taSsw}}
        ' A throwaway untyped table suffices, as only the returned row count is wanted; 1 February
        ' 2013 is looked up as 20130201.
        Return adapters(kind).FillByDate(New DataTable, CInt(day.ToString("yyyyMMdd")))
    End Function

    Private Shared Function Count(ByVal log() As String, ByVal line As String) As Integer
        ' A log line counts when it ends with a space and then the given text, whatever comes
        ' before it; "ResultOK:  2件" keeps its two spaces to match exactly.
        Return log.Count(Function(l) l.EndsWith(" " & line))
    End Function

    <Fact>
    Public Sub FetchCachesAndWritesPngWorldFileAndGrdForEachKindAndDay()
        Dim days() As Date = {#2/1/2013#, #2/2/2013#}
        ' The end picker's time of day is earlier than the start picker's; the end day still runs.
        Dim form As frmMain = FormFor("fetch", days(0).AddHours(12), days(1).AddHours(8), kinds)
        Dim output As String = form.txtSetting_OutputFolder.Text
        For Each kind In kinds
            For Each day In days
                ' Falls in the south-west cell of the 4 × 4 box; the value differs by day, so each
                ' day's outputs can be told apart.
                AddApiRow(kind, day, "35.05", "139.05", If(day = days(0), "12.34", "13.57"))
                ' Falls in the box's northernmost row, third column (139.2 to 139.3).
                AddApiRow(kind, day, "35.35", "139.25", "400")
                ' Outside the box (35.45 is above 35.4), yet still expected among the cached rows
                ' below.
                AddApiRow(kind, day, "35.45", "139.45", "1")
            Next
        Next

        Run(form.btnGetMap, output)

        ' Band 10 of each kind's colour set in Colorset.dat.
        Dim band10 As New Dictionary(Of String, Color) From {
            {"prc", Color.FromArgb(255, 0, 65, 255)}, {"smc", Color.FromArgb(255, 210, 180, 120)}, {"snd", Color.FromArgb(255, 150, 200, 255)},
            {"sst", Color.FromArgb(255, 0, 200, 220)}, {"ssw", Color.FromArgb(255, 250, 220, 0)}}
        For Each kind In kinds
            For Each day In days
                Dim name As String = kind & "_" & day.ToString("yyyyMMdd")
                ' All three rows are cached, the one outside the box included, so the cache holds
                ' more than the drawn pixels.
                Assert.Equal(3, CachedRows(kind, day))
                Using png As New Bitmap(Path.Combine(output, name & "_(" & kind & ").png"))
                    Assert.Equal(New Size(4, 4), png.Size)
                    ' Bitmap rows count from the top, so (0, 3) is the south-west pixel, which
                    ' holds 12.34 or 13.57.
                    Assert.Equal(band10(kind).ToArgb, png.GetPixel(0, 3).ToArgb)
                    ' Pixel (1, 1) covers lat 35.2 to 35.3 and lon 139.1 to 139.2, where no cell
                    ' lies, and must stay fully transparent.
                    Assert.Equal(0, png.GetPixel(1, 1).A)
                End Using
                Dim world() As Double = File.ReadAllLines(Path.Combine(output, name & "_(" & kind & ").pgw")).Select(Function(l) CDbl(l)).ToArray
                ' A step of 0.1 degrees per pixel and a negative y step, as rows run south. The
                ' top-left pixel's centre is at 139.05, 35.35, and rounding to 9 places absorbs
                ' Double error.
                Assert.Equal({0.1, 0, 0, -0.1, 139.05, 35.35}, world.Select(Function(v) Math.Round(v, 9)))
                Dim grd() As Byte = File.ReadAllBytes(Path.Combine(output, name & ".grd"))
                ' A 256-byte header, then one Int16 per cell: 256 + 16 × 2 = 288 bytes.
                Assert.Equal(256 + 4 * 4 * 2, grd.Length)
                ' The Int32 header fields at 160 and 164 both hold 4; a square grid cannot tell
                ' which of them counts columns.
                Assert.Equal(4, BitConverter.ToInt32(grd, 160))
                Assert.Equal(4, BitConverter.ToInt32(grd, 164))
                ' Cells run from the south-west corner, row by row northward.
                Assert.Equal(If(day = days(0), 1234S, 1357S), BitConverter.ToInt16(grd, 256))
                ' Row 3, column 2 is the cell of 35.35, 139.25. At the scale of the first cell
                ' (12.34 to 1234), 400 would be 40000, and it is expected as &H7FFF, the largest
                ' Int16.
                Assert.Equal(&H7FFFS, BitConverter.ToInt16(grd, 256 + (3 * 4 + 2) * 2))
                Assert.Equal(0S, BitConverter.ToInt16(grd, 256 + (1 * 4 + 1) * 2))
            Next
        Next
    End Sub

    <Fact>
    Public Sub TestRunFetchesRainfallEvenWithCacheOnlyAndDrawsPerPixel()
        Dim day As Date = #3/1/2013#
        Dim form As frmMain = FormFor("testrun", day, day)
        ' Cache only is set, yet the log shows a request and the cache gains the row, so the test
        ' run fetches regardless of it.
        form.chkSetting_cacheOnly.Checked = True
        AddApiRow("prc", day, "35.05", "139.05", "12.34")

        Dim log() As String = Run(form.btnGetMapTest, form.txtSetting_OutputFolder.Text)

        Assert.Equal(1, Count(log, "RequestWebService: prc,2013-03-01 1件"))
        Assert.Equal(1, CachedRows("prc", day))
        Using png As New Bitmap(Path.Combine(form.txtSetting_OutputFolder.Text, "prc_20130301_(prc).png"))
            Assert.Equal(Color.FromArgb(255, 0, 65, 255).ToArgb, png.GetPixel(0, 3).ToArgb)
            Assert.Equal(0, png.GetPixel(1, 1).A)
        End Using
        Assert.True(File.Exists(Path.Combine(form.txtSetting_OutputFolder.Text, "prc_20130301.grd")))
    End Sub

    <Fact>
    Public Sub RunLogEndsWithTheSummaryCounts()
        Dim day As Date = #4/1/2013#
        Dim form As frmMain = FormFor("summary", day, day, "prc", "sst")
        AddApiRow("prc", day, "35.05", "139.05", "1")
        AddApiRow("sst", day, "35.05", "139.05", "1")

        Dim log() As String = Run(form.btnGetMap, form.txtSetting_OutputFolder.Text)

        Assert.Equal(1, Count(log, "RequestWebService: prc,2013-04-01 1件"))
        Assert.Equal(1, Count(log, "RequestWebService: sst,2013-04-01 1件"))
        Assert.Equal(1, Count(log, "ErrorRequestWebService: 0件"))
        Assert.Equal(1, Count(log, "ResultOK:  2件"))
        Assert.Equal(1, Count(log, "ResultNG: 0件"))
        Assert.Equal(1, Count(log, "CreateBitmap: sst 1件"))
        Assert.Equal(1, Count(log, "CreateGRD: prc 1件"))
        Assert.EndsWith(" サマリー: 終了", log.Last)
    End Sub

    <Fact>
    Public Sub RunLogReplacesALeftOverFileOfTheSameName()
        NewForm()
        Dim logPath As String = Path.Combine(NewFolder("leftover"), "run.log")
        File.WriteAllText(logPath, "old" & vbLf)
        Dim logFile As New LogFile(logPath)

        logFile.Add("new")
        logFile.Close()

        ' A file already at the path is replaced, not appended to: only the "new" line remains.
        Assert.EndsWith(" new", Assert.Single(File.ReadAllLines(logPath)))
    End Sub

    <Fact>
    Public Sub CachedTilesAreNotRequestedAgain()
        Dim day As Date = #5/1/2013#
        Dim form As frmMain = FormFor("cached", day, day, "smc")
        AddApiRow("smc", day, "35.05", "139.05", "1")

        Run(form.btnGetMap, form.txtSetting_OutputFolder.Text)
        ' The second run finds the day cached and makes no request; the cache still holds one row,
        ' not two.
        Dim log() As String = Run(form.btnGetMap, form.txtSetting_OutputFolder.Text)

        Assert.Equal(1, Count(log, "RequestWebService: 0件"))
        Assert.Equal(1, CachedRows("smc", day))
    End Sub

    <Fact>
    Public Sub CacheOnlyRequestsNothing()
        Dim day As Date = #5/2/2013#
        Dim form As frmMain = FormFor("cacheonly", day, day, "snd")
        form.chkSetting_cacheOnly.Checked = True
        AddApiRow("snd", day, "35.05", "139.05", "1")

        Dim log() As String = Run(form.btnGetMap, form.txtSetting_OutputFolder.Text)

        Assert.Equal(1, Count(log, "RequestWebService: 0件"))
        ' Though the API has a snd row for the day, nothing is requested, so the cache stays
        ' empty.
        Assert.Equal(0, CachedRows("snd", day))
    End Sub

    <Fact>
    Public Sub CacheClearEmptiesOnlyTheCheckedKindsTable()
        Dim day As Date = #5/3/2013#
        Dim form As frmMain = FormFor("cacheclear", day, day, "ssw", "sst")
        AddApiRow("ssw", day, "35.05", "139.05", "1")
        AddApiRow("sst", day, "35.05", "139.05", "1")
        Run(form.btnGetMap, form.txtSetting_OutputFolder.Text)
        ' The second run has only ssw checked, with cache clear and cache only set; cache only
        ' keeps ssw from being fetched again, so its zero count shows the clear.
        form.chkGetMap_sst.Checked = False
        form.chkSetting_cacheClear.Checked = True
        form.chkSetting_cacheOnly.Checked = True

        Run(form.btnGetMap, form.txtSetting_OutputFolder.Text)

        Assert.Equal(0, CachedRows("ssw", day))
        Assert.Equal(1, CachedRows("sst", day))
    End Sub

    ''' <summary>
    ''' Clicks 取得, closing each message box that opens, and gives the run's log lines and the number
    ''' of messages.
    ''' </summary>
    Private Shared Function RunClosingMessages(ByVal form As frmMain, ByRef messages As Integer) As String()
        ' A Windows Forms timer ticks on the UI thread, so it fires while a modal message box's
        ' loop pumps messages during the click.
        Using closer As New Timer With {.Interval = 100}
            Dim shown As Integer = 0
            AddHandler closer.Tick, Sub()
                                        ' Every open form other than the main form counts as a
                                        ' message and is closed; ToArray copies the list first, as
                                        ' closing changes OpenForms.
                                        For Each dialog In Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot form).ToArray
                                            shown += 1
                                            dialog.Close()
                                        Next
                                    End Sub
            closer.Start()
            RunClosingMessages = Run(form.btnGetMap, form.txtSetting_OutputFolder.Text)
            messages = shown
        End Using
    End Function

    <Fact>
    Public Sub BadDatesOrPlaceShowAMessageAndFetchNothing()
        ' The API holds a prc cell for 1 June 2013, so any fetch on either pass would show in the
        ' cache or the log.
        AddApiRow("prc", #6/1/2013#, "35.05", "139.05", "1")
        ' First pass: the start day is after the end day; second pass: valid dates but an empty
        ' latitude.
        For Each emptyLat In {False, True}
            Dim form As frmMain = If(emptyLat, FormFor("badplace", #6/1/2013#, #6/1/2013#, "prc"), FormFor("baddates", #6/2/2013#, #6/1/2013#, "prc"))
            If emptyLat Then form.txtGetMap_lat.Text = ""
            Dim messages As Integer

            Dim log() As String = RunClosingMessages(form, messages)

            Assert.Equal(1, messages)
            Assert.Equal(1, Count(log, "RequestWebService: 0件"))
            Assert.Equal(0, CachedRows("prc", #6/1/2013#))
            Assert.Empty(Directory.GetFiles(form.txtSetting_OutputFolder.Text, "prc_*"))
        Next
    End Sub
End Class
