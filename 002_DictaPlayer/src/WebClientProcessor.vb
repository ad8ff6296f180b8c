' Runs HTTP GET, PUT and POST requests through a WebClient subclass that has a configurable
' timeout and fixed network credentials, and returns the result in a WebClientResponse instead of
' throwing. HttpAction makes a new client for each call and sends UTF-8 with a JSON content type.
' On failure the response keeps the exception and any body the server sent back.
Imports System.Net
Imports System.Net.Http
Imports System.Text


Class WebClientProcessor

  Property Credentials As New NetworkCredential
  Property WebClientTimeout As Integer = 100000
  Sub New(Username As String, Password As String)
    Credentials = New NetworkCredential(Username, Password)
  End Sub

  Function HttpAction(netquery As String, method As HttpMethod, Optional json As String = Nothing) As WebClientResponse
    Dim _Response As New WebClientResponse
    ' The Using block disposes the client after each call, and the constructor passes the timeout
    ' (milliseconds) to every request through GetWebRequest.
    Using myWebClient As New CustomWebClient(WebClientTimeout)
      With myWebClient
        .Encoding = Encoding.UTF8
        .Credentials = Credentials
        .Headers(HttpRequestHeader.ContentType) = "application/json"
      End With

      Try
        With _Response
          ' Any method other than Get, Put or Post matches no case, so no request is sent, yet
          ' Success becomes True and ReturnedString stays Nothing.
          Select Case method
            Case HttpMethod.Get
              .ReturnedString = myWebClient.DownloadString(netquery)

            Case HttpMethod.Put
              .ReturnedString = myWebClient.UploadString(netquery, "PUT", json)

            Case HttpMethod.Post
              .ReturnedString = myWebClient.UploadString(netquery, "POST", json)

          End Select

          .Success = True
        End With

      Catch ex As Exception
        With _Response
          ' A WebException that carries a server response, for example a 404 or 500 status, still
          ' has a body; reading it lets callers inspect the server's error text.
          If Not _Response Is Nothing And TypeOf ex Is WebException AndAlso CType(ex, WebException).Response IsNot Nothing Then
            _Response.ReturnedString =
          New IO.StreamReader(CType(ex, WebException).Response.GetResponseStream()).ReadToEnd()
          End If
          .Success = False
          .Exception = ex
        End With
      End Try
    End Using


    Return _Response
  End Function
End Class

Class CustomWebClient
  Inherits WebClient
  Property WebClientTimeout = 100000


  Sub New()
  End Sub
  Sub New(Timeout As Integer)
    WebClientTimeout = Timeout
  End Sub

  ''' <summary>
  ''' The timeout is applied to the request object the base class creates; the default of 100000 ms
  ''' is 100 seconds.
  ''' </summary>
  Protected Overrides Function GetWebRequest(uri As System.Uri) As System.Net.WebRequest
    Dim w As System.Net.WebRequest = MyBase.GetWebRequest(uri)
    w.Timeout = WebClientTimeout
    Return w
  End Function
End Class
Class WebClientResponse
  Property Success As Boolean = False
  Property Exception As Exception
  Property ReturnedString As String


End Class
