''' <summary>
''' Fetches a page's HTML and extracts its anchor links and mailto addresses into public arrays,
''' which callers read after the call. GetPageHTML records the URL's domain in CurrentDomain and
''' hands the download to GetPageHTML2. ParseUrls clears the counts and arrays, then matches each
''' anchor with a regular expression. It resolves relative hrefs against the given path, drops
''' common non-page file types, and appends each result to KnownUrls and UrlTitles or to
''' KnownEmails. The arrays are oversized, so only indexes below KnownUrlCount and KnownEmailCount
''' hold results.
''' </summary>
Public Class clsUrlParser
    Public CurrentDomain As String
    Public DomainID As Long
    Public CurrentUrl As String
    Public UrlId As Long
    Public Stage As String
    Public KnownUrlCount As Integer
    Public KnownEmailCount As Integer
    Public KnownUrls() As String
    Public UrlTitles() As String
    Public UrlMetaTitle() As String
    Public KnownEmails() As String

    Public Function GetPageHTML(ByVal URL As String) As String
        Dim i As Integer

        If URL = "" Then
            Err.Raise(10001, "Url Parse Class", "Cannot get page html from empty url string")
            Return ""
        Else
            i = InStr(InStr(URL, "://") + 3, URL, "/")
            If i = 0 Then
                CurrentDomain = URL
            Else
                CurrentDomain = Left(URL, i)
            End If
            Return GetPageHTML2(URL)
        End If
    End Function

    Public Function GetPageHTML2(ByVal URL As String, Optional ByVal TimeoutSeconds As Integer = 5) As String
        Try
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(URL)
            request.Timeout = TimeoutSeconds * 1000
            Using response As System.Net.WebResponse = request.GetResponse()
            ' DoEvents lets the UI process pending messages between the blocking steps, not during
            ' them.
            Application.DoEvents()
            Dim data As System.IO.Stream = response.GetResponseStream()
            Dim encode As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")
            Dim reader As New System.IO.StreamReader(data, encode)
            Application.DoEvents()
            Dim html As String = reader.ReadToEnd
            If Not response Is Nothing Then
                response.Close()
            End If
            Return html
            End Using
        Catch
            ' Every failure, timeouts and HTTP errors included, returns an empty string, so a
            ' caller cannot tell a failed fetch from an empty page.
            Return ""
        End Try
    End Function

    Public Function ParseUrls(ByVal strRelativePath As String, ByVal InHtml As String, Optional ByVal FollowExternalLinks As Integer = 0, Optional ByVal AlsoParseEmails As Boolean = True, Optional ByVal IncludeOtherFiles As Boolean = False, Optional ByVal DontDoQueryStrings As Boolean = False) As Boolean
        Dim strUrl As String
        Dim strTitle As String
        Dim strTitleAndAnchor As String
        Dim lSlash As Long

        On Error GoTo Err_Handler

        Const InitialArraySize As Integer = 10
        KnownUrlCount = 0
        KnownEmailCount = 0
        ' A bound of 10 gives 11 slots, and the counts restart at zero, so each call replaces the
        ' previous results.
        ReDim KnownUrls(InitialArraySize)
        ReDim UrlTitles(InitialArraySize)
        ReDim KnownEmails(InitialArraySize)
        ReDim UrlMetaTitle(InitialArraySize)

        strRelativePath = RemoveFilename(strRelativePath)

        Dim strHtmlFull, strTitleRegEx As String

        strHtmlFull = InHtml
        ' Url takes everything from after 'href=' to the first '>', quotes and later attributes
        ' included, and Title takes everything up to the next '<'; e.g. <a href="x.htm"
        ' class="k">Go</a> gives Url "x.htm" class="k" and Title Go.
        strTitleRegEx = "<a\s.*?href\s*=\s*(?<Url>.*?)>(?<Title>.*?)<[ /a>]*?"
        Dim anchorRegex As New System.Text.RegularExpressions.Regex(strTitleRegEx, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Dim anchorMatch As System.Text.RegularExpressions.Match = anchorRegex.Match(strHtmlFull) 'Perform match on title portion

        While anchorMatch.Success

            strTitleAndAnchor = anchorMatch.Groups(0).Captures(0).ToString
            ' The pattern has only named groups, and .NET numbers them in order, so group 1 is Url
            ' and group 2 is Title.
            strUrl = anchorMatch.Groups(1).Captures(0).ToString  'get string from match group 1
            strTitle = anchorMatch.Groups(2).Captures(0).ToString

            SplitUrl(strUrl, strTitleAndAnchor, strUrl, strTitleAndAnchor)

            If Left(strUrl, 3).ToLower = "ttp" Then
                If MsgBox("Need to debug error in [ParseUrls]. Do you wish to now?", vbYesNo) = vbYes Then
                    Stop
                End If
            End If

            If Left(strUrl, 1) = """" Then
                ' Replace removes every quote character in the string, not only the leading one.
                strUrl = strUrl.Replace("""", "")
            End If
            If Left(strUrl, 1) = "'" Then
                strUrl = strUrl.Replace("'", "")
            End If

            If strUrl = "/" Then
                strUrl = strRelativePath
            Else
                If Left(strUrl, 2) = "./" Then
                    strUrl = strRelativePath & "/" & Right(strUrl, strUrl.Length - 2)
                Else
                    If Left(strUrl, 3) = "../" Then

                        lSlash = (Left(strRelativePath, strRelativePath.Length - 2)).LastIndexOf("\")
                        If lSlash = -1 Then
                            lSlash = (Left(strRelativePath, strRelativePath.Length - 2)).LastIndexOf("/")
                        End If
                        strUrl = Left(strRelativePath, lSlash) & "/" & Right(strUrl, strUrl.Length - 3)
                    Else
                        If Left(strUrl, 1) = "/" Then
                            ' The first '/' after "://" ends the domain, for http and https alike.
                            lSlash = InStr(strRelativePath, "://")
                            If lSlash > 0 Then lSlash = InStr(CInt(lSlash) + 3, strRelativePath, "/")
                            If lSlash = 0 Then
                                strUrl = strRelativePath & strUrl
                            Else
                                strUrl = Left(strRelativePath, lSlash - 1) & strUrl
                            End If
                        Else
                            ' URLs that already contain "://" and mailto links pass through
                            ' unchanged, and any other href is joined to strRelativePath with one
                            ' '/'.
                            If InStr(strUrl, "://") = 0 And UCase(Left(strUrl, 7)) <> "MAILTO:" Then

                                If Left(strUrl, 1) = "/" Or Right(strRelativePath, 1) = "/" Then
                                    strUrl = strRelativePath & strUrl
                                Else
                                    strUrl = strRelativePath & "/" & strUrl
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            If strUrl <> "" Then
                If Not IncludeOtherFiles Then
                    ' Only the last four characters are compared, case-insensitively, so e.g.
                    ' ".jpeg" or "x.pdf?v=1" is kept.
                    Select Case UCase(Right(strUrl, 4))
                        Case ".CSS"
                            strUrl = ""
                        Case ".PDF"
                            strUrl = ""
                        Case ".GIF"
                            strUrl = ""
                        Case ".JPG"
                            strUrl = ""
                        Case ".BMP"
                            strUrl = ""
                        Case ".ZIP"
                            strUrl = ""
                        Case ".PCX"
                            strUrl = ""
                        Case ".MP3"
                            strUrl = ""
                        Case ".WMA"
                            strUrl = ""
                        Case ".WAV"
                            strUrl = ""
                        Case ".RAR"
                            strUrl = ""
                        Case ".VBS"
                            strUrl = ""
                        Case ".PNG"
                            strUrl = ""
                        Case ".CAB"
                            strUrl = ""
                    End Select
                End If

                If Not AlsoParseEmails Then
                    If UCase(Left(strUrl, 7)) = "MAILTO:" Then
                        strUrl = ""
                    End If
                Else
                    If UCase(Left(strUrl, 7)) = "MAILTO:" Then
                        ' Mid from position 8 drops the 7-character "mailto:" prefix.
                        KnownEmails(KnownEmailCount) = Mid(strUrl, 8)
                        KnownEmailCount = KnownEmailCount + 1
                        ' Grows by 10 when the count reaches the upper bound, so a free slot
                        ' always remains for the next write.
                        If KnownEmailCount = UBound(KnownEmails) Then
                            ReDim Preserve KnownEmails(KnownEmailCount + InitialArraySize)
                        End If
                        strUrl = ""
                    End If
                End If

                If strUrl <> "" Then 'found one internal url
                    UrlTitles(KnownUrlCount) = RemoveHtml(strTitle)
                    KnownUrls(KnownUrlCount) = strUrl
                    KnownUrlCount = KnownUrlCount + 1
                    ' The three parallel arrays grow together so that index n in each still refers
                    ' to the same link.
                    If KnownUrlCount = UBound(KnownUrls) Then
                        ReDim Preserve KnownUrls(KnownUrlCount + InitialArraySize)
                        ReDim Preserve UrlTitles(KnownUrlCount + InitialArraySize)
                        ReDim Preserve UrlMetaTitle(KnownUrlCount + InitialArraySize)
                    End If
                End If

            End If
            anchorMatch = anchorMatch.NextMatch() 'NextMatch
        End While

        ParseUrls = True
        Exit Function
Err_Handler:
        ' Resume Next continues after the failing statement, so a runtime error skips that step
        ' and ParseUrls still returns True.
        Resume Next
    End Function
End Class
