''' <summary>
''' Tests the main form by opening it, checking its title, icon and buttons, and clicking each
''' button. For the exchange buttons, ClickAgainstReply starts a loopback listener that answers a
''' single request before the form opens and the button is clicked. The test then compares the text
''' box lines with AssertTicker. Every test closes the form it opened.
''' </summary>
Public Class Form1Tests

    ' The loopback prefix that this project's App.config points the three ticker addresses at.
    Private Const ListenerPrefix As String = "http://127.0.0.1:18765/"

    ''' <summary>
    ''' Uses the project's default form instance; after a test closes and disposes it, the next
    ''' access through My.Forms gets a fresh form.
    ''' </summary>
    Private Shared Function OpenMainForm() As Form1
        Dim MainForm As Form1 = BTC_Price_App.My.Forms.Form1
        MainForm.Show()
        Return MainForm
    End Function

    ''' <summary>
    ''' Clicks the chosen button on the open main form while the loopback listener answers one
    ''' request with Status and Body, and returns the text box lines.
    ''' </summary>
    Private Shared Function ClickAgainstReply(ChooseButton As Func(Of Form1, Windows.Forms.Button),
                                              Status As Integer, Body As String) As String()
        ' End Using stops the listener even when the click throws, which frees the fixed port for
        ' the next test.
        Using Listener As New HttpListener()
            Listener.Prefixes.Add(ListenerPrefix)
            Listener.Start()
            ' Not waited on: a click that sends no request must fail, not hang; End Using stops the listener.
            Task.Run(
                Sub()
                    ' Only the first request is answered, so a button that sends two requests gets
                    ' no reply to the second.
                    Dim Context As HttpListenerContext = Listener.GetContext()
                    Dim Bytes As Byte() = Encoding.UTF8.GetBytes(Body)
                    Context.Response.StatusCode = Status
                    Context.Response.OutputStream.Write(Bytes, 0, Bytes.Length)
                    Context.Response.Close()
                End Sub)
            Dim MainForm As Form1 = OpenMainForm()
            Try
                ChooseButton(MainForm).PerformClick()
                ' StringSplitOptions.None keeps empty lines, so each line keeps the position
                ' AssertTicker relies on.
                Return MainForm.TextBox1.Text.Split({Environment.NewLine}, StringSplitOptions.None)
            Finally
                ' Closing in Finally runs even when the click throws, so no form stays open into
                ' the next test.
                MainForm.Close()
            End Try
        End Using
    End Function

    ' Line 2 is the query time; the others must be exactly the expected lines, in order.
    Private Shared Sub AssertTicker(Lines As String(), ParamArray Expected As String())
        Dim QueryTime As DateTime
        Assert.True(DateTime.TryParse(Lines(1), QueryTime), Lines(1))
        ' The indexed Where drops only element 1, so a nine-line Bitstamp result is compared
        ' against its eight expected lines.
        Assert.Equal(Expected, Lines.Where(Function(Line, Index) Index <> 1))
    End Sub

    <Fact>
    Public Sub MainFormOpensWithIconAndButtons()
        Dim MainForm As Form1 = OpenMainForm()
        Try
            Assert.Equal("BTC Price App", MainForm.Text)
            Assert.Equal(16, MainForm.Icon.Width)
            Assert.Equal({"Bitstamp", "Close", "CampBX", "Intersango"},
                         {MainForm.Button1.Text, MainForm.Button2.Text, MainForm.Button3.Text, MainForm.Button4.Text})
        Finally
            MainForm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CloseButtonClosesAndDisposesMainForm()
        Dim MainForm As Form1 = OpenMainForm()
        MainForm.Button2.PerformClick()
        ' Only disposal is checked, not which code path closed the form.
        Assert.True(MainForm.IsDisposed)
    End Sub

    <Fact>
    Public Sub BitstampButtonShowsTicker()
        ' The expected lines must match exactly, including the trailing space after "bitstamp.net"
        ' and the number of dashes.
        AssertTicker(ClickAgainstReply(Function(MainForm) MainForm.Button1, 200,
            "{""last"":""13.50"",""bid"":""13.40"",""ask"":""13.60"",""high"":""14.00"",""low"":""12.90"",""volume"":""1520.75""}"),
            "Data from bitstamp.net ", "---------------------------------", "Last: $13.50", "Bid: $13.40",
            "Ask: $13.60", "High: $14.00", "Low: $12.90", "Volume: 1520.75")
    End Sub

    <Fact>
    Public Sub CampBXButtonShowsTicker()
        AssertTicker(ClickAgainstReply(Function(MainForm) MainForm.Button3, 200,
            "{""Last Trade"":""13.45"",""Best Bid"":""13.40"",""Best Ask"":""13.55""}"),
            "Data from campbx.com", "-------------------------------", "Last Trade: $13.45", "Best Bid: $13.40",
            "Best Ask: $13.55")
    End Sub

    <Fact>
    Public Sub IntersangoButtonShowsTicker()
        AssertTicker(ClickAgainstReply(Function(MainForm) MainForm.Button4, 200,
            "{""last"":""11.25"",""buy"":""11.20"",""sell"":""11.30"",""vol"":""310.5""}"),
            "Data from intersango.com", "-------------------------------", "Last: €11.25", "Buy: €11.20",
            "Sell: €11.30", "Volume: 310.5")
    End Sub

    <Fact>
    Public Sub ExchangeButtonThrowsOnMissingFieldAndShowsErrorStatus()
        ' The reply lacks "Best Ask", and the KeyNotFoundException must reach the test through
        ' PerformClick and ClickAgainstReply.
        Assert.Throws(Of KeyNotFoundException)(
            Sub() ClickAgainstReply(Function(MainForm) MainForm.Button3, 200, "{""Last Trade"":""13.45"",""Best Bid"":""13.40""}"))
        ' Assert.Single requires that a 404 reply leaves exactly one line in the text box.
        Assert.Contains("(404)", Assert.Single(ClickAgainstReply(Function(MainForm) MainForm.Button4, 404, "{}")))
    End Sub

End Class
