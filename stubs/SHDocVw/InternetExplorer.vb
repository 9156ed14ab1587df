' Stand-in for SHDocVw's InternetExplorer (the browser, a host program not to be had here). Only the
' members HttpPaymentWeb calls. Navigate2 sends the request as the browser would (a POST when PostData
' holds bytes, with the given header lines) and shows what comes back: the page is printed to the
' console when Visible is True and always written to InternetExplorer.html in the temporary folder.
' Like the browser it shows an error page instead of throwing when the server refuses or is away.
Imports System.IO
Imports System.Net
Imports System.Text

Public Interface IWebBrowser2
    Property Visible As Boolean
    Sub Navigate2(ByRef URL As Object, Optional ByRef Flags As Object = Nothing, Optional ByRef TargetFrameName As Object = Nothing,
                  Optional ByRef PostData As Object = Nothing, Optional ByRef Headers As Object = Nothing)
End Interface

Public Class InternetExplorer
    Implements IWebBrowser2

    Public Property Visible As Boolean Implements IWebBrowser2.Visible

    Public Sub Navigate2(ByRef URL As Object, Optional ByRef Flags As Object = Nothing, Optional ByRef TargetFrameName As Object = Nothing,
                         Optional ByRef PostData As Object = Nothing, Optional ByRef Headers As Object = Nothing) Implements IWebBrowser2.Navigate2
        Dim page As String
        Using wc As New WebClient()
            wc.Encoding = Encoding.UTF8
            ' Headers: "Name: value" lines, each ended by CRLF.
            If Headers IsNot Nothing Then
                For Each line As String In CStr(Headers).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                    Dim i As Integer = line.IndexOf(":"c)
                    If i > 0 Then wc.Headers.Add(line.Substring(0, i).Trim(), line.Substring(i + 1).Trim())
                Next
            End If
            Try
                If TypeOf PostData Is Byte() Then
                    page = Encoding.UTF8.GetString(wc.UploadData(CStr(URL), "POST", CType(PostData, Byte())))
                Else
                    page = wc.DownloadString(CStr(URL))
                End If
            Catch ex As WebException
                page = ex.Message
                If ex.Response IsNot Nothing Then
                    Using sr As New StreamReader(ex.Response.GetResponseStream(), Encoding.UTF8)
                        page = sr.ReadToEnd()
                    End Using
                End If
            End Try
        End Using
        File.WriteAllText(Path.Combine(Path.GetTempPath(), "InternetExplorer.html"), page, Encoding.UTF8)
        If Visible Then Console.WriteLine(page)
    End Sub
End Class
