Imports System.IO
Imports System.Text
Imports System.Net
Public Class FrmIE

    ''' <summary>
    ''' When True, the form only collects cookies: Load relabels Button1 as a close button, and
    ''' Button1 closes the form instead of calling GetInfo.
    ''' </summary>
    Public IFGetCookie As Boolean = False

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        '浏览地址
        WebBrowser1.Navigate(txtUrl.Text)
    End Sub

    '下一步
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Cookies are taken before branching, so cookie-only mode keeps them when it closes.
        aspcookies = WebBrowser1.Document.Cookie
        '取得当页信息
        If Not IFGetCookie Then GetInfo() Else Call Me.Close()
    End Sub

    ''' <summary>
    ''' Reads the loaded page and checks that it is a company search result. It then derives the
    ''' result count, the page count and a paging URL template, fills FrmTaskAdd2 with them, shows
    ''' that form and closes this one. Any exception is shown in a message box.
    ''' </summary>
    Private Sub GetInfo()
        Try

            Dim allNo As String
            Dim AllPage As String
            Dim url As String
            Dim myFile As IO.StreamReader
            ' The page's raw stream is decoded as GB2312, so the Chinese markers searched below
            ' can match.
            myFile = New IO.StreamReader(Me.WebBrowser1.DocumentStream, System.Text.Encoding.GetEncoding("gb2312"))
            Dim tepStr As String = myFile.ReadToEnd
            If InStr(tepStr, "</h1>公司信息</span>") = 0 Then
                MessageBox.Show("请选择【公司】栏目搜索到结果之后再点下一步。", "提示", _
                    MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If
            ' Deleted first so the file holds only this page.
            If System.IO.File.Exists(Application.StartupPath + "\2Code.txt") Then System.IO.File.Delete(Application.StartupPath + "\2Code.txt")
            System.IO.File.AppendAllText(Application.StartupPath + "\2Code.txt", tepStr)
            Dim gt As New SumGetCls
            '总数量
            allNo = gt.DELHtml(gt.GetContent(tepStr, "共找到<em class=""col"">", "</em>条", 0))
            allNo = gt.DELSpace(allNo)
            '总页数
            If allNo < 24 Then
                AllPage = 1
                '第一页地址
                url = Me.WebBrowser1.Url.ToString
            Else
                ' 24 results per page; a last, partial page counts too: 100 results give 5 pages.
                AllPage = Math.Ceiling(CInt(allNo) / 24)
                '第一页地址
                url = gt.GetContent(tepStr, "name=frmturnpage onsubmit=", "2</a>", 0)
                ' First the slice between the page-turn form and the link labelled 2 is taken,
                ' then the href value inside it; this is the second page's address.
                url = gt.GetContent(url, "href=""", """", 0)
                ' Turns the HTML-escaped "&amp;" in the href into a plain "&".
                url = Replace(url, "amp;", "")
            End If


            ' An empty value means a marker was not found, for example when the page did not
            ' finish loading.
            If allNo = "" Or AllPage = "" Or url = "" Then
                MessageBox.Show("获取不到信息！可能网站访问超时，请重试。" & vbCrLf & allNo & vbCrLf & AllPage & vbCrLf & url, _
                    "提示", MessageBoxButtons.OK)
                Exit Sub
            End If
            '页数编号大于2以后地址就是“ee=3”，不是“pnum=2”，就不符合基类的生成分页规则
            url = Replace(url, "ee=2", "pnum={page}")
            ' For example, "...&pnum=2&..." becomes "...&pnum={page}&...".
            url = Replace(url, "pnum=2", "pnum={page}")
            '去掉http可能会搜出冲突的卖的信息 
            If InStr(url, "http") = 0 Then url = "https:" & url
            '搜索条数
            FrmTaskAdd2.AllNum.Text = allNo
            FrmTaskAdd2.ItemTitle.Text = "新建任务"
            '总页数
            FrmTaskAdd2.AllPage.Text = AllPage
            '搜索Url
            FrmTaskAdd2.SoUrl.Text = url
            '任务说明
            FrmTaskAdd2.ItemContext.Text = "创建于 " & Now() & vbCrLf & url
            ' FrmTaskAdd2 is filled through its default instance.
            FrmTaskAdd2.Show()

            Me.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        ' Keeps a failure reading Document or Url from raising out of the event handler.
        On Error Resume Next
        ' DocumentCompleted also fires for each frame. Only the last one, when the browser is
        ' idle, updates cookies and address.
        If Me.WebBrowser1.IsBusy = True Then Exit Sub '检测是否加载完毕
        aspcookies = WebBrowser1.Document.Cookie
        Me.txtUrl.Text = Me.WebBrowser1.Url.ToString
    End Sub

    Private Sub FrmIE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Opens the address already held in txtUrl when the form loads.
        Me.WebBrowser1.Navigate(txtUrl.Text)
        If IFGetCookie = True Then Me.Button1.Text = "关闭(&X)"
    End Sub

    Private Sub WebBrowser1_StatusTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebBrowser1.StatusTextChanged
        ' Mirrors the browser's status text into Txtbar.
        Me.Txtbar.Text = WebBrowser1.StatusText.ToString

    End Sub
End Class
