Imports GetHc360

' The text rules that every crawl and every task built from a search page rest on.
Public Class SumGetClsTests
    <Fact>
    Public Sub GetContentCutsBetweenMarksWithoutCaseAndDelHtmlDelSpaceCleanTheField()
        Dim g As New SumGetCls
        Dim Page As String = "<html><TITLE>泉州阀门</TITLE><body><div>共找到<em class=""col"">130</em>条</div>" &
            "<script>if (a<b) go();</script><p>地址：福建&nbsp;泉州&amp;   <br/></p></body></html>"
        Assert.Equal("泉州阀门", g.GetContent(Page, "<title>", "</title>", 0))
        Assert.Equal("<TITLE>泉州阀门</TITLE>", g.GetContent(Page, "<title>", "</title>", 1))
        Assert.Equal("130", g.DELHtml(g.GetContent(Page, "共找到", "条", 0)))
        Assert.Equal("", g.GetContent(Page, "<h9>", "</h9>", 0))
        ' A missing end mark gives everything after the start mark.
        Assert.Equal("</html>", g.GetContent(Page, "</body>", "<none>", 0))
        ' Mode 9: the text after the last end mark.
        Assert.Equal("</html>", g.GetContent(Page, "<p>", "</body>", 9))
        Assert.Equal("共找到130条", g.DELHtml("<div>共找到<em class=""col"">130</em>条</div>"))
        Assert.Equal("地址：福建泉州", g.DELSpace(g.DELHtml(g.GetContent(Page, "<p>", "<br/>", 1) & vbCrLf)))
        Assert.Equal("x", g.DELHtml("<script>if (a<b) go();</script><p>x</p>"))
    End Sub

    <Fact>
    Public Sub LinksComeFromTheirHrefResolvedAgainstThePageOrTheBaseAndEachIsKeptOnce()
        Dim g As New SumGetCls
        ' A later attribute does not stand for the href, an empty href gives no link, and an
        ' address inside one collected before is still a link of its own.
        Dim Page As String = "<a href=""/list/a.html"" style=""color:red"">甲</a><a href="""">乙</a>" &
            "<a href=""https://b.hc360.com/x/"">丙</a><a href=""https://b.hc360.com/"">丁</a>"
        Assert.Equal({"http://s.hc360.com/list/a.html", "https://b.hc360.com/", "https://b.hc360.com/x/"},
                     g.GetHref(Page, "http://s.hc360.com/company/").Keys.Cast(Of String).OrderBy(Function(k) k, StringComparer.Ordinal).ToArray())
        Assert.Equal("", g.FormatUrl("", "http://s.hc360.com/company/"))
        Assert.Equal("https://s.hc360.com/company/a.html", g.FormatUrl("a.html", "https://s.hc360.com/company/"))
        ' The base keeps its case and goes before relative links only.
        Page = "<base href=""http://s.hc360.com/Company/""><a href=""List.html"">x</a>" &
            "<a href=""http://b.hc360.com/ab"">y</a><a href=""http://b.hc360.com/a"">z</a>"
        Assert.Equal({"http://b.hc360.com/a", "http://b.hc360.com/ab", "http://s.hc360.com/Company/List.html"},
                     g.GetHrefA(Page, "http://s.hc360.com/").Keys.Cast(Of String).OrderBy(Function(k) k, StringComparer.Ordinal).ToArray())
        Assert.Equal("my-site.com", g.GetDomainName("http://www.my-site.com/x"))
        Assert.Equal("hc360.com", g.GetDomainName("https://jssb002.b2b.hc360.com/shop/company.html"))
    End Sub
End Class
