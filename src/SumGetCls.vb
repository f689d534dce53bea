' Fetches web pages as text, cuts pieces out of that text, and collects the links and email
' addresses found in it. Pages come in as strings from GetPageCode, which uses HttpWebRequest, or
' from GetHtmlCode, which uses the MSXML2 XMLHTTP object. GetContent slices text between two
' markers, and GetHrefA reuses it to read base href and href values. GetHref and GetHrefA match
' anchor tags, filter them by GetFileExtends, resolve each one through FormatUrl and dedupe them
' into a Hashtable. No state is kept between calls, and most methods run under On Error Resume
' Next, so failures give partial or empty results instead of exceptions.
Imports System.Text.RegularExpressions
Imports System.Net
Imports System.IO

Public Class SumGetCls


    ''' <summary>
    ''' Sends a GET with a fixed Accept and User-Agent, an optional Cookie header and an optional
    ''' credentialed proxy, then reads the whole body in the chosen encoding. Timeouts is in
    ''' milliseconds, so the default 120000 waits two minutes for GetResponse. If a step fails,
    ''' execution carries on; when the response cannot be read, str is never assigned and Nothing is
    ''' returned.
    ''' </summary>
    Public Function GetPageCode(ByVal URL As String, Optional ByVal EncodingStr As String = "Default", Optional ByVal Timeouts As Integer = 120000, Optional ByVal UseProxy As Boolean = False, Optional ByVal ProxyAddress As String = "", Optional ByVal ProxyPort As Integer = 0, Optional ByVal UserName As String = "", Optional ByVal PassWord As String = "", Optional ByVal Domain As String = "", Optional ByVal Cookie As String = Nothing) As String
        On Error Resume Next
        ' TryCast yields Nothing for a scheme that does not produce an HttpWebRequest, and every
        ' later use of httpreq then fails silently.
        Dim httpreq As HttpWebRequest = TryCast(WebRequest.Create(URL), HttpWebRequest)
        httpreq.Accept = "image/gif, image/x-xbitmap, image/jpeg, image/pjpeg, application/vnd.ms-excel, application/msword, application/x-shockwave-flash, */*"
        httpreq.UserAgent = "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; SV1; Maxthon; .NET CLR 2.0.7.1030)"
        ' And evaluates both sides, which does no harm here because VB compares a Nothing string
        ' as equal to "", so the header is set only for a non-empty cookie.
        If Not Cookie Is Nothing And Cookie <> "" Then
            httpreq.Headers("Cookie") = Cookie
        End If
        Dim httpres As WebResponse
        Dim sr As StreamReader
        Dim str As String
        If UseProxy Then
            ' Credentials include the domain only when one is given; otherwise only the user name
            ' and password are passed.
            Dim myProxy As New WebProxy(ProxyAddress, ProxyPort)
            If Domain <> "" Then
                myProxy.Credentials = New NetworkCredential(UserName, PassWord, Domain)
            Else
                myProxy.Credentials = New NetworkCredential(UserName, PassWord)
            End If

            httpreq.Proxy = myProxy
        End If
        httpreq.Method = "GET"

        httpreq.Timeout = Timeouts
        httpres = httpreq.GetResponse()
        ' This match is case-sensitive. "gb2312" decodes as GB2312, and every unknown value with
        ' the system ANSI code page.
        Select Case EncodingStr
            Case "gb2312"
                sr = New StreamReader(httpres.GetResponseStream, System.Text.Encoding.GetEncoding("GB2312"))
            Case "utf8"
                sr = New StreamReader(httpres.GetResponseStream, System.Text.Encoding.UTF8)
            Case Else
                sr = New StreamReader(httpres.GetResponseStream, System.Text.Encoding.Default)
        End Select

        ' The reader is closed only after ReadToEnd has pulled the full body into str.
        str = sr.ReadToEnd
        sr.Close()
        sr.Dispose()
        Return str
    End Function

    ''' <summary>
    ''' Requests the page synchronously and decodes the raw responseBody bytes itself. Unlike
    ''' GetPageCode, the encoding name is lowercased first, so "UTF8" also selects UTF-8. Returns ""
    ''' when the request does not reach readyState 4 or when a step fails.
    ''' </summary>
    Function GetHtmlCode(ByVal Url As String,
                Optional ByVal EncodingStr As String = "Default", Optional ByVal cookietest As String = "", Optional ByVal RefererUrl As String = "") As String
        On Error Resume Next
        Dim HttpObj As MSXML2.XMLHTTP60
        Dim HtmlCode As String = ""
        HttpObj = New MSXML2.XMLHTTP60Class
        ' The third argument False makes send block until the response is complete, which is why
        ' readyState can be checked right after it.
        HttpObj.open("GET", Url, False)
        If cookietest <> "" Then
            HttpObj.setRequestHeader("Cookie", cookietest)
            HttpObj.setRequestHeader("Cookie", cookietest)
        End If
        If RefererUrl <> "" Then
            HttpObj.setRequestHeader("Referer", RefererUrl)
        End If
        HttpObj.send()
        If HttpObj.readyState = 4 Then
            Select Case EncodingStr.ToLower()
                Case "gb2312"

                    HtmlCode = System.Text.Encoding.GetEncoding("GB2312").GetString(HttpObj.responseBody)
                Case "utf8"

                    HtmlCode = System.Text.Encoding.UTF8.GetString(HttpObj.responseBody)

                Case Else

                    ' With no known encoding, the page is first decoded as GB2312. If that text
                    ' declares charset=utf-8, the page is fetched a second time with "utf8", which
                    ' ends the recursion because that branch never calls back.
                    HtmlCode = System.Text.Encoding.GetEncoding("GB2312").GetString(HttpObj.responseBody)
                    If InStr(HtmlCode, "charset=utf-8") > 0 Then
                        HtmlCode = GetHtmlCode(Url, "utf8", cookietest, RefererUrl)
                    End If

            End Select
        End If
        Return HtmlCode
    End Function
    ''' <summary>
    ''' Returns a slice of HtmlCode chosen by mode n. Markers are found without regard to case, but
    ''' the slice keeps the original case. The parameters are ByRef but never assigned. Modes 2 to 8
    ''' use only start, and mode 9 cuts on last. Returns "" when start is not found, when n is
    ''' outside 0 to 9, or when HtmlCode is empty.
    ''' </summary>
    Public Function GetContent(ByRef HtmlCode As String, ByRef start As String, ByRef last As String, ByRef n As Integer) As String
        On Error Resume Next
        Dim GetConStr As String

        ' Both markers empty is rejected, but a single empty marker is not. InStr finds "" at
        ' position 1, so an empty last in mode 0 yields "".
        If HtmlCode = "" Or (start = "" And last = "") Then
            GetContent = ""
            Exit Function
        Else
            Dim str As String = HtmlCode


            If InStr(LCase(str), LCase(start)) > 0 Then
                Select Case n
                    ' Mode 0 takes the text between the first start and the next last, excluding
                    ' both. For "<p><b>Hi</b></p>" with "<b>" and "</b>", start is at 4, Right
                    ' keeps 16-4-3+1=10 chars "Hi</b></p>", and Left keeps 3-1=2 chars, giving
                    ' "Hi".
                    Case 0
                        GetConStr = Microsoft.VisualBasic.Right(str, Len(str) - InStr(LCase(str), LCase(start)) - Len(start) + 1)
                        ' When last is missing, Left gets a negative length and raises an error.
                        ' Under Resume Next, GetConStr then keeps all the text after start.
                        GetConStr = Microsoft.VisualBasic.Left(GetConStr, InStr(LCase(GetConStr), LCase(last)) - 1)
                    ' Mode 1 keeps both markers. In the same example, Right keeps 13 chars
                    ' "<b>Hi</b></p>", and Left keeps 6+4-1=9, giving "<b>Hi</b>".
                    Case 1
                        GetConStr = Microsoft.VisualBasic.Right(str, Len(str) - InStr(LCase(str), LCase(start)) + 1)
                        GetConStr = Microsoft.VisualBasic.Left(GetConStr, InStr(LCase(GetConStr), LCase(last)) + Len(last) - 1)
                    ' Modes 2 and 3 return everything after the first start, without and with
                    ' start. Modes 4 and 5 return everything before the last start, with and
                    ' without it.
                    Case 2
                        GetConStr = Microsoft.VisualBasic.Right(str, Len(str) - InStr(LCase(str), LCase(start)) - Len(start) + 1)
                    Case 3
                        GetConStr = Microsoft.VisualBasic.Right(str, Len(str) - InStr(LCase(str), LCase(start)) + 1)
                    Case 4
                        GetConStr = Microsoft.VisualBasic.Left(str, InStrRev(LCase(str), LCase(start)) + Len(start) - 1)
                    Case 5
                        GetConStr = Microsoft.VisualBasic.Left(str, InStrRev(LCase(str), LCase(start)) - 1)
                    ' Modes 6 and 8 return the text before the first start, with and without it.
                    ' Mode 7 returns the text from the last start to the end.
                    Case 6
                        GetConStr = Microsoft.VisualBasic.Left(str, InStr(LCase(str), LCase(start)) + Len(start) - 1)
                    Case 7
                        GetConStr = Microsoft.VisualBasic.Right(str, Len(str) - InStrRev(LCase(str), LCase(start)) + 1)
                    Case 8
                        GetConStr = Microsoft.VisualBasic.Left(str, InStr(LCase(str), LCase(start)) - 1)
                    Case 9
                        ' Mode 9 returns the text after the final occurrence of last, even though
                        ' the guard above only checked that start occurs.
                        GetConStr = Microsoft.VisualBasic.Right(str, Len(str) - InStrRev(LCase(str), LCase(last)) - Len(last) + 1)
                    Case Else
                        Return ""
                End Select
            Else
                Return ""

            End If
        End If
        Return GetConStr
    End Function

    ''' <summary>
    ''' Accepts digits with at most one "." and one "-", where "-" may only come first. "-3.5" and
    ''' ".5" pass; "1.2.3", "1-2", "5.", "-" and "" fail.
    ''' </summary>
    Public Function IsNumber(ByVal strNumber As String) As Boolean
        On Error Resume Next
        Dim myReg As Regex
        ' Any character other than a digit, "." or "-" rejects the string at once.
        myReg = New Regex("[^0-9.-]", RegexOptions.IgnoreCase)
        If myReg.IsMatch(strNumber) Then
            Return False
        End If
        Dim myReg1, myReg11, myReg2, myReg3 As Regex
        ' These two patterns are unanchored, so two dots, or two minus signs, anywhere in the
        ' string reject it.
        myReg1 = New Regex("[0-9]*[.][0-9]*[.][0-9]*", RegexOptions.IgnoreCase)
        If myReg1.IsMatch(strNumber) Then
            Return False
        End If
        myReg11 = New Regex("[0-9]*[-][0-9]*[-][0-9]*", RegexOptions.IgnoreCase)
        If myReg11.IsMatch(strNumber) Then
            Return False
        End If

        ' The first character may be "-", "." or a digit, and the string must end in at least one
        ' digit. So "-.5" passes, but "1-2" fails because "-" cannot follow a digit.
        myReg2 = New Regex("^([-]|[.]|[-.]|[0-9])[0-9]*[.]*[0-9]+$", RegexOptions.IgnoreCase)
        myReg3 = New Regex("^[-]?[0-9]+$", RegexOptions.IgnoreCase)
        ' Each alternative keeps its own ^ and $ anchors inside its group, so the combined pattern
        ' accepts a string that fully matches either one.
        myReg = New Regex("(" + myReg2.ToString + ")|(" + myReg3.ToString + ")", RegexOptions.IgnoreCase)
        If myReg.IsMatch(strNumber) Then
            Return True
        Else

            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns the text of the first match of RegexString, which is case-sensitive because no
    ''' options are given, or "" when nothing matches.
    ''' </summary>
    Public Function GetRegValue(ByVal HtmlCode As String, ByVal RegexString As String) As String
        On Error Resume Next
        Dim str1 As String = ""
        Dim myReg As Regex = New Regex(RegexString)
        Dim mc As Match = myReg.Match(HtmlCode)

        If mc.Success Then
            str1 = mc.Value
        End If
        Return str1
    End Function

    ''' <summary>
    ''' Joins every match and puts CRLF after each one, so a non-empty result always ends in a line
    ''' break. An invalid pattern is caught and yields "".
    ''' </summary>
    Function GetRegexString(ByVal HtmlCode As String, ByVal RegexString As String) As String
        Dim RegexStr As String = ""
        Try
            For Each m As Match In Regex.Matches(HtmlCode, RegexString)
                RegexStr &= m.Value & vbCrLf
            Next
        Catch ex As Exception

        End Try
        Return RegexStr
    End Function


    ''' <summary>
    ''' Removes script blocks first, then repeatedly deletes the text from the first "&lt;" to the
    ''' first "&gt;". The loop ends as soon as either is missing or "&gt;" comes first. For "a &gt;
    ''' b &lt;c&gt;", "&gt;" is at 3 and "&lt;" is at 5, so nothing is removed.
    ''' </summary>
    Public Function DELHtml(ByVal HtmlCode As String) As String
        On Error Resume Next
        Dim num, num2 As Integer
        Dim str As String = DelScript(HtmlCode)
        num2 = InStr(str, "<")
        num = InStr(str, ">")
        Do While ((num2 > 0) And (num > 0)) And ((num - num2) > 0)
            ' Replace removes every copy of that tag text in one pass, and each pass shortens the
            ' string by at least two characters, so the loop always ends.
            str = Replace(str, Mid(str, num2, num - num2 + 1), "")
            num2 = InStr(str, "<")
            num = InStr(str, ">")
        Loop
        Return str
    End Function
    ''' <summary>
    ''' The pattern is case-sensitive and matches only a lowercase "&lt;script" opening. Matches are
    ''' taken from the untouched input, and each matched block is removed everywhere it occurs in
    ''' the copy.
    ''' </summary>
    Public Function DelScript(ByVal HtmlCode As String) As String

        Dim str As String = HtmlCode
        Try
            For Each m As Match In Regex.Matches(HtmlCode, "<script.*?>[\s\S]*?</.*?script>")
                str = Replace(str, m.Value, "")
            Next
        Catch ex As Exception

        End Try
        Return str

    End Function



    ''' <summary>
    ''' Trims the ends, then deletes tabs, line breaks, Chr(255), "&amp;nbsp;" and "&amp;amp;"
    ''' outright without replacing them with anything. Empty input returns "".
    ''' </summary>
    Public Function DELSpace(ByRef str As String) As String
        On Error Resume Next
        If str <> "" Then
            Dim outstr As String
            outstr = str.Trim()
            outstr = Replace(outstr, vbTab, "")
            outstr = Replace(outstr, vbLf, "")
            outstr = Replace(outstr, vbCr, "")
            outstr = Replace(outstr, Chr(255), "")
            outstr = Replace(outstr, "&nbsp;", "")
            outstr = Replace(outstr, "&amp;", "")
            ' Replace works on non-overlapping runs, so five inner spaces become two and four
            ' become one.
            outstr = Replace(outstr, "   ", "")
            Return outstr
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Writes msg followed by a line break in the system ANSI encoding. opi 1 appends, and every
    ''' other value truncates and overwrites. Only an empty path returns False. Under Resume Next,
    ''' reaching the end returns True even if an earlier step raised an error.
    ''' </summary>
    Function TextWrite(ByVal msg As String, ByVal filepath As String, Optional ByVal opi As Integer = 0) As Boolean
        On Error Resume Next
        Dim opinum As FileMode
        If filepath = "" Then
            TextWrite = False
            Exit Function
        End If
        Select Case opi
            Case 1
                opinum = FileMode.Append
            Case 2
                opinum = FileMode.Create
            Case Else
                opinum = FileMode.Create
        End Select
        If File.Exists(filepath) = False Then
            File.CreateText(filepath).Close()
        End If
        Dim myfile As New FileStream(filepath, opinum)
        Dim myrw As New StreamWriter(myfile, System.Text.Encoding.Default)
        myrw.WriteLine(msg)


        myrw.Close()
        myfile.Close()
        TextWrite = True
    End Function
    ''' <summary>
    ''' Reads the whole file in the system ANSI encoding. Returns "" for an empty path or a missing
    ''' file.
    ''' </summary>
    Function TextRead(ByVal filepath As String) As String
        On Error Resume Next
        If filepath = "" Then
            TextRead = ""
            Exit Function
        End If
        If File.Exists(filepath) = True Then
            Dim myfile As New FileStream(filepath, FileMode.Open)
            Dim myrader As New StreamReader(myfile, System.Text.Encoding.Default)
            Dim str As String = myrader.ReadToEnd.ToString
            myrader.Close()
            myfile.Close()
            TextRead = str
        Else
            TextRead = ""
        End If

    End Function

    ''' <summary>
    ''' Collects the links of every opening anchor tag into a Hashtable whose key and value are both
    ''' the final address. When the page has a base href, links without "://" are prefixed with it.
    ''' Otherwise they are resolved against PageUrl through FormatUrl. FlagStr, when given, keeps
    ''' only the addresses that contain it.
    ''' </summary>
    Public Function GetHrefA(ByVal HtmlCode As String, ByVal PageUrl As String, Optional ByVal FlagStr As String = Nothing) As Hashtable
        On Error Resume Next
        Dim sUrls As Hashtable = New Hashtable
        If HtmlCode <> "" Then

            Dim repage As String = HtmlCode
            Dim basehrefStr As String = ""

            ' The base href is found without regard to case and kept as written.
            basehrefStr = GetContent(HtmlCode, "<base href=""", """", 0)
            If basehrefStr = "" Then
                basehrefStr = GetContent(HtmlCode, "<base href='", "'", 0)
            End If
            ' Each collected address stands between line feeds; the empty address counts as
            ' collected from the start, so it is never stored.
            Dim repeaturls As String = vbLf & vbLf
            Dim ExtendsName, nCss, reUrl As String
            ' The class [A|a] also accepts "|", and the href letters match in any case. The named
            ' url group goes unused here, because the value is read back out of the matched tag
            ' text.
            Dim rgFriendList As String = "<[A|a]\s+[^>]*(h|H)(r|R)(e|E)(f|F)=['""]{0,1}(?<url>[^""'<>]*)['""]{0,1}(|\s+[^>]*)>"

            For Each mchref As Match In Regex.Matches(repage, rgFriendList)
                nCss = mchref.Value

                ' The forms are tried in order: double-quoted, single-quoted, then unquoted up to
                ' ">" or a space. For <a href=x.html class=y>, the ">" form already gives "x.html
                ' class=y", so the space form never runs.
                reUrl = GetContent(nCss, "href=""", """", 0)
                If reUrl = "" Then
                    reUrl = GetContent(nCss, "href='", "'", 0)
                End If
                If reUrl = "" Then
                    reUrl = GetContent(nCss, "href=", ">", 0)
                    If reUrl = "" Then
                        reUrl = GetContent(nCss, "href=", " ", 0)
                    End If
                End If

                ' Removing "amp;" turns "&amp;" in query strings into "&".
                reUrl = Replace(reUrl, "amp;", "").Trim

                ExtendsName = GetFileExtends(reUrl)
                Dim ExtendsList As String = ".png.bmp.jpg.jpeg.gif.doc.zip.rar.exe.mpg.mp3.rm.asf.avi.mpge.swf.pdf"
                If InStr(reUrl, "msnim:chat?") = 0 And InStr(reUrl, "mailto:") = 0 And reUrl <> "#" And reUrl <> "/" Then
                    If ExtendsName <> "" Then
                        If InStr(ExtendsList, ExtendsName) = 0 Then
                            If basehrefStr = "" Then
                                reUrl = FormatUrl(reUrl, PageUrl)
                            ElseIf InStr(reUrl, "://") = 0 Then
                                ' With a base href, a link without a scheme is appended to it as
                                ' written, without FormatUrl; a full address stays as it is.
                                reUrl = basehrefStr & reUrl
                            End If
                            If FlagStr <> Nothing Then
                                If InStr(reUrl, FlagStr) > 0 Then
                                    ' Duplicates are found by the lowercased address.
                                    ' Hashtable.Add raises an error on a repeated key, so this
                                    ' check must come before it. Of two addresses that differ only
                                    ' in case, the first one seen is kept.
                                    If InStr(repeaturls, vbLf & reUrl.ToLower() & vbLf) = 0 Then
                                        repeaturls = repeaturls + reUrl.ToLower() & vbLf
                                        sUrls.Add(reUrl, reUrl)
                                    End If
                                End If
                            Else
                                If InStr(repeaturls, vbLf & reUrl.ToLower() & vbLf) = 0 Then
                                    repeaturls = repeaturls + reUrl.ToLower() & vbLf
                                    sUrls.Add(reUrl, reUrl)
                                End If
                            End If
                        End If
                    Else
                        If basehrefStr = "" Then
                            reUrl = FormatUrl(reUrl, PageUrl)
                        ElseIf InStr(reUrl, "://") = 0 Then
                            reUrl = basehrefStr & reUrl
                        End If
                        ' A link without an extension, such as "/news/list", follows the same
                        ' resolve, filter and dedupe steps as one with an allowed extension.
                        If FlagStr <> Nothing Then
                            If InStr(reUrl, FlagStr) > 0 Then
                                If InStr(repeaturls, vbLf & reUrl.ToLower() & vbLf) = 0 Then
                                    repeaturls = repeaturls + reUrl.ToLower() & vbLf
                                    sUrls.Add(reUrl, reUrl)
                                End If
                            End If
                        Else
                            If InStr(repeaturls, vbLf & reUrl.ToLower() & vbLf) = 0 Then
                                repeaturls = repeaturls + reUrl.ToLower() & vbLf
                                sUrls.Add(reUrl, reUrl)
                            End If
                        End If

                    End If
                End If
            Next

        End If
        Return sUrls
    End Function
    ''' <summary>
    ''' Same link collection as GetHrefA, but with no base href handling and a longer skip list that
    ''' also includes xls and txt. The value stored for each address is the href as written in the
    ''' tag, before "amp;" removal and resolving.
    ''' </summary>
    Public Function GetHref(ByVal HtmlCode As String, ByVal PageUrl As String, Optional ByVal FlagStr As String = Nothing) As Hashtable
        On Error Resume Next
        Dim sUrls As Hashtable = New Hashtable
        If HtmlCode <> "" Then

            ' Every "title=" text is deleted from the copy that is matched. HtmlCode itself is
            ' left as it is.
            Dim repage As String = Replace(HtmlCode, "title=", "")
            ' Each collected address stands between line feeds; the empty address counts as
            ' collected from the start, so it is never stored.
            Dim repeaturls As String = vbLf & vbLf
            ' Unlike GetHrefA, this pattern needs the closing </a>, so an anchor that is never
            ' closed is not collected. The title group is captured but never read.
            Dim rgFriendList As String = "<[A|a]\s+[^>]*(h|H)(r|R)(e|E)(f|F)=['""]{0,1}(?<url>[^""'<>]*)['""]{0,1}(|\s+[^>]*)>(?:(?:<[^<>]+>)*(?<title>[^<>]*)(?:<[^<>]+>)*)</[a|A]>"

            Dim ExtendsName As String
            Dim ExtendsList As String
            For Each mc As Match In Regex.Matches(repage, rgFriendList)
                Dim FriendStr As String = mc.Value
                Dim reUrl As String = mc.Groups("url").Value.Trim
                ' The extension is taken from this raw value, before "amp;" is removed.
                Dim titleStr As String = reUrl
                ExtendsName = GetFileExtends(reUrl)
                ExtendsList = ".png.bmp.jpg.jpeg.gif.doc.xls.txt.zip.rar.exe.mpg.mp3.rm.asf.avi.mpge.swf.pdf"
                reUrl = Replace(reUrl, "amp;", "")
                If InStr(reUrl, "msnim:chat?") = 0 And InStr(reUrl, "mailto:") = 0 And reUrl <> "#" And reUrl <> "/" Then
                    If ExtendsName <> "" Then
                        If InStr(ExtendsList, ExtendsName) = 0 Then
                            reUrl = FormatUrl(reUrl, PageUrl)
                            If FlagStr <> Nothing Then
                                If InStr(reUrl, FlagStr) > 0 Then
                                    If InStr(repeaturls, vbLf & reUrl.ToLower() & vbLf) = 0 Then
                                        repeaturls = repeaturls + reUrl.ToLower() & vbLf
                                        sUrls.Add(reUrl, titleStr)
                                    End If
                                End If
                            Else
                                If InStr(repeaturls, vbLf & reUrl.ToLower() & vbLf) = 0 Then
                                    repeaturls = repeaturls + reUrl.ToLower() & vbLf
                                    sUrls.Add(reUrl, titleStr)
                                End If
                            End If
                        End If
                    Else

                        reUrl = FormatUrl(reUrl, PageUrl)
                        If FlagStr <> Nothing Then
                            If InStr(reUrl, FlagStr) > 0 Then
                                If InStr(repeaturls, vbLf & reUrl.ToLower() & vbLf) = 0 Then
                                    repeaturls = repeaturls + reUrl.ToLower() & vbLf
                                    sUrls.Add(reUrl, titleStr)
                                End If
                            End If
                        Else
                            If InStr(repeaturls, vbLf & reUrl.ToLower() & vbLf) = 0 Then
                                repeaturls = repeaturls + reUrl.ToLower() & vbLf
                                sUrls.Add(reUrl, titleStr)
                            End If
                        End If
                    End If

                End If
            Next

        End If
        Return sUrls
    End Function

    Public Function FormatUrl(ByVal PrimitiveUrl As String, ByVal PageUrl As String) As String
        On Error Resume Next
        Dim i As Integer
        Dim str() As String
        Dim TmpPageUrl As String
        If InStr(PrimitiveUrl, "https://") > 0 Or InStr(PrimitiveUrl, "http://") > 0 Then
            Return PrimitiveUrl
        End If
        Dim iStart, iend As Integer
        Dim strs() As String
        Dim returnUrl As String
        Dim getUrl As String = ""
        TmpPageUrl = PageUrl
        ' "$False$" is the failure marker used below, so it is treated as an empty input here.
        If PrimitiveUrl = "" Or TmpPageUrl = "" Or PrimitiveUrl = "$False$" Or TmpPageUrl = "$False$" Then
            getUrl = ""
            Return getUrl
        End If
        PrimitiveUrl = Replace(PrimitiveUrl, "https://", "http://")
        If LCase(Left(PrimitiveUrl, 2)) = "//" Then
            PrimitiveUrl = "http:" & PrimitiveUrl
        End If
        If LCase(Left(TmpPageUrl, 7)) <> "http://" And LCase(Left(TmpPageUrl, 8)) <> "https://" Then
            TmpPageUrl = "http://" & TmpPageUrl
        End If
        TmpPageUrl = Replace(TmpPageUrl, "\", "/")
        ' "://" is swapped for ":\\" so that the scheme survives the split and the "//" collapse
        ' below. The swap is undone just before returning.
        TmpPageUrl = Replace(TmpPageUrl, "://", ":\\")
        PrimitiveUrl = Replace(PrimitiveUrl, "\", "/")
        ' A page whose last segment has no dot is treated as a directory and gets a trailing "/".
        ' A page made only of a host, such as "http:\\a.com", has no "/" at all and also gets one.
        If Right(TmpPageUrl, 1) <> "/" Then
            If InStr(TmpPageUrl, "/") > 0 Then
                If InStr(Right(TmpPageUrl, Len(TmpPageUrl) - InStrRev(TmpPageUrl, "/")), ".") <= 0 Then
                    TmpPageUrl = TmpPageUrl & "/"
                End If
            Else
                TmpPageUrl = TmpPageUrl & "/"
            End If
        End If
        ' str(0) is the scheme and host, for example "http:\\a.com" from
        ' "http:\\a.com/news/list.html".
        str = Split(TmpPageUrl, "/")
        If LCase(Left(PrimitiveUrl, 7)) = "http://" Then
            getUrl = Replace(PrimitiveUrl, "://", ":\\")
        ElseIf Left(PrimitiveUrl, 1) = "/" Then
            getUrl = str(0) & PrimitiveUrl
        ElseIf Left(PrimitiveUrl, 2) = "./" Then
            PrimitiveUrl = Right(PrimitiveUrl, Len(PrimitiveUrl) - 2)
            If Right(TmpPageUrl, 1) = "/" Then
                getUrl = TmpPageUrl & PrimitiveUrl
            Else
                getUrl = Left(TmpPageUrl, InStrRev(TmpPageUrl, "/")) & PrimitiveUrl
            End If
        ElseIf Left(PrimitiveUrl, 3) = "../" Then
            Do While (Left(PrimitiveUrl, 3) = "../")
                PrimitiveUrl = Right(PrimitiveUrl, Len(PrimitiveUrl) - 3)
                iend = iend + 1
            Loop
            ' Each "../" drops one more segment. With str [host, news, sub, list.html] and one
            ' "../", segments 0 to 1 are kept, so "../x.html" becomes "http:\\a.com/news/x.html".
            For i = 0 To UBound(str) - 1 - iend
                If getUrl <> "" Then
                    getUrl = getUrl & "/" & str(i)
                Else
                    getUrl = str(i)
                End If
            Next
            getUrl = getUrl & "/" & PrimitiveUrl
        ElseIf InStr(PrimitiveUrl, "/") > 0 Then
            strs = Split(PrimitiveUrl, "/")
            If InStr(strs(0), ".") > 0 Then
                If Right(PrimitiveUrl, 1) = "/" Then
                    getUrl = "http:\\" & PrimitiveUrl
                Else
                    ' The dot test here looks at the second-to-last segment, not the last.
                    If InStr(strs(UBound(strs) - 1), ".") > 0 Then
                        getUrl = "http:\\" & PrimitiveUrl
                    Else
                        getUrl = "http:\\" & PrimitiveUrl & "/"
                    End If
                End If
            Else
                If Right(TmpPageUrl, 1) = "/" Then
                    getUrl = TmpPageUrl & PrimitiveUrl
                Else
                    getUrl = Left(TmpPageUrl, InStrRev(TmpPageUrl, "/")) & PrimitiveUrl
                End If
            End If

        ElseIf InStr(PrimitiveUrl, ".") > 0 Then
            If Right(TmpPageUrl, 1) = "/" Then
                ' A dotted link ending in ".cn", "com", "net" or "org" is read as a bare host, so
                ' "b.com" becomes "http:\\b.com/". Other dotted names are read as files next to
                ' the page.
                If Right(LCase(PrimitiveUrl), 3) = ".cn" Or Right(LCase(PrimitiveUrl), 3) = "com" Or Right(LCase(PrimitiveUrl), 3) = "net" Or Right(LCase(PrimitiveUrl), 3) = "org" Then
                    getUrl = "http:\\" & PrimitiveUrl & "/"
                Else
                    getUrl = TmpPageUrl & PrimitiveUrl
                End If
            Else
                If Right(LCase(PrimitiveUrl), 3) = ".cn" Or Right(LCase(PrimitiveUrl), 3) = "com" Or Right(LCase(PrimitiveUrl), 3) = "net" Or Right(LCase(PrimitiveUrl), 3) = "org" Then
                    getUrl = "http:\\" & PrimitiveUrl & "/"
                Else
                    ' The prefix already ends in "/", so this doubles the slash. The "//"
                    ' replacement below collapses it.
                    getUrl = Left(TmpPageUrl, InStrRev(TmpPageUrl, "/")) & "/" & PrimitiveUrl
                End If
            End If

        Else
            If Right(TmpPageUrl, 1) = "/" Then
                getUrl = TmpPageUrl & PrimitiveUrl & "/"
            Else
                getUrl = Left(TmpPageUrl, InStrRev(TmpPageUrl, "/")) & "/" & PrimitiveUrl & "/"

            End If
        End If
        If Left(getUrl, 1) = "/" Then
            getUrl = Right(getUrl, Len(getUrl) - 1)
        End If
        ' Every "//" is collapsed to "/", and then the ":\\" marker is turned back into "://".
        If getUrl <> "" Then
            getUrl = Replace(getUrl, "//", "/")
            getUrl = Replace(getUrl, ":\\", "://")
        Else
            getUrl = "$False$"
        End If
        returnUrl = getUrl
        ' Mid starting at the last position reads the final character, so at most one trailing "/"
        ' is removed.
        If Mid(returnUrl, returnUrl.Length, returnUrl.Length + 1) = "/" Then
            returnUrl = Mid(returnUrl, 1, returnUrl.Length - 1)
        End If

        iStart = InStr(TmpPageUrl, "https://")
        If iStart > 0 Then
            returnUrl = Mid(returnUrl, iStart, returnUrl.Length)
        End If
        If returnUrl = "$False$" Then
            returnUrl = ""
        End If
        If Left(LCase(TmpPageUrl), 8) = "https://" Then

            PrimitiveUrl = Replace(PrimitiveUrl, "http://", "https://")
        End If
        Return returnUrl
    End Function
    Public Function GetDomainName(ByVal Url As String) As String
        On Error Resume Next
        Dim myReg As Regex
        Dim mc As Match
        Dim HostUrl As String = ""
        Dim RedomainName As String = "com.tw|com.hk|com.ru|net.tw|net.hk|net.ru|info|com.cn|net.cn|org.cn|gov.cn|mobi|name|sh|ac|la|travel|tm|us|cc|tv|jobs|asia|hn|lc|hk|bz|com.hk|ws|tel|io|tw|ac.cn|bj.cn|sh.cn|tj.cn|cq.cn|he.cn|sx.cn|nm.cn|ln.cn|jl.cn|hl.cn|js.cn|zj.cn|ah.cn|fj.cn|jx.cn|sd.cn|ha.cn|hb.cn|hn.cn|gd.cn|gx.cn|hi.cn|sc.cn|gz.cn|yn.cn|xz.cn|sn.cn|gs.cn|qh.cn|nx.cn|xj.cn|tw.cn|hk.cn|mo.cn|org.hk|is|edu|mil|au|jp|int|kr|de|vc|ag|in|me|edu.cn|co.kr|gd|vg|co.uk|be|sg|it|ro|com.mo|com|net|org|gov|biz|cn|网络|公司|中国"
        ' The lookahead (?![\w.-]) forces the suffix to end the host. That is why "com" cannot
        ' stop inside "com.cn", and why the leading labels are consumed lazily, fewest first.
        myReg = New Regex("^(\w*://)?(?:[\w-]*\.)*?([\w-]*\.(" + RedomainName + "))(?![\w.-]).*$")
        mc = myReg.Match(Url.ToLower())
        HostUrl = mc.Groups(2).ToString()
        Return HostUrl
    End Function


    ''' <summary>
    ''' Returns every address-like match found in the page, lowercased and with Chinese characters
    ''' removed. Each one is followed by CRLF. "#" is accepted as the separator and turned into "@".
    ''' </summary>
    Public Function GetEmail(ByVal HtmlCode As String) As String
        On Error Resume Next
        Dim sEmail As String = ""
        ' The separator class [@|#] also matches "|". Such a match has no "@" after the
        ' replacement, so the check below drops it.
        Dim myReg As String = "([a-zA-Z]|[0-9])\w+([-+.]\w+)*[@|#]((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([\w-]+\.)+))([a-zA-Z]{2,3}|[0-9]{1,3})"

        For Each m As Match In Regex.Matches(HtmlCode, myReg)
            Dim e As String = (m.Value)
            e = DELChinese(e).ToLower()
            ' The duplicate check compares whole lines, before the "#" replacement.
            If InStr(vbCrLf & sEmail, vbCrLf & e & vbCrLf) <= 0 Then
                e = Replace(e, "#", "@")

                If InStr(e, "@") > 0 Then
                    Dim ExtendsList As String
                    Dim ExtendsName As String
                    ExtendsList = ".com|.ac|.net|.cn|.org|.edu|.gov|.biz|.cc|.info|.tv|.name|.其它|.hk|co.uk|.中国|.公司|.网络|.政务|.公益|.中國|.com.cn|.net.cn|.org.cn|.gov.cn|.edu.cn|.ac.cn|.bj.cn|.sh.cn|.tj.cn|.cq.cn|.he.cn|.sx.cn|.nm.cn|.ln.cn|.jl.cn|.hl.cn|.js.cn|.zj.cn|.ah.cn|.fj.cn|.jx.cn|.sd.cn|.ha.cn|.hb.cn|.hn.cn|.gd.cn|.gx.cn|.hi.cn|.sc.cn|.gz.cn|.yn.cn|.xz.cn|.sn.cn|.gs.cn|.qh.cn|.nx.cn|.xj.cn|.tw.cn|.hk.cn|.mo.cn|.其它.cn|.mil.cn|.政務|.網絡|.政务.cn|.公益.cn|.政務.中國|.公益.中國|.政务.中国|.公益.中国|.政務.cn|.政务.中國|.政務.中国|.com|.ad|.ae|.aero|.af|.ag|.ai|.al|.am|.an|.ao|.aq|.ar|.arpa|.as|.asia|.at|.au|.aw|.ax|.az|.ba|.bb|.bd|.be|.bf|.bg|.bh|.bi|.bj|.bm|.bn|.bo|.br|.bs|.bt|.bv|.bw|.by|.bz|.ca|.cat|.cd|.cf|.cg|.ch|.ci|.ck|.cl|.cm|.co|.coop|.cr|.cu|.cv|.cx|.cy|.cz|.de|.dj|.dk|.dm|.do|.dz|.ec|.ee|.eg|.er|.es|.et|.eu|.fi|.fj|.fk|.fm|.fo|.fr|.ga|.gb|.gd|.ge|.gf|.gg|.gh|.gi|.gl|.gm|.gn|.gp|.gq|.gr|.gs|.gt|.gu|.gw|.gy|.hm|.hn|.hr|.ht|.hu|.id|.ie|.il|.im|.in|.int|.io|.iq|.ir|.is|.it|.je|.jm|.jo|.jobs|.jp|.ke|.kg|.kh|.ki|.km|.kn|.kp|.kr|.kw|.ky|.kz|.la|.lb|.lc|.li|.lk|.lr|.ls|.lt|.lu|.lv|.ly|.ma|.mc|.md|.me|.mg|.mh|.mil|.mk|.ml|.mm|.mn|.mo|.mobi|.mp|.mq|.mr|.ms|.mt|.mu|.museum|.mv|.mw|.mx|.my|.mz|.na|.nc|.ne|.nf|.ng|.ni|.nl|.no|.np|.nr|.nu|.nz|.om|.pa|.pe|.pf|.pg|.ph|.pk|.pl|.pm|.pn|.pr|.pro|.ps|.pt|.pw|.py|.qa|.re|.ro|.rs|.ru|.rw|.sa|.sb|.sc|.sd|.se|.sg|.sh|.si|.sj|.sk|.sl|.sm|.sn|.so|.sr|.st|.su|.sv|.sy|.sz|.tc|.td|.tel|.tf|.tg|.th|.tj|.tk|.tl|.tm|.tn|.to|.tp|.tr|.travel|.tt|.tw|.tz|.ua|.ug|.uk|.us|.uy|.uz|.va|.vc|.ve|.vg|.vi|.vn|.vu|.wf|.ws|.ye|.yt|.za|.zm|.zw|.com.hk|.com.tw|.com.sg|.com.au"
                    ' The extension is the text after the final dot, such as "com". It is kept if
                    ' it occurs anywhere in the list, so a substring such as "co" is also
                    ' accepted.
                    ExtendsName = GetFileExtends(e)
                    If InStr(ExtendsList, ExtendsName) > 0 Then
                        sEmail = sEmail & e & vbCrLf
                    End If
                End If

            End If

        Next
        Return sEmail
    End Function

    ''' <summary>
    ''' Returns the lowercased text after the last dot, so "a.tar.gz" gives "gz". A name with no
    ''' dot, or whose only dot is the first character, gives "".
    ''' </summary>
    Public Function GetFileExtends(ByVal filename As String) As String
        On Error Resume Next
        Dim fileExtendsName As String = ""
        If (filename.IndexOf("."c) > 0) Then
            Dim StrList As String() = filename.Split("."c)
            fileExtendsName = StrList(StrList.Length - 1)
        End If
        Return fileExtendsName.ToLower()
    End Function

    ''' <summary>
    ''' Removes every character in the range U+4E00 to U+9FA5, and leaves all other text as it is.
    ''' </summary>
    Public Function DELChinese(ByVal HtmlCode As String) As String
        On Error Resume Next

        Dim str As String = HtmlCode
        Dim myReg As String = "[\u4e00-\u9fa5]"
        For Each m As Match In Regex.Matches(HtmlCode, myReg)
            str = Replace(str, m.Value, "")
        Next
        Return str
    End Function
    ''' <summary>
    ''' Encodes a string for a URL query from its bytes in the chosen encoding. Empty input leaves
    ''' the byte array empty, so the loop does not run and "" is returned. For example, "a b"
    ''' becomes "a+b".
    ''' </summary>
    Public Function ChangeURL_gb2312_utf8(ByVal strParameter As String, ByVal EncodingStr As String) As String
        On Error Resume Next
        Dim i, s As Integer
        Dim ReturnStr As String = ""
        Dim bs() As Byte
        ' The match is case-sensitive, and only "utf8" selects UTF-8. "gb2312" and every other
        ' value both use the system ANSI code page.
        Select Case EncodingStr
            Case "gb2312"
                bs = System.Text.Encoding.Default.GetBytes(strParameter)
            Case "utf8"
                bs = System.Text.Encoding.UTF8.GetBytes(strParameter)
            Case Else
                bs = System.Text.Encoding.Default.GetBytes(strParameter)
        End Select

        ' Bytes in the listed ranges pass through as characters, space becomes "+", and any other
        ' byte becomes "%" plus two hex digits, such as 200 becoming "%C8" and 9 "%09". The final
        ' ToLower also lowercases the letters that passed through.
        For i = 0 To UBound(bs)
            s = bs(i)
            If (s >= 45 And s <= 58) Or (s >= 65 And s <= 90) Or (s >= 97 And s <= 122) Or s = 63 Or s = 38 Or s = 37 Or s = 61 Then
                ReturnStr = ReturnStr & Chr(s)
            ElseIf s = 32 Then
                ReturnStr = ReturnStr & "+"
            Else
                ReturnStr = ReturnStr & "%" & Right("0" & Hex(s), 2)
            End If
        Next
        Return ReturnStr.ToLower
    End Function


End Class
