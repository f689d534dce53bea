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
        Assert.Equal("共找到130条", g.DELHtml("<div>共找到<em class=""col"">130</em>条</div>"))
        Assert.Equal("地址：福建泉州", g.DELSpace(g.DELHtml(g.GetContent(Page, "<p>", "<br/>", 1) & vbCrLf)))
        Assert.Equal("x", g.DELHtml("<script>if (a<b) go();</script><p>x</p>"))
    End Sub
End Class
