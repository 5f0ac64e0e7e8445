' Downloads daily gridded values of five kinds from a web service, keeps them in local tables, and
' writes each day as a PNG with a world file and as a binary .grd grid. Each GetData function
' reads the dates, centre point and range from frmMain, may empty its cache, then works day by
' day. For each day it loads the cached rows, requests each whole-degree cell that has no cached
' row, adds the parsed points to the table and saves them, then calls the bitmap and grid writers.
' Those writers read the same shared tables (dtPrc and the like) that the GetData function has
' just filled. The colour lookup reads dtColorset, which the bitmap writer loads first, so the
' calls must run in that order. Points are held throughout as integers in hundredths of a degree.
Imports JaxaOpenAPITool.mduGLobal
Imports System.Xml
Imports System.IO
Public Class ClassJaxaOpenApi
    ''' <summary>
    ''' Read from application settings when the class is created. Each request URL is this base
    ''' followed directly by the output type, the text "all?token=" and the query parameters, so the
    ''' base must end where the type name begins; for prc the path part becomes prcall.
    ''' </summary>
    Public ReadOnly _urlBase As String = My.Settings.UrlBase
    ''' <summary>
    ''' The five members match by name the five GetData functions below: daily precipitation, soil
    ''' moisture, snow depth, sea surface temperature and sea wind speed. Their type codes are prc,
    ''' smc, snd, sst and ssw.
    ''' </summary>
    Public Enum JaxaOpenApiType
        日降水量
        土壌水分量
        積雪深
        海面水温
        海上風速
    End Enum
    ''' <summary>
    ''' Sent as the token query parameter on every request built in this class.
    ''' </summary>
    Public Const _token As String = "YOUR_API_TOKEN"
    ''' <summary>
    ''' Latitude, longitude and range are read as numbers by each GetData function. If one of them
    ''' is not a number, a message is shown and False is returned, and the run stops before anything
    ''' is cleared or requested, as it does for a bad date range.
    ''' </summary>
    Private Function PlaceIsNumeric() As Boolean
        ' Or evaluates all three tests, so a blank or non-numeric text in any of the three boxes
        ' fails the check, and the message shows all three raw texts.
        If IsNumeric(frmMain.txtGetMap_lat.Text) = False Or IsNumeric(frmMain.txtGetMap_lon.Text) = False Or IsNumeric(frmMain.cboGetMap_Range.Text) = False Then
            MessageBox.Show("位置の設定が正しくありません:" & frmMain.txtGetMap_lat.Text & " " & frmMain.txtGetMap_lon.Text & " " & frmMain.cboGetMap_Range.Text)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Runs the precipitation download with the same steps as GetData日降水量, but with four
    ''' differences. Clearing the cache also empties dtPrc. The cache-only option is ignored, so
    ''' every uncached cell is requested. The result text is not logged. Images come from
    ''' CreateBitmap rather than CreateBitmapFast. The return value is always an empty string, so
    ''' the outcome shows only in the log, the database, the status bar and the output folder.
    ''' </summary>
    Public Function GetDataTest() As String
        ' The code is used in the log, the URL path, the name of the XML element that holds each
        ' value, and the output file names.
        Const outputType As String = "prc"
        _logfile.Add("出力種別: " & outputType)
        Dim iDate As Date
        Dim getIDate As Long
        ' .Date drops the time of day, so the day differences and the yyyyMMdd keys do not depend
        ' on the picker's time.
        Dim fDate As Date = frmMain.dtpGetMap_from.Value.Date
        Dim tDate As Date = frmMain.dtpGetMap_to.Value.Date
        _logfile.Add("開始日付: " & fDate.ToString("yyyy/MM/dd"))
        _logfile.Add("終了日付: " & tDate.ToString("yyyy/MM/dd"))
        ' Settings are saved before any check, so they are saved even when the checks below stop
        ' the run.
        My.Settings.Save()
        ' Counts the days from the first date to the last. A negative count means the end comes
        ' before the start, and the run stops with a message before anything is cleared or
        ' requested. Equal dates give zero, which is a one-day run.
        getIDate = DateDiff(DateInterval.Day, fDate, tDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        If getIDate < 0 Then
            MessageBox.Show("日付の設定が正しくありません:" & fDate.ToString("yyyy/MM/dd") & " " & tDate.ToString("yyyy/MM/dd"))
            Return ""
        End If
        If PlaceIsNumeric() = False Then
            Return ""
        End If
        'キャッシュのクリア
        If My.Settings.Setting_chkSetting_cacheClear = True Then
            Dim delCount As Long
            delCount = taPrc.DeleteAll
            _logfile.Add("CacheClear: " & delCount.ToString)
            ' Also empties the in-memory table, so no rows from an earlier run are held when the
            ' first day is filled.
            dtPrc.Clear()
            ' Compacts the database file after the delete. A failure here is ignored and the run
            ' goes on.
            Try
                Dim sce As New SqlServerCe.SqlCeEngine(My.Settings.prcConnectionString)
                sce.Shrink()
            Catch ex As Exception
            End Try
        End If

        Dim sTime As Date = Date.Now
        _logfile.Add("処理開始時刻:" & sTime.ToString)
        Dim tmp_iDate As Integer
        tmp_iDate = 0
        ' One pass per day. The end test comes after a day is done, so the start day always runs,
        ' and the loop stops after the day whose difference from the end date is zero. A three-day
        ' span runs offsets 0, 1 and 2.
        Do
            iDate = DateAdd(DateInterval.Day, tmp_iDate, fDate)
            frmMain.ToolStripStatusLabel.Text = outputType & " " & iDate.ToString("yyyy/MM/dd")
            ' Lets the form repaint the status text and handle input during the long run. The same
            ' call follows each status change below.
            Application.DoEvents()
            'URLを作る
            Dim getDate As String = iDate.ToString("yyyy") & "-" & iDate.ToString("MM") & "-" & iDate.ToString("dd")
            ' The same day as an eight-digit integer. It is the key for FillByDate, the _date of
            ' new rows and part of the output file names.
            Dim iiDate As Integer = iDate.ToString("yyyyMMdd")
            Dim strLat As String = frmMain.txtGetMap_lat.Text
            Dim strLon As String = frmMain.txtGetMap_lon.Text
            ' Every request asks for range 0.5 around a whole-degree cell centre, whatever range
            ' the user picked. The user's range only sets how many cells are requested and how
            ' large the output is.
            Dim Range As String = "&range=0.5"
            ' This conversion cannot fail here, because PlaceIsNumeric has already checked the
            ' text.
            Dim rDegree As Double = CDbl(frmMain.cboGetMap_Range.Text)
            Dim latMin, lonMin As Integer
            Dim latMax, lonMax As Integer
            If IsNumeric(strLat) = True Then
                ' Picks the whole-degree cells to request. Math.Round rounds halves to even:
                ' latitude 35.5 with range 1 gives bounds 34.5 and 36.5, which become 34 and 36,
                ' so cells 34, 35 and 36. Latitude 35.68 gives 35 and 37. The bounds are then kept
                ' within -90..90.
                latMin = Math.Round(strLat - rDegree, 0)
                latMax = Math.Round(strLat + rDegree, 0)
                If latMin < -90 Then
                    latMin = -90
                End If
                If latMax > 90 Then
                    latMax = 90
                End If
            End If
            If IsNumeric(strLon) = True Then
                ' Same rounding for longitude, with the bounds kept within -180..180.
                lonMin = Math.Round(strLon - rDegree, 0)
                lonMax = Math.Round(strLon + rDegree, 0)
                If lonMin < -180 Then
                    lonMin = -180
                End If
                If lonMax > 180 Then
                    lonMax = 180
                End If
            End If
            'エリア判定
            Dim qid As Integer = 0
            Dim qjd As Integer = 0
            ' Built once, but it runs only when ToArray is called, and it reads qid and qjd at
            ' that moment. Each cell sets them first, so the query finds cached rows within half a
            ' degree of that cell's centre, in hundredths. For cell 35, 139 it matches lat
            ' 3450..3550 and lon 13850..13950.
            Dim query = From prcRow In dtPrc Where prcRow.lat >= qid * 100 - 50 And prcRow.lon >= qjd * 100 - 50 And prcRow.lat <= qid * 100 + 50 And prcRow.lon <= qjd * 100 + 50 Select prcRow
            ' ClearBeforeFill makes FillByDate replace the table's contents. dtPrc then holds only
            ' what the adapter returns for this day plus the rows added below, so the cache test
            ' and the outputs for this day see no other day's rows.
            taPrc.ClearBeforeFill = True
            taPrc.FillByDate(dtPrc, iiDate)
            ' Row count before any request. Set against the count logged after the cell loop, it
            ' shows how many rows the day gained.
            _logfile.Add(iiDate.ToString & " 取得前レコード数=" & dtPrc.Rows.Count.ToString)
            ' Walks every whole-degree cell, both bounds included. Bounds 34..36 and 138..140 give
            ' nine cells.
            For qi As Integer = latMin To latMax
                For qj As Integer = lonMin To lonMax
                    qid = qi : qjd = qj
                    Dim qaRow() As JaxaDataSet.prcRow = query.ToArray
                    ' A cell is requested only when no cached row lies in its square. One matching
                    ' row is enough to skip the cell, even if other points in the square are
                    ' missing.
                    If qaRow.Count = 0 Then
                        ' Gives the base, then
                        ' prcall?token=…&date=<yyyy-MM-dd>&lat=35&lon=139&range=0.5. Lat and lon
                        ' are the whole-degree cell, not the user's point.
                        Dim strURL As String = _urlBase & outputType & "all?token=" & _token & "&date=" & getDate & "&lat=" & qi.ToString & "&lon=" & qj.ToString & Range
                        Dim doc As New XmlDocument
                        doc.XmlResolver = Nothing
                        Try
                            _logfile.Add("RequestWebService: " & strURL)
                            ' The request is counted under its type and date before the call is
                            ' made, so failed requests are counted too.
                            _logfile.AddLogTable(LogFile.CountLogType.RequestWebService, outputType & "," & getDate)
                            frmMain.ToolStripStatusLabel.Text = outputType & "  date=" & getDate & " lat=" & qi.ToString & " lon=" & qj.ToString & " " & Range
                            Application.DoEvents()
                            ' Downloads and parses the response in one blocking call. A network or
                            ' XML error jumps to the Catch below, which logs it and goes on to the
                            ' next cell.
                            doc.Load(strURL)
                            Application.DoEvents()
                            ' The service's status text. If the result element is missing, the
                            ' null reference raises an error, and the same Catch as for a failed
                            ' download handles it.
                            Dim _result As String = doc.DocumentElement.SelectSingleNode("/response/result").InnerText
                            ' Only the exact text ok leads to parsing. Any other result is counted
                            ' as NG, and the cell gets no rows.
                            If _result = "ok" Then
                                Dim dlat As Integer
                                Dim dlon As Integer
                                Dim daValue As Single
                                _logfile.AddLogTable(LogFile.CountLogType.ResultOk, "")
                                ' -99999 marks a part not yet read. These variables are also what
                                ' the duplicate query below reads, so they must exist before it is
                                ' built.
                                dlat = -99999 : dlon = -99999 : daValue = -99999
                                ' Deferred like the cell query. When ToArray runs inside the loop,
                                ' it uses the current dlat and dlon and finds any row already in
                                ' dtPrc at exactly that point.
                                Dim qOrgRow = From prcRow In dtPrc Where prcRow.lat = dlat And prcRow.lon = dlon
                                ' Each value element is one grid point. Its lat, lon and prc
                                ' children are picked out by name and any other child is ignored;
                                ' if a name appears twice, the last one wins.
                                Dim setNodes As XmlNodeList = doc.SelectNodes("/response/values/value")
                                For Each setNode As XmlNode In setNodes
                                    Try
                                        Dim vlat As String : Dim vlon As String : Dim vpa As String
                                        vlat = ""
                                        ' Reset for each point, so a missing child keeps the
                                        ' -99999 marker instead of the previous point's value.
                                        dlat = -99999
                                        vlon = ""
                                        dlon = -99999
                                        vpa = ""
                                        daValue = -99999
                                        For Each childNode As XmlNode In setNode.ChildNodes
                                            Select Case childNode.Name
                                                Case "lat"
                                                    vlat = childNode.InnerText
                                                Case "lon"
                                                    vlon = childNode.InnerText
                                                Case "prc"
                                                    vpa = childNode.InnerText
                                            End Select
                                        Next
                                        If IsNumeric(vlat) = True Then
                                            ' The text times 100 is a Double, which is rounded,
                                            ' not truncated, into the Integer. So 35.05 becomes
                                            ' 3505 even if the product comes out as 3504.9999.
                                            ' Missing or non-numeric text keeps -99999.
                                            dlat = vlat * 100
                                        End If
                                        If IsNumeric(vlon) = True Then
                                            dlon = vlon * 100
                                        End If
                                        If IsNumeric(vpa) Then
                                            ' The value stays a Single. A non-numeric value keeps
                                            ' the marker, and the point is dropped.
                                            daValue = CSng(vpa)
                                        End If
                                        Try
                                            ' A point is stored only if all three parts parsed. A
                                            ' real value of -99999 or less is also dropped by this
                                            ' test.
                                            If (dlat > -99999 And dlon > -99999 And daValue > -99999) Then
                                                Dim qOrgqRow() As JaxaDataSet.prcRow = qOrgRow.ToArray
                                                ' Skips a point that is already in the table for
                                                ' this day, so repeated or overlapping responses
                                                ' never add a second row at the same lat and lon.
                                                If qOrgqRow.Count = 0 Then
                                                    Dim dRow As JaxaDataSet.prcRow = dtPrc.NewRow
                                                    dRow.lat = dlat
                                                    dRow.lon = dlon
                                                    dRow.prc = daValue
                                                    ' Tags the row with this day, so FillByDate returns
                                                    ' it on later runs for the same day.
                                                    dRow._date = iiDate
                                                    dtPrc.Rows.Add(dRow)
                                                End If
                                            End If
                                        Catch ex As Exception
                                        End Try
                                    Catch ex As Exception
                                    End Try
                                Next
                                Try
                                    ' Writes the rows added so far to the database after each
                                    ' cell. Errors are swallowed, and the rows then exist only in
                                    ' memory, for this day's outputs.
                                    taPrc.Update(dtPrc)
                                Catch ex As Exception
                                End Try
                            Else
                                ' Counted and nothing more. No row is added, so the next run sees
                                ' no cached row for this cell and requests it again.
                                _logfile.AddLogTable(LogFile.CountLogType.ResultNG, "")
                            End If
                        Catch ex As Exception
                            ' Reached on network, parse or missing-element errors. The message is
                            ' logged, counted and shown in the status bar, and the loop goes on
                            ' with the next cell.
                            _logfile.Add(ex.Message)
                            _logfile.AddLogTable(LogFile.CountLogType.ErrorRequestWebService, ex.Message)
                            frmMain.ToolStripStatusLabel.Text = ex.Message
                            Application.DoEvents()
                        End Try
                    End If
                Next
            Next
            ' Count after all cells, including rows that were not saved because Update failed.
            _logfile.Add(iiDate.ToString & " 取得後レコード数=" & dtPrc.Rows.Count.ToString)
            ' The image covers the user's point plus and minus the range, rounded to one decimal,
            ' not the whole-degree cells. Latitude 35.68 with range 1 spans 34.7 to 36.7. The
            ' colours come from the precipitation colour set chosen on the form.
            If frmMain.chkGetMap_Output_PNG.Checked = True Then
                frmMain.ToolStripStatusLabel.Text = "PNG作成 " & outputType & " " & iiDate.ToString
                Application.DoEvents()
                CreateBitmap(outputType, iiDate, Math.Round(CDbl(strLat) - rDegree, 1), Math.Round(CDbl(strLon) - rDegree, 1), Math.Round(CDbl(strLat) + rDegree, 1), Math.Round(CDbl(strLon) + rDegree, 1), frmMain.cboGetMap_prc_colorset.Text)
            End If
            ' The grid file uses the same extent as the image.
            If frmMain.chkGetMap_Output_GRID.Checked = True Then
                frmMain.ToolStripStatusLabel.Text = "GRD作成 " & outputType & " " & iiDate.ToString
                Application.DoEvents()
                CreateGRD(outputType, iiDate, Math.Round(CDbl(strLat) - rDegree, 1), Math.Round(CDbl(strLon) - rDegree, 1), Math.Round(CDbl(strLat) + rDegree, 1), Math.Round(CDbl(strLon) + rDegree, 1))
            End If

            ' Compares the day just done with the end date; zero means it was the last day.
            getIDate = DateDiff(DateInterval.Day, iDate, tDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            If getIDate = 0 Then
                Exit Do
            End If
            tmp_iDate += 1
        Loop
        sTime = Date.Now
        _logfile.Add("処理終了時刻:" & sTime.ToString)
        Return ""
    End Function
    ''' <summary>
    ''' Daily precipitation run. It checks the dates and the place, may clear the stored cache, then
    ''' for each day fills dtPrc from the database, requests uncached cells, saves new rows and
    ''' writes the PNG and/or grid chosen on frmMain. When clearing the cache it leaves dtPrc as it
    ''' is, because the first FillByDate replaces it anyway. It honours the cache-only option, logs
    ''' the result text and draws with CreateBitmapFast. Every path returns an empty string.
    ''' </summary>
    Public Function GetData日降水量() As String
        Const outputType As String = "prc"
        ' Used only in the first log line, as the label and unit of the value.
        Const DataCol As String = "日降水量(mm/day)"
        ' Used only to open the engine that compacts the database after a cache clear.
        Dim ConnectionString As String = My.Settings.prcConnectionString
        _logfile.Add("出力種別: " & outputType & " " & DataCol)
        Dim iDate As Date
        Dim getIDate As Long
        Dim fDate As Date = frmMain.dtpGetMap_from.Value.Date
        Dim tDate As Date = frmMain.dtpGetMap_to.Value.Date
        _logfile.Add("開始日付: " & fDate.ToString("yyyy/MM/dd"))
        _logfile.Add("終了日付: " & tDate.ToString("yyyy/MM/dd"))
        My.Settings.Save()
        getIDate = DateDiff(DateInterval.Day, fDate, tDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        If getIDate < 0 Then
            MessageBox.Show("日付の設定が正しくありません:" & fDate.ToString("yyyy/MM/dd") & " " & tDate.ToString("yyyy/MM/dd"))
            Return ""
        End If
        If PlaceIsNumeric() = False Then
            Return ""
        End If
        'キャッシュのクリア
        If My.Settings.Setting_chkSetting_cacheClear = True Then
            Dim delCount As Long
            ' Deletes every stored prc row, for all dates and places, not only the chosen range.
            delCount = taPrc.DeleteAll
            _logfile.Add("CacheClear: " & delCount.ToString)
            Try
                Dim sce As New SqlServerCe.SqlCeEngine(ConnectionString)
                ' A failed compaction is ignored.
                sce.Shrink()
            Catch ex As Exception
            End Try
        End If

        Dim sTime As Date = Date.Now
        _logfile.Add("処理開始時刻:" & sTime.ToString)
        Dim tmp_iDate As Integer
        tmp_iDate = 0
        Do
            ' DateAdd from the fixed start date, so each pass computes its day afresh rather than
            ' stepping on from the last one.
            iDate = DateAdd(DateInterval.Day, tmp_iDate, fDate)
            frmMain.ToolStripStatusLabel.Text = outputType & " " & iDate.ToString("yyyy/MM/dd")
            Application.DoEvents()
            'URLを作る
            Dim getDate As String = iDate.ToString("yyyy") & "-" & iDate.ToString("MM") & "-" & iDate.ToString("dd")
            Dim iiDate As Integer = iDate.ToString("yyyyMMdd")
            Dim strLat As String = frmMain.txtGetMap_lat.Text
            Dim strLon As String = frmMain.txtGetMap_lon.Text
            Dim Range As String = "&range=0.5"
            ' Read again each day, like the latitude and longitude texts, so the values on the
            ' form at the start of each day are the ones used.
            Dim rDegree As Double = CDbl(frmMain.cboGetMap_Range.Text)
            Dim latMin, lonMin As Integer
            Dim latMax, lonMax As Integer
            If IsNumeric(strLat) = True Then
                latMin = Math.Round(strLat - rDegree, 0)
                latMax = Math.Round(strLat + rDegree, 0)
                If latMin < -90 Then
                    latMin = -90
                End If
                If latMax > 90 Then
                    latMax = 90
                End If
            End If
            If IsNumeric(strLon) = True Then
                lonMin = Math.Round(strLon - rDegree, 0)
                lonMax = Math.Round(strLon + rDegree, 0)
                If lonMin < -180 Then
                    lonMin = -180
                End If
                If lonMax > 180 Then
                    lonMax = 180
                End If
            End If
            'エリア判定
            Dim qid As Integer = 0
            Dim qjd As Integer = 0
            ' Cached-cell test, evaluated per cell through qid and qjd. A point exactly half a
            ' degree from two centres counts for both cells.
            Dim query = From prcRow In dtPrc Where prcRow.lat >= qid * 100 - 50 And prcRow.lon >= qjd * 100 - 50 And prcRow.lat <= qid * 100 + 50 And prcRow.lon <= qjd * 100 + 50 Select prcRow
            taPrc.ClearBeforeFill = True
            ' Only rows for this day are loaded, so the test below never counts a row from another
            ' date.
            taPrc.FillByDate(dtPrc, iiDate)
            _logfile.Add(iiDate.ToString & " 取得前レコード数=" & dtPrc.Rows.Count.ToString)
            For qi As Integer = latMin To latMax
                For qj As Integer = lonMin To lonMax
                    qid = qi : qjd = qj
                    Dim qaRow() As JaxaDataSet.prcRow = query.ToArray
                    ' With cache-only checked, no request is made and uncached cells stay empty in
                    ' the outputs. Both sides of And are evaluated for each cell, and DoEvents
                    ' lets the form take input, so a change to the box during the run applies from
                    ' the next cell on.
                    If qaRow.Count = 0 And frmMain.chkSetting_cacheOnly.Checked = False Then
                        ' The query names the whole-degree cell; the half-degree range covers the
                        ' same square the cache test looks at.
                        Dim strURL As String = _urlBase & outputType & "all?token=" & _token & "&date=" & getDate & "&lat=" & qi.ToString & "&lon=" & qj.ToString & Range
                        Dim doc As New XmlDocument
                        doc.XmlResolver = Nothing
                        Try
                            _logfile.Add("RequestWebService: " & strURL)
                            _logfile.AddLogTable(LogFile.CountLogType.RequestWebService, outputType & "," & getDate)
                            frmMain.ToolStripStatusLabel.Text = outputType & "  date=" & getDate & " lat=" & qi.ToString & " lon=" & qj.ToString & " " & Range
                            Application.DoEvents()
                            ' Blocks until the response has been read; DoEvents before and after
                            ' lets the status text show.
                            doc.Load(strURL)

                            Application.DoEvents()
                            Dim _result As String = doc.DocumentElement.SelectSingleNode("/response/result").InnerText
                            ' Logs the raw result text, whatever it is, before the ok test.
                            _logfile.Add("Result: " & _result)
                            If _result = "ok" Then
                                Dim dlat As Integer
                                Dim dlon As Integer
                                Dim daValue As Single
                                _logfile.AddLogTable(LogFile.CountLogType.ResultOk, "")

                                dlat = -99999 : dlon = -99999 : daValue = -99999
                                ' Re-run for each point with that point's dlat and dlon, so it
                                ' finds both rows loaded from the database and rows added earlier
                                ' in this run.
                                Dim qOrgRow = From prcRow In dtPrc Where prcRow.lat = dlat And prcRow.lon = dlon
                                Dim setNodes As XmlNodeList = doc.SelectNodes("/response/values/value")
                                For Each setNode As XmlNode In setNodes
                                    Try
                                        Dim vlat As String : Dim vlon As String : Dim vpa As String
                                        vlat = ""
                                        dlat = -99999
                                        vlon = ""
                                        dlon = -99999
                                        vpa = ""
                                        daValue = -99999
                                        For Each childNode As XmlNode In setNode.ChildNodes
                                            Select Case childNode.Name
                                                Case "lat"
                                                    vlat = childNode.InnerText
                                                Case "lon"
                                                    vlon = childNode.InnerText
                                                Case "prc"
                                                    vpa = childNode.InnerText
                                            End Select
                                        Next
                                        If IsNumeric(vlat) = True Then
                                            ' Hundredths of a degree, rounded to the nearest
                                            ' integer; 139.05 gives 13905.
                                            dlat = vlat * 100
                                        End If
                                        If IsNumeric(vlon) = True Then
                                            dlon = vlon * 100
                                        End If
                                        If IsNumeric(vpa) Then
                                            daValue = CSng(vpa)
                                        End If
                                        Try
                                            ' All three parts must have parsed before the row is
                                            ' built; otherwise the point is silently dropped.
                                            If (dlat > -99999 And dlon > -99999 And daValue > -99999) Then
                                                Dim qOrgqRow() As JaxaDataSet.prcRow = qOrgRow.ToArray
                                                ' Only the first row at a point is kept; a later
                                                ' value at the same point in the same day is
                                                ' ignored.
                                                If qOrgqRow.Count = 0 Then
                                                    Dim dRow As JaxaDataSet.prcRow = dtPrc.NewRow
                                                    dRow.lat = dlat
                                                    dRow.lon = dlon
                                                    dRow.prc = daValue
                                                    dRow._date = iiDate
                                                    dtPrc.Rows.Add(dRow)
                                                End If
                                            End If
                                        Catch ex As Exception
                                        End Try
                                    Catch ex As Exception
                                    End Try
                                Next
                                Try
                                    ' Saves after each cell rather than once per day, so cells
                                    ' done before an interruption are already stored.
                                    taPrc.Update(dtPrc)
                                Catch ex As Exception
                                End Try
                            Else
                                ' The cell stays uncached and will be requested again on the next
                                ' run.
                                _logfile.AddLogTable(LogFile.CountLogType.ResultNG, "")
                            End If
                        Catch ex As Exception
                            ' The run does not stop on errors; each failed cell is logged, counted
                            ' and shown, then the next cell is tried.
                            _logfile.Add(ex.Message)
                            _logfile.AddLogTable(LogFile.CountLogType.ErrorRequestWebService, ex.Message)
                            frmMain.ToolStripStatusLabel.Text = ex.Message
                            Application.DoEvents()
                        End Try
                    End If
                Next
            Next
            ' Row count after the day's requests, including rows that failed to save.
            _logfile.Add(iiDate.ToString & " 取得後レコード数=" & dtPrc.Rows.Count.ToString)
            If frmMain.chkGetMap_Output_PNG.Checked = True Then
                frmMain.ToolStripStatusLabel.Text = "PNG作成 " & outputType & " " & iiDate.ToString
                Application.DoEvents()
                ' Draws only the rows that fall within the extent, one pixel per row, with the
                ' precipitation colour set chosen on the form.
                CreateBitmapFast(outputType, iiDate, Math.Round(CDbl(strLat) - rDegree, 1), Math.Round(CDbl(strLon) - rDegree, 1), Math.Round(CDbl(strLat) + rDegree, 1), Math.Round(CDbl(strLon) + rDegree, 1), frmMain.cboGetMap_prc_colorset.Text)
            End If
            If frmMain.chkGetMap_Output_GRID.Checked = True Then
                frmMain.ToolStripStatusLabel.Text = "GRD作成 " & outputType & " " & iiDate.ToString
                Application.DoEvents()
                ' The same day's table feeds the grid, so it must be written before the next day's
                ' FillByDate replaces it.
                CreateGRD(outputType, iiDate, Math.Round(CDbl(strLat) - rDegree, 1), Math.Round(CDbl(strLon) - rDegree, 1), Math.Round(CDbl(strLat) + rDegree, 1), Math.Round(CDbl(strLon) + rDegree, 1))
            End If

            ' Zero means the day just written was the end date and the run stops.
            getIDate = DateDiff(DateInterval.Day, iDate, tDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            If getIDate = 0 Then
                Exit Do
            End If
            tmp_iDate += 1
        Loop
        sTime = Date.Now
        _logfile.Add("処理終了時刻:" & sTime.ToString)
        Return ""
    End Function
    ''' <summary>
    ''' Soil-moisture run, with the same flow as GetData日降水量 but using the smc code, dtSmc, taSmc,
    ''' its own connection string and its own colour set. Each point's value comes from its smc
    ''' child and is stored in the smc column.
    ''' </summary>
    Public Function GetData土壌水分量() As String
        Const outputType As String = "smc"
        Const DataCol As String = "土壌水分量 smc(%)"
        ' Only used to compact the soil-moisture database after a cache clear.
        Dim ConnectionString As String = My.Settings.smcConnectionString
        _logfile.Add("出力種別: " & outputType & " " & DataCol)
        Dim iDate As Date
        Dim getIDate As Long
        Dim fDate As Date = frmMain.dtpGetMap_from.Value.Date
        Dim tDate As Date = frmMain.dtpGetMap_to.Value.Date
        _logfile.Add("開始日付: " & fDate.ToString("yyyy/MM/dd"))
        _logfile.Add("終了日付: " & tDate.ToString("yyyy/MM/dd"))
        My.Settings.Save()
        getIDate = DateDiff(DateInterval.Day, fDate, tDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        If getIDate < 0 Then
            MessageBox.Show("日付の設定が正しくありません:" & fDate.ToString("yyyy/MM/dd") & " " & tDate.ToString("yyyy/MM/dd"))
            Return ""
        End If
        If PlaceIsNumeric() = False Then
            Return ""
        End If
        'キャッシュのクリア
        If My.Settings.Setting_chkSetting_cacheClear = True Then
            Dim delCount As Long
            ' Deletes every stored smc row; the other kinds' caches are not touched.
            delCount = taSmc.DeleteAll
            _logfile.Add("CacheClear: " & delCount.ToString)
            Try
                Dim sce As New SqlServerCe.SqlCeEngine(ConnectionString)
                sce.Shrink()
            Catch ex As Exception
            End Try
        End If

        Dim sTime As Date = Date.Now
        _logfile.Add("処理開始時刻:" & sTime.ToString)
        Dim tmp_iDate As Integer
        tmp_iDate = 0
        Do
            iDate = DateAdd(DateInterval.Day, tmp_iDate, fDate)
            frmMain.ToolStripStatusLabel.Text = outputType & " " & iDate.ToString("yyyy/MM/dd")
            Application.DoEvents()
            'URLを作る
            Dim getDate As String = iDate.ToString("yyyy") & "-" & iDate.ToString("MM") & "-" & iDate.ToString("dd")
            ' Eight-digit day key used with taSmc.FillByDate and the new rows' _date.
            Dim iiDate As Integer = iDate.ToString("yyyyMMdd")
            Dim strLat As String = frmMain.txtGetMap_lat.Text
            Dim strLon As String = frmMain.txtGetMap_lon.Text
            Dim Range As String = "&range=0.5"
            Dim rDegree As Double = CDbl(frmMain.cboGetMap_Range.Text)
            Dim latMin, lonMin As Integer
            Dim latMax, lonMax As Integer
            If IsNumeric(strLat) = True Then
                latMin = Math.Round(strLat - rDegree, 0)
                latMax = Math.Round(strLat + rDegree, 0)
                If latMin < -90 Then
                    latMin = -90
                End If
                If latMax > 90 Then
                    latMax = 90
                End If
            End If
            If IsNumeric(strLon) = True Then
                lonMin = Math.Round(strLon - rDegree, 0)
                lonMax = Math.Round(strLon + rDegree, 0)
                If lonMin < -180 Then
                    lonMin = -180
                End If
                If lonMax > 180 Then
                    lonMax = 180
                End If
            End If
            'エリア判定
            Dim qid As Integer = 0
            Dim qjd As Integer = 0
            ' Same deferred half-degree test as for precipitation, run against dtSmc.
            Dim query = From smcRow In dtSmc Where smcRow.lat >= qid * 100 - 50 And smcRow.lon >= qjd * 100 - 50 And smcRow.lat <= qid * 100 + 50 And smcRow.lon <= qjd * 100 + 50 Select smcRow
            taSmc.ClearBeforeFill = True
            ' Replaces dtSmc's contents with this day's stored rows.
            taSmc.FillByDate(dtSmc, iiDate)
            _logfile.Add(iiDate.ToString & " 取得前レコード数=" & dtSmc.Rows.Count.ToString)
            For qi As Integer = latMin To latMax
                For qj As Integer = lonMin To lonMax
                    qid = qi : qjd = qj
                    Dim qaRow() As JaxaDataSet.smcRow = query.ToArray
                    ' Skipped when a cached row covers the cell or when cache-only is checked.
                    If qaRow.Count = 0 And frmMain.chkSetting_cacheOnly.Checked = False Then
                        Dim strURL As String = _urlBase & outputType & "all?token=" & _token & "&date=" & getDate & "&lat=" & qi.ToString & "&lon=" & qj.ToString & Range
                        Dim doc As New XmlDocument
                        doc.XmlResolver = Nothing
                        Try
                            _logfile.Add("RequestWebService: " & strURL)
                            _logfile.AddLogTable(LogFile.CountLogType.RequestWebService, outputType & "," & getDate)
                            frmMain.ToolStripStatusLabel.Text = outputType & "  date=" & getDate & " lat=" & qi.ToString & " lon=" & qj.ToString & " " & Range
                            Application.DoEvents()
                            doc.Load(strURL)

                            Application.DoEvents()
                            Dim _result As String = doc.DocumentElement.SelectSingleNode("/response/result").InnerText
                            _logfile.Add("Result: " & _result)
                            If _result = "ok" Then
                                Dim dlat As Integer
                                Dim dlon As Integer
                                Dim daValue As Single
                                _logfile.AddLogTable(LogFile.CountLogType.ResultOk, "")

                                dlat = -99999 : dlon = -99999 : daValue = -99999
                                ' Finds an existing smc row at the current dlat and dlon when
                                ' ToArray runs.
                                Dim qOrgRow = From smcRow In dtSmc Where smcRow.lat = dlat And smcRow.lon = dlon
                                Dim setNodes As XmlNodeList = doc.SelectNodes("/response/values/value")
                                For Each setNode As XmlNode In setNodes
                                    Try
                                        Dim vlat As String : Dim vlon As String : Dim vpa As String
                                        vlat = ""
                                        dlat = -99999
                                        vlon = ""
                                        dlon = -99999
                                        vpa = ""
                                        daValue = -99999
                                        For Each childNode As XmlNode In setNode.ChildNodes
                                            Select Case childNode.Name
                                                Case "lat"
                                                    vlat = childNode.InnerText
                                                Case "lon"
                                                    vlon = childNode.InnerText
                                                ' The value element's name must equal the type code;
                                                ' a point whose value sits under another name is
                                                ' dropped.
                                                Case "smc"
                                                    vpa = childNode.InnerText
                                            End Select
                                        Next
                                        If IsNumeric(vlat) = True Then
                                            dlat = vlat * 100
                                        End If
                                        If IsNumeric(vlon) = True Then
                                            dlon = vlon * 100
                                        End If
                                        If IsNumeric(vpa) Then
                                            daValue = CSng(vpa)
                                        End If
                                        Try
                                            If (dlat > -99999 And dlon > -99999 And daValue > -99999) Then
                                                Dim qOrgqRow() As JaxaDataSet.smcRow = qOrgRow.ToArray
                                                If qOrgqRow.Count = 0 Then
                                                    Dim dRow As JaxaDataSet.smcRow = dtSmc.NewRow
                                                    dRow.lat = dlat
                                                    dRow.lon = dlon
                                                    ' Stores the parsed value as a Single, with -99999
                                                    ' never reaching this line.
                                                    dRow.smc = daValue
                                                    dRow._date = iiDate
                                                    dtSmc.Rows.Add(dRow)
                                                End If
                                            End If
                                        Catch ex As Exception
                                        End Try
                                    Catch ex As Exception
                                    End Try
                                Next
                                Try
                                    ' Saves the new smc rows after each cell; a failure is
                                    ' ignored.
                                    taSmc.Update(dtSmc)
                                Catch ex As Exception
                                End Try
                            Else
                                _logfile.AddLogTable(LogFile.CountLogType.ResultNG, "")
                            End If
                        Catch ex As Exception
                            _logfile.Add(ex.Message)
                            _logfile.AddLogTable(LogFile.CountLogType.ErrorRequestWebService, ex.Message)
                            frmMain.ToolStripStatusLabel.Text = ex.Message
                            Application.DoEvents()
                        End Try
                    End If
                Next
            Next
            _logfile.Add(iiDate.ToString & " 取得後レコード数=" & dtSmc.Rows.Count.ToString)
            If frmMain.chkGetMap_Output_PNG.Checked = True Then
                frmMain.ToolStripStatusLabel.Text = "PNG作成 " & outputType & " " & iiDate.ToString
                Application.DoEvents()
                ' Uses the soil-moisture colour set chosen on the form.
                CreateBitmapFast(outputType, iiDate, Math.Round(CDbl(strLat) - rDegree, 1), Math.Round(CDbl(strLon) - rDegree, 1), Math.Round(CDbl(strLat) + rDegree, 1), Math.Round(CDbl(strLon) + rDegree, 1), frmMain.cboGetMap_smc_colorset.Text)
            End If
            If frmMain.chkGetMap_Output_GRID.Checked = True Then
                frmMain.ToolStripStatusLabel.Text = "GRD作成 " & outputType & " " & iiDate.ToString
                Application.DoEvents()
                ' Writes the soil-moisture grid for this day from dtSmc.
                CreateGRD(outputType, iiDate, Math.Round(CDbl(strLat) - rDegree, 1), Math.Round(CDbl(strLon) - rDegree, 1), Math.Round(CDbl(strLat) + rDegree, 1), Math.Round(CDbl(strLon) + rDegree, 1))
            End If

            getIDate = DateDiff(DateInterval.Day, iDate, tDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            If getIDate = 0 Then
                Exit Do
            End If
            tmp_iDate += 1
        Loop
        sTime = Date.Now
        _logfile.Add("処理終了時刻:" & sTime.ToString)
        Return ""
    End Function
    ''' <summary>
    ''' Snow-depth run on the snd code, dtSnd and taSnd, with the same steps as the other GetData
    ''' functions. Each point's value comes from its snd child.
    ''' </summary>
    Public Function GetData積雪深() As String
        Const outputType As String = "snd"
        Const DataCol As String = "積雪深 snd(cm)"
        ' Only used to compact the snow-depth database after a cache clear.
        Dim ConnectionString As String = My.Settings.sndConnectionString
        _logfile.Add("出力種別: " & outputType & " " & DataCol)
        Dim iDate As Date
        Dim getIDate As Long
        Dim fDate As Date = frmMain.dtpGetMap_from.Value.Date
        Dim tDate As Date = frmMain.dtpGetMap_to.Value.Date
        _logfile.Add("開始日付: " & fDate.ToString("yyyy/MM/dd"))
        _logfile.Add("終了日付: " & tDate.ToString("yyyy/MM/dd"))
        My.Settings.Save()
        getIDate = DateDiff(DateInterval.Day, fDate, tDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        If getIDate < 0 Then
            MessageBox.Show("日付の設定が正しくありません:" & fDate.ToString("yyyy/MM/dd") & " " & tDate.ToString("yyyy/MM/dd"))
            Return ""
        End If
        If PlaceIsNumeric() = False Then
            Return ""
        End If
        'キャッシュのクリア
        If My.Settings.Setting_chkSetting_cacheClear = True Then
            Dim delCount As Long
            ' Clears only the snow-depth cache.
            delCount = taSnd.DeleteAll
            _logfile.Add("CacheClear: " & delCount.ToString)
            Try
                Dim sce As New SqlServerCe.SqlCeEngine(ConnectionString)
                sce.Shrink()
            Catch ex As Exception
            End Try
        End If

        Dim sTime As Date = Date.Now
        _logfile.Add("処理開始時刻:" & sTime.ToString)
        Dim tmp_iDate As Integer
        tmp_iDate = 0
        Do
            iDate = DateAdd(DateInterval.Day, tmp_iDate, fDate)
            frmMain.ToolStripStatusLabel.Text = outputType & " " & iDate.ToString("yyyy/MM/dd")
            Application.DoEvents()
            'URLを作る
            Dim getDate As String = iDate.ToString("yyyy") & "-" & iDate.ToString("MM") & "-" & iDate.ToString("dd")
            Dim iiDate As Integer = iDate.ToString("yyyyMMdd")
            Dim strLat As String = frmMain.txtGetMap_lat.Text
            Dim strLon As String = frmMain.txtGetMap_lon.Text
            Dim Range As String = "&range=0.5"
            Dim rDegree As Double = CDbl(frmMain.cboGetMap_Range.Text)
            Dim latMin, lonMin As Integer
            Dim latMax, lonMax As Integer
            If IsNumeric(strLat) = True Then
                latMin = Math.Round(strLat - rDegree, 0)
                latMax = Math.Round(strLat + rDegree, 0)
                If latMin < -90 Then
                    latMin = -90
                End If
                If latMax > 90 Then
                    latMax = 90
                End If
            End If
            If IsNumeric(strLon) = True Then
                lonMin = Math.Round(strLon - rDegree, 0)
                lonMax = Math.Round(strLon + rDegree, 0)
                If lonMin < -180 Then
                    lonMin = -180
                End If
                If lonMax > 180 Then
                    lonMax = 180
                End If
            End If
            'エリア判定
            Dim qid As Integer = 0
            Dim qjd As Integer = 0
            ' Cached-cell test against dtSnd, using qid and qjd at each ToArray.
            Dim query = From sndRow In dtSnd Where sndRow.lat >= qid * 100 - 50 And sndRow.lon >= qjd * 100 - 50 And sndRow.lat <= qid * 100 + 50 And sndRow.lon <= qjd * 100 + 50 Select sndRow
            taSnd.ClearBeforeFill = True
            ' Loads this day's stored snow-depth rows, replacing what the table held.
            taSnd.FillByDate(dtSnd, iiDate)
            _logfile.Add(iiDate.ToString & " 取得前レコード数=" & dtSnd.Rows.Count.ToString)
            For qi As Integer = latMin To latMax
                For qj As Integer = lonMin To lonMax
                    qid = qi : qjd = qj
                    Dim qaRow() As JaxaDataSet.sndRow = query.ToArray
                    If qaRow.Count = 0 And frmMain.chkSetting_cacheOnly.Checked = False Then
                        Dim strURL As String = _urlBase & outputType & "all?token=" & _token & "&date=" & getDate & "&lat=" & qi.ToString & "&lon=" & qj.ToString & Range
                        Dim doc As New XmlDocument
                        doc.XmlResolver = Nothing
                        Try
                            _logfile.Add("RequestWebService: " & strURL)
                            _logfile.AddLogTable(LogFile.CountLogType.RequestWebService, outputType & "," & getDate)
                            frmMain.ToolStripStatusLabel.Text = outputType & "  date=" & getDate & " lat=" & qi.ToString & " lon=" & qj.ToString & " " & Range
                            Application.DoEvents()
                            doc.Load(strURL)

                            Application.DoEvents()
                            Dim _result As String = doc.DocumentElement.SelectSingleNode("/response/result").InnerText
                            _logfile.Add("Result: " & _result)
                            If _result = "ok" Then
                                Dim dlat As Integer
                                Dim dlon As Integer
                                Dim daValue As Single
                                _logfile.AddLogTable(LogFile.CountLogType.ResultOk, "")

                                dlat = -99999 : dlon = -99999 : daValue = -99999
                                ' Exact-point duplicate test against dtSnd, run per point.
                                Dim qOrgRow = From sndRow In dtSnd Where sndRow.lat = dlat And sndRow.lon = dlon
                                Dim setNodes As XmlNodeList = doc.SelectNodes("/response/values/value")
                                For Each setNode As XmlNode In setNodes
                                    Try
                                        Dim vlat As String : Dim vlon As String : Dim vpa As String
                                        vlat = ""
                                        dlat = -99999
                                        vlon = ""
                                        dlon = -99999
                                        vpa = ""
                                        daValue = -99999
                                        For Each childNode As XmlNode In setNode.ChildNodes
                                            Select Case childNode.Name
                                                Case "lat"
                                                    vlat = childNode.InnerText
                                                Case "lon"
                                                    vlon = childNode.InnerText
                                                ' Only the snd child supplies the value.
                                                Case "snd"
                                                    vpa = childNode.InnerText
                                            End Select
                                        Next
                                        If IsNumeric(vlat) = True Then
                                            dlat = vlat * 100
                                        End If
                                        If IsNumeric(vlon) = True Then
                                            dlon = vlon * 100
                                        End If
                                        If IsNumeric(vpa) Then
                                            daValue = CSng(vpa)
                                        End If
                                        Try
                                            If (dlat > -99999 And dlon > -99999 And daValue > -99999) Then
                                                Dim qOrgqRow() As JaxaDataSet.sndRow = qOrgRow.ToArray
                                                If qOrgqRow.Count = 0 Then
                                                    Dim dRow As JaxaDataSet.sndRow = dtSnd.NewRow
                                                    dRow.lat = dlat
                                                    dRow.lon = dlon
                                                    dRow.snd = daValue
                                                    dRow._date = iiDate
                                                    dtSnd.Rows.Add(dRow)
                                                End If
                                            End If
                                        Catch ex As Exception
                                        End Try
                                    Catch ex As Exception
                                    End Try
                                Next
                                Try
                                    ' Saves new snow-depth rows after each cell.
                                    taSnd.Update(dtSnd)
                                Catch ex As Exception
                                End Try
                            Else
                                _logfile.AddLogTable(LogFile.CountLogType.ResultNG, "")
                            End If
                        Catch ex As Exception
                            _logfile.Add(ex.Message)
                            _logfile.AddLogTable(LogFile.CountLogType.ErrorRequestWebService, ex.Message)
                            frmMain.ToolStripStatusLabel.Text = ex.Message
                            Application.DoEvents()
                        End Try
                    End If
                Next
            Next
            _logfile.Add(iiDate.ToString & " 取得後レコード数=" & dtSnd.Rows.Count.ToString)
            If frmMain.chkGetMap_Output_PNG.Checked = True Then
                frmMain.ToolStripStatusLabel.Text = "PNG作成 " & outputType & " " & iiDate.ToString
                Application.DoEvents()
                ' Uses the snow-depth colour set chosen on the form.
                CreateBitmapFast(outputType, iiDate, Math.Round(CDbl(strLat) - rDegree, 1), Math.Round(CDbl(strLon) - rDegree, 1), Math.Round(CDbl(strLat) + rDegree, 1), Math.Round(CDbl(strLon) + rDegree, 1), frmMain.cboGetMap_snd_colorset.Text)
            End If
            If frmMain.chkGetMap_Output_GRID.Checked = True Then
                frmMain.ToolStripStatusLabel.Text = "GRD作成 " & outputType & " " & iiDate.ToString
                Application.DoEvents()
                CreateGRD(outputType, iiDate, Math.Round(CDbl(strLat) - rDegree, 1), Math.Round(CDbl(strLon) - rDegree, 1), Math.Round(CDbl(strLat) + rDegree, 1), Math.Round(CDbl(strLon) + rDegree, 1))
            End If

            getIDate = DateDiff(DateInterval.Day, iDate, tDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            If getIDate = 0 Then
                Exit Do
            End If
            tmp_iDate += 1
        Loop
        sTime = Date.Now
        _logfile.Add("処理終了時刻:" & sTime.ToString)
        Return ""
    End Function
    ''' <summary>
    ''' Sea-surface-temperature run on the sst code, dtSst and taSst, with the same steps as the
    ''' other GetData functions. Each point's value comes from its sst child.
    ''' </summary>
    Public Function GetData海面水温() As String
        Const outputType As String = "sst"
        Const DataCol As String = "海面水温 sst(℃)"
        ' Only used to compact the sea-temperature database after a cache clear.
        Dim ConnectionString As String = My.Settings.sstConnectionString
        _logfile.Add("出力種別: " & outputType & " " & DataCol)
        Dim iDate As Date
        Dim getIDate As Long
        Dim fDate As Date = frmMain.dtpGetMap_from.Value.Date
        Dim tDate As Date = frmMain.dtpGetMap_to.Value.Date
        _logfile.Add("開始日付: " & fDate.ToString("yyyy/MM/dd"))
        _logfile.Add("終了日付: " & tDate.ToString("yyyy/MM/dd"))
        My.Settings.Save()
        getIDate = DateDiff(DateInterval.Day, fDate, tDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        If getIDate < 0 Then
            MessageBox.Show("日付の設定が正しくありません:" & fDate.ToString("yyyy/MM/dd") & " " & tDate.ToString("yyyy/MM/dd"))
            Return ""
        End If
        If PlaceIsNumeric() = False Then
            Return ""
        End If
        'キャッシュのクリア
        If My.Settings.Setting_chkSetting_cacheClear = True Then
            Dim delCount As Long
            ' Clears only the sea-temperature cache.
            delCount = taSst.DeleteAll
            _logfile.Add("CacheClear: " & delCount.ToString)
            Try
                Dim sce As New SqlServerCe.SqlCeEngine(ConnectionString)
                sce.Shrink()
            Catch ex As Exception
            End Try
        End If

        Dim sTime As Date = Date.Now
        _logfile.Add("処理開始時刻:" & sTime.ToString)
        Dim tmp_iDate As Integer
        tmp_iDate = 0
        Do
            iDate = DateAdd(DateInterval.Day, tmp_iDate, fDate)
            frmMain.ToolStripStatusLabel.Text = outputType & " " & iDate.ToString("yyyy/MM/dd")
            Application.DoEvents()
            'URLを作る
            Dim getDate As String = iDate.ToString("yyyy") & "-" & iDate.ToString("MM") & "-" & iDate.ToString("dd")
            Dim iiDate As Integer = iDate.ToString("yyyyMMdd")
            Dim strLat As String = frmMain.txtGetMap_lat.Text
            Dim strLon As String = frmMain.txtGetMap_lon.Text
            Dim Range As String = "&range=0.5"
            Dim rDegree As Double = CDbl(frmMain.cboGetMap_Range.Text)
            Dim latMin, lonMin As Integer
            Dim latMax, lonMax As Integer
            If IsNumeric(strLat) = True Then
                latMin = Math.Round(strLat - rDegree, 0)
                latMax = Math.Round(strLat + rDegree, 0)
                If latMin < -90 Then
                    latMin = -90
                End If
                If latMax > 90 Then
                    latMax = 90
                End If
            End If
            If IsNumeric(strLon) = True Then
                lonMin = Math.Round(strLon - rDegree, 0)
                lonMax = Math.Round(strLon + rDegree, 0)
                If lonMin < -180 Then
                    lonMin = -180
                End If
                If lonMax > 180 Then
                    lonMax = 180
                End If
            End If
            'エリア判定
            Dim qid As Integer = 0
            Dim qjd As Integer = 0
            ' Cached-cell test against dtSst, using qid and qjd at each ToArray.
            Dim query = From sstRow In dtSst Where sstRow.lat >= qid * 100 - 50 And sstRow.lon >= qjd * 100 - 50 And sstRow.lat <= qid * 100 + 50 And sstRow.lon <= qjd * 100 + 50 Select sstRow
            taSst.ClearBeforeFill = True
            ' Loads this day's stored sea-temperature rows.
            taSst.FillByDate(dtSst, iiDate)
            _logfile.Add(iiDate.ToString & " 取得前レコード数=" & dtSst.Rows.Count.ToString)
            For qi As Integer = latMin To latMax
                For qj As Integer = lonMin To lonMax
                    qid = qi : qjd = qj
                    Dim qaRow() As JaxaDataSet.sstRow = query.ToArray
                    If qaRow.Count = 0 And frmMain.chkSetting_cacheOnly.Checked = False Then
                        Dim strURL As String = _urlBase & outputType & "all?token=" & _token & "&date=" & getDate & "&lat=" & qi.ToString & "&lon=" & qj.ToString & Range
                        Dim doc As New XmlDocument
                        doc.XmlResolver = Nothing
                        Try
                            _logfile.Add("RequestWebService: " & strURL)
                            _logfile.AddLogTable(LogFile.CountLogType.RequestWebService, outputType & "," & getDate)
                            frmMain.ToolStripStatusLabel.Text = outputType & "  date=" & getDate & " lat=" & qi.ToString & " lon=" & qj.ToString & " " & Range
                            Application.DoEvents()
                            doc.Load(strURL)

                            Application.DoEvents()
                            Dim _result As String = doc.DocumentElement.SelectSingleNode("/response/result").InnerText
                            _logfile.Add("Result: " & _result)
                            If _result = "ok" Then
                                Dim dlat As Integer
                                Dim dlon As Integer
                                Dim daValue As Single
                                _logfile.AddLogTable(LogFile.CountLogType.ResultOk, "")

                                dlat = -99999 : dlon = -99999 : daValue = -99999
                                ' Exact-point duplicate test against dtSst.
                                Dim qOrgRow = From sstRow In dtSst Where sstRow.lat = dlat And sstRow.lon = dlon
                                Dim setNodes As XmlNodeList = doc.SelectNodes("/response/values/value")
                                For Each setNode As XmlNode In setNodes
                                    Try
                                        Dim vlat As String : Dim vlon As String : Dim vpa As String
                                        vlat = ""
                                        dlat = -99999
                                        vlon = ""
                                        dlon = -99999
                                        vpa = ""
                                        daValue = -99999
                                        For Each childNode As XmlNode In setNode.ChildNodes
                                            Select Case childNode.Name
                                                Case "lat"
                                                    vlat = childNode.InnerText
                                                Case "lon"
                                                    vlon = childNode.InnerText
                                                ' Only the sst child supplies the value.
                                                Case "sst"
                                                    vpa = childNode.InnerText
                                            End Select
                                        Next
                                        If IsNumeric(vlat) = True Then
                                            dlat = vlat * 100
                                        End If
                                        If IsNumeric(vlon) = True Then
                                            dlon = vlon * 100
                                        End If
                                        If IsNumeric(vpa) Then
                                            daValue = CSng(vpa)
                                        End If
                                        Try
                                            If (dlat > -99999 And dlon > -99999 And daValue > -99999) Then
                                                Dim qOrgqRow() As JaxaDataSet.sstRow = qOrgRow.ToArray
                                                If qOrgqRow.Count = 0 Then
                                                    Dim dRow As JaxaDataSet.sstRow = dtSst.NewRow
                                                    dRow.lat = dlat
                                                    dRow.lon = dlon
                                                    dRow.sst = daValue
                                                    dRow._date = iiDate
                                                    dtSst.Rows.Add(dRow)
                                                End If
                                            End If
                                        Catch ex As Exception
                                        End Try
                                    Catch ex As Exception
                                    End Try
                                Next
                                Try
                                    ' Saves new sea-temperature rows after each cell.
                                    taSst.Update(dtSst)
                                Catch ex As Exception
                                End Try
                            Else
                                _logfile.AddLogTable(LogFile.CountLogType.ResultNG, "")
                            End If
                        Catch ex As Exception
                            _logfile.Add(ex.Message)
                            _logfile.AddLogTable(LogFile.CountLogType.ErrorRequestWebService, ex.Message)
                            frmMain.ToolStripStatusLabel.Text = ex.Message
                            Application.DoEvents()
                        End Try
                    End If
                Next
            Next
            _logfile.Add(iiDate.ToString & " 取得後レコード数=" & dtSst.Rows.Count.ToString)
            If frmMain.chkGetMap_Output_PNG.Checked = True Then
                frmMain.ToolStripStatusLabel.Text = "PNG作成 " & outputType & " " & iiDate.ToString
                Application.DoEvents()
                ' Uses the sea-temperature colour set chosen on the form.
                CreateBitmapFast(outputType, iiDate, Math.Round(CDbl(strLat) - rDegree, 1), Math.Round(CDbl(strLon) - rDegree, 1), Math.Round(CDbl(strLat) + rDegree, 1), Math.Round(CDbl(strLon) + rDegree, 1), frmMain.cboGetMap_sst_colorset.Text)
            End If
            If frmMain.chkGetMap_Output_GRID.Checked = True Then
                frmMain.ToolStripStatusLabel.Text = "GRD作成 " & outputType & " " & iiDate.ToString
                Application.DoEvents()
                CreateGRD(outputType, iiDate, Math.Round(CDbl(strLat) - rDegree, 1), Math.Round(CDbl(strLon) - rDegree, 1), Math.Round(CDbl(strLat) + rDegree, 1), Math.Round(CDbl(strLon) + rDegree, 1))
            End If

            getIDate = DateDiff(DateInterval.Day, iDate, tDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            If getIDate = 0 Then
                Exit Do
            End If
            tmp_iDate += 1
        Loop
        sTime = Date.Now
        _logfile.Add("処理終了時刻:" & sTime.ToString)
        Return ""
    End Function
    ''' <summary>
    ''' Sea-wind-speed run on the ssw code, dtSsw and taSsw, with the same steps as the other
    ''' GetData functions. Each point's value comes from its ssw child.
    ''' </summary>
    Public Function GetData海上風速() As String
        Const outputType As String = "ssw"
        Const DataCol As String = "海上風速 ssw(m/s)"
        ' Only used to compact the wind-speed database after a cache clear.
        Dim ConnectionString As String = My.Settings.sswConnectionString
        _logfile.Add("出力種別: " & outputType & " " & DataCol)
        Dim iDate As Date
        Dim getIDate As Long
        Dim fDate As Date = frmMain.dtpGetMap_from.Value.Date
        Dim tDate As Date = frmMain.dtpGetMap_to.Value.Date
        _logfile.Add("開始日付: " & fDate.ToString("yyyy/MM/dd"))
        _logfile.Add("終了日付: " & tDate.ToString("yyyy/MM/dd"))
        My.Settings.Save()
        getIDate = DateDiff(DateInterval.Day, fDate, tDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        If getIDate < 0 Then
            MessageBox.Show("日付の設定が正しくありません:" & fDate.ToString("yyyy/MM/dd") & " " & tDate.ToString("yyyy/MM/dd"))
            Return ""
        End If
        If PlaceIsNumeric() = False Then
            Return ""
        End If
        'キャッシュのクリア
        If My.Settings.Setting_chkSetting_cacheClear = True Then
            Dim delCount As Long
            ' Clears only the wind-speed cache.
            delCount = taSsw.DeleteAll
            _logfile.Add("CacheClear: " & delCount.ToString)
            Try
                Dim sce As New SqlServerCe.SqlCeEngine(ConnectionString)
                sce.Shrink()
            Catch ex As Exception
            End Try
        End If

        Dim sTime As Date = Date.Now
        _logfile.Add("処理開始時刻:" & sTime.ToString)
        Dim tmp_iDate As Integer
        tmp_iDate = 0
        Do
            iDate = DateAdd(DateInterval.Day, tmp_iDate, fDate)
            frmMain.ToolStripStatusLabel.Text = outputType & " " & iDate.ToString("yyyy/MM/dd")
            Application.DoEvents()
            'URLを作る
            Dim getDate As String = iDate.ToString("yyyy") & "-" & iDate.ToString("MM") & "-" & iDate.ToString("dd")
            Dim iiDate As Integer = iDate.ToString("yyyyMMdd")
            Dim strLat As String = frmMain.txtGetMap_lat.Text
            Dim strLon As String = frmMain.txtGetMap_lon.Text
            Dim Range As String = "&range=0.5"
            Dim rDegree As Double = CDbl(frmMain.cboGetMap_Range.Text)
            Dim latMin, lonMin As Integer
            Dim latMax, lonMax As Integer
            If IsNumeric(strLat) = True Then
                latMin = Math.Round(strLat - rDegree, 0)
                latMax = Math.Round(strLat + rDegree, 0)
                If latMin < -90 Then
                    latMin = -90
                End If
                If latMax > 90 Then
                    latMax = 90
                End If
            End If
            If IsNumeric(strLon) = True Then
                lonMin = Math.Round(strLon - rDegree, 0)
                lonMax = Math.Round(strLon + rDegree, 0)
                If lonMin < -180 Then
                    lonMin = -180
                End If
                If lonMax > 180 Then
                    lonMax = 180
                End If
            End If
            'エリア判定
            Dim qid As Integer = 0
            Dim qjd As Integer = 0
            ' Cached-cell test against dtSsw, using qid and qjd at each ToArray.
            Dim query = From sswRow In dtSsw Where sswRow.lat >= qid * 100 - 50 And sswRow.lon >= qjd * 100 - 50 And sswRow.lat <= qid * 100 + 50 And sswRow.lon <= qjd * 100 + 50 Select sswRow
            taSsw.ClearBeforeFill = True
            ' Loads this day's stored wind-speed rows.
            taSsw.FillByDate(dtSsw, iiDate)
            _logfile.Add(iiDate.ToString & " 取得前レコード数=" & dtSsw.Rows.Count.ToString)
            For qi As Integer = latMin To latMax
                For qj As Integer = lonMin To lonMax
                    qid = qi : qjd = qj
                    Dim qaRow() As JaxaDataSet.sswRow = query.ToArray
                    If qaRow.Count = 0 And frmMain.chkSetting_cacheOnly.Checked = False Then
                        Dim strURL As String = _urlBase & outputType & "all?token=" & _token & "&date=" & getDate & "&lat=" & qi.ToString & "&lon=" & qj.ToString & Range
                        Dim doc As New XmlDocument
                        doc.XmlResolver = Nothing
                        Try
                            _logfile.Add("RequestWebService: " & strURL)
                            _logfile.AddLogTable(LogFile.CountLogType.RequestWebService, outputType & "," & getDate)
                            frmMain.ToolStripStatusLabel.Text = outputType & "  date=" & getDate & " lat=" & qi.ToString & " lon=" & qj.ToString & " " & Range
                            Application.DoEvents()
                            doc.Load(strURL)

                            Application.DoEvents()
                            Dim _result As String = doc.DocumentElement.SelectSingleNode("/response/result").InnerText
                            _logfile.Add("Result: " & _result)
                            If _result = "ok" Then
                                Dim dlat As Integer
                                Dim dlon As Integer
                                Dim daValue As Single
                                _logfile.AddLogTable(LogFile.CountLogType.ResultOk, "")

                                dlat = -99999 : dlon = -99999 : daValue = -99999
                                ' Exact-point duplicate test against dtSsw.
                                Dim qOrgRow = From sswRow In dtSsw Where sswRow.lat = dlat And sswRow.lon = dlon
                                Dim setNodes As XmlNodeList = doc.SelectNodes("/response/values/value")
                                For Each setNode As XmlNode In setNodes
                                    Try
                                        Dim vlat As String : Dim vlon As String : Dim vpa As String
                                        vlat = ""
                                        dlat = -99999
                                        vlon = ""
                                        dlon = -99999
                                        vpa = ""
                                        daValue = -99999
                                        For Each childNode As XmlNode In setNode.ChildNodes
                                            Select Case childNode.Name
                                                Case "lat"
                                                    vlat = childNode.InnerText
                                                Case "lon"
                                                    vlon = childNode.InnerText
                                                ' Only the ssw child supplies the value.
                                                Case "ssw"
                                                    vpa = childNode.InnerText
                                            End Select
                                        Next
                                        If IsNumeric(vlat) = True Then
                                            dlat = vlat * 100
                                        End If
                                        If IsNumeric(vlon) = True Then
                                            dlon = vlon * 100
                                        End If
                                        If IsNumeric(vpa) Then
                                            daValue = CSng(vpa)
                                        End If
                                        Try
                                            If (dlat > -99999 And dlon > -99999 And daValue > -99999) Then
                                                Dim qOrgqRow() As JaxaDataSet.sswRow = qOrgRow.ToArray
                                                If qOrgqRow.Count = 0 Then
                                                    Dim dRow As JaxaDataSet.sswRow = dtSsw.NewRow
                                                    dRow.lat = dlat
                                                    dRow.lon = dlon
                                                    dRow.ssw = daValue
                                                    dRow._date = iiDate
                                                    dtSsw.Rows.Add(dRow)
                                                End If
                                            End If
                                        Catch ex As Exception
                                        End Try
                                    Catch ex As Exception
                                    End Try
                                Next
                                Try
                                    ' Saves new wind-speed rows after each cell.
                                    taSsw.Update(dtSsw)
                                Catch ex As Exception
                                End Try
                            Else
                                _logfile.AddLogTable(LogFile.CountLogType.ResultNG, "")
                            End If
                        Catch ex As Exception
                            _logfile.Add(ex.Message)
                            _logfile.AddLogTable(LogFile.CountLogType.ErrorRequestWebService, ex.Message)
                            frmMain.ToolStripStatusLabel.Text = ex.Message
                            Application.DoEvents()
                        End Try
                    End If
                Next
            Next
            _logfile.Add(iiDate.ToString & " 取得後レコード数=" & dtSsw.Rows.Count.ToString)
            If frmMain.chkGetMap_Output_PNG.Checked = True Then
                frmMain.ToolStripStatusLabel.Text = "PNG作成 " & outputType & " " & iiDate.ToString
                Application.DoEvents()
                ' Uses the wind-speed colour set chosen on the form.
                CreateBitmapFast(outputType, iiDate, Math.Round(CDbl(strLat) - rDegree, 1), Math.Round(CDbl(strLon) - rDegree, 1), Math.Round(CDbl(strLat) + rDegree, 1), Math.Round(CDbl(strLon) + rDegree, 1), frmMain.cboGetMap_ssw_colorset.Text)
            End If
            If frmMain.chkGetMap_Output_GRID.Checked = True Then
                frmMain.ToolStripStatusLabel.Text = "GRD作成 " & outputType & " " & iiDate.ToString
                Application.DoEvents()
                CreateGRD(outputType, iiDate, Math.Round(CDbl(strLat) - rDegree, 1), Math.Round(CDbl(strLon) - rDegree, 1), Math.Round(CDbl(strLat) + rDegree, 1), Math.Round(CDbl(strLon) + rDegree, 1))
            End If

            getIDate = DateDiff(DateInterval.Day, iDate, tDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            If getIDate = 0 Then
                Exit Do
            End If
            tmp_iDate += 1
        Loop
        sTime = Date.Now
        _logfile.Add("処理終了時刻:" & sTime.ToString)
        Return ""
    End Function
    ''' <summary>
    ''' Draws the day's cells at 0.1 degree per pixel by looking up each pixel's centre in the day's
    ''' table, and writes a world file. Called from GetDataTest. Any failure abandons the whole
    ''' image, and its message is logged.
    ''' </summary>
    Private Sub CreateBitmap(ByVal dataType As String, ByVal dateInt As Integer, ByVal latMin As Double, ByVal lonMin As Double, ByVal latMax As Double, ByVal lonMax As Double, ByVal colset As String)

        Try
            Dim fLat As Integer
            Dim fLon As Integer
            ' One pixel per 0.1 degree, so a span of 139.0 to 141.0 gives 20 columns. The product
            ' is rounded into the Integer. A zero span gives size 0, the Bitmap constructor
            ' throws, and the outer Catch drops the image.
            Dim xsize As Integer = Math.Abs((lonMax - lonMin) * 10)
            Dim ysize As Integer = Math.Abs((latMax - latMin) * 10)
            Dim bm As New Bitmap(xsize, ysize)
            Dim gr As Graphics = Graphics.FromImage(bm)
            ' Alpha 0 makes the whole image start transparent, so points with no row stay
            ' see-through.
            Dim br As New SolidBrush(Color.FromArgb(0, 255, 255, 255))
            gr.FillRectangle(br, gr.VisibleClipBounds)
            br.Dispose()
            gr.Dispose()

            taColorset.ClearBeforeFill = True
            ' Loads the named colour set into dtColorset, which GetColor reads, so this must
            ' happen before the first GetColor call. An unknown name leaves the table empty, and
            ' every pixel stays transparent.
            taColorset.FillByName(dtColorset, colset)
            _logfile.Add("colorSet: " & colset & " " & dtColorset.Rows.Count.ToString)
            ' Deferred query on the exact point fLat, fLon; each ToArray in the pixel loop runs it
            ' again with the current pixel's values. An unknown type leaves it Nothing, and the
            ' first ToArray throws and drops the image.
            Dim values As EnumerableRowCollection(Of Single)
            Select Case dataType
                Case "prc"
                    values = From prcRow In dtPrc Where prcRow.lat = fLat And prcRow.lon = fLon Select prcRow.prc
                Case "smc"
                    values = From smcRow In dtSmc Where smcRow.lat = fLat And smcRow.lon = fLon Select smcRow.smc
                Case "snd"
                    values = From sndRow In dtSnd Where sndRow.lat = fLat And sndRow.lon = fLon Select sndRow.snd
                Case "sst"
                    values = From sstRow In dtSst Where sstRow.lat = fLat And sstRow.lon = fLon Select sstRow.sst
                Case "ssw"
                    values = From sswRow In dtSsw Where sswRow.lat = fLat And sswRow.lon = fLon Select sswRow.ssw
            End Select
            For y As Integer = 0 To ysize - 1
                For x As Integer = 0 To xsize - 1
                    ' Pixel centre in hundredths. With lonMin 139.0, x 0 gives 13905 and x 1 gives
                    ' 13915. With latMax 36.0, y 0 gives 3595, so rows run from the north edge
                    ' down. Rows stored at any other point never match.
                    fLon = Math.Round((lonMin + 0.05 + x * 0.1) * 100, 0)
                    fLat = Math.Round((latMax - 0.05 - y * 0.1) * 100, 0)
                    ' Scans the whole day's table once for every pixel; only the first match is
                    ' used.
                    Dim aValues() As Single = values.ToArray
                    If aValues.Count >= 1 Then
                        Dim R, G, B, A As Integer
                        GetColor(aValues(0), R, G, B, A)
                        Dim c As Color = Color.FromArgb(A, R, G, B)
                        bm.SetPixel(x, y, c)
                    End If
                Next
            Next
            Application.DoEvents()
            ' If the output folder does not exist, nothing is written and nothing says so in the
            ' log.
            If Directory.Exists(frmMain.txtSetting_OutputFolder.Text) Then
                ' The name joins type, day key and colour set, as in prc_<yyyyMMdd>_(name).png; an
                ' existing file of that name is replaced.
                Dim imageFile As String = Path.Combine(frmMain.txtSetting_OutputFolder.Text, dataType & "_" & dateInt.ToString & "_(" & colset & ").png")
                bm.Save(imageFile, System.Drawing.Imaging.ImageFormat.Png)
                _logfile.Add("imageFile: " & imageFile)
                _logfile.AddLogTable(LogFile.CountLogType.CreateBitmap, dataType)

                ' The world file sits beside the image; for .png it ends in .pgw.
                Dim bm_w As String = GetWorldFileName(imageFile)
                Dim sw As New StreamWriter(New FileStream(bm_w, FileMode.Create))
                Dim pxLeft As Double = lonMin
                Dim pxTop As Double = latMax
                Dim pxRight As Double = lonMax
                Dim pxBottom As Double = latMin
                ' Degrees per pixel: a 2-degree span over 20 columns gives 0.1.
                Dim pxSizeX As Double = Math.Abs(pxRight - pxLeft) / xsize
                Dim pxSizeY As Double = Math.Abs(pxTop - pxBottom) / ysize
                ' World files give the centre of the top-left pixel, so the edges move in by half
                ' a pixel: 139.0 becomes 139.05 and 36.0 becomes 35.95.
                pxLeft += pxSizeX / 2
                pxTop -= pxSizeY / 2
                ' Six lines in world-file order: x pixel size, two rotation terms of zero, the y
                ' pixel size made negative because rows run south, then the x and y of the
                ' top-left pixel centre.
                sw.WriteLine(pxSizeX.ToString)
                sw.WriteLine("0.0")
                sw.WriteLine("0.0")
                sw.WriteLine((pxSizeY * -1).ToString)
                sw.WriteLine(pxLeft.ToString)
                sw.WriteLine(pxTop.ToString)
                sw.Close()
            End If
            bm.Dispose()

        Catch ex As Exception
            ' Only the message is logged; the caller goes on to the grid and the next day.
            _logfile.Add(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Draws the day's points by walking only the rows inside the extent and working out each row's
    ''' pixel, instead of searching the table for every pixel as CreateBitmap does. The blank image,
    ''' the colour-set load, the file name and the world file match CreateBitmap. A row whose pixel
    ''' falls outside the image is logged with its point and value and skipped. Any other failure
    ''' drops the whole image and logs its message.
    ''' </summary>
    Private Sub CreateBitmapFast(ByVal dataType As String, ByVal dateInt As Integer, ByVal latMin As Double, ByVal lonMin As Double, ByVal latMax As Double, ByVal lonMax As Double, ByVal colset As String)

        Try
            Dim xsize As Integer = Math.Abs((lonMax - lonMin) * 10)
            Dim ysize As Integer = Math.Abs((latMax - latMin) * 10)
            Dim bm As New Bitmap(xsize, ysize)
            Dim gr As Graphics = Graphics.FromImage(bm)
            Dim br As New SolidBrush(Color.FromArgb(0, 255, 255, 255))
            gr.FillRectangle(br, gr.VisibleClipBounds)
            br.Dispose()
            gr.Dispose()

            taColorset.ClearBeforeFill = True
            taColorset.FillByName(dtColorset, colset)
            _logfile.Add("colorSet: " & colset & " " & dtColorset.Rows.Count.ToString)


            ' Left untyped so it can hold any of the five anonymous-type queries; the loop below
            ' reaches lat, lon and value by late binding. An unknown type leaves it Nothing, For
            ' Each throws, and the image is dropped.
            Dim values
            Select Case dataType
                Case "prc"
                    ' Keeps rows whose point lies inside the extent, bounds included, with the
                    ' extent turned into hundredths: 34.7 becomes 3470.
                    values = From prcRow In dtPrc Where prcRow.lat >= Math.Round(latMin * 100, 0) And prcRow.lat <= Math.Round(latMax * 100, 0) And prcRow.lon >= Math.Round(lonMin * 100, 0) And prcRow.lon <= Math.Round(lonMax * 100, 0) Select New With {.lat = prcRow.lat, .lon = prcRow.lon, .value = prcRow.prc}
                Case "smc"
                    values = From smcRow In dtSmc Where smcRow.lat >= Math.Round(latMin * 100, 0) And smcRow.lat <= Math.Round(latMax * 100, 0) And smcRow.lon >= Math.Round(lonMin * 100, 0) And smcRow.lon <= Math.Round(lonMax * 100, 0) Select New With {.lat = smcRow.lat, .lon = smcRow.lon, .value = smcRow.smc}
                Case "snd"
                    values = From sndRow In dtSnd Where sndRow.lat >= Math.Round(latMin * 100, 0) And sndRow.lat <= Math.Round(latMax * 100, 0) And sndRow.lon >= Math.Round(lonMin * 100, 0) And sndRow.lon <= Math.Round(lonMax * 100, 0) Select New With {.lat = sndRow.lat, .lon = sndRow.lon, .value = sndRow.snd}
                Case "sst"
                    values = From sstRow In dtSst Where sstRow.lat >= Math.Round(latMin * 100, 0) And sstRow.lat <= Math.Round(latMax * 100, 0) And sstRow.lon >= Math.Round(lonMin * 100, 0) And sstRow.lon <= Math.Round(lonMax * 100, 0) Select New With {.lat = sstRow.lat, .lon = sstRow.lon, .value = sstRow.sst}
                Case "ssw"
                    values = From sswRow In dtSsw Where sswRow.lat >= Math.Round(latMin * 100, 0) And sswRow.lat <= Math.Round(latMax * 100, 0) And sswRow.lon >= Math.Round(lonMin * 100, 0) And sswRow.lon <= Math.Round(lonMax * 100, 0) Select New With {.lat = sswRow.lat, .lon = sswRow.lon, .value = sswRow.ssw}
            End Select
            For Each row In values
                Try
                    ' Reverses the pixel-centre formula. Lon 13905 with lonMin 139.0 gives (139.05
                    ' - 139.0 - 0.05) * 10 = 0, and 13915 gives 1. The Double is rounded into the
                    ' Integer.
                    Dim x As Integer = ((row.lon / 100 - lonMin) - 0.05) * 10
                    ' Counts down from the north. Lat 3595 with latMax 36.0 gives (35.95 - 36.0 +
                    ' 0.05) * -10 = 0, and 3505 gives 9. A point on the south or east bound works
                    ' out one past the last pixel; SetPixel throws, and the row is logged and
                    ' skipped.
                    Dim y As Integer = ((row.lat / 100 - latMax) + 0.05) * -10
                    Dim R, G, B, A As Integer
                    ' The colour comes from the loaded set; a value below its lowest range comes
                    ' back transparent.
                    GetColor(row.value, R, G, B, A)
                    Dim c As Color = Color.FromArgb(A, R, G, B)
                    bm.SetPixel(x, y, c)
                Catch ex As Exception
                    _logfile.Add("lat=" & row.lat.ToString & " lon=" & row.lon.ToString & " " & row.value.ToString & " " & ex.Message)
                End Try
            Next
            Application.DoEvents()
            If Directory.Exists(frmMain.txtSetting_OutputFolder.Text) Then
                Dim imageFile As String = Path.Combine(frmMain.txtSetting_OutputFolder.Text, dataType & "_" & dateInt.ToString & "_(" & colset & ").png")
                bm.Save(imageFile, System.Drawing.Imaging.ImageFormat.Png)
                _logfile.Add("imageFile: " & imageFile)
                _logfile.AddLogTable(LogFile.CountLogType.CreateBitmap, dataType)

                Dim bm_w As String = GetWorldFileName(imageFile)
                Dim sw As New StreamWriter(New FileStream(bm_w, FileMode.Create))
                Dim pxLeft As Double = lonMin
                Dim pxTop As Double = latMax
                Dim pxRight As Double = lonMax
                Dim pxBottom As Double = latMin
                Dim pxSizeX As Double = Math.Abs(pxRight - pxLeft) / xsize
                Dim pxSizeY As Double = Math.Abs(pxTop - pxBottom) / ysize
                pxLeft += pxSizeX / 2
                pxTop -= pxSizeY / 2
                sw.WriteLine(pxSizeX.ToString)
                sw.WriteLine("0.0")
                sw.WriteLine("0.0")
                sw.WriteLine((pxSizeY * -1).ToString)
                sw.WriteLine(pxLeft.ToString)
                sw.WriteLine(pxTop.ToString)
                sw.Close()
            End If
            bm.Dispose()

        Catch ex As Exception
            ' Only the message is logged; the caller carries on.
            _logfile.Add(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Derives a world file name from an image path. A .jpeg image gets .jgw. Other extensions keep
    ''' their first two characters, dot included, plus their fourth, then w, so .png gives .pgw and
    ''' .tif gives .tfw. An extension shorter than four characters makes Substring throw, and the
    ''' fallback, the full path with w added, is returned.
    ''' </summary>
    Private Function GetWorldFileName(ByVal filepath As String) As String
        ' Returned as it is if anything below fails.
        Dim bm_w As String = filepath & "w"
        Try
            Dim ext As String
            Dim filename As String = System.IO.Path.GetFileNameWithoutExtension(filepath)
            ' Lower-cased, so .PNG also gives .pgw.
            ext = System.IO.Path.GetExtension(filepath).ToLower
            Dim dir As String = System.IO.Path.GetDirectoryName(filepath)
            Dim exts As String = ""
            If ext = ".jpeg" Then
                exts = ".jgw"
            Else
                exts = ext.Substring(0, 2) & ext.Substring(3, 1) & "w"
            End If
            bm_w = Path.Combine(dir, filename & exts)
        Catch ex As Exception
            Debug.Print("GetWorldFileName:" & ex.Message)
        End Try
        Return bm_w
    End Function
    ''' <summary>
    ''' Picks the colour-set row with the largest range not above the value. With ranges 0, 10 and
    ''' 50, a value of 12 takes the row for 10 and a value of 50 takes the row for 50. If no row
    ''' qualifies, as with a negative value or an empty set, the colour is fully transparent white.
    ''' It reads dtColorset, so the set must be loaded first.
    ''' </summary>
    Public Sub GetColor(ByVal value As Single, ByRef R As Integer, ByRef G As Integer, ByRef B As Integer, ByRef A As Integer)
        ' If an exception occurs, R, G, B and A are left as the caller passed them.
        Try
            Dim query = From col In dtColorset Where col.range <= value Order By col.range Descending
            Dim qr() As mainDataSet.colorsetRow = query.ToArray
            If qr.Count > 0 Then
                R = qr(0).R
                G = qr(0).G
                B = qr(0).B
                A = qr(0).A
            Else
                R = 255
                G = 255
                B = 255
                A = 0
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' First header block of the grid file. The layout on disk is fixed by the order of the write
    ''' calls in CreateGRD, not by this declaration; sNote is written with a length of 64.
    ''' </summary>
    Private Structure DatasetHeader
        Dim iVersion As Int16
        Dim iCoordinateType As Byte
        Dim iCoordinateUsage As Byte
        Dim iProjection As Int16
        Dim iPrecision As Int16
        Dim dMinX As Double
        Dim dMinY As Double
        Dim dMinZ As Double
        Dim dMaxX As Double
        Dim dMaxY As Double
        Dim dMaxZ As Double
        Dim dScale As Double
        <VBFixedString(64)> Dim sNote As String
    End Structure
    ''' <summary>
    ''' Second header block: origin, cell size, width and height in cells, the multiplier that turns
    ''' stored integers back into values, two flags, and a name written with a length of 76.
    ''' </summary>
    Private Structure GridHeader
        Dim dOrgX As Double
        Dim dOrgY As Double
        Dim dPixelX As Double
        Dim dPixelY As Double
        Dim lW As Integer
        Dim lH As Integer
        Dim dMultiplier As Double
        Dim iResample As Int16
        Dim iTransparent As Int16
        <VBFixedString(76)> Dim sColorSet As String
    End Structure
    ''' <summary>
    ''' Writes the day's points as a binary grid: the two headers field by field, then one 16-bit
    ''' integer per cell, row by row from the south edge and west to east within each row. Each
    ''' value is stored divided by the multiplier 0.01 and rounded. A missing cell is 0, and a value
    ''' too large for 16 bits is written as &amp;H7FFF. An existing file of the same name is deleted
    ''' first; if the folder does not exist, nothing is written.
    ''' </summary>
    Private Sub CreateGRD(ByVal dataType As String, ByVal dateInt As Integer, ByVal latMin As Double, ByVal lonMin As Double, ByVal latMax As Double, ByVal lonMax As Double)

        Try
            Dim DataHeader As DatasetHeader
            Dim gridHeader As GridHeader

            DataHeader.iVersion = 3
            DataHeader.iCoordinateType = 3
            DataHeader.iCoordinateUsage = 1
            DataHeader.iProjection = 3 '1 北緯 3 南緯
            DataHeader.iPrecision = 64
            ' Extent in degrees as the caller passed it; z has no range here, so both z bounds are
            ' 0.
            DataHeader.dMinX = lonMin
            DataHeader.dMinY = latMin
            DataHeader.dMinZ = 0

            DataHeader.dMaxX = lonMax
            DataHeader.dMaxY = latMax
            DataHeader.dMaxZ = 0

            DataHeader.dScale = 25000
            DataHeader.sNote = GetSJisFixedString(dataType & " " & dateInt.ToString & Chr(0), 64) 'ファイル名に似せておく。
            ' Origin at the lower-left corner, the west and south edges rounded to one decimal,
            ' which matches the south-first order of the data rows.
            gridHeader.dOrgX = Math.Round(lonMin, 1)
            gridHeader.dOrgY = Math.Round(latMin, 1)
            ' 0.1 degree per cell, the same size as an image pixel.
            gridHeader.dPixelX = 0.1
            gridHeader.dPixelY = 0.1
            ' Same counts as the image: 20 columns for a 2-degree span.
            Dim xsize As Integer = Math.Abs((lonMax - lonMin) * 10)
            Dim ysize As Integer = Math.Abs((latMax - latMin) * 10)
            ''偶数にしている。
            If (xsize And 1) Then
                ' A 1.5-degree span gives 15 columns and is written as 16. The extra column lies
                ' east of lonMax and is filled the same way, with 0 unless the table has a row at
                ' that point.
                xsize += 1
            End If

            gridHeader.lW = xsize
            gridHeader.lH = ysize
            ' A stored integer times 0.01 gives the value, so 12.34 is stored as 1234.
            gridHeader.dMultiplier = 0.01
            gridHeader.iResample = 0
            gridHeader.iTransparent = 1 '色は透過色を利用する。
            ' The name field holds the type code followed by a zero character.
            gridHeader.sColorSet = GetSJisFixedString(dataType & Chr(0), 76)

            If Directory.Exists(frmMain.txtSetting_OutputFolder.Text) Then
                Dim GrdFile As String = Path.Combine(frmMain.txtSetting_OutputFolder.Text, dataType & "_" & dateInt.ToString & ".grd")
                _logfile.Add("grdFile: " & GrdFile)
                _logfile.AddLogTable(LogFile.CountLogType.CreateGRD, dataType)
                ' Deleted first because the stream below uses CreateNew, which throws if the file
                ' exists.
                If File.Exists(GrdFile) Then
                    File.Delete(GrdFile)
                End If
                Dim fstm As FileStream
                ' FileShare.ReadWrite lets other programs open the file while it is being written.
                fstm = New FileStream(GrdFile, FileMode.CreateNew, FileAccess.Write, FileShare.ReadWrite)

                Try
                    Dim sLat As Integer
                    Dim sLon As Integer
                    ' The order of these calls is the file layout; moving or adding a write shifts
                    ' every field after it.
                    WriteByteInt16(fstm, DataHeader.iVersion)
                    fstm.WriteByte(DataHeader.iCoordinateType)
                    fstm.WriteByte(DataHeader.iCoordinateUsage)
                    WriteByteInt16(fstm, DataHeader.iProjection)
                    WriteByteInt16(fstm, DataHeader.iPrecision)

                    WriteByteDouble(fstm, DataHeader.dMinX)
                    WriteByteDouble(fstm, DataHeader.dMinY)
                    WriteByteDouble(fstm, DataHeader.dMinZ)

                    WriteByteDouble(fstm, DataHeader.dMaxX)
                    WriteByteDouble(fstm, DataHeader.dMaxY)
                    WriteByteDouble(fstm, DataHeader.dMaxZ)

                    WriteByteDouble(fstm, DataHeader.dScale)
                    WriteByteString(fstm, DataHeader.sNote, 64)

                    WriteByteDouble(fstm, gridHeader.dOrgX)
                    WriteByteDouble(fstm, gridHeader.dOrgY)

                    WriteByteDouble(fstm, gridHeader.dPixelX)
                    WriteByteDouble(fstm, gridHeader.dPixelY)
                    WriteByteInteger(fstm, gridHeader.lW)
                    WriteByteInteger(fstm, gridHeader.lH)
                    WriteByteDouble(fstm, gridHeader.dMultiplier)
                    WriteByteInt16(fstm, gridHeader.iResample)
                    WriteByteInt16(fstm, gridHeader.iTransparent)
                    WriteByteString(fstm, gridHeader.sColorSet, 76)

                    ' Deferred query on the exact point sLat, sLon, run again by each ToArray
                    ' below. An unknown type leaves it Nothing, and the first ToArray throws into
                    ' the inner Catch after the headers are written.
                    Dim values As EnumerableRowCollection(Of Single)
                    Select Case dataType
                        Case "prc"
                            values = From prcRow In dtPrc Where prcRow.lat = sLat And prcRow.lon = sLon Select prcRow.prc
                        Case "smc"
                            values = From smcRow In dtSmc Where smcRow.lat = sLat And smcRow.lon = sLon Select smcRow.smc
                        Case "snd"
                            values = From sndRow In dtSnd Where sndRow.lat = sLat And sndRow.lon = sLon Select sndRow.snd
                        Case "sst"
                            values = From sstRow In dtSst Where sstRow.lat = sLat And sstRow.lon = sLon Select sstRow.sst
                        Case "ssw"
                            values = From sswRow In dtSsw Where sswRow.lat = sLat And sswRow.lon = sLon Select sswRow.ssw
                    End Select
                    Dim val As Int16
                    For y As Integer = 0 To ysize - 1
                        For x As Integer = 0 To xsize - 1
                            sLon = Math.Round((lonMin + 0.05 + x * 0.1) * 100, 0)
                            ' Rows start at the south edge, so y 0 is latMin + 0.05, the opposite
                            ' of the image. With lonMin 139.0 and latMin 34.0, the first cell is
                            ' lon 13905, lat 3405.
                            sLat = Math.Round((latMin + 0.05 + y * 0.1) * 100, 0)
                            Dim aValues() As Single = values.ToArray
                            ' 0 marks a cell with no row, and a real value of 0 is stored the same
                            ' way.
                            val = 0
                            If aValues.Count >= 1 Then
                                Try
                                    ' Divides by 0.01 and rounds halves to even, so 12.34 gives
                                    ' 1234. A result outside the Int16 range raises an overflow,
                                    ' and the Catch writes &H7FFF instead.
                                    val = Math.Round(aValues(0) / gridHeader.dMultiplier, 0)
                                Catch ex As Exception
                                    val = &H7FFF
                                End Try
                            End If
                            ' Each cell is written as soon as it is computed, so a complete file
                            ' holds lW times lH values after the headers.
                            WriteByteInt16(fstm, val)
                        Next
                    Next

                Catch ex As Exception
                End Try
                ' Runs whether or not the data loop failed, because the inner Catch swallows its
                ' errors; a failure partway through leaves a shorter file.
                fstm.Close()
            End If


        Catch ex As Exception
            ' Errors from the headers or from opening the file are only logged; the caller carries
            ' on with the next day.
            _logfile.Add(ex.Message)
        End Try

    End Sub
End Class
