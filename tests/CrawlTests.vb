Imports Mono.Data.Sqlite

' Collecting a task from the site stand-in, as the main window starts it.
Public Class CrawlTests
    ''' <summary>
    ''' Runs the start command on the task and returns the FrmGet that the main window puts in the
    ''' newly selected tab. OpenTab reads only the selected tab.
    ''' </summary>
    Private Function Start(ByVal TaskPath As String) As Global.GetHc360.FrmGet
        RunCommand(TaskPath, MainWindow().开始任务SToolStripMenuItem)
        Return OpenTab()
    End Function

    ''' <summary>
    ''' Counts DataList through a connection of its own, so it shows what reached the database
    ''' whatever the grid holds.
    ''' </summary>
    Private Function StoredRows(ByVal Name As String) As Long
        Using Db = TaskDb(Name)
            Return CLng(New SqliteCommand("SELECT COUNT(*) FROM DataList", Db).ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' ImageIndex 2 in the task list is the finished state the test waits on.
    ''' </summary>
    <Fact>
    Public Sub ATaskCollectsItsCompaniesAndSkipsAStoredMemberAndAClosedShop()
        UseSite()
        MainWindow()
        Dim TaskPath As String = MakeTask("pumps", "20", "1", SearchUrl("水泵"))
        Using Db = TaskDb("pumps")
            ' With jssb002 already stored, the crawl must skip that member. It is left out of the
            ' grid but named in TextBox2.
            Call New SqliteCommand("INSERT INTO DataList (CompanyName, AlibabaID) VALUES ('stored', 'jssb002')", Db).ExecuteNonQuery()
        End Using
        Dim Getter = Start(TaskPath)
        Assert.True(WaitFor(Function() TaskItem(TaskPath).ImageIndex = 2))

        Dim Site = Companies()
        ' Companies maps each id to its tab-separated fields. Field 2 holding the keyword picks
        ' the pumps the search should list, and Assert.Equal compares them in order.
        Dim Pumps = Site.Values.Where(Function(c) c(2).Contains("水泵")).Select(Function(c) c(0)).ToList()
        Assert.Equal(Pumps.Where(Function(id) id <> "jssb002"), Members(Getter))
        Assert.Contains("jssb002", Getter.TextBox2.Text)
        Dim Row As DataGridViewRow = Getter.DataGridView1.Rows(0)
        ' Cell 2 holds the member id, which keys the expected fields. Cells 1 and 3 to 12 are the
        ' ones compared.
        Dim c0 As String() = Site(CStr(Row.Cells(2).Value))
        ' Name, member type, contact, duty, mobile, phone, fax, address, QQ and site as the pages carry them.
        Assert.Equal({c0(1), If(c0(11) = "1", "卖买通会员", "普通会员"), c0(3), c0(4), c0(5), c0(6), c0(7), c0(8), c0(10), " ", c0(9)},
                     Enumerable.Range(1, 12).Where(Function(i) i <> 2).Select(Function(i) CStr(Row.Cells(i).Value)).ToArray())
        ' With all 20 of AllNum 20 collected, the file shows Plan 100% and TaskState 2. This is
        ' the same finished state that image 2 and the list's count of 20 show.
        Assert.Equal({"20", "100%", "1", "21", "2"}, {"FinishNum", "Plan", "PageNum", "InfoNum", "TaskState"}.Select(Function(n) TaskValue(TaskPath, n)).ToArray())
        Assert.Equal("20", TaskItem(TaskPath).SubItems(2).Text)
        ' A finished task leaves TaskHash, so it no longer counts as running.
        Assert.False(MainWindow().TaskHash.ContainsKey(TaskPath))
        MainWindow().TabPageClose()

        ' The search lists a closed shop (jssb098) before jssb002; the page goes on after it.
        TaskPath = MakeTask("closedshop", "2", "1", SearchUrl("永海"))
        Getter = Start(TaskPath)
        Assert.True(WaitFor(Function() TaskItem(TaskPath).ImageIndex = 2))
        Assert.Contains("您访问的商铺不存在", Getter.TextBox1.Text)
        Assert.Equal({"jssb002"}, Members(Getter))
        MainWindow().TabPageClose()
    End Sub

    <Fact>
    Public Sub TheTrialStopsAfter100RecordsAndStoresNothing()
        UseSite()
        MainWindow()
        ' 130 results over 5 pages is more than the trial's 100 records, so the run must stop
        ' partway.
        Dim TaskPath As String = MakeTask("valves", "130", "5", SearchUrl("阀门") & "&pnum={page}")
        Dim Getter = Start(TaskPath)
        ' The status bar text starting with the trial mark signals the stop. The wait is 180
        ' seconds because 100 records are fetched first.
        Assert.True(WaitFor(Function() MainWindow().TxtBar.Text.StartsWith("未注册"), 180))
        Assert.Equal(100, Members(Getter).Length)
        ' The grid holds 100 rows but the database holds none. The task file still records
        ' FinishNum 100 and TaskState 0, the stopped state that image 0 also shows.
        Assert.Equal(0, StoredRows("valves"))
        Assert.Contains("未注册(不保存进度)只能采集100条数据", Getter.TextBox1.Text)
        Assert.Equal("0", TaskValue(TaskPath, "TaskState"))
        Assert.Equal("100", TaskValue(TaskPath, "FinishNum"))
        Assert.Equal(0, TaskItem(TaskPath).ImageIndex)
        MainWindow().TabPageClose()
    End Sub

    <Fact>
    Public Sub AVerificationPageOrTenEmptyPagesStopTheTaskAsUnreachable()
        ' aspcookies is cleared so list requests carry no cookie and the verification port answers
        ' with its check page.
        aspcookies = ""
        UseSite(VerifySitePort)
        Try
            MainWindow()
            Dim TaskPath As String = MakeTask("verify", "20", "1", SearchUrl("水泵"))
            Dim Getter = Start(TaskPath)
            ' ImageIndex 3 with TaskState 2 marks a task stopped as unreachable.
            Assert.True(WaitFor(Function() TaskItem(TaskPath).ImageIndex = 3))
            Assert.Contains("需要输入验证码", Getter.TextBox1.Text)
            Assert.Equal("2", TaskValue(TaskPath, "TaskState"))
            Assert.Empty(Members(Getter))

            UseSite()
            ' With 30 pages asked for, the run would go past ten pages in a row without content,
            ' which is where it must stop.
            TaskPath = MakeTask("empty", "100", "30", "https://s.hc360.com/company/none.html?p={page}")
            Getter = Start(TaskPath)
            Assert.True(WaitFor(Function() TaskItem(TaskPath).ImageIndex = 3))
            Assert.Contains("连续访问10页,获取不到内容而停止", Getter.TextBox1.Text)
            Assert.False(MainWindow().TaskHash.ContainsKey(TaskPath))
            ' TimerState reads state 2 and ends the worker.
            Assert.True(WorkerEnds(Getter))
            MainWindow().TabPageClose()
        Finally
            ' Puts requests back on the plain port for the tests that follow, even when an
            ' assertion fails.
            UseSite()
        End Try
    End Sub

    <Fact>
    Public Sub CookiesTakenInTheBuiltInBrowserGoWithListPageRequests()
        UseSite(VerifySitePort)
        Try
            ' Opening the built-in browser from the menu sets IFGetCookie, so Button1 copies the
            ' page's cookie into aspcookies.
            MainWindow().内置浏览器BToolStripMenuItem.PerformClick()
            Dim Browser = Forms.FrmIE
            Assert.True(Browser.IFGetCookie)
            Browser.txtUrl.Text = SearchUrl("水泵")
            Browser.Button2.PerformClick()
            ' Button2 loads the address. The test waits until the page carries the verification
            ' prompt.
            Assert.True(WaitFor(Function() Browser.WebBrowser1.Document IsNot Nothing AndAlso Browser.WebBrowser1.Document.Body.InnerHtml.Contains("验证码")))
            Browser.Button1.PerformClick()
            Assert.Equal("hcverify=ok", aspcookies)

            Dim TaskPath As String = MakeTask("withcookie", "20", "1", SearchUrl("水泵"))
            Dim Getter = Start(TaskPath)
            Assert.True(WaitFor(Function() TaskItem(TaskPath).ImageIndex = 2))
            ' With the cookie, the same verification port serves the full list of 20.
            Assert.Equal(20, Members(Getter).Length)
        Finally
            ' aspcookies is shared module state. Clearing it keeps later tests cookie-free.
            aspcookies = ""
            UseSite()
        End Try
    End Sub
End Class
