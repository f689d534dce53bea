' Builds a paging task for FrmTaskAdd2 from a search filled in on the local hc360.htm page shown
' in the embedded browser, passing on the total result count, page count, title and a page-URL
' template. Button3 does this at once: it reads the search values through the page's scripts,
' builds the search URL, downloads the results with SumGetCls and extracts the count and the
' page-2 link. Button2 instead runs the page's DoFilter script and shows the progress form. Once
' GetTrue is set, a finished page load starts Timer1, which polls the loaded page. Button1 hands a
' plain keyword search to frmBar.
Imports System.IO
Public Class FrmTask
    ''' <summary>
    ''' Counts timer ticks since Button2 reset it, driving both the progress bar and the retry
    ''' limit.
    ''' </summary>
    Dim n As Short
    ''' <summary>
    ''' Set by Button2 so that later page loads start the polling timer.
    ''' </summary>
    Dim GetTrue As Boolean
    Dim TaskTitle As String
    Dim Wtrue As Boolean = True
    ''' <summary>
    ''' Progress form shown by Button2 and advanced on early timer ticks.
    ''' </summary>
    Dim pj As New FrmBar2

    Private Sub FrmTask_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        WebBrowser1.Navigate(Application.StartupPath & "\hc360.htm")
        TabControl1.TabPages.RemoveAt(0)
    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If KeyWords.Text = "" Then
            MessageBox.Show("请输入关键词", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If
        Dim url As String = "http://www.search.hc360.com/cgi-bin/iframe_ls.cgi?name=http://www.search.hc360.com/cgi-bin/ls&b=&c=企业库&i=&k=0&m=&n=&s=&t=&P=&I=&M=&C=&r=1&F=&G=&H=&w=" & KeyWords.Text
        frmBar.KeyWords.Text = KeyWords.Text
        frmBar.WebBrowser1.Navigate(url)
        frmBar.Show()
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        GetTrue = True
        n = 0
        ' An empty result from GetVerify is treated as no keyword entered.
        Dim ff As String = WebBrowser1.Document.InvokeScript("GetVerify", New Object() {"form"})
        If ff = "" Then
            MessageBox.Show("请输入关键词!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        TaskTitle = ff
        WebBrowser1.Document.InvokeScript("DoFilter", New Object() {"form"})
        pj.Owner = Me
        Button2.Enabled = False
        pj.Show()
        Me.Hide()
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        ' DocumentCompleted can fire once per frame, so the timer is only started once the browser
        ' is no longer busy.
        If WebBrowser1.IsBusy Then Exit Sub
        If GetTrue Then
            Timer1.Enabled = True
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim s, s1, s2, strPage As String
        Dim gc As SumGetCls

        Try
            n = n + 1
            ' The first five ticks only move the progress bar; from the sixth on, each tick tries
            ' to read the results from the page.
            If n > 5 Then
                strPage = WebBrowser1.Document.Body.InnerHtml
                gc = New SumGetCls
                s = gc.GetContent(strPage, "共找到", "条", 0)
                s = gc.DELHtml(s)
                s = gc.DELSpace(s)
                ' This assumes 24 results per page, a last, partial page counted too: 100
                ' results gives 5. A count that is not a number throws here and ends in
                ' the Catch.
                s1 = Math.Ceiling(CInt(s) / 24)
                ' Takes the link to page 2 from the paging form as the page-URL template.
                s2 = gc.GetContent(strPage, "<FORM name=frmturnpage onsubmit=", "[2]</A>", 0)
                s2 = gc.GetContent(s2, "href=""", """>", 0)
                If s = "" Or s1 = "" Or s2 = "" Then
                    ' Empty values keep the timer retrying until the 201st tick, when the form
                    ' closes and reports a timeout.
                    If n > 200 Then
                        Me.Timer1.Enabled = False
                        Me.Close()
                        MessageBox.Show("获取不到信息！可能网站访问超时，请重试。", "提示", MessageBoxButtons.OK)
                    End If
                    Exit Sub
                Else

                    FrmTaskAdd2.AllNum.Text = s
                    FrmTaskAdd2.ItemTitle.Text = TaskTitle
                    FrmTaskAdd2.AllPage.Text = s1
                    FrmTaskAdd2.SoUrl.Text = s2
                    FrmTaskAdd2.Show()
                    Me.Close()
                    Exit Sub
                End If
            End If
            pj.StartPosition = FormStartPosition.CenterScreen
            ' Only reached on ticks 1 to 5, because every later tick leaves inside the branch
            ' above.
            pj.ProgressBar1.Value = n
        Catch ex As Exception
            MsgBox("慧聪网站已经更新，请联系示例公司升级软件。谢谢！")
            Me.Close()
        End Try

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' A failing statement is skipped and execution goes on, so a failed download or parse
        ' surfaces as empty values caught by the check before the hand-off.
        On Error Resume Next
        Dim s1, s2, strPage, pt, s_url As String
        Dim gc As SumGetCls
        Dim s3, s4, zt, zt1 As String
        Dim url As String = WebBrowser1.Document.InvokeScript("MakeMSearchUrl", New Object() {"form"})

        TaskTitle = WebBrowser1.Document.InvokeScript("GetVerify", New Object() {"form"})
        zt = WebBrowser1.Document.InvokeScript("GetZ", New Object() {"form"})
        zt1 = WebBrowser1.Document.InvokeScript("GetZ1", New Object() {"form"})
        s3 = WebBrowser1.Document.InvokeScript("GetK", New Object() {"form"})
        s4 = WebBrowser1.Document.InvokeScript("GetA", New Object() {"form"})
        ' The region is built from two levels, and the second is used only with the first: values
        ' A and B give "中国:A:B".
        If zt <> "" Then
            zt = "中国:" & zt
            If zt1 <> "" Then zt = zt & ":" & zt1
        End If
        url = "https://s.hc360.com/company/search.html?kwd=" & Me.TaskTitle & "&k=" & s3 & "&z=" & zt & "&range=" & s4
        gc = New SumGetCls
        Me.TextBox1.AppendText(Now & " " & url)
        strPage = gc.GetPageCode(url, "gb2312", 120000, False, "", 0, "", "", "", Nothing)
        ' The downloaded page replaces any earlier copy in 1Code.txt in the startup folder.
        If IO.File.Exists(Application.StartupPath & "\1Code.txt") Then IO.File.Delete(Application.StartupPath & "\1Code.txt")
        IO.File.AppendAllText(Application.StartupPath & "\1Code.txt", strPage)
        s1 = gc.GetContent(strPage, "共找到", "条", 0)
        s1 = gc.DELHtml(s1)
        s1 = gc.DELSpace(s1)
        ' Fewer than 24 results fit on one page, so the search URL itself serves as the template;
        ' 100 results give Ceiling(100/24) = 5 pages, and the page-2 link is used.
        If (CDbl(s1) < 24) Then
            s2 = 1
            s_url = url
        Else
            s2 = Math.Ceiling(CInt(s1) / 24)
            s_url = gc.GetContent(strPage, "name=frmturnpage onsubmit=", "2</a>", 0)
            s_url = gc.GetContent(s_url, "href=""", """", 0)
            ' This turns "&amp;" in the copied link into "&".
            s_url = Replace(s_url, "amp;", "")
        End If

        If s1 = "" Or s2 = "" Or s_url = "" Then
            MessageBox.Show("获取不到信息！可能网站访问超时，请重试。" & vbNewLine & "多次使用失败，请点击下方红字：" & vbNewLine & "【打开慧聪网站输入关键词搜索建立任务】。" & vbNewLine & s1 & vbNewLine & s2 & vbNewLine & s_url, "提示", MessageBoxButtons.OK)
            Me.Button3.Enabled = True
            Exit Sub
        End If

        ' The page number in the link becomes a {page} placeholder, so "...&pnum=2" turns into
        ' "...&pnum={page}".
        s_url = Replace(s_url, "ee=2", "pnum={page}")
        s_url = Replace(s_url, "pnum=2", "pnum={page}")
        ' A link with no "http" in it, such as one starting with "//", gets "https:" put in front.
        If InStr(s_url, "http") = 0 Then s_url = "https:" & s_url

        pt = WebBrowser1.Document.InvokeScript("MakeMSearchName", New Object() {"form"})
        If Me.TaskTitle = "" Then Me.TaskTitle = "新建任务"
        FrmTaskAdd2.AllNum.Text = s1
        FrmTaskAdd2.ItemTitle.Text = Me.TaskTitle
        FrmTaskAdd2.AllPage.Text = s2
        FrmTaskAdd2.SoUrl.Text = s_url
        ' The description combines MakeMSearchName's text, the creation time and the template URL.
        FrmTaskAdd2.ItemContext.Text = pt & ",创建于 " & Now & vbNewLine & s_url
        FrmTaskAdd2.Show()
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Opens the browser form owned by FrmSetup, then closes this form.
        FrmIE.Show()
        FrmIE.Owner = FrmSetup
        Me.Close()
    End Sub
End Class
