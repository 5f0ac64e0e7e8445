' Stand-in for the web API of daily earth-observation values, which these machines cannot reach.
' An HttpListener on 127.0.0.1 answers GET <base><kind>all?token=…&date=yyyy-MM-dd&lat=…&lon=…&range=…
' for the kinds prc, smc, snd, sst and ssw with every row of that kind and date in a CSV data file
' (kind,date,lat,lon,value) that lies within lat ± range and lon ± range. A missing token, an
' unknown kind or a bad date gets the result "ng".
' Usage: JaxaApiStandIn.exe <port> <data.csv>
Public Module JaxaApiStandIn
    Private ReadOnly kinds() As String = {"prc", "smc", "snd", "sst", "ssw"}

    Sub Main(ByVal args() As String)
        Start(CInt(args(0)), args(1))
        Console.WriteLine("JaxaApiStandIn: http://127.0.0.1:" & args(0) & "/api/")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Answers requests on the port until the listener that it returns is stopped. The data file
    ''' is read again for each request.
    ''' </summary>
    Public Function Start(ByVal port As Integer, ByVal dataFile As String) As HttpListener
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & port.ToString & "/")
        listener.Start()
        Dim serve As New Threading.Thread(
            Sub()
                Try
                    Do
                        Dim context As HttpListenerContext = listener.GetContext()
                        Dim body() As Byte = Encoding.UTF8.GetBytes(Answer(context.Request, dataFile).ToString())
                        context.Response.ContentType = "text/xml; charset=utf-8"
                        context.Response.OutputStream.Write(body, 0, body.Length)
                        context.Response.Close()
                    Loop
                Catch ex As Exception When Not listener.IsListening
                End Try
            End Sub)
        serve.IsBackground = True
        serve.Start()
        Return listener
    End Function

    Private Function Answer(ByVal request As HttpListenerRequest, ByVal dataFile As String) As XElement
        Dim kind As String = kinds.FirstOrDefault(Function(k) request.Url.AbsolutePath.EndsWith("/" & k & "all"))
        Dim query = request.QueryString
        Dim day As Date
        If kind Is Nothing OrElse String.IsNullOrEmpty(query("token")) OrElse
           Not Date.TryParseExact(query("date"), "yyyy-MM-dd", Nothing, Globalization.DateTimeStyles.None, day) Then
            Return <response><result>ng</result></response>
        End If
        Dim lat As Double = Val(query("lat"))
        Dim lon As Double = Val(query("lon"))
        Dim range As Double = Val(query("range"))
        Return <response>
                   <result>ok</result>
                   <values>
                       <%= From line In File.ReadAllLines(dataFile)
                           Let f = line.Split(","c)
                           Where f.Length = 5 AndAlso f(0) = kind AndAlso f(1) = query("date") AndAlso
                                 Math.Abs(Val(f(2)) - lat) <= range AndAlso Math.Abs(Val(f(3)) - lon) <= range
                           Select New XElement("value", New XElement("lat", f(2)), New XElement("lon", f(3)), New XElement(kind, f(4))) %>
                   </values>
               </response>
    End Function
End Module
