' Stand-in for the B2B site the program reads, which no machine here may reach. It answers as a
' proxy on a loopback port: plain http requests directly, https ones through CONNECT with a
' certificate for the site's host names (made by site.sh). Every page is computed from the
' companies in companies.txt and from the request, and sent GB2312-encoded:
'   s.hc360.com/company/search.html?kwd=..&pnum=..   the companies whose name or search words hold
'                                                     kwd, 24 to a page
'   <member id>.b2b.hc360.com/pubinfo/businesscard.html, shop/company.html, shop/show.html
' A company without a contact has closed its shop: the search still lists it, its pages say the
' shop does not exist.
' After VerifyAfter list-page requests without the cookie that the verification page sets, list
' pages answer with the verification page.
' Usage: mono Site.exe port companies.txt site.pfx [VerifyAfter]
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports System.Threading

Module Site
    Const PageSize As Integer = 24
    Const VerifyCookie As String = "hcverify=ok"
    ReadOnly Gb As Encoding = Encoding.GetEncoding("GB2312")
    ReadOnly Companies As New List(Of String())
    Dim Certificate As X509Certificate2
    Dim VerifyAfter As Integer = -1
    Dim ListCount As Integer

    ' Columns of companies.txt, tab-separated.
    Enum F
        Id
        Name
        Words
        Contact
        Duty
        Mobile
        Phone
        Fax
        Address
        SiteUrl
        QQ
        Certified
        Intro
        Product
        Industry
        CompanyType
        Mode
        Capital
        RegAddress
        Employee
        RegDate
        Corporation
        Clients
        Turnover
        ManageCert
        Brand
        Markets
        QualityCert
    End Enum

    Sub Main(ByVal args As String())
        For Each Line As String In File.ReadAllLines(args(1), Encoding.UTF8)
            If Line <> "" AndAlso Not Line.StartsWith("#") Then Companies.Add(Line.Split(ControlChars.Tab))
        Next
        Certificate = New X509Certificate2(args(2), "")
        If args.Length > 3 Then VerifyAfter = CInt(args(3))
        Dim Listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        Listener.Start()
        Console.WriteLine("site stand-in on 127.0.0.1:" & args(0))
        Do
            Dim Client As TcpClient = Listener.AcceptTcpClient()
            Dim Worker As New Thread(Sub() Serve(Client))
            Worker.IsBackground = True
            Worker.Start()
        Loop
    End Sub

    Sub Serve(ByVal Client As TcpClient)
        Try
            Using Client
                Dim Net As Stream = Client.GetStream()
                Dim Head As String() = ReadHead(Net)
                If Head Is Nothing Then Exit Sub
                Dim Parts As String() = Head(0).Split(" "c)
                If Parts(0) = "CONNECT" Then
                    Dim Reply As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 200 Connection established" & vbCrLf & vbCrLf)
                    Net.Write(Reply, 0, Reply.Length)
                    Using Tls As New SslStream(Net)
                        Tls.AuthenticateAsServer(Certificate)
                        Dim Inner As String() = ReadHead(Tls)
                        If Inner IsNot Nothing Then Answer(Tls, Parts(1).Split(":"c)(0), Inner)
                    End Using
                Else
                    Answer(Net, New Uri(Parts(1)).Host, Head)
                End If
            End Using
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    ' The request line and header lines, up to the blank line.
    Function ReadHead(ByVal Net As Stream) As String()
        Dim Bytes As New List(Of Byte)
        Do
            Dim b As Integer = Net.ReadByte()
            If b < 0 Then Return Nothing
            Bytes.Add(CByte(b))
            Dim n As Integer = Bytes.Count
            If n >= 4 AndAlso Bytes(n - 4) = 13 AndAlso Bytes(n - 3) = 10 AndAlso Bytes(n - 2) = 13 AndAlso Bytes(n - 1) = 10 Then Exit Do
        Loop
        Return Encoding.ASCII.GetString(Bytes.ToArray()).TrimEnd().Split(New String() {vbCrLf}, StringSplitOptions.None)
    End Function

    Sub Answer(ByVal Net As Stream, ByVal Host As String, ByVal Head As String())
        Dim Target As String = Head(0).Split(" "c)(1)
        Dim Address As New Uri(If(Target.StartsWith("/"), "http://" & Host & Target, Target))
        Dim Cookie As String = ""
        For Each Line As String In Head
            If Line.StartsWith("Cookie:", StringComparison.OrdinalIgnoreCase) Then Cookie = Line.Substring(7).Trim()
        Next
        Dim Status As String = "200 OK"
        Dim Extra As String = ""
        Dim Html As String
        Dim Member As String = If(Host.EndsWith(".b2b.hc360.com"), Host.Substring(0, Host.Length - ".b2b.hc360.com".Length), "")
        If Host.EndsWith("hc360.com") AndAlso Address.AbsolutePath = "/company/search.html" Then
            If VerifyAfter >= 0 AndAlso Not Cookie.Contains(VerifyCookie) AndAlso Interlocked.Increment(ListCount) > VerifyAfter Then
                Html = "<html><head><TITLE>慧聪网-验证</TITLE></head><body>请输入验证码后继续访问。</body></html>"
                Extra = "Set-Cookie: " & VerifyCookie & "; path=/" & vbCrLf
            Else
                Html = SearchPage(Address)
            End If
        ElseIf Member <> "" Then
            Dim Company As String() = Companies.FirstOrDefault(Function(c) c(F.Id) = Member AndAlso c(F.Contact) <> "")
            Select Case Address.AbsolutePath
                Case "/pubinfo/businesscard.html", "/shop/company.html", "/shop/show.html", "/"
                    If Company Is Nothing Then
                        Html = "<html><head><title>慧聪网</title></head><body>您访问的商铺不存在</body></html>"
                    ElseIf Address.AbsolutePath = "/pubinfo/businesscard.html" Then
                        Html = CardPage(Company)
                    ElseIf Address.AbsolutePath = "/shop/show.html" Then
                        Html = ShowPage(Company)
                    Else
                        Html = CompanyPage(Company)
                    End If
                ' On a shop host only these four paths answer, and on other hc360.com hosts only
                ' the search page does; every other address gets a 404 here, unlike the real site.
                Case Else
                    Status = "404 Not Found" : Html = "<html><body>404</body></html>"
            End Select
        Else
            Status = "404 Not Found" : Html = "<html><body>404</body></html>"
        End If
        Dim Body As Byte() = Gb.GetBytes(Html)
        Dim Header As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 " & Status & vbCrLf & "Content-Type: text/html; charset=gb2312" & vbCrLf &
            "Content-Length: " & Body.Length & vbCrLf & Extra & "Connection: close" & vbCrLf & vbCrLf)
        Net.Write(Header, 0, Header.Length)
        Net.Write(Body, 0, Body.Length)
        Net.Flush()
    End Sub

    ' A query value: %-escapes read as UTF-8 when they form it, else as GB2312.
    Function QueryValue(ByVal Address As Uri, ByVal Name As String) As String
        For Each Pair As String In Address.Query.TrimStart("?"c).Split("&"c)
            Dim i As Integer = Pair.IndexOf("="c)
            If i > 0 AndAlso Pair.Substring(0, i) = Name Then
                Dim Bytes As Byte() = PercentDecode(Pair.Substring(i + 1))
                Try
                    Return New UTF8Encoding(False, True).GetString(Bytes)
                Catch ex As DecoderFallbackException
                    Return Gb.GetString(Bytes)
                End Try
            End If
        Next
        Return ""
    End Function

    Function PercentDecode(ByVal Text As String) As Byte()
        Dim Bytes As New List(Of Byte)
        Dim i As Integer = 0
        Do While i < Text.Length
            If Text(i) = "%"c AndAlso i + 2 < Text.Length AndAlso Uri.IsHexDigit(Text(i + 1)) AndAlso Uri.IsHexDigit(Text(i + 2)) Then
                Bytes.Add(Convert.ToByte(Text.Substring(i + 1, 2), 16)) : i += 3
            Else
                Bytes.AddRange(Encoding.UTF8.GetBytes(If(Text(i) = "+"c, " ", Text(i).ToString()))) : i += 1
            End If
        Loop
        Return Bytes.ToArray()
    End Function

    Function Html(ByVal Text As String) As String
        Return Text.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;")
    End Function

    Function SearchPage(ByVal Address As Uri) As String
        Dim Kwd As String = QueryValue(Address, "kwd")
        Dim Found As List(Of String()) = Companies.Where(Function(c) Kwd = "" OrElse c(F.Name).Contains(Kwd) OrElse c(F.Words).Contains(Kwd)).ToList()
        Dim PageNum As Integer = 1
        Integer.TryParse(QueryValue(Address, "pnum"), PageNum)
        If PageNum < 1 Then PageNum = 1
        Dim Pages As Integer = (Found.Count + PageSize - 1) \ PageSize
        Dim Out As New StringBuilder
        Out.Append("<html><head><meta http-equiv=""Content-Type"" content=""text/html; charset=gb2312""><title>" & Html(Kwd) & "_公司搜索_慧聪网</title></head><body>")
        Out.Append("<div class=""s-top""><span class=""s-tit""><h1>" & Html(Kwd) & "</h1>公司信息</span></div>")
        Out.Append("<div class=""s-num"">共找到<em class=""col"">" & Found.Count & "</em>条相关公司</div>")
        For Each c As String() In Found.Skip((PageNum - 1) * PageSize).Take(PageSize)
            Out.Append("<div class=""contbox""><dl><dt><a href=""https://" & c(F.Id) & ".b2b.hc360.com/"" target=""_blank"">" & Html(c(F.Name)) & "</a></dt>")
            Out.Append("<dd>主营：" & Html(c(F.Product)) & "</dd><dd>" & Html(c(F.Address)) & "</dd></dl></div>")
        Next
        If Pages > 1 Then
            Dim Link As String = "//s.hc360.com/company/search.html?kwd=" & Uri.EscapeDataString(Kwd) & "&amp;pnum="
            Out.Append("<form name=frmturnpage onsubmit=""return false;""><div class=""s-page"">")
            For p As Integer = 1 To Pages
                If p = PageNum Then Out.Append("<span>" & p & "</span>") Else Out.Append("<a href=""" & Link & p & """>" & p & "</a>")
            Next
            Out.Append("</div></form>")
        End If
        Return Out.Append("</body></html>").ToString()
    End Function

    Function CardPage(ByVal c As String()) As String
        Return "<html><head><meta http-equiv=""Content-Type"" content=""text/html; charset=gb2312""><title>" & Html(c(F.Name)) & "</title></head><body>" &
            If(c(F.Certified) = "1", "<div class=""cert"">资质认证</div>", "") &
            "<div class=""card""><a href=""#"" class=""name"">" & Html(c(F.Contact)) & "</a><span class=""duty"">" & Html(c(F.Duty)) & "</span>" &
            "<p>手机：" & c(F.Mobile) & "<br/>电话：" & c(F.Phone) & "<br/>传真：" & c(F.Fax) & "<br/>地址：" & Html(c(F.Address)) & "<br/></p>" &
            "<table><tr><td>网址：<a href=""" & c(F.SiteUrl) & """>" & c(F.SiteUrl) & "</a></td></tr></table></div></body></html>"
    End Function

    Function CompanyPage(ByVal c As String()) As String
        Return "<html><head><meta http-equiv=""Content-Type"" content=""text/html; charset=gb2312""><title>" & Html(c(F.Name)) & "</title></head><body>" &
            "<h2>" & Html(c(F.Name)) & "</h2><p>" & Html(c(F.Intro)) & "</p>" &
            "<a href=""http://wpa.qq.com/msgrd?v=3&uin=" & c(F.QQ) & "&site=qq&menu=yes"" target=""_blank"">QQ交谈</a></body></html>"
    End Function

    Function ShowPage(ByVal c As String()) As String
        Dim Out As New StringBuilder
        Out.Append("<html><head><meta http-equiv=""Content-Type"" content=""text/html; charset=gb2312""><title>" & Html(c(F.Name)) & "</title></head><body>")
        Out.Append("<!--公司介绍columnbox End--><div class=""intro""><span>" & Html(c(F.Intro)) & "</span></div><!--详细信息start--><table>")
        Dim Labels As String() = {"主营产品或服务", "主营行业", "企业类型", "经营模式", "注册资本", "注册地址", "员工人数", "公司成立时间",
            "法定代表人/负责人", "主要客户群", "年营业额", "管理体系认证", "经营品牌", "主要市场", "质量认证"}
        For i As Integer = 0 To Labels.Length - 1
            Out.Append("<tr><th>" & Labels(i) & "：</th><td>" & Html(c(F.Product + i)) & "</td></tr>")
        Next
        Return Out.Append("</table></body></html>").ToString()
    End Function
End Module
