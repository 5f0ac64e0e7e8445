''' <summary>
''' Checks that an address CSV fills the place table and that the map tab's filter lists matching
''' places and fills latitude and longitude. AddressCsv writes each test's file into one shared
''' places folder, and each test starts from a fresh main window from NewForm.
''' </summary>
Public Class PlaceTests
    ''' <summary>
    ''' Writes a 位置参照情報 CSV in Shift_JIS with the places given as (prefecture, city, block, lat, lon).
    ''' </summary>
    Private Shared Function AddressCsv(ByVal name As String, ByVal ParamArray places()() As String) As String
        ' NewFolder also returns an existing folder, so tests share it and only the file names
        ' keep their CSVs apart.
        Dim csv As String = Path.Combine(NewFolder("places"), name)
        Dim lines As New List(Of String) From {"""都道府県名"",""市区町村名"",""大字・丁目名"",""街区符号・地番"",""座標系番号"",""Ｘ座標"",""Ｙ座標"",""緯度"",""経度"",""住居表示フラグ"""}
        ' The five entries of each place fill {0} to {4}; every other column gets the same fixed
        ' value in each row.
        lines.AddRange(From p In places Select String.Format("""{0}"",""{1}"",""{2}"",""1"",""7"",""-9999.9"",""-9999.9"",""{3}"",""{4}"",""1""", p))
        File.WriteAllLines(csv, lines, Encoding.GetEncoding("Shift_JIS"))
        Return csv
    End Function

    <Fact>
    Public Sub LoadingAnAddressCsvReplacesThePlaces()
        Dim form As frmMain = NewForm()
        form.LoadAddressCsv(AddressCsv("old.csv", {"東京都", "千代田区", "丸の内一丁目", "35.681", "139.767"}))

        ' The second load must drop the Tokyo row from the first file, not add to it.
        form.LoadAddressCsv(AddressCsv("new.csv", {"石川県", "金沢市", "広坂一丁目", "36.561", "136.656"}, {"石川県", "白山市", "倉光二丁目", "36.514", "136.566"}))

        Dim places = New mainDataSetTableAdapters.T_位置参照情報TableAdapter().GetData()
        ' A place name is prefecture, city and block joined. Ordinal sorting makes the order
        ' fixed, whatever order the table returns.
        Assert.Equal({"石川県白山市倉光二丁目", "石川県金沢市広坂一丁目"}, places.Select(Function(p) p.地名).OrderBy(Function(n) n, StringComparer.Ordinal))
        Assert.Equal(36.561F, places.Single(Function(p) p.地名 = "石川県金沢市広坂一丁目").緯度)
        Assert.Equal(136.566F, places.Single(Function(p) p.地名 = "石川県白山市倉光二丁目").経度)
    End Sub

    <Fact>
    Public Sub SearchListsPlacesHoldingTheTextAndChoosingOneFillsLatLon()
        Dim form As frmMain = NewForm()
        form.LoadAddressCsv(AddressCsv("search.csv", {"石川県", "金沢市", "広坂一丁目", "36.561", "136.656"}, {"石川県", "白山市", "倉光二丁目", "36.514", "136.566"}))

        ' "白山" occurs inside only one of the two names, so only that place should be listed.
        form.txtGetMap_Filter.Text = "白山"
        form.btnGetMap_Filter.PerformClick()
        Assert.Equal({"石川県白山市倉光二丁目"}, form.lstGetMap_Place.Items.Cast(Of String))
        form.lstGetMap_Place.SelectedIndex = 0
        ' Compared to 5 decimals, because the text may come from a Single that is not exactly
        ' 36.514.
        Assert.Equal(36.514, CDbl(form.txtGetMap_lat.Text), 5)
        Assert.Equal(136.566, CDbl(form.txtGetMap_lon.Text), 5)

        ' No loaded name holds this text, so the list must be emptied, not left with the earlier
        ' match.
        form.txtGetMap_Filter.Text = "大阪"
        form.btnGetMap_Filter.PerformClick()
        Assert.Empty(form.lstGetMap_Place.Items)
    End Sub
End Class
