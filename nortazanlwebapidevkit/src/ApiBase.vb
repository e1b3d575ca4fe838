' Sends HTTP GET and POST requests for derived classes and hands each response body to their
' ApiResponse override. GET runs through a WebClient whose completion event calls
' DownloadStringCompleted, while both POST forms await an HttpClient and call ApiResponse
' directly. Every error, whether thrown or reported by the completion event, goes to
' WaitDialog.ShowError, so WaitDialog must be assigned before any request starts.
Option Explicit On

Imports System.Net
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text
Imports Newtonsoft.Json

Public MustInherit Class ApiBase

    ''' <summary>
    ''' Receives every error raised by these methods; derived classes create it just before starting
    ''' a request.
    ''' </summary>
    Public WaitDialog As BusyDialog
    ''' <summary>
    ''' Not read here; derived classes keep the endpoint, address and last response on it.
    ''' </summary>
    Public RQ As Request

    ''' <summary>
    ''' Gets the response body on success, and an empty string when a GET is cancelled.
    ''' </summary>
    Public MustOverride Sub ApiResponse(json As String)

    ''' <summary>
    ''' Returns as soon as the download starts; the result arrives later through
    ''' DownloadStringCompleted. At most one extra header is sent, and only when headerName is
    ''' non-empty.
    ''' </summary>
    Sub ApiGet(fullUri As Uri, headerName As String, headerValue As String)
        Try
            Dim _wenc As New WebClient
            If Not String.IsNullOrEmpty(headerName) Then _wenc.Headers.Add(headerName, headerValue)
            AddHandler _wenc.DownloadStringCompleted, AddressOf Me.DownloadStringCompleted
            _wenc.DownloadStringAsync(fullUri)
        Catch ex As Exception
            WaitDialog.ShowError(ex)
        End Try
    End Sub
    Sub ApiGet(fullUri As Uri)
        ApiGet(fullUri, "", "")
    End Sub
    Private Sub DownloadStringCompleted(sender As Object, e As DownloadStringCompletedEventArgs)
        'check for a problem in the events arguments
        If sender Is Nothing Then Return
        If TypeOf sender Is WebClient Then
            ' Three outcomes: cancelled sends an empty string to ApiResponse, an error goes to
            ' ShowError, and otherwise the downloaded text is passed on.
            If e.Cancelled Then ApiResponse(String.Empty) Else If e.Error Is Nothing Then ApiResponse(e.Result) Else WaitDialog.ShowError(e.Error)
        End If
    End Sub

    ''' <summary>
    ''' Async Sub, so callers cannot await it; the result reaches them only through ApiResponse. The
    ''' dictionary is sent as a form-urlencoded body.
    ''' </summary>
    Async Sub ApiPost(fullUri As Uri, Parameters As Dictionary(Of String, String))
        Try
            Using client As New HttpClient
                client.DefaultRequestHeaders.Clear()
                client.DefaultRequestHeaders.Accept.Add(New MediaTypeWithQualityHeaderValue("application/x-www-form-urlencoded"))
                Dim res = Await client.PostAsync(fullUri, New FormUrlEncodedContent(Parameters))
                ' A non-success status throws here and is reported by the Catch through ShowError.
                res.EnsureSuccessStatusCode()
                If res.IsSuccessStatusCode Then
                    Dim json = Await res.Content.ReadAsStringAsync
                    ApiResponse(json)
                Else
                    WaitDialog.ShowError(res.ReasonPhrase)
                End If
            End Using
        Catch ex As Exception
            WaitDialog.ShowError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends ContentData unchanged as a UTF-8 JSON body.
    ''' </summary>
    Async Sub ApiPost(fullUri As Uri, ContentData As String)
        Try
            Using client As New HttpClient
                client.DefaultRequestHeaders.Clear()
                client.DefaultRequestHeaders.Accept.Add(New MediaTypeWithQualityHeaderValue("application/json"))
                Dim sc As StringContent = New StringContent(ContentData, Encoding.UTF8, "application/json")
                Dim res = Await client.PostAsync(fullUri, sc)
                res.EnsureSuccessStatusCode()
                If res.IsSuccessStatusCode Then
                    Dim json = Await res.Content.ReadAsStringAsync
                    ApiResponse(json)
                Else
                    WaitDialog.ShowError(res.ReasonPhrase)
                End If
            End Using
        Catch ex As Exception
            WaitDialog.ShowError(ex)
        End Try
    End Sub

End Class
