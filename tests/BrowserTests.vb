' New tasks from a search of the site: FrmTask's search button and FrmIE's 下一步.
Public Class BrowserTests
    ''' <summary>
    ''' Button3 on FrmTask reads the loaded search page and fills FrmTaskAdd2 with its total (151),
    ''' its page count (7) and a page template whose kwd is empty.
    ''' </summary>
    <Fact>
    Public Sub SearchButtonFillsTheNewTaskFromTheSearchPage()
        UseSite()
        MainWindow()
        Dim Search = Forms.FrmTask
        Search.Show()
        ' Clicking before the Document exists would leave nothing to read, so the test pumps
        ' messages until the page has loaded.
        Assert.True(WaitFor(Function() Search.WebBrowser1.Document IsNot Nothing))
        Search.Button3.PerformClick()
        Dim Add = Forms.FrmTaskAdd2
        Assert.Equal("151", Add.AllNum.Text)
        Assert.Equal("7", Add.AllPage.Text)
        Assert.Equal("https://s.hc360.com/company/search.html?kwd=&pnum={page}", Add.SoUrl.Text)
        Assert.Equal("新建任务", Add.ItemTitle.Text)
        Add.Close()
    End Sub

    <Fact>
    Public Sub NextOnAResultPageFillsTheNewTaskWithCountPagesAndPageTemplate()
        UseSite()
        MainWindow()
        Dim Browser = Forms.FrmIE
        Browser.txtUrl.Text = "http://s.hc360.com/company/search.html?kwd=阀门"
        Browser.Show()
        Assert.True(WaitFor(Function() Browser.WebBrowser1.Document IsNot Nothing))
        ' Button1 hands the count, page count and an address template to the new-task form, then
        ' closes the browser, as IsDisposed shows. The kwd keeps its escaped form in the template.
        Browser.Button1.PerformClick()
        Dim Add = Forms.FrmTaskAdd2
        Assert.Equal("130", Add.AllNum.Text)
        Assert.Equal("6", Add.AllPage.Text)
        Assert.Equal(SearchUrl("阀门") & "&pnum={page}", Add.SoUrl.Text)
        Assert.True(Browser.IsDisposed)
        Add.Close()
    End Sub
End Class
