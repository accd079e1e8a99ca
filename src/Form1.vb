' Shows exchange ticker prices in a Windows Forms window. Three buttons each read an endpoint URL
' from the application's appSettings by key, pass it to a matching fetch function, and put the
' returned text into TextBox1; a fourth button closes the form. The three fetch functions follow
' one sequence: a synchronous request, reading the whole body, deserializing the JSON into a
' late-bound object, and building a header of source name, query time and a dashed rule, followed
' by labelled fields. No state is shared between calls, so each click makes a fresh request and
' replaces the text box contents.
Imports System
Imports System.Net
Imports System.IO
Imports System.Web.Script.Serialization


Public Class Form1

    ''' <summary>
    ''' Fetches the ticker at Address and returns it as multi-line display text headed by the source
    ''' and the query time, or, when the request fails, as the error message.
    ''' </summary>
    Private Function Bitstamp(ByVal Address As String) As String

        Dim ReadString As String = ""
        Dim myStreamReader As StreamReader
        ' Taken before the request is sent, so the time shown is when the query started rather
        ' than when the reply arrived; concatenating it with & formats it in the current culture.
        Dim QueryTime As DateTime = Now
        Dim BTC_Price_Data As String
        Dim JsonResponse As Object
        Dim SerializeObject As JavaScriptSerializer
        Dim TickerRequest As WebRequest = WebRequest.Create(Address)
        Dim TickerResponse As WebResponse
        ' Blocks the UI thread until the exchange answers; a network failure or an error status
        ' is shown in place of the ticker.
        Try
            TickerResponse = TickerRequest.GetResponse()
        Catch ex As WebException
            ' The message replaces the whole display, so a failed request shows no header or query
            ' time.
            Return ex.Message
        End Try

        ' Reached only when GetResponse returned, so TickerResponse is assigned by this point.
        myStreamReader = New StreamReader(TickerResponse.GetResponseStream())

        Try
            ReadString = myStreamReader.ReadToEnd()
        Finally
            ' Closing the reader in Finally also closes the underlying response stream, even if
            ' reading throws.
            myStreamReader.Close()
        End Try

        'Parse JSON
        SerializeObject = New JavaScriptSerializer()
        ' Deserializing to Object turns a JSON object into a string-keyed dictionary, which the
        ' lookups below index by exact key name through late binding.
        JsonResponse = SerializeObject.Deserialize(ReadString, GetType(Object))

        'Assemble string data for display
        BTC_Price_Data = "Data from bitstamp.net " & Environment.NewLine
        BTC_Price_Data = BTC_Price_Data & QueryTime & Environment.NewLine
        BTC_Price_Data = BTC_Price_Data & "---------------------------------" & Environment.NewLine
        ' Each value is joined with +, which concatenates it as text when the reply holds it as a
        ' JSON string; the labels add a dollar sign but the values are shown as received.
        BTC_Price_Data += "Last: $" + JsonResponse("last") + Environment.NewLine
        BTC_Price_Data += "Bid: $" + JsonResponse("bid") + Environment.NewLine
        BTC_Price_Data += "Ask: $" + JsonResponse("ask") + Environment.NewLine
        BTC_Price_Data += "High: $" + JsonResponse("high") + Environment.NewLine
        BTC_Price_Data += "Low: $" + JsonResponse("low") + Environment.NewLine
        BTC_Price_Data += "Volume: " + JsonResponse("volume")

        Return BTC_Price_Data
    End Function

    ''' <summary>
    ''' Same steps as Bitstamp, but this reply's keys contain spaces ("Last Trade", "Best Bid",
    ''' "Best Ask") and only three price fields are shown, with no volume.
    ''' </summary>
    Private Function CampBX(ByVal Address As String) As String

        Dim ReadString As String = ""
        Dim myStreamReader As StreamReader
        Dim QueryTime As DateTime = Now
        Dim BTC_Price_Data As String
        Dim JsonResponse As Object
        Dim SerializeObject As JavaScriptSerializer
        Dim TickerRequest As WebRequest = WebRequest.Create(Address)
        Dim TickerResponse As WebResponse
        Try
            TickerResponse = TickerRequest.GetResponse()
        Catch ex As WebException
            Return ex.Message
        End Try

        myStreamReader = New StreamReader(TickerResponse.GetResponseStream())

        Try
            ReadString = myStreamReader.ReadToEnd()
        Finally
            myStreamReader.Close()
        End Try

        'Parse JSON
        SerializeObject = New JavaScriptSerializer()
        JsonResponse = SerializeObject.Deserialize(ReadString, GetType(Object))

        'Assemble string data for display
        BTC_Price_Data = "Data from campbx.com" & Environment.NewLine
        BTC_Price_Data = BTC_Price_Data & QueryTime & Environment.NewLine
        BTC_Price_Data = BTC_Price_Data & "-------------------------------" & Environment.NewLine
        BTC_Price_Data += "Last Trade: $" + JsonResponse("Last Trade") + Environment.NewLine
        BTC_Price_Data += "Best Bid: $" + JsonResponse("Best Bid") + Environment.NewLine
        BTC_Price_Data += "Best Ask: $" + JsonResponse("Best Ask")

        Return BTC_Price_Data
    End Function

    ''' <summary>
    ''' Same steps again, but the prices are labelled in euros and read from the keys last, buy,
    ''' sell and vol.
    ''' </summary>
    Private Function Intersango(ByVal address As String) As String
        Dim ReadString As String = ""
        Dim myStreamReader As StreamReader
        Dim QueryTime As DateTime = Now
        Dim BTC_Price_Data As String
        Dim JsonResponse As Object
        Dim SerializeObject As JavaScriptSerializer
        Dim TickerRequest As WebRequest = WebRequest.Create(address)
        Dim TickerResponse As WebResponse
        Try
            TickerResponse = TickerRequest.GetResponse()
        Catch ex As WebException
            Return ex.Message
        End Try

        myStreamReader = New StreamReader(TickerResponse.GetResponseStream())

        'Get the data
        Try
            ReadString = myStreamReader.ReadToEnd()
        Finally
            myStreamReader.Close()
        End Try

        'Turn the JSON into workable data
        SerializeObject = New JavaScriptSerializer()
        JsonResponse = SerializeObject.Deserialize(ReadString, GetType(Object))

        'Assemble the display string
        BTC_Price_Data = "Data from intersango.com" & Environment.NewLine
        BTC_Price_Data = BTC_Price_Data & QueryTime & Environment.NewLine
        BTC_Price_Data = BTC_Price_Data & "-------------------------------" & Environment.NewLine
        BTC_Price_Data += "Last: €" + JsonResponse("last") + Environment.NewLine
        BTC_Price_Data += "Buy: €" + JsonResponse("buy") + Environment.NewLine
        BTC_Price_Data += "Sell: €" + JsonResponse("sell") + Environment.NewLine
        BTC_Price_Data += "Volume: " + JsonResponse("vol")

        Return BTC_Price_Data
    End Function

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' Button2 only closes the form.
        Close()
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' The endpoint is read from the appSettings key "Bitstamp"; the text box receives either
        ' the formatted ticker or the request's error message.
        TextBox1.Text = Bitstamp(ConfigurationManager.AppSettings("Bitstamp"))
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        ' Uses the appSettings key "CampBX" and the CampBX field layout.
        TextBox1.Text = CampBX(ConfigurationManager.AppSettings("CampBX"))
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        ' Uses the appSettings key "Intersango" and the euro-labelled layout.
        TextBox1.Text = Intersango(ConfigurationManager.AppSettings("Intersango"))
    End Sub

End Class
