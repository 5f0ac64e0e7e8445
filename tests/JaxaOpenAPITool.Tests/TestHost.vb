Imports System.Net
Imports System.Net.Sockets

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Once per test run: a new folder for the databases, and the web API stand-in on loopback,
''' reading the rows that the tests add to ApiData, with UrlBase pointed at it. Then a new main
''' window for each test.
''' </summary>
Friend Module TestHost
    Friend ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "JaxaOpenAPITool.Tests")
    Friend ReadOnly ApiData As String = Path.Combine(Folder, "api.csv")
    Private started As Boolean

    Friend Function NewForm() As frmMain
        If Not started Then
            If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
            Directory.CreateDirectory(Folder)
            File.WriteAllText(ApiData, "")
            AppDomain.CurrentDomain.SetData("DataDirectory", Folder)
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
            JaxaApiStandIn.Start(port, ApiData)
            Global.JaxaOpenAPITool.My.MySettings.Default("UrlBase") = "http://127.0.0.1:" & port & "/api/"
            started = True
        End If
        Global.JaxaOpenAPITool.My.MyProject.Forms.frmMain = Nothing
        Dim form As frmMain = Global.JaxaOpenAPITool.My.MyProject.Forms.frmMain
        form.Show()
        ' A control's settings binding starts when its tab is first shown, as a user opens them.
        form.TabControl1.SelectedTab = form.tabSetting
        Application.DoEvents()
        form.TabControl1.SelectedTab = form.tabGetMap
        Application.DoEvents()
        form.chkSetting_LogAutoOpen.Checked = False
        Return form
    End Function

    ''' <summary>
    ''' A new empty folder under the test folder.
    ''' </summary>
    Friend Function NewFolder(ByVal name As String) As String
        Return Directory.CreateDirectory(Path.Combine(Folder, name)).FullName
    End Function

    ''' <summary>
    ''' Clicks the button and gives the lines of the log file that the run wrote into the folder.
    ''' </summary>
    Friend Function Run(ByVal button As Button, ByVal folder As String) As String()
        Dim before() As String = Directory.GetFiles(folder, "*.log")
        button.PerformClick()
        Return File.ReadAllLines(Directory.GetFiles(folder, "*.log").Except(before).Single())
    End Function
End Module
