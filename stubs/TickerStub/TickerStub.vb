' Stand-in for the three exchanges' ticker servers (Bitstamp, CampBX, Intersango), which can't be
' reached from here. Serves their ticker replies on 127.0.0.1, computed on every request from a data
' file of lines "<exchange> <trade|bid|ask> <price> <amount>".
' Usage: TickerStub.exe <port> <data file>
Module TickerStub

    ' Per ticker path: the exchange, then its reply's names for last, bid, ask, high, low and volume;
    ' Nothing where that exchange sends no such field.
    Private ReadOnly Tickers As New Dictionary(Of String, String()) From {
        {"/api/ticker/", {"bitstamp", "last", "bid", "ask", "high", "low", "volume"}},
        {"/api/xticker.php", {"campbx", "Last Trade", "Best Bid", "Best Ask", Nothing, Nothing, Nothing}},
        {"/api/ticker.php?currency_pair_id=2", {"intersango", "last", "buy", "sell", Nothing, Nothing, "vol"}}}

    Sub Main(Args As String())
        Dim Listener As New HttpListener()
        Listener.Prefixes.Add("http://127.0.0.1:" & Args(0) & "/")
        Listener.Start()
        Do
            Dim Context As HttpListenerContext = Listener.GetContext()
            Dim Names As String() = Nothing
            If Tickers.TryGetValue(Context.Request.Url.PathAndQuery, Names) Then
                Dim Bytes As Byte() = Encoding.UTF8.GetBytes(New JavaScriptSerializer().Serialize(Ticker(Names, Args(1))))
                Context.Response.ContentType = "application/json"
                Context.Response.OutputStream.Write(Bytes, 0, Bytes.Length)
            Else
                Context.Response.StatusCode = 404
            End If
            Context.Response.Close()
        Loop
    End Sub

    ' Computes the named exchange's ticker from the data file, leaving out what nothing computes.
    Private Function Ticker(Names As String(), DataFile As String) As Dictionary(Of String, String)
        Dim Trades As New List(Of Decimal?), Bids As New List(Of Decimal?), Asks As New List(Of Decimal?)
        Dim Volume As Decimal? = Nothing
        For Each Line As String In File.ReadAllLines(DataFile)
            Dim Parts As String() = Line.Split({" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If Parts.Length = 0 OrElse Parts(0).StartsWith("#") OrElse Parts(0) <> Names(0) Then Continue For
            Dim Price As Decimal = Decimal.Parse(Parts(2), CultureInfo.InvariantCulture)
            Select Case Parts(1)
                Case "trade"
                    Trades.Add(Price)
                    Volume = Volume.GetValueOrDefault() + Decimal.Parse(Parts(3), CultureInfo.InvariantCulture)
                Case "bid"
                    Bids.Add(Price)
                Case "ask"
                    Asks.Add(Price)
            End Select
        Next
        Dim Values As Decimal?() = {Trades.LastOrDefault(), Bids.Max(), Asks.Min(), Trades.Max(), Trades.Min(), Volume}
        Dim Fields As New Dictionary(Of String, String)
        For Index As Integer = 0 To Values.Length - 1
            If Names(Index + 1) IsNot Nothing AndAlso Values(Index).HasValue Then
                Fields(Names(Index + 1)) = Values(Index).Value.ToString(CultureInfo.InvariantCulture)
            End If
        Next
        Return Fields
    End Function

End Module
