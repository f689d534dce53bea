''' <summary>
''' Waits for a browser page load, then polls on a timer. After 100 ticks it parses the saved page
''' HTML for a total count, a page count and a second-page link, and passes them to FrmTaskAdd2
''' before closing. If parsing still fails after 200 ticks, it closes and shows an error.
''' </summary>
Public Class frmBar
    Dim n As Integer
    Dim m As Integer
    Dim HtmlCode As String
    Private Sub frmBar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        m = m + 1
        ' Each completed load overwrites the saved HTML, so the timer only ever parses the latest
        ' page.
        HtmlCode = WebBrowser1.Document.Body.InnerHtml
        If Me.Timer1.Enabled = False Then Me.Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        n = n + 1
        ' Ticks 1 to 100 only update progress; from tick 101 each tick retries the parse on
        ' whatever HTML is saved.
        If n > 100 Then
            Dim Sum As String
            Dim TotalPage As String
            Dim url As String
            Dim sget As New SumGetCls
            Sum = sget.GetContent(HtmlCode, "<DT id=right>共&nbsp;", "&nbsp;条，", 0)
            TotalPage = sget.GetContent(HtmlCode, "&nbsp;条，", "&nbsp;页，浏览", 0)
            url = sget.GetContent(HtmlCode, "浏览&nbsp;<FONT color=red><STRONG>1</STRONG></FONT>", "2</A>", 0)
            ' Narrows the fragment before the page-2 link down to the text between href=" and ">.
            url = sget.GetContent(url, "href=""", """>", 0)
            If Sum = "" Or TotalPage = "" Or url = "" Then
                ' Failed parses keep retrying until n reaches 201, about 100 extra ticks.
                If n > 200 Then
                    Me.Timer1.Enabled = False
                    Me.Close()
                    MessageBox.Show("获取不到信息！可能网站访问有问题", "提示", MessageBoxButtons.OK)
                    Exit Sub
                End If
            Else
                FrmTaskAdd2.AllNum.Text = Sum
                FrmTaskAdd2.ItemTitle.Text = KeyWords.Text
                FrmTaskAdd2.AllPage.Text = TotalPage
                FrmTaskAdd2.SoUrl.Text = url
                FrmTaskAdd2.Show()
                Me.Close()
            End If
        Else
            ProgressBar1.Value = n
            Me.Text = "生成任务,请稍等... " & m & "-" & n
        End If
    End Sub
End Class
