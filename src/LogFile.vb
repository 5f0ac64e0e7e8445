''' <summary>
''' Writes timestamped lines to a text file, and keeps an in-memory table of typed messages that it
''' later sums up by type and message. Add opens the writer on its first call. AddLogTable only
''' fills the table. WriteSummaryLogTable writes its counts through Add, so it must run before
''' Close. Close closes the writer and may then show the path or open the file, depending on
''' settings. Errors in every method are swallowed.
''' </summary>
Public Class LogFile
    Dim _logFilePath As String
    Dim sw As System.IO.StreamWriter
    ''' <summary>
    ''' Rows stay for the life of the instance; only the Clear in New removes any, and it runs on a
    ''' new, empty table.
    ''' </summary>
    Dim dtCountLog As mainDataSet.CountLogDataTable = New mainDataSet.CountLogDataTable

#Region "New"
    Public Sub New(logFilePath As String)
        _logFilePath = logFilePath
        dtCountLog.Clear()
    End Sub
#End Region

#Region "Public Sub Add(ByVal logMessage As String)"
    Public Sub Add(ByVal logMessage As String)
        Try
            ' The first call creates the file and sw with append False, replacing a file left at the
            ' same path, and later calls reuse sw. Exceptions are swallowed, so a write failure never
            ' reaches the caller.
            If sw Is Nothing Then
                sw = New System.IO.StreamWriter(_logFilePath, False)
            End If

            ' The timestamp has a two-digit year and a 24-hour clock, followed by a space and the
            ' message.
            Dim timeNow As String = DateTime.Now.ToString("yy/MM/dd HH:mm:ss")
            sw.WriteLine(timeNow & " " & logMessage)
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Public Sub AddLogTable(ByVal type As CountLogType, ByVal message As String)"
    Public Sub AddLogTable(ByVal type As CountLogType, ByVal message As String)
        Try
            ' Any failure while building or adding the row is swallowed, so the message is dropped
            ' without notice.
            Dim row As mainDataSet.CountLogRow = dtCountLog.NewRow
            row.Type = type
            row.Message = message
            dtCountLog.Rows.Add(row)
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Public Sub WriteSummaryLogTable()"
    Public Sub WriteSummaryLogTable()
        Try
            ' Sections come out in this fixed order, which differs from the enum order.
            WriteSummaryLogTableSub("RequestWebService", LogFile.CountLogType.RequestWebService)
            WriteSummaryLogTableSub("ErrorRequestWebService", LogFile.CountLogType.ErrorRequestWebService)
            WriteSummaryLogTableSub("ResultOK", LogFile.CountLogType.ResultOk)
            WriteSummaryLogTableSub("ResultNG", LogFile.CountLogType.ResultNG)
            WriteSummaryLogTableSub("CreateBitmap", LogFile.CountLogType.CreateBitmap)
            WriteSummaryLogTableSub("CreateGRD", LogFile.CountLogType.CreateGRD)

            Add("サマリー: 終了")
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Private Sub WriteSummaryLogTableSub(ByVal name As String, ByVal type As CountLogType)"
    Private Sub WriteSummaryLogTableSub(ByVal name As String, ByVal type As CountLogType)
        Try
            ' For example, ResultNG rows with messages "B", "A", "B" produce "ResultNG: A 1件" and
            ' then "ResultNG: B 2件".
            Dim query = From row As mainDataSet.CountLogRow In dtCountLog
                        Where row.Type = type
                        Group row By Message = row.Message Into g = Group
                        Select Message, MessageCount = (Aggregate p In g Into Count(p.Type <> 0))
                        Order By Message


            Add("サマリー: " & name & "数")

            ' ToArray runs the query once only to test for rows, and the For Each runs it again; a
            ' type with no rows gets a single zero line.
            If query.ToArray.Count > 0 Then
                For Each r In query
                    Add(name & ": " & r.Message & " " & r.MessageCount.ToString & "件")
                Next
            Else
                Add(name & ": 0件")
            End If

        Catch ex As Exception
            ' The error line also goes through Add, so it is lost too if writing fails.
            Add("集計エラー: " & name & " " & ex.Message)
        End Try
    End Sub
#End Region

#Region "Public Sub Close()"
    Public Sub Close()
        Try
            ' If no line was written, sw was never opened, and nothing is closed, shown or opened.
            If sw IsNot Nothing Then
                ' Closing flushes buffered lines, so the file is complete before its path is shown
                ' or it is opened.
                sw.Close()
                If My.Settings.LogShowFilePath = True Then
                    MessageBox.Show("ログファイル" & vbCrLf & _logFilePath, "JAXA OPEN APIツール", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                If My.Settings.Setting_LogAutoOpen = True Then
                    System.Diagnostics.Process.Start(_logFilePath)
                End If

            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' No member is 0, so the summary's Count(p.Type &lt;&gt; 0) counts every grouped row.
    ''' </summary>
    Public Enum CountLogType
        RequestWebService = 1
        ResultOk = 2
        ResultNG = 3
        ErrorRequestWebService = 4
        CreateBitmap = 5
        CreateGRD = 6
    End Enum
End Class
