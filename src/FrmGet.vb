Imports System.Xml
Imports System.IO


''' <summary>
''' Window for one task file. It reads the task XML and builds the grid columns, then either shows
''' rows already in the task's Access database (VTrue) or starts a background crawl that saves
''' progress back to the same XML after every record.
''' </summary>
Public Class FrmGet
    ''' <summary>
    ''' When True the form only displays stored rows; no crawl thread or timers start.
    ''' </summary>
    Public VTrue As Boolean
    ''' <summary>
    ''' Path of the task XML. It is also the key in FrmSetup.TaskHash and is matched against list
    ''' item Tag values.
    ''' </summary>
    Public TaskFilePath As String
    Public SoTrue As Boolean = False
    ''' <summary>
    ''' Built in Load after ReadXml has set XML_DbPath. Every database call opens its own connection
    ''' with it.
    ''' </summary>
    Private strConTask As String     '声明数据库连接 

    ''' <summary>
    ''' The one worker thread, running LoadData or SearchStart. FormClosing and TimerState abort it.
    ''' </summary>
    Private t As Threading.Thread

    Private XML_TaskName As String   '任务名称
    Private XML_AllNum As String         '总采集数
    Private XML_AllPage As String         '总采集页数
    Private XML_FinishNum As String      '已采集数
    Private XML_Plan As String           '完成进度
    Private XML_LossTime As String       '已用时间
    Private XML_ItemContext As String    '关键词
    Private XML_SoUrl As String          '搜索网址
    Private XML_DbPath As String         '数据保路径
    Private XML_TaskState As Integer     '任务状态
    Private XML_PageNum As Integer       '页码的位置
    Private XML_InfoNum As Integer       '信息的位置
    Private XML_IfGetCompanyInfo As Boolean          '是否获取展示页 
    Private CXTLink_Xnl As XmlNodeList
    Private PTLink_Xnl As XmlNodeList
    Private CompanyCXT_Xnl As XmlNodeList
    Private CompanyPT_Xnl As XmlNodeList

    Delegate Sub AddItemCallback(ByVal Str As String, ByVal Str2 As String)
    Delegate Sub AddDataCallback(ByVal Str As String, ByVal Str2 As String)

    Dim PageUrl As String '搜索网址
    ''' <summary>
    ''' Current list page, saved to the task file as the resume point. SearchList raises values
    ''' below 1 to 1.
    ''' </summary>
    Dim PageID As Double
    ''' <summary>
    ''' Block index within the current page to resume from. It is set after each saved record and
    ''' reset to 0 when a page is finished.
    ''' </summary>
    Dim InfoID As Double

    ''' <summary>
    ''' Total collected across runs, seeded from FinishNum. It drives the progress percent and the
    ''' completion check.
    ''' </summary>
    Dim GetAllNum As Integer '已采集数
    ''' <summary>
    ''' Rows shown in this session's grid, used as the 1-based number in column 0. It restarts at 1
    ''' when the grid is cleared.
    ''' </summary>
    Dim GetInfoNum As Integer
    Dim OpenWebNum As Integer  '打开网页的窗口数
    Dim GetPages As Double
    Dim ErrNum As Integer
    ''' <summary>
    ''' Elapsed hours, minutes and seconds, seeded from LossTime and advanced by TimerRun.
    ''' </summary>
    Dim h As Integer
    Dim m As Integer
    Dim s As Integer
    ''' <summary>
    ''' Elapsed time as "hh:mm:ss"; for example, h 1, m 5, s 7 gives "01:05:07". It is written to
    ''' the task file as LossTime.
    ''' </summary>
    Dim DoTimes As String



    ''' <summary>
    ''' Percent-encodes the string's bytes in the named encoding. Bytes 45 to 58, A–Z, a–z, "?",
    ''' "&amp;", "%" and "=" pass through, a space becomes "+", and any other byte becomes "%" plus
    ''' its two-digit hex value.
    ''' </summary>
    Private Function URLEncode(ByVal strParameter As String, ByVal EncodingStr As String) As String
        On Error Resume Next
        Dim ii As Integer
        Dim bytes() As Byte
        Dim reStr As String = ""
        Dim tmp As Integer

        Select Case EncodingStr.ToLower
            ' "gb2312" uses Encoding.Default, the system ANSI code page.
            Case "gb2312" : bytes = System.Text.Encoding.Default.GetBytes(strParameter)
            Case "utf-8" : bytes = System.Text.Encoding.UTF8.GetBytes(strParameter)
            Case "utf32" : bytes = System.Text.Encoding.UTF32.GetBytes(strParameter)
            Case "big5" : bytes = System.Text.Encoding.GetEncoding("big5").GetBytes(strParameter)
            Case Else : bytes = System.Text.Encoding.Default.GetBytes(strParameter)
        End Select

        ' An empty input gives an empty byte array; UBound is -1, the loop never runs and "" is
        ' returned.
        For ii = 0 To UBound(bytes)
            tmp = bytes(ii)
            If (tmp >= 45 And tmp <= 58) Or (tmp >= 65 And tmp <= 90) Or (tmp >= 97 And tmp <= 122) Or tmp = 63 Or tmp = 38 Or tmp = 37 Or tmp = 61 Then
                reStr = reStr & Chr(tmp)
            ElseIf tmp = 32 Then
                reStr = reStr & "+"
            Else
                reStr = reStr & "%" & Microsoft.VisualBasic.Right("0" & Hex(tmp), 2)
            End If
        Next
        ' The whole result is lowercased, so passed-through letters change too. For example, "AB"
        ' becomes "ab" and "%D6" becomes "%d6".
        Return reStr.ToLower()
    End Function
    ''' <summary>
    ''' Re-enables FrmSetup.Timer_TaskTime only when TT_True is set, then clears the flag so later
    ''' calls do nothing until it is set again.
    ''' </summary>
    Private Sub TaskTimeTrue()
        If TT_True Then
            FrmSetup.Timer_TaskTime.Enabled = True
        End If
        TT_True = False
    End Sub
    ''' <summary>
    ''' This is the worker thread's only way to touch the UI; Str picks the action. Me.Invoke blocks
    ''' the worker until the UI thread has run the call, so each record's grid row and progress file
    ''' are written before the crawl moves on.
    ''' </summary>
    Private Sub AddItem1(ByVal Str As String, ByVal Str2 As String)
        On Error Resume Next
        If TextBox1.InvokeRequired Then
            Dim d As New AddItemCallback(AddressOf AddItem1)
            Me.Invoke(d, New Object() {Str, Str2})
        Else
            Select Case Str
                Case "状态"
                    ' The log is trimmed by clearing the whole box once it passes 25000
                    ' characters, not by dropping old lines.
                    If TextBox1.TextLength > 25000 Then
                        TextBox1.Clear()
                    End If
                    TextBox1.Text = TextBox1.Text & vbCrLf & Str2
                    TextBox1.SelectionStart = TextBox1.Text.Length
                    TextBox1.ScrollToCaret()
                Case "无法访问"
                    If TextBox1.TextLength > 25000 Then
                        TextBox1.Clear()
                    End If
                    TextBox1.Text = TextBox1.Text & vbCrLf & Str2
                    TextBox1.SelectionStart = TextBox1.Text.Length
                    TextBox1.ScrollToCaret()
                    ' Stops the elapsed-time timer, writes state 2 to the task file, drops the
                    ' task from TaskHash and sets list icon 3. The worker is not ended here;
                    ' TimerState aborts it once it reads state 0 or 2 from the file.
                    Me.TimerRun.Enabled = False
                    EditTaskState(TaskFilePath, 2)
                    FrmSetup.TaskHash.Remove(TaskFilePath)
                    Dim iq As Integer
                    For iq = 0 To FrmSetup.Lv_List.Items.Count - 1
                        If FrmSetup.Lv_List.Items(iq).Tag = TaskFilePath Then
                            FrmSetup.Lv_List.Items(iq).ImageIndex = 3
                        End If
                    Next iq
                Case "保存"
                    ' When the grid holds more than DataNum rows it is emptied and numbering
                    ' restarts at 1, which keeps the grid bounded. Rows already in the database
                    ' are not touched.
                    If DataGridView1.RowCount > DataNum Then
                        DataGridView1.Rows.Clear()
                        GetInfoNum = 1
                    End If
                    '输出到Datagridview
                    Dim MySplit() As String
                    ' Field order comes from SearchList's strOutput: 0 name, 1 member ID, 2 member
                    ' type, 3 contact, 4 duty, 5 mobile, 6 phone, 7 fax, 8 address, 9 QQ value
                    ' (shown under QQ号码), 10 a single space (shown under 邮箱), 11 site, then
                    ' profile fields. The order must match the columns built in LoadDataGridView.
                    MySplit = Split(Str2, "||")
                    If XML_IfGetCompanyInfo Then
                        Me.DataGridView1.Rows.Add(GetInfoNum, _
                                              MySplit(0), MySplit(1), MySplit(2), MySplit(3), MySplit(4), MySplit(5), _
                                              MySplit(6), MySplit(7), MySplit(8), MySplit(9), MySplit(10), MySplit(11), _
                                              MySplit(12), MySplit(13), MySplit(14), MySplit(15), MySplit(16), MySplit(17), _
                                              MySplit(18), MySplit(19), MySplit(20), MySplit(21), MySplit(22), MySplit(23), _
                                               MySplit(24), MySplit(25), MySplit(26), MySplit(27), MySplit(28))
                    Else
                        Me.DataGridView1.Rows.Add(GetInfoNum, _
                                              MySplit(0), MySplit(1), MySplit(2), MySplit(3), MySplit(4), MySplit(5), _
                                              MySplit(6), MySplit(7), MySplit(8), MySplit(9), MySplit(10), MySplit(11), _
                                              MySplit(12))
                    End If
                    Me.DataGridView1.FirstDisplayedScrollingRowIndex = GetInfoNum - 1
                    Dim iq, Plan As Integer
                    ' Plan is an Integer, so the two-decimal result is rounded again to a whole
                    ' percent. For example, 37 of 120 gives 30.83, which becomes 31. Anything
                    ' above 100 is capped.
                    Plan = Math.Round(GetAllNum / XML_AllNum * 100, 2)
                    If Plan > 100 Then Plan = 100
                    For iq = 0 To FrmSetup.Lv_List.Items.Count - 1
                        If FrmSetup.Lv_List.Items(iq).Tag = TaskFilePath Then
                            FrmSetup.Lv_List.Items(iq).SubItems(2).Text = GetAllNum
                            FrmSetup.Lv_List.Items(iq).SubItems(3).Text = Plan & "%"
                        End If
                    Next iq
                    ' Progress is saved after every shown row, so a restart resumes at most one
                    ' record late, at the saved page and item.
                    EditTaskXml(GetAllNum, Plan & "%", DoTimes, PageID, InfoID)
                Case "中断"
                    If TextBox1.TextLength > 25000 Then
                        TextBox1.Clear()
                    End If
                    TextBox1.AppendText(vbCrLf & Str2)
                    ' Clears the shared aspcookies value that later list-page requests pass along.
                    aspcookies = ""
                Case "完成"
                    If TextBox1.TextLength > 25000 Then
                        TextBox1.Clear()
                    End If
                    TextBox1.Text = TextBox1.Text & vbCrLf & Str2
                    TextBox1.SelectionStart = TextBox1.Text.Length
                    TextBox1.ScrollToCaret()
                    Me.TimerRun.Enabled = False
                    EditTaskState(TaskFilePath, 2)
                    FrmSetup.TaskHash.Remove(TaskFilePath)
                    Dim iq As Integer
                    For iq = 0 To FrmSetup.Lv_List.Items.Count - 1
                        If FrmSetup.Lv_List.Items(iq).Tag = TaskFilePath Then
                            FrmSetup.Lv_List.Items(iq).ImageIndex = 2
                        End If
                    Next iq
                    ' The final "100%" is written only for registered builds; other runs keep the
                    ' last per-record progress.
                    If SoftRegTrue And DalvaBexTrue Then
                        EditTaskXml(GetAllNum, "100%", DoTimes, PageID, InfoID)
                    End If
                    Call TaskTimeTrue()
                Case "未注册"
                    If TextBox1.TextLength > 25000 Then
                        TextBox1.Clear()
                    End If
                    TextBox1.Text = TextBox1.Text & vbCrLf & Str2
                    TextBox1.SelectionStart = TextBox1.Text.Length
                    TextBox1.ScrollToCaret()
                    EditTaskState(TaskFilePath, 0)
                    FrmSetup.TaskHash.Remove(TaskFilePath)
                    Dim i As Integer
                    For i = 0 To FrmSetup.Lv_List.Items.Count - 1
                        If FrmSetup.Lv_List.Items(i).Tag = TaskFilePath Then
                            FrmSetup.Lv_List.Items(i).ImageIndex = 0
                        End If
                    Next i
                    FrmSetup.TxtBar.Text = "未注册(不保存进度)只能采集100条数据，请注册使用。"
                Case "出错"
                    If TextBox2.TextLength >= 25000 Then
                        TextBox2.Clear()
                    End If
                    TextBox2.Text = TextBox2.Text & vbCrLf & Str2
                    TextBox2.SelectionStart = TextBox2.Text.Length
                    TextBox2.ScrollToCaret()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Str is the 1-based row number as text, or "完成" for the closing count. The new row gets the
    ''' number in its first two cells, then cells 1 and up are overwritten with fields 1 and up, so
    ''' field 0 is never shown.
    ''' </summary>
    Private Sub AddData(ByVal Str As String, ByVal Str2 As String)
        On Error Resume Next
        '添加数据到 DataGridView
        If DataGridView1.InvokeRequired Then
            Dim d As New AddDataCallback(AddressOf AddData)
            Me.Invoke(d, New Object() {Str, Str2})
        Else

            If Str = "完成" Then
                TextBox1.Text = Str2
            Else
                TextBox1.Text = "正在输出 " & Str
                Me.DataGridView1.Rows.Add(Str, Str)
                '输出到Datagridview
                Dim MySplit() As String
                MySplit = Split(Str2, "||")
                Dim i As Integer
                i = UBound(MySplit)
                Dim iq As Integer
                For iq = 1 To i
                    ' Str - 1 converts the text number to a row index. This relies on rows being
                    ' added in order with no clearing.
                    Me.DataGridView1.Rows(Str - 1).Cells(iq).Value = MySplit(iq)
                Next iq
            End If
        End If
    End Sub
    '关闭线程和定时器
    Private Sub FrmGet_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Covers t being Nothing when Load left early at the unregistered limit without starting a
        ' thread.
        On Error Resume Next
        SoTrue = False
        t.Abort()
    End Sub
    Private Sub FrmGet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        ' Must run first: XML_DbPath and XML_IfGetCompanyInfo decide both the connection string
        ' and the column set.
        Call ReadXml(TaskFilePath)
        strConTask = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source =" & XML_DbPath
        Call LoadDataGridView()
        If VTrue Then
            t = New Threading.Thread(AddressOf LoadData)
            t.IsBackground = True
            t.Start()
        Else
            ' XML_FinishNum is text compared numerically. An unregistered task already at 100 is
            ' set to state 0 here, and no thread or timer starts.
            If Not (SoftRegTrue And DalvaBexTrue) And XML_FinishNum >= 100 Then
                TextBox1.Text = "未注册用户只能采集100条记录。"
                Dim i As Integer
                For i = 0 To FrmSetup.Lv_List.Items.Count - 1
                    If FrmSetup.Lv_List.Items(i).Tag = TaskFilePath Then
                        FrmSetup.Lv_List.Items(i).ImageIndex = 0
                    End If
                Next i
                FrmSetup.TxtBar.Text = "未注册(不保存进度)只能采集100条数据，且不保存、不能导出数据，请注册使用。"
                EditTaskState(TaskFilePath, 0)
                FrmSetup.TaskHash.Remove(TaskFilePath)
                Exit Sub
            End If
            ' TimerRun ticks every 1000 ms to advance elapsed time. TimerState polls the task file
            ' and stops the worker on state 0 or 2.
            Me.TimerState.Enabled = True
            Me.TimerRun.Enabled = True
            SoTrue = True
            t = New Threading.Thread(AddressOf SearchStart)
            t.IsBackground = True
            t.Start()
        End If

    End Sub
    ''' <summary>
    ''' Column positions here are what AddItem1, AddData, ViewCells and the exports rely on. The 13
    ''' base columns are always added; the 16 profile columns only when profile collection is on.
    ''' </summary>
    Private Sub LoadDataGridView()
        On Error Resume Next
        Me.DataGridView1.Columns.Add("ID", "序号")
        Me.DataGridView1.Columns.Add("ComName", "公司名称")
        Me.DataGridView1.Columns.Add("AlibabaID", "会员帐号")
        Me.DataGridView1.Columns.Add("MemberType", "会员类型")
        Me.DataGridView1.Columns.Add("LinkMan", "联系人")
        Me.DataGridView1.Columns.Add("Duty", "职务")
        Me.DataGridView1.Columns.Add("Mobile", "手机")
        Me.DataGridView1.Columns.Add("Phone", "电话")
        Me.DataGridView1.Columns.Add("Fax", "传真")
        Me.DataGridView1.Columns.Add("Address", "地址")
        ' The key is PostCode but the header is QQ号码. It receives the value taken from the QQ
        ' contact link.
        Me.DataGridView1.Columns.Add("PostCode", "QQ号码")
        Me.DataGridView1.Columns.Add("Email", "邮箱")
        Me.DataGridView1.Columns.Add("SiteUrl", "网址")
        If XML_IfGetCompanyInfo Then
            Me.DataGridView1.Columns.Add("CompanyContext", "公司介绍")
            Me.DataGridView1.Columns.Add("Product", "主要产品/服务")
            Me.DataGridView1.Columns.Add("Industry", "主营行业")
            Me.DataGridView1.Columns.Add("CompanyType", "企业类型")
            Me.DataGridView1.Columns.Add("CompanyMode", "经营模式")
            Me.DataGridView1.Columns.Add("RegCapital", "注册资本")
            Me.DataGridView1.Columns.Add("RegAddress", "公司注册地")
            Me.DataGridView1.Columns.Add("Employee", "员工人数")
            Me.DataGridView1.Columns.Add("RegDate", "公司成立时间")
            Me.DataGridView1.Columns.Add("Corporation", "法定代表人")
            Me.DataGridView1.Columns.Add("MostlyClient", "主要客户")
            Me.DataGridView1.Columns.Add("Turnover", "年营业额")
            Me.DataGridView1.Columns.Add("DealAddress", "管理体系认证")
            Me.DataGridView1.Columns.Add("Brand", "品牌名称")
            Me.DataGridView1.Columns.Add("Markets", "主要市场")
            Me.DataGridView1.Columns.Add("Certification", "质量认证")
        End If
        Me.DataGridView1.Columns(0).Width = 60
        Me.DataGridView1.Columns(1).Width = 200
        If XML_IfGetCompanyInfo Then
            ' Widens 主要产品/服务, 公司成立时间 and 管理体系认证; these indexes exist only with the profile
            ' columns.
            Me.DataGridView1.Columns(14).Width = 120
            Me.DataGridView1.Columns(21).Width = 120
            Me.DataGridView1.Columns(25).Width = 120
        End If
    End Sub
    '加载数据到DataGridView
    Private Sub LoadData()
        On Error Resume Next
        Dim myDataView As DataView
        Dim myDataTable As DataTable
        ' This local m hides the form's minute counter m; SearchList does the same.
        Dim i, m, iq As Integer
        Dim r As String

        Dim tblDat As System.Data.OleDb.OleDbDataAdapter
        Dim cl As New System.Data.OleDb.OleDbConnection(strConTask)
        Dim StrName, strSql As String
        cl.Open() '打开数据库
        If SoftRegVer = "企业版" Then
            If XML_IfGetCompanyInfo Then
                StrName = "ID,CompanyName,AlibabaID,MemberType, LinkMan, Duty, Mobile, Phone, Fax, Address, PostCode, Email,SiteUrl,CompanyContext, Product, Industry, CompanyType, CompanyMode, RegCapital, RegAddress, Employee,RegDate, Corporation, MostlyClient, Turnover, DealAddress, Brand,Markets, Certification,MemberRegDate,P_RegTime, C_Experience, C_Logintime, C_Wealth, C_Clubstuff"
                strSql = "select " & StrName & " from [DataList]"
            Else
                StrName = "ID,CompanyName,AlibabaID,MemberType, LinkMan, Duty, Mobile, Phone, Fax, Address, PostCode,Email, SiteUrl,MemberRegDate,P_RegTime, C_Experience, C_Logintime, C_Wealth, C_Clubstuff"
                strSql = "select " & StrName & " from [DataList]"
            End If
        Else
            If XML_IfGetCompanyInfo Then
                StrName = "ID,CompanyName,AlibabaID,MemberType, LinkMan, Duty, Mobile, Phone, Fax, Address, PostCode, Email,SiteUrl,CompanyContext, Product, Industry, CompanyType, CompanyMode, RegCapital, RegAddress, Employee,RegDate, Corporation, MostlyClient, Turnover, DealAddress, Brand,Markets, Certification,MemberRegDate"
                strSql = "select " & StrName & " from [DataList]"
            Else
                StrName = "ID,CompanyName,AlibabaID,MemberType, LinkMan, Duty, Mobile, Phone, Fax, Address, PostCode,Email, SiteUrl,MemberRegDate"
                strSql = "select " & StrName & " from [DataList]"
            End If
        End If
        '使用DataAdapter通过SQL语句从数据库中获取数据集并显示
        tblDat = New System.Data.OleDb.OleDbDataAdapter(strSql, cl)
        Dim ds As New DataSet
        tblDat.Fill(ds, "DataList")
        myDataTable = ds.Tables("DataList")
        myDataView = New DataView
        myDataView.Table = myDataTable

        ' m is the row count minus 1, so the closing message shows m + 1. For example, 250 rows
        ' give m 249 and "共有数据 250 条".
        m = myDataView.Count - 1
        For i = 0 To m
            ' Field 0 is the 0-based index, which AddData does not display.
            r = CStr(i)
            For iq = 1 To myDataView.Table.Columns.Count - 1
                r = r & "||" & myDataView(i).Row(iq).ToString.Trim
            Next iq
            AddData(i + 1, r)
        Next i
        cl.Close()
        cl.Dispose()
        AddData("完成", "共有数据 " & CStr(m + 1) & " 条")
    End Sub
    '1.读取 XML文档
    Private Sub ReadXml(ByVal fileName As String)
        Try
            Dim xmlDoc As New XmlDocument()   '使用 Load()方法把 xml文档装载到 XmlDocument对象。
            ' With no resolver the loader fetches no external DTDs or entities; TimerState and
            ' EditTaskXml do the same.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(fileName)
            '使用 SelectSingleNode() 方法获取单个节点。
            XML_TaskName = xmlDoc.SelectSingleNode("Task/TaskName").InnerText
            XML_AllNum = xmlDoc.SelectSingleNode("Task/AllNum").InnerText
            XML_AllPage = xmlDoc.SelectSingleNode("Task/AllPage").InnerText
            XML_FinishNum = xmlDoc.SelectSingleNode("Task/FinishNum").InnerText
            XML_Plan = xmlDoc.SelectSingleNode("Task/Plan").InnerText
            XML_LossTime = xmlDoc.SelectSingleNode("Task/LossTime").InnerText
            XML_ItemContext = xmlDoc.SelectSingleNode("Task/ItemContext").InnerText
            XML_SoUrl = xmlDoc.SelectSingleNode("Task/SoUrl").InnerText
            ' The node text must convert to Boolean, such as "True" or "False".
            XML_IfGetCompanyInfo = xmlDoc.SelectSingleNode("Task/IfGetCompanyInfo").InnerText
            XML_TaskState = xmlDoc.SelectSingleNode("Task/TaskState").InnerText
            XML_PageNum = xmlDoc.SelectSingleNode("Task/PageNum").InnerText
            XML_InfoNum = xmlDoc.SelectSingleNode("Task/InfoNum").InnerText
            ' The database is Data\<TaskName>.mdb under the startup folder, so the task name must
            ' be usable as a file name.
            XML_DbPath = Application.StartupPath & "\Data\" & XML_TaskName & ".mdb"
            ' Non-enterprise builds never collect profiles, whatever the file says. This also
            ' limits the grid to 13 columns and the insert to 12 fields.
            If SoftRegVer <> "企业版" Then XML_IfGetCompanyInfo = False

            ' LossTime is read as "hh:mm:ss"; for example, "01:05:07" gives h 1, m 5, s 7. Text
            ' without a colon restarts the clock at zero.
            If InStr(XML_LossTime, ":") > 0 Then
                Dim ATimeStr() As String
                ATimeStr = Split(XML_LossTime, ":")
                h = ATimeStr(0)
                m = ATimeStr(1)
                s = ATimeStr(2)
            Else
                h = 0
                m = 0
                s = 0
            End If

            GetPages = CInt(XML_AllNum) / 40
            Call AddItem1("状态", "加载任务成功,请稍等......")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "加载任务出错！", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    '保存任务进度
    Public Sub EditTaskXml(ByVal FinishNum_Str As String, ByVal Plan_str As String, ByVal LossTime_Str As String, ByVal PageNum_Str As String, ByVal InfoNum_str As String)
        Try
            Dim myXmlDoc As New XmlDocument()
            myXmlDoc.XmlResolver = Nothing
            myXmlDoc.Load(TaskFilePath)

            '已采集数
            myXmlDoc("Task")("FinishNum").InnerText = FinishNum_Str
            '完成进度
            myXmlDoc("Task")("Plan").InnerText = Plan_str
            '已用时间
            myXmlDoc("Task")("LossTime").InnerText = LossTime_Str
            '页码的位置
            myXmlDoc("Task")("PageNum").InnerText = PageNum_Str
            '信息的位置
            myXmlDoc("Task")("InfoNum").InnerText = InfoNum_str
            '保存进度xml文件
            myXmlDoc.Save(TaskFilePath)
            myXmlDoc = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, "非法操作.0090", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Called after each page fetch. OpenWebNum sleeps the worker for JianGeTime seconds once it
    ''' reaches GetNum; the UI thread keeps running. For example, GetNum 20 and JianGeTime 5 pause 5
    ''' s at the 20th count. SearchList also bumps OpenWebNum outside this method, so pauses come
    ''' sooner than every GetNum fetches.
    ''' </summary>
    Private Sub OpenWeb()
        OpenWebNum = OpenWebNum + 1
        If JianGeTime > 0 And OpenWebNum >= GetNum Then
            Call AddItem1("状态", "打开网页达到 " & GetNum & " 个,暂停 " & JianGeTime & " 秒后继续采集")
            Threading.Thread.Sleep(CInt(JianGeTime) * 1000)
            OpenWebNum = 0
        End If
        ' ErrNum counts fetches since the last record with a company name. More than 10 reports
        ' "无法访问", and every further fetch repeats it until a record resets the count or the worker
        ' is aborted.
        ErrNum = ErrNum + 1
        If ErrNum > 10 Then
            Call AddItem1("无法访问", "连续访问10页,获取不到内容而停止.请检查网络访问是否正常?")
            Call TaskTimeTrue()
        End If
    End Sub
    'Method:开始搜索
    Private Sub SearchStart()
        On Error Resume Next
        PageUrl = XML_SoUrl
        If PageUrl = "" Then Exit Sub
        ' Removes every "amp;", turning any "&amp;" left in the URL text into "&".
        PageUrl = Replace(PageUrl, "amp;", "")
        PageID = XML_PageNum
        InfoID = XML_InfoNum
        GetAllNum = XML_FinishNum
        ' Caps the page total at 100, in line with the page-100 stop in SearchList.
        If XML_AllPage > 100 Then XML_AllPage = 100
        Call SearchList()
    End Sub
    ''' <summary>
    ''' Handles one list page and then calls itself for the next page, so every page adds a stack
    ''' frame; 100 pages nest 100 calls. The chain ends at the checks at the top, at a verification
    ''' page, at the unregistered limit, or when the worker is aborted.
    ''' </summary>
    Private Sub SearchList()
        On Error Resume Next
        ' Under Mono, On Error Resume Next also swallows the abort from TimerState and
        ' FormClosing, so the worker checks SoTrue, which they clear, before each page and item.
        If Not SoTrue Then Exit Sub
        ' Both sides are compared numerically; for example, 500 collected against AllNum "500"
        ' ends the task as done.
        If GetAllNum >= XML_AllNum Or PageID > XML_AllPage Then
            Call AddItem1("完成", vbCrLf & Now() & " " & XML_TaskName & "任务采集完成.")
            Exit Sub
        End If
        If PageID > 100 Then
            Call AddItem1("完成", vbCrLf & Now() & " " & XML_TaskName & " 任务采集完成，原因：慧聪网对每一次搜索，只显示前100页（一次搜索最大采集100页）。")
            Exit Sub
        End If
        If PageID < 1 Then PageID = 1

        Dim DataListIDStr As String '名片预览ID
        Dim SearchListURL As String '待搜索列表页地址
        Dim GetHtmlStr As String
        Dim WebURLStr As String '信息网址
        Dim CompanyURLStr As String '公司介绍页网址
        Dim ShowURLStr As String '展示页网址

        ' The "{page}" placeholder takes the page number; for example, PageID 3 gives "3".
        SearchListURL = Replace(PageUrl, "{page}", PageID)

        Dim sget As New SumGetCls
        SearchListURL = Replace(SearchListURL, "amp;", "")
        GetHtmlStr = sget.GetHtmlCode(SearchListURL, "gb2312", aspcookies, SearchListURL)
        Call OpenWeb()
        Call AddItem1("状态", Now() & " 采集第" & PageID & " 个列表页：" & SearchListURL)
        ' A verification page stops the task through "无法访问". Exit Sub also ends the recursion, and
        ' the user has to restart the task afterwards.
        If InStr(GetHtmlStr, "<TITLE>慧聪网-验证</TITLE>") > 0 Then
            Call AddItem1("无法访问", Now() & " 需要输入验证码，请打开软件内置浏览器（菜单：文件》内置浏览器），输入网址【" & SearchListURL & "】，浏览后，再重新开始采集数据。")
            Exit Sub
        End If

        Dim iq, i, m As Integer
        '将要分割的部分存入数组中
        Dim MySplit() As String
        ' Element 0 is the page text before the first result block, so items are 1 to m. When m is
        ' 0 the page has no results and the loop falls through to the next page.
        MySplit = Split(GetHtmlStr, "<div class=""contbox"">")
        'UBound 返回指定数组的最大可用下标 分割后数组的大小 若索引值不为1则没有搜索到
        m = UBound(MySplit) '最大数量
        ' A saved InfoID of 2 or more resumes inside this page. A value of 0 or 1 starts at the
        ' first block.
        If InfoID > 1 Then
            iq = InfoID
        Else
            iq = 1
        End If
        For i = iq To m
            If Not SoTrue Then Exit Sub
            If i > 0 Then
                ' The member ID is taken from the first of three patterns that yields text. An
                ' item matching none of them is skipped without a fetch.
                DataListIDStr = sget.GetContent(MySplit(i), "<a data-exposurelog=""", """", 0)
                If DataListIDStr = "" Then
                    DataListIDStr = sget.GetContent(MySplit(i), "href=""http://", ".b2b.hc360.com", 0)
                End If
                If DataListIDStr = "" Then
                    DataListIDStr = sget.GetContent(MySplit(i), "href=""https://", ".b2b.hc360.com", 0)
                End If
                If DataListIDStr <> "" Then
                    '商店网址
                    WebURLStr = "https://" & DataListIDStr & ".b2b.hc360.com/shop/company.html"
                    Call AddItem1("状态", Now() & " 开始采集第" & PageID & "页/" & m & "." & i & "条数据，网址：" & WebURLStr)
                    Dim strOutput, Web_ContentStr As String
                    Dim CompanyName, LinkMan, Duty, MemberType, Mobile, Fax, Phone, Address, QQ, SiteUrl As String
                    WebURLStr = "https://" & DataListIDStr & ".b2b.hc360.com/pubinfo/businesscard.html"
                    Web_ContentStr = sget.GetHtmlCode(WebURLStr, "gb2312", "", "")
                    ' An empty first fetch is retried once with GetPageCode, using the proxy
                    ' settings and HttpTimeout.
                    If Web_ContentStr = "" Then
                        Call AddItem1("状态", "  >> A获取网页失败[" & WebURLStr & "],重试第2次。")
                        Web_ContentStr = sget.GetPageCode(WebURLStr, "Default", HttpTimeout, chkUseProxy, txtProxyAddress, txtProxyPort, txtUserName, txtPassword, txtDomain, Nothing)
                    End If
                    Call OpenWeb()
                    If Web_ContentStr = "" Then
                        Call AddItem1("状态", "  >> 获取网页失败[" & WebURLStr & "]")
                        ' Exit For drops the rest of this page's items. The code after the loop
                        ' then moves to the next page.
                        Exit For
                    End If
                    If InStr(Web_ContentStr, "您访问的商铺不存在") > 0 Then
                        Call AddItem1("状态", "  >> 您访问的商铺不存在 [" & WebURLStr & "]")
                        Call AddItem1("状态", "  >> 继续采集下一个")
                        Continue For
                    End If

                    '判断是会员类型
                    If InStr(Web_ContentStr, "华夏邓白氏") > 0 Or InStr(Web_ContentStr, "资质认证") > 0 Then
                        MemberType = "卖买通会员"
                    Else
                        MemberType = "普通会员"
                    End If

                    CompanyName = sget.GetContent(Web_ContentStr, "<title>", "</title>", 0)

                    LinkMan = sget.GetContent(Web_ContentStr, "class=""name"">", "</a>", 0)

                    Duty = sget.GetContent(Web_ContentStr, "<span class=""duty"">", "</span>", 0).Trim

                    Mobile = sget.GetContent(Web_ContentStr, "手机：", "<br/>", 0).Trim

                    Phone = sget.GetContent(Web_ContentStr, "电话：", "<br/>", 0).Trim

                    Fax = sget.GetContent(Web_ContentStr, "传真：", "<br/>", 0).Trim

                    Address = sget.GetContent(Web_ContentStr, "地址：", "<br/>", 0).Trim
                    Address = sget.DELSpace(sget.DELHtml(Address))


                    SiteUrl = sget.GetContent(Web_ContentStr, "网址：", "</td>", 0)
                    SiteUrl = sget.DELSpace(sget.DELHtml(SiteUrl))

                    CompanyURLStr = "https://" & DataListIDStr & ".b2b.hc360.com/shop/company.html"
                    Web_ContentStr = sget.GetHtmlCode(CompanyURLStr, "gb2312", "", "")

                    ' The text between "uin=" and "&site" of the QQ contact link is kept in QQ.
                    ' It is saved into the PostCode field and shown under QQ号码.
                    QQ = sget.GetContent(Web_ContentStr, "wpa.qq.com/msgrd?v=3&uin=", "&site=qq&menu=yes", 0).Trim

                    CompanyName = sget.DELSpace(sget.DELHtml(CompanyName))
                    LinkMan = sget.DELSpace(sget.DELHtml(LinkMan))
                    Duty = sget.DELSpace(sget.DELHtml(Duty))
                    Mobile = sget.DELSpace(sget.DELHtml(Mobile))
                    Phone = sget.DELSpace(sget.DELHtml(Phone))
                    Fax = sget.DELSpace(sget.DELHtml(Fax))
                    Address = sget.DELSpace(sget.DELHtml(Address))
                    QQ = sget.DELSpace(sget.DELHtml(QQ))
                    SiteUrl = sget.DELSpace(sget.DELHtml(SiteUrl))

                    ' Without a site on the card, the fallback site is the shop's own address.
                    If SiteUrl = "" Then
                        SiteUrl = Replace(CompanyURLStr, "/shop/company.html", "")
                    End If
                    If T_IFDelAlibabaUrl Then
                        Dim UrlSplit() As String
                        UrlSplit = Split(SiteUrl, "http:/")
                        Dim Newid As String = ""
                        Dim j As Integer
                        For j = 0 To UBound(UrlSplit)
                            Dim k As String
                            k = UrlSplit(j)
                            If k <> "" Then
                                k = Replace(k, """", "")
                                Dim gh As String
                                gh = sget.GetRegexString(k, "/.*.hc360.com")
                                If gh = "" Then
                                    Newid = Newid & "http:/" & k.Trim
                                End If
                            End If
                        Next j
                        SiteUrl = Newid
                    End If
                    SiteUrl = Replace(SiteUrl, """", "")
                    SiteUrl = Replace(SiteUrl, ",", "")
                    SiteUrl = Replace(SiteUrl, "amp;", "")

                    Call AddItem1("状态", "  >> 获取联系信息成功")

                    Dim CompanyContext, Product, Industry, CompanyType, CompanyMode, RegCapital, RegAddress As String
                    Dim Employee, RegDate, Corporation, MostlyClient, Turnover, DealAddress, Brand, Markets, Certification As String
                    ' Profile pages are fetched only when this is on, which ReadXml allows only in
                    ' enterprise builds. If both fetch attempts return nothing, the rest of the
                    ' page is dropped like a failed card fetch.
                    If XML_IfGetCompanyInfo Then '获取展示页
                        ShowURLStr = "https://" & DataListIDStr & ".b2b.hc360.com/shop/show.html"
                        Web_ContentStr = sget.GetHtmlCode(ShowURLStr, "gb2312", "", "")
                        If Web_ContentStr = "" Then
                            Web_ContentStr = sget.GetPageCode(ShowURLStr, "Default", HttpTimeout, chkUseProxy, txtProxyAddress, txtProxyPort, txtUserName, txtPassword, txtDomain, Nothing)
                            If Web_ContentStr = "" Then
                                Call AddItem1("状态", "  >> 获取企业资料失败[" & ShowURLStr & "]")
                                Exit For
                            End If

                        End If

                        '公司简介
                        CompanyContext = sget.GetContent(Web_ContentStr, "<!--公司介绍columnbox End-->", "<!--详细信息start-->", 0)
                        CompanyContext = sget.GetContent(CompanyContext, "<span>", "</span>", 0)
                        If CompanyContext = "" Then
                            CompanyContext = sget.GetContent(Web_ContentStr, "<p style=""font-size:16px"">", "</p>", 0)
                        End If
                        If CompanyContext = "" Then
                            CompanyContext = sget.GetContent(Web_ContentStr, "<div class=""conpanyBox"">", "</div>", 0)
                        End If
                        If CompanyContext = "" Then
                            CompanyContext = sget.GetContent(Web_ContentStr, "<div class=""introFont"">", "</div>", 0)
                        End If
                        ' Each profile field tries its label with a full-width colon in a th cell,
                        ' then an ASCII colon, then the label in a td cell. The first non-empty
                        ' match wins, and some fields try fewer variants.
                        Product = sget.GetContent(Web_ContentStr, "主营产品或服务：</th>", "</td>", 0)
                        If Product = "" Then
                            Product = sget.GetContent(Web_ContentStr, "主营产品或服务:</th>", "</td>", 0)
                        End If
                        If Product = "" Then
                            Product = sget.GetContent(Web_ContentStr, "主营产品或服务：</td>", "</td>", 0)
                        End If
                        Industry = sget.GetContent(Web_ContentStr, "主营行业：</th>", "</td>", 0)
                        If Industry = "" Then
                            Industry = sget.GetContent(Web_ContentStr, "主营行业:</th>", "</td>", 0)
                        End If
                        If Industry = "" Then
                            Industry = sget.GetContent(Web_ContentStr, "主营行业：</td>", "</td>", 0)
                        End If
                        CompanyType = sget.GetContent(Web_ContentStr, "企业类型：</th>", "</td>", 0)
                        If CompanyType = "" Then
                            CompanyType = sget.GetContent(Web_ContentStr, "企业类型：</td>", "</td>", 0)
                        End If
                        CompanyMode = sget.GetContent(Web_ContentStr, "经营模式：</th>", "</td>", 0)
                        If CompanyMode = "" Then
                            CompanyMode = sget.GetContent(Web_ContentStr, "经营模式：</td>", "</td>", 0)
                        End If
                        RegCapital = sget.GetContent(Web_ContentStr, "注册资本：</th>", "</td>", 0)
                        If RegCapital = "" Then
                            RegCapital = sget.GetContent(Web_ContentStr, "注册资本:</th>", "</td>", 0)
                        End If
                        If RegCapital = "" Then
                            RegCapital = sget.GetContent(Web_ContentStr, "注册资本：</td>", "</td>", 0)
                            If RegCapital = "" Then
                                RegCapital = sget.GetContent(Web_ContentStr, "注册资本:</td>", "</td>", 0)
                            End If
                        End If
                        RegAddress = sget.GetContent(Web_ContentStr, "注册地址：</th>", "</td>", 0)
                        If RegAddress = "" Then
                            RegAddress = sget.GetContent(Web_ContentStr, "注册地址:</th>", "</td>", 0)
                        End If
                        If RegAddress = "" Then
                            RegAddress = sget.GetContent(Web_ContentStr, "注册地址：</td>", "</td>", 0)
                        End If
                        Employee = sget.GetContent(Web_ContentStr, "员工人数：</th>", "</td>", 0)
                        If Employee = "" Then
                            Employee = sget.GetContent(Web_ContentStr, "员工人数:</th>", "</td>", 0)
                        End If
                        If Employee = "" Then
                            Employee = sget.GetContent(Web_ContentStr, "员工人数：</td>", "</td>", 0)
                        End If
                        RegDate = sget.GetContent(Web_ContentStr, "公司成立时间：</th>", "</td>", 0)
                        If RegDate = "" Then
                            RegDate = sget.GetContent(Web_ContentStr, "公司成立时间：</td>", "</td>", 0)
                        End If
                        Corporation = sget.GetContent(Web_ContentStr, "法定代表人/负责人：</th>", "</td>", 0)
                        If Corporation = "" Then
                            Corporation = sget.GetContent(Web_ContentStr, "法定代表人/负责人：</td>", "</td>", 0)
                        End If
                        MostlyClient = sget.GetContent(Web_ContentStr, "主要客户群：</th>", "</td>", 0)
                        If MostlyClient = "" Then
                            MostlyClient = sget.GetContent(Web_ContentStr, "主要客户群:</td>", "</td>", 0)
                        End If
                        Turnover = sget.GetContent(Web_ContentStr, "年营业额：</th>", "</td>", 0)
                        If Turnover = "" Then
                            Turnover = sget.GetContent(Web_ContentStr, "年营业额:</th>", "</td>", 0)
                        End If
                        If Turnover = "" Then
                            Turnover = sget.GetContent(Web_ContentStr, "年营业额：</td>", "</td>", 0)
                            If Turnover = "" Then
                                Turnover = sget.GetContent(Web_ContentStr, "年营业额:</td>", "</td>", 0)
                            End If
                        End If
                        DealAddress = sget.GetContent(Web_ContentStr, "管理体系认证：</th>", "</td>", 0)
                        If DealAddress = "" Then
                            DealAddress = sget.GetContent(Web_ContentStr, "管理体系认证:</td>", "</td>", 0)
                        End If

                        Brand = sget.GetContent(Web_ContentStr, "经营品牌：</th>", "</td>", 0)
                        If Brand = "" Then
                            Brand = sget.GetContent(Web_ContentStr, "经营品牌:</th>", "</td>", 0)
                        End If
                        If Brand = "" Then
                            Brand = sget.GetContent(Web_ContentStr, "经营品牌：</td>", "</td>", 0)
                            If Brand = "" Then
                                Brand = sget.GetContent(Web_ContentStr, "经营品牌:</td>", "</td>", 0)
                            End If
                        End If

                        Markets = sget.GetContent(Web_ContentStr, "主要市场：</th>", "</td>", 0)
                        If Markets = "" Then
                            Markets = sget.GetContent(Web_ContentStr, "主要市场:</th>", "</td>", 0)
                        End If
                        If Markets = "" Then
                            Markets = sget.GetContent(Web_ContentStr, "主要市场：</td>", "</td>", 0)
                            If Markets = "" Then
                                Markets = sget.GetContent(Web_ContentStr, "主要市场:</td>", "</td>", 0)
                            End If
                        End If

                        Certification = sget.GetContent(Web_ContentStr, "质量认证：</th>", "</td>", 0)
                        If Certification = "" Then
                            Certification = sget.GetContent(Web_ContentStr, "质量认证:</th>", "</td>", 0)
                        End If
                        If Certification = "" Then
                            Certification = sget.GetContent(Web_ContentStr, "质量认证：</td>", "</td>", 0)
                            If Certification = "" Then
                                Certification = sget.GetContent(Web_ContentStr, "质量认证:</td>", "</td>", 0)
                            End If
                        End If

                        CompanyContext = sget.DELSpace(sget.DELHtml(CompanyContext))
                        Product = sget.DELSpace(sget.DELHtml(Product))
                        Industry = sget.DELSpace(sget.DELHtml(Industry))
                        CompanyType = sget.DELSpace(sget.DELHtml(CompanyType))
                        CompanyMode = sget.DELSpace(sget.DELHtml(CompanyMode))
                        RegCapital = sget.DELSpace(sget.DELHtml(RegCapital))
                        RegAddress = sget.DELSpace(sget.DELHtml(RegAddress))
                        Employee = sget.DELSpace(sget.DELHtml(Employee))
                        RegDate = sget.DELSpace(sget.DELHtml(RegDate))
                        Corporation = sget.DELSpace(sget.DELHtml(Corporation))
                        MostlyClient = sget.DELSpace(sget.DELHtml(MostlyClient))
                        Turnover = sget.DELSpace(sget.DELHtml(Turnover))
                        DealAddress = sget.DELSpace(sget.DELHtml(DealAddress))
                        Brand = sget.DELSpace(sget.DELHtml(Brand))
                        Markets = sget.DELSpace(sget.DELHtml(Markets))
                        Certification = sget.DELSpace(sget.DELHtml(Certification))

                        Call AddItem1("状态", "  >> 获取企业资料成功")
                    Else
                        ' RegCapital, RegAddress, MostlyClient, DealAddress, Brand, Markets and
                        ' Certification are not set here. They stay Nothing, join into strOutput
                        ' as empty text, and are not part of the 12-column insert.
                        CompanyContext = "" : Product = "" : Industry = "" : CompanyType = "" : CompanyMode = ""
                        Employee = "" : RegDate = "" : Corporation = "" : Turnover = ""
                    End If
                    ' This extra per-item count adds to the fetches OpenWeb already counted toward
                    ' the pause threshold.
                    OpenWebNum = OpenWebNum + 1

                    ' A record is kept only when a company name was found. Without one, InfoID and
                    ' the counters stay put and ErrNum is not reset.
                    If CompanyName <> "" Then '保存：取到td采集完毕。g+1 更新：PageId前面i+1及 已采集数
                        QQ = Replace(QQ, "-", "")
                        QQ = Replace(QQ, "—", "")
                        SiteUrl = Replace(SiteUrl, "—", "")

                        Product = Replace(Product, "—", "")
                        Industry = Replace(Industry, "—", "")
                        CompanyType = Replace(CompanyType, "—", "")
                        CompanyMode = Replace(CompanyMode, "—", "")
                        RegCapital = Replace(RegCapital, "—", "")
                        RegAddress = Replace(RegAddress, "—", "")
                        Employee = Replace(Employee, "—", "")
                        RegDate = Replace(RegDate, "—", "")
                        Corporation = Replace(Corporation, "—", "")
                        MostlyClient = Replace(MostlyClient, "—", "")
                        Turnover = Replace(Turnover, "—", "")
                        DealAddress = Replace(DealAddress, "—", "")
                        Brand = Replace(Brand, "—", "")
                        Markets = Replace(Markets, "—", "")
                        Certification = Replace(Certification, "—", "")
                        ' "&lt;br&gt;" in the profile text becomes "<br>" again, and the listed
                        ' placeholder sentences are removed.
                        CompanyContext = Replace(CompanyContext, "&lt;br&gt;", "<br>")
                        CompanyContext = Replace(CompanyContext, "暂未发布相关信息！", "")
                        CompanyContext = Replace(CompanyContext, "该公司没有上传图片", "")

                        Phone = DoPhone(Phone)
                        Fax = DoPhone(Fax)

                        ' The counters move before the duplicate check below, so a duplicate still
                        ' counts toward AllNum and the 100-record limit. InfoID = i + 1 makes a
                        ' resumed run start with the next block instead of repeating this one.
                        InfoID = i + 1
                        GetAllNum = GetAllNum + 1
                        GetInfoNum = GetInfoNum + 1

                        ' The output keeps 29 fields in the order AddItem1 maps to columns. Field
                        ' 10 is a single space, and the last field is the card address.
                        strOutput = CompanyName & "||" & DataListIDStr & "||" & MemberType & "||" & LinkMan & "||" & Duty & "||" & Mobile & "||" & Phone & "||" & Fax & "||" & Address & "||" & QQ & "|| ||" & SiteUrl & "||" & CompanyContext & "||" & Product & "||" & Industry & "||" & CompanyType & "||" & CompanyMode & "||" & RegCapital & "||" & RegAddress & "||" & Employee & "||" & RegDate & "||" & Corporation & "||" & MostlyClient & "||" & Turnover & "||" & DealAddress & "||" & Brand & "||" & Markets & "||" & Certification & "||" & WebURLStr
                        ' True means no DataList row has this member ID yet. Only then is the
                        ' record shown and inserted. A duplicate goes to the error box and is
                        ' neither shown nor saved.
                        If SelectData(DataListIDStr) Then   '返回真 
                            Call AddItem1("保存", strOutput)
                            Call AddItem1("状态", Now() & " 采集信息 >> 成功!" & vbCrLf)
                            Call SaveToData(CompanyName, DataListIDStr, MemberType, LinkMan, "", Duty, Mobile, Phone, Fax, Address, QQ, SiteUrl, CompanyContext, Product, Industry, CompanyType, CompanyMode, RegCapital, RegAddress, Employee, RegDate, Corporation, MostlyClient, Turnover, DealAddress, Brand, Markets, Certification) '覆盖原有数据
                        Else
                            Call AddItem1("出错", Now() & " 该会员已经保存到数据，过滤去重，会员账号：" & DataListIDStr & "在第" & PageID & "页/" & i & "条，网址：" & WebURLStr)

                        End If
                        ErrNum = 0

                    End If
                    ' GetInfoNum counts this session's records, duplicates included. At 100 an
                    ' unregistered run reports "未注册", and Exit Sub unwinds the whole recursive
                    ' chain because each SearchList call is the last statement of its caller.
                    If GetInfoNum > 99 And (Not (SoftRegTrue And DalvaBexTrue)) Then
                        Call AddItem1("未注册", "未注册(不保存进度)只能采集100条数据,请联系深维公司注册软件，或登录网址查看注册事宜：http://www.DalvaBex.com")
                        Exit Sub
                    End If
                End If

            End If
        Next i
        ' The next page starts from its first block. The recursive call is the last statement, so
        ' returning from it ends this page's call too.
        InfoID = 0
        OpenWebNum = OpenWebNum + 1
        PageID = PageID + 1
        Call SearchList()
    End Sub
    ''' <summary>
    ''' Same per-item flow as SearchList, over blocks split on "&lt;dd class=""til""&gt;" and http
    ''' addresses. Here any fetch failure ends the whole call rather than moving to a next page; a
    ''' missing shop moves on to the next item.
    ''' </summary>
    Private Sub GetInfo(ByVal URL As String)
        On Error Resume Next
        Dim PageSource As String
        Dim sget As New SumGetCls

        Dim SearchListURL As String
        SearchListURL = URL
        SearchListURL = Replace(SearchListURL, "amp;", "")
        PageSource = sget.GetHtmlCode(SearchListURL, "", aspcookies, SearchListURL)
        Call OpenWeb()
        Call AddItem1("状态", Now() & " 采集第" & PageID & " 个列表页的滚动加载项：" & SearchListURL)

        If InStr(PageSource, "<TITLE>慧聪网-验证</TITLE>") > 0 Then
            Call AddItem1("无法访问", Now() & " 需要输入验证码，请打开软件内置浏览器（菜单：文件》内置浏览器），输入网址【" & SearchListURL & "】，浏览后，再重新开始采集数据。")
            Exit Sub
        End If
        Dim strOutput As String
        '将要分割的部分存入数组中
        Dim MySplit() As String
        Dim i, m As Integer
        MySplit = Split(PageSource, "<dd class=""til"">")
        'UBound 返回指定数组的最大可用下标 分割后数组的大小 若索引值不为1则没有搜索到
        m = UBound(MySplit) '最大数量
        Dim CompanyName, LinkMan, Duty, MemberType, Mobile, Fax, Phone, Address, QQ, WebURL As String
        Dim DataListIDStr As String
        Dim CardURL, ShowURL As String
        For i = 1 To m

            DataListIDStr = sget.GetContent(MySplit(i), "href=""http://", ".b2b.hc360.com", 0)

            CardURL = "http://" & DataListIDStr & ".b2b.hc360.com/pubinfo/businesscard.html"

            Call AddItem1("状态", Now() & " 开始采集第" & PageID & "页的滚动加载项 " & m & "/" & i & "条数据，网址：" & CardURL)

            Dim Web_Content As String
            Web_Content = sget.GetPageCode(CardURL, "Default", HttpTimeout, chkUseProxy, txtProxyAddress, txtProxyPort, txtUserName, txtPassword, txtDomain, Nothing)
            Call OpenWeb()

            If Web_Content = "" Then
                Call AddItem1("状态", "  >> 获取网页失败[" & CardURL & "]")
                ' Exit Sub drops all remaining items of this fragment.
                Exit Sub
            End If
            If InStr(Web_Content, "您访问的商铺不存在") > 0 Then
                Call AddItem1("状态", "  >> 您访问的商铺不存在 [" & CardURL & "]")
                Call AddItem1("状态", "  >> 继续采集下一个")
                Continue For
            End If

            If InStr(Web_Content, "华夏邓白氏") > 0 Or InStr(Web_Content, "资质认证") > 0 Then
                MemberType = "卖买通会员"
                CompanyName = sget.GetContent(Web_Content, "var infoname=""", """;", 0)
                LinkMan = sget.GetContent(Web_Content, "var companyContactor=""", """;", 0)
                Mobile = sget.GetContent(Web_Content, "手机：", "<br/>", 0) 'mobile
                If Mobile = "" Then
                    Mobile = sget.GetContent(Web_Content, "手机</span>：</div>", "</div>", 0)
                    Mobile = sget.DELSpace(sget.DELHtml(Mobile))
                End If
                If InStr(Mobile, "****") > 0 Then
                    Mobile = sget.GetContent(Web_Content, "<input type=""hidden"" id=""mp_id"" value=""", """", 0)
                End If
                If Mobile = "" Then
                    Mobile = sget.GetContent(Web_Content, "<span class=""conLeft"">手机：</span><span class=""conRight"">", "</span>", 0)
                End If
                Phone = sget.GetContent(Web_Content, "电话：", "<br/>", 0)
                If Phone = "" Then
                    Phone = sget.GetContent(Web_Content, "电话</span>：</div>", "</div>", 0)
                    Phone = sget.DELSpace(sget.DELHtml(Phone))
                End If
                If InStr(Phone, "****") > 0 Then
                    Phone = sget.GetContent(Web_Content, "<input type=""hidden"" id=""telephone_id"" value=""", """", 0)
                End If
                Fax = sget.GetContent(Web_Content, "传真：", "<br/>", 0)
                If Fax = "" Then
                    Fax = sget.GetContent(Web_Content, "传真</span>：</div>", "</div>", 0)
                    Fax = sget.DELSpace(sget.DELHtml(Fax))
                End If
                If InStr(Fax, "****") > 0 Then
                    Fax = sget.GetContent(Web_Content, "<input type=""hidden"" id=""fax_id"" value=""", """", 0)
                End If
                QQ = sget.GetContent(Web_Content, "wpa.qq.com/msgrd?v=3&uin=", "&site=qq&menu=yes", 0)
                Duty = sget.GetContent(Web_Content, "</em>（", "）</span>", 0) 'orl position acount-name
                Address = sget.GetContent(Web_Content, "地址</span>：</div>", "</div>", 0)
                Address = sget.DELSpace(sget.DELHtml(Address))
                WebURL = sget.GetContent(Web_Content, "<span>公司主页</span>：</div>", "</div>", 0)
                WebURL = sget.GetContent(WebURL, "<a href=""", """", 0)
                WebURL = sget.DELSpace(sget.DELHtml(WebURL))
            Else
                MemberType = "普通会员"
                CompanyName = sget.GetContent(Web_Content, "var infoname=""", """;", 0)
                LinkMan = sget.GetContent(Web_Content, "var companyContactor=""", """;", 0)
                Duty = sget.GetContent(Web_Content, "</a>（", "）</span>", 0) 'orl position acount-name
                If Duty = "" Then
                    Duty = sget.GetContent(Web_Content, "</em>（", "）</span>", 0)
                End If

                Mobile = sget.GetContent(Web_Content, "手机</span><span>：", "</span>", 0) 'mobile
                If Mobile = "" Then
                    Mobile = sget.GetContent(Web_Content, "手机</span>：</div>", "</div>", 0)
                    Mobile = sget.DELSpace(sget.DELHtml(Mobile))
                End If
                If Mobile = "" Then
                    Mobile = sget.GetContent(Web_Content, "<span class=""conLeft"">手机：</span><span class=""conRight"">", "</span>", 0)
                End If
                If Mobile = "" Then
                    Mobile = sget.GetContent(Web_Content, "手机号</span><em>：", "</em></div>", 0) 'mobile
                End If
                If Mobile = "" Then
                    Mobile = sget.GetContent(Web_Content, "<span>手机：</span>", "</li>", 0)
                End If
                If InStr(Mobile, "****") > 0 Then
                    Mobile = sget.GetContent(Web_Content, "<input type=""hidden"" id=""mp_id"" value=""", """", 0)
                End If
                If Mobile = "" Then
                    Mobile = sget.GetContent(Web_Content, "var mp = """, """", 0)
                End If
                Phone = sget.GetContent(Web_Content, "电话</span><span>：", "</span>", 0)
                If Phone = "" Then
                    Phone = sget.GetContent(Web_Content, "电话</span>：</div>", "</div>", 0)
                    Phone = sget.DELSpace(sget.DELHtml(Phone))
                End If
                If Phone = "" Then
                    Phone = sget.GetContent(Web_Content, "电话</span><em>：", "</em></div>", 0)
                End If
                If InStr(Phone, "****") > 0 Then
                    Phone = sget.GetContent(Web_Content, "<input type=""hidden"" id=""telephone_id"" value=""", """", 0)
                End If
                If Phone = "" Then
                    Phone = sget.GetContent(Web_Content, "var tel = """, """", 0)
                End If
                Fax = sget.GetContent(Web_Content, "传真</span><span>：", "</span>", 0)
                If Fax = "" Then
                    Fax = sget.GetContent(Web_Content, "传真</span>：</div>", "</div>", 0)
                    Fax = sget.DELSpace(sget.DELHtml(Fax))
                End If
                If Fax = "" Then
                    Fax = sget.GetContent(Web_Content, "传真</span><em>：", "</em></div>", 0)
                End If
                If Fax = "" Then
                    Fax = sget.GetContent(Web_Content, "<span>传真：</span>", "</li>", 0)
                End If
                If InStr(Fax, "****") > 0 Then '如果有****则加密了.
                    Fax = sget.GetContent(Web_Content, "<input type=""hidden"" id=""fax_id"" value=""", """", 0)
                End If
                If Fax = "" Then
                    Fax = sget.GetContent(Web_Content, "var fax = """, """", 0)
                End If
                Address = sget.GetContent(Web_Content, "地址</span>：</div>", "</div>", 0)
                Address = sget.DELSpace(sget.DELHtml(Address))

                QQ = sget.GetContent(Web_Content, "wpa.qq.com/msgrd?v=3&uin=", "&site=qq&menu=yes", 0)
                WebURL = sget.GetContent(Web_Content, "<span>公司主页</span>：</div>", "</div>", 0)
                WebURL = sget.GetContent(WebURL, "<a href=""", """", 0)
                WebURL = sget.DELSpace(sget.DELHtml(WebURL))

                If CompanyName = "" Then
                    CompanyName = sget.GetContent(Web_Content, "companyName = """, """", 0)
                End If
                If CompanyName = "" Then
                    CompanyName = sget.GetContent(Web_Content, "<h3>", "</h3>", 0) 'prof_name
                End If
                If LinkMan = "" Then
                    LinkMan = sget.GetContent(Web_Content, "联系人：<span>", "&nbsp;", 0) 'acount name
                End If
                If Duty = "" Then
                    Duty = sget.GetContent(Web_Content, "var duty = """, """;", 0) 'orl position acount-name
                End If
                If Address = "" Then
                    Address = sget.GetContent(Web_Content, "<span>经营地址</span><em>：", "</em></div>", 0) '地址
                End If
                If Address = "" Then
                    Address = sget.GetContent(Web_Content, "<span>地址：</span>", "</li>", 0) '地址
                End If

            End If

            CompanyName = sget.DELSpace(sget.DELHtml(CompanyName))
            LinkMan = sget.DELSpace(sget.DELHtml(LinkMan))
            Duty = sget.DELSpace(sget.DELHtml(Duty))
            Mobile = sget.DELSpace(sget.DELHtml(Mobile))
            Phone = sget.DELSpace(sget.DELHtml(Phone))
            Fax = sget.DELSpace(sget.DELHtml(Fax))
            Address = sget.DELSpace(sget.DELHtml(Address))
            QQ = sget.DELSpace(sget.DELHtml(QQ))
            WebURL = sget.DELSpace(sget.DELHtml(WebURL))

            If WebURL = "" Then
                WebURL = Replace(CardURL, "/shop/company.html", "")
            End If
            If T_IFDelAlibabaUrl Then
                Dim UrlSplit() As String
                UrlSplit = Split(WebURL, "http:/")
                Dim Newid As String = ""
                Dim j As Integer
                For j = 0 To UBound(UrlSplit)
                    Dim k As String
                    k = UrlSplit(j)
                    If k <> "" Then
                        k = Replace(k, """", "")
                        Dim gh As String
                        gh = sget.GetRegexString(k, "/.*.hc360.com")
                        If gh = "" Then
                            Newid = Newid & "http:/" & k.Trim
                        End If
                    End If
                Next j
                WebURL = Newid
            End If
            WebURL = Replace(WebURL, """", "")
            WebURL = Replace(WebURL, ",", "")
            WebURL = Replace(WebURL, "amp;", "")

            Dim CompanyContext, Product, Industry, CompanyType, CompanyMode, RegCapital, RegAddress As String
            Dim Employee, RegDate, Corporation, MostlyClient, Turnover, DealAddress, Brand, Markets, Certification As String
            If XML_IfGetCompanyInfo Then '获取展示页
                ShowURL = "http://" & DataListIDStr & ".b2b.hc360.com/shop/show.html"
                Web_Content = sget.GetHtmlCode(ShowURL, "gb2312", "", "")
                If Web_Content = "" Then
                    Web_Content = sget.GetPageCode(ShowURL, "Default", HttpTimeout, chkUseProxy, txtProxyAddress, txtProxyPort, txtUserName, txtPassword, txtDomain, Nothing)
                    If Web_Content = "" Then
                        Call AddItem1("状态", "  >> 获取企业资料失败[" & ShowURL & "]")
                        Exit Sub
                    End If

                End If
                '公司简介
                CompanyContext = sget.GetContent(Web_Content, "<!--公司介绍columnbox End-->", "<!--详细信息start-->", 0)
                CompanyContext = sget.GetContent(CompanyContext, "<span>", "</span>", 0)
                Product = sget.GetContent(Web_Content, "主营产品或服务：</th>", "</td>", 0)
                If Product = "" Then
                    Product = sget.GetContent(Web_Content, "主营产品或服务:</th>", "</td>", 0)
                End If
                If Product = "" Then
                    Product = sget.GetContent(Web_Content, "主营产品或服务：</td>", "</td>", 0)
                End If
                Industry = sget.GetContent(Web_Content, "主营行业：</th>", "</td>", 0)
                If Industry = "" Then
                    Industry = sget.GetContent(Web_Content, "主营行业:</th>", "</td>", 0)
                End If
                If Industry = "" Then
                    Industry = sget.GetContent(Web_Content, "主营行业：</td>", "</td>", 0)
                End If
                CompanyType = sget.GetContent(Web_Content, "企业类型：</th>", "</td>", 0)
                If CompanyType = "" Then
                    CompanyType = sget.GetContent(Web_Content, "企业类型：</td>", "</td>", 0)
                End If
                CompanyMode = sget.GetContent(Web_Content, "经营模式：</th>", "</td>", 0)
                If CompanyMode = "" Then
                    CompanyMode = sget.GetContent(Web_Content, "经营模式：</td>", "</td>", 0)
                End If
                RegCapital = sget.GetContent(Web_Content, "注册资本：</th>", "</td>", 0)
                If RegCapital = "" Then
                    RegCapital = sget.GetContent(Web_Content, "注册资本:</th>", "</td>", 0)
                End If
                If RegCapital = "" Then
                    RegCapital = sget.GetContent(Web_Content, "注册资本：</td>", "</td>", 0)
                    If RegCapital = "" Then
                        RegCapital = sget.GetContent(Web_Content, "注册资本:</td>", "</td>", 0)
                    End If
                End If
                RegAddress = sget.GetContent(Web_Content, "注册地址：</th>", "</td>", 0)
                If RegAddress = "" Then
                    RegAddress = sget.GetContent(Web_Content, "注册地址:</th>", "</td>", 0)
                End If
                If RegAddress = "" Then
                    RegAddress = sget.GetContent(Web_Content, "注册地址：</td>", "</td>", 0)
                End If
                Employee = sget.GetContent(Web_Content, "员工人数：</th>", "</td>", 0)
                If Employee = "" Then
                    Employee = sget.GetContent(Web_Content, "员工人数:</th>", "</td>", 0)
                End If
                If Employee = "" Then
                    Employee = sget.GetContent(Web_Content, "员工人数：</td>", "</td>", 0)
                End If
                RegDate = sget.GetContent(Web_Content, "公司成立时间：</th>", "</td>", 0)
                If RegDate = "" Then
                    RegDate = sget.GetContent(Web_Content, "公司成立时间：</td>", "</td>", 0)
                End If
                Corporation = sget.GetContent(Web_Content, "法定代表人/负责人：</th>", "</td>", 0)
                If Corporation = "" Then
                    Corporation = sget.GetContent(Web_Content, "法定代表人/负责人：</td>", "</td>", 0)
                End If
                MostlyClient = sget.GetContent(Web_Content, "主要客户群：</th>", "</td>", 0)
                If MostlyClient = "" Then
                    MostlyClient = sget.GetContent(Web_Content, "主要客户群:</td>", "</td>", 0)
                End If
                Turnover = sget.GetContent(Web_Content, "年营业额：</th>", "</td>", 0)
                If Turnover = "" Then
                    Turnover = sget.GetContent(Web_Content, "年营业额:</th>", "</td>", 0)
                End If
                If Turnover = "" Then
                    Turnover = sget.GetContent(Web_Content, "年营业额：</td>", "</td>", 0)
                    If Turnover = "" Then
                        Turnover = sget.GetContent(Web_Content, "年营业额:</td>", "</td>", 0)
                    End If
                End If
                DealAddress = sget.GetContent(Web_Content, "管理体系认证：</th>", "</td>", 0)
                If DealAddress = "" Then
                    DealAddress = sget.GetContent(Web_Content, "管理体系认证:</td>", "</td>", 0)
                End If

                Brand = sget.GetContent(Web_Content, "经营品牌：</th>", "</td>", 0)
                If Brand = "" Then
                    Brand = sget.GetContent(Web_Content, "经营品牌:</th>", "</td>", 0)
                End If
                If Brand = "" Then
                    Brand = sget.GetContent(Web_Content, "经营品牌：</td>", "</td>", 0)
                    If Brand = "" Then
                        Brand = sget.GetContent(Web_Content, "经营品牌:</td>", "</td>", 0)
                    End If
                End If

                Markets = sget.GetContent(Web_Content, "主要市场：</th>", "</td>", 0)
                If Markets = "" Then
                    Markets = sget.GetContent(Web_Content, "主要市场:</th>", "</td>", 0)
                End If
                If Markets = "" Then
                    Markets = sget.GetContent(Web_Content, "主要市场：</td>", "</td>", 0)
                    If Markets = "" Then
                        Markets = sget.GetContent(Web_Content, "主要市场:</td>", "</td>", 0)
                    End If
                End If

                Certification = sget.GetContent(Web_Content, "质量认证：</th>", "</td>", 0)
                If Certification = "" Then
                    Certification = sget.GetContent(Web_Content, "质量认证:</th>", "</td>", 0)
                End If
                If Certification = "" Then
                    Certification = sget.GetContent(Web_Content, "质量认证：</td>", "</td>", 0)
                    If Certification = "" Then
                        Certification = sget.GetContent(Web_Content, "质量认证:</td>", "</td>", 0)
                    End If
                End If

                CompanyContext = sget.DELSpace(sget.DELHtml(CompanyContext))
                Product = sget.DELSpace(sget.DELHtml(Product))
                Industry = sget.DELSpace(sget.DELHtml(Industry))
                CompanyType = sget.DELSpace(sget.DELHtml(CompanyType))
                CompanyMode = sget.DELSpace(sget.DELHtml(CompanyMode))
                RegCapital = sget.DELSpace(sget.DELHtml(RegCapital))
                RegAddress = sget.DELSpace(sget.DELHtml(RegAddress))
                Employee = sget.DELSpace(sget.DELHtml(Employee))
                RegDate = sget.DELSpace(sget.DELHtml(RegDate))
                Corporation = sget.DELSpace(sget.DELHtml(Corporation))
                MostlyClient = sget.DELSpace(sget.DELHtml(MostlyClient))
                Turnover = sget.DELSpace(sget.DELHtml(Turnover))
                DealAddress = sget.DELSpace(sget.DELHtml(DealAddress))
                Brand = sget.DELSpace(sget.DELHtml(Brand))
                Markets = sget.DELSpace(sget.DELHtml(Markets))
                Certification = sget.DELSpace(sget.DELHtml(Certification))

                Call AddItem1("状态", "  >> 获取企业资料成功")
            Else
                CompanyContext = "" : Product = "" : Industry = "" : CompanyType = "" : CompanyMode = ""
                Employee = "" : RegDate = "" : Corporation = "" : Turnover = ""
            End If
            OpenWebNum = OpenWebNum + 1

            If CompanyName <> "" Then '保存：取到td采集完毕。g+1 更新：PageId前面i+1及 已采集数


                QQ = Replace(QQ, "-", "")
                QQ = Replace(QQ, "—", "")
                WebURL = Replace(WebURL, "—", "")
                Product = Replace(Product, "—", "")
                Industry = Replace(Industry, "—", "")
                CompanyType = Replace(CompanyType, "—", "")
                CompanyMode = Replace(CompanyMode, "—", "")
                RegCapital = Replace(RegCapital, "—", "")
                RegAddress = Replace(RegAddress, "—", "")
                Employee = Replace(Employee, "—", "")
                RegDate = Replace(RegDate, "—", "")
                Corporation = Replace(Corporation, "—", "")
                MostlyClient = Replace(MostlyClient, "—", "")
                Turnover = Replace(Turnover, "—", "")
                DealAddress = Replace(DealAddress, "—", "")
                Brand = Replace(Brand, "—", "")
                Markets = Replace(Markets, "—", "")
                Certification = Replace(Certification, "—", "")
                CompanyContext = Replace(CompanyContext, "&lt;br&gt;", "<br>")
                CompanyContext = Replace(CompanyContext, "暂未发布相关信息！", "")
                CompanyContext = Replace(CompanyContext, "该公司没有上传图片", "")

                Phone = DoPhone(Phone)
                Fax = DoPhone(Fax)

                InfoID = i + 1
                GetAllNum = GetAllNum + 1
                GetInfoNum = GetInfoNum + 1

                strOutput = CompanyName & "||" & DataListIDStr & "||" & MemberType & "||" & LinkMan & "||" & Duty & "||" & Mobile & "||" & Phone & "||" & Fax & "||" & Address & "||" & QQ & "|| ||" & WebURL & "||" & CompanyContext & "||" & Product & "||" & Industry & "||" & CompanyType & "||" & CompanyMode & "||" & RegCapital & "||" & RegAddress & "||" & Employee & "||" & RegDate & "||" & Corporation & "||" & MostlyClient & "||" & Turnover & "||" & DealAddress & "||" & Brand & "||" & Markets & "||" & Certification & "||" & CardURL
                If SelectData(DataListIDStr) Then   '返回真 
                    Call AddItem1("保存", strOutput)
                    Call AddItem1("状态", Now() & " 采集信息 >> 成功!" & vbCrLf)
                    Call SaveToData(CompanyName, DataListIDStr, MemberType, LinkMan, "", Duty, Mobile, Phone, Fax, Address, QQ, WebURL, CompanyContext, Product, Industry, CompanyType, CompanyMode, RegCapital, RegAddress, Employee, RegDate, Corporation, MostlyClient, Turnover, DealAddress, Brand, Markets, Certification) '覆盖原有数据
                Else
                    Call AddItem1("出错", Now() & " 该会员已经保存到数据，过滤去重，会员账号：" & DataListIDStr & "在第" & PageID & "页/" & i & "条，网址：" & CardURL)

                End If
                ErrNum = 0

            End If
        Next i
    End Sub

    ''' <summary>
    ''' "" returns "" at once. Otherwise the text has tags and spaces stripped and the listed
    ''' entities and markers removed, then is cut to its first 250 characters and trimmed; shorter
    ''' text is kept whole.
    ''' </summary>
    Private Function ReCodeDo(ByVal str As String) As String
        If str = "" Then Return ""
        Dim sget As New SumGetCls
        ReCodeDo = sget.DELSpace(sget.DELHtml(str))
        ReCodeDo = Replace(ReCodeDo, "&ldquo;", "")
        ReCodeDo = Replace(ReCodeDo, "&rdquo;", "")
        ReCodeDo = Replace(ReCodeDo, "&lt;", "")
        ReCodeDo = Replace(ReCodeDo, "&gt;", "")
        ReCodeDo = Replace(ReCodeDo, "fontcolor=red", "")
        ReCodeDo = Replace(ReCodeDo, "&ldquo;", "")
        ReCodeDo = Replace(ReCodeDo, "&rdquo;", "")
        ReCodeDo = Replace(ReCodeDo, "&nbsp;", "")
        ReCodeDo = Replace(ReCodeDo, "&rarr;", "")
        ReCodeDo = Replace(ReCodeDo, "[已认证]", "")
        ReCodeDo = Mid(ReCodeDo, 1, 250).Trim  '长度设置不超过250个字符
    End Function
    ''' <summary>
    ''' Nothing or "" gives "". With T_IFReNum off, the text is only trimmed. Otherwise hyphens
    ''' become spaces, the text is split on spaces, and only pieces 1 and 2 are joined. For example,
    ''' "0571-8888-1234" becomes "88881234", and "x 12 345678" becomes "012345678".
    ''' </summary>
    Private Function DoPhone(ByVal Str As String) As String
        If Str Is Nothing Then Return ""
        If Str = "" Then Return ""

        Dim TempStr As String = Str.Trim
        If Not T_IFReNum Then Return TempStr
        TempStr = Replace(TempStr, "  ", " ")
        TempStr = Replace(TempStr, "-", " ")
        Dim TempStr2 As String = ""
        Dim [iS]() As String
        Try
            [iS] = Split(TempStr, " ")
            Dim First_S, Second_S As String
            First_S = [iS](1)
            Second_S = [iS](2)
            ' An empty third piece, as with a trailing space, returns "". Fewer than three pieces
            ' throws, and the catch returns the text with hyphens already turned into spaces.
            If [iS](2) <> "" Then
                ' A two-digit first piece, or a three-digit one outside the listed set, gets a
                ' leading "0". Three-digit pieces in the listed set are joined unchanged.
                If Len(First_S) = 2 Or (Len(First_S) = 3 And First_S <> "010" And First_S <> "021" And First_S <> "022" And First_S <> "023" And First_S <> "024" And First_S <> "025" And First_S <> "026" And First_S <> "027" And First_S <> "028" And First_S <> "029") Then
                    TempStr2 = "0" & First_S & Second_S
                Else
                    TempStr2 = First_S + Second_S
                End If
            Else
                TempStr2 = ""
            End If
        Catch ex As Exception
            TempStr2 = TempStr
        End Try

        Return TempStr2.Trim
    End Function
    ''' <summary>
    ''' Returns True when no DataList row has this member ID. ExecuteScalar gives Nothing when the
    ''' query returns no rows. If the database can't be opened or read, xs stays Nothing and the ID
    ''' is treated as new.
    ''' </summary>
    Private Function SelectData(ByVal AlibabaID As String) As Boolean
        On Error Resume Next
        Dim cn As New System.Data.OleDb.OleDbConnection(strConTask)
        cn.Open()

        Dim sql As String
        ' OleDb binds "?" by position; the parameter name has no effect.
        sql = "select * from [DataList] where AlibabaID = ?"
        Dim cmd As New System.Data.OleDb.OleDbCommand(sql, cn)
        cmd.Parameters.AddWithValue("@AlibabaID", AlibabaID)
        Dim xs As Object
        xs = cmd.ExecuteScalar()

        cn.Close()
        cn.Dispose()

        Return xs Is Nothing '没有则为没存过
    End Function
    ''' <summary>
    ''' Inserts only in registered builds. Otherwise it logs to the error box and stores nothing,
    ''' though the row is still shown in the grid. Callers pass the QQ value as PostCode and "" as
    ''' Sex.
    ''' </summary>
    Private Sub SaveToData(ByVal ComName As String, _
                     ByVal AlibabaID As String, _
                     ByVal MemberType As String, _
                     ByVal LinkMan As String, _
                     ByVal Sex As String, _
                     ByVal Duty As String, _
                     ByVal Mobile As String, _
                     ByVal Phone As String, _
                     ByVal Fax As String, _
                     ByVal Address As String, _
                     ByVal PostCode As String, _
                     ByVal SiteUrl As String, _
                     ByVal CompanyContext As String, _
                     ByVal Product As String, _
                     ByVal Industry As String, _
                     ByVal CompanyType As String, _
                     ByVal CompanyMode As String, _
                     ByVal RegCapital As String, _
                     ByVal RegAddress As String, _
                     ByVal Employee As String, _
                     ByVal RegDate As String, _
                     ByVal Corporation As String, _
                     ByVal MostlyClient As String, _
                     ByVal Turnover As String, _
                     ByVal DealAddress As String, _
                     ByVal Brand As String, _
                     ByVal Markets As String, _
                     ByVal Certification As String _
                     )
        If SoftRegTrue And DalvaBexTrue Then
            ComName = replaceStr(ComName)
            AlibabaID = replaceStr(AlibabaID)
            MemberType = replaceStr(MemberType)
            LinkMan = replaceStr(LinkMan)
            Sex = replaceStr(Sex)
            Duty = replaceStr(Duty)
            Mobile = replaceStr(Mobile)
            Phone = replaceStr(Phone)
            Fax = replaceStr(Fax)
            Address = replaceStr(Address)
            PostCode = replaceStr(PostCode)
            SiteUrl = replaceStr(SiteUrl)
            CompanyContext = replaceStr(CompanyContext)
            Product = replaceStr(Product)
            Industry = replaceStr(Industry)
            CompanyType = replaceStr(CompanyType)
            CompanyMode = replaceStr(CompanyMode)
            RegCapital = replaceStr(RegCapital)
            RegAddress = replaceStr(RegAddress)
            Employee = replaceStr(Employee)
            RegDate = replaceStr(RegDate)
            Corporation = replaceStr(Corporation)
            MostlyClient = replaceStr(MostlyClient)
            Turnover = replaceStr(Turnover)
            DealAddress = replaceStr(DealAddress)
            Brand = replaceStr(Brand)
            Markets = replaceStr(Markets)
            Certification = replaceStr(Certification)
            Dim cn As New System.Data.OleDb.OleDbConnection(strConTask)
            Try
                cn.Open()

                Dim M_StrSQL As String
                Dim M_Values() As String
                ' 28 columns with profiles, 12 without. The value array must list the same fields
                ' in the same order as the column list.
                If XML_IfGetCompanyInfo Then
                    M_StrSQL = "INSERT INTO [DataList] (CompanyName,AlibabaID,MemberType, LinkMan, Sex, Duty, Mobile, Phone, Fax, Address, PostCode, SiteUrl,CompanyContext, Product, Industry, CompanyType, CompanyMode, RegCapital, RegAddress, Employee,RegDate, Corporation, MostlyClient, Turnover, DealAddress, Brand,Markets, Certification) VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)"
                    M_Values = New String() {ComName, AlibabaID, MemberType, LinkMan, Sex, Duty, Mobile, Phone, Fax, Address, PostCode, SiteUrl, CompanyContext, Product, Industry, CompanyType, CompanyMode, RegCapital, RegAddress, Employee, RegDate, Corporation, MostlyClient, Turnover, DealAddress, Brand, Markets, Certification}
                Else
                    M_StrSQL = "INSERT INTO [DataList] (CompanyName,AlibabaID,MemberType, LinkMan, Sex, Duty, Mobile, Phone, Fax, Address, PostCode, SiteUrl) VALUES (?,?,?,?,?,?,?,?,?,?,?,?)"
                    M_Values = New String() {ComName, AlibabaID, MemberType, LinkMan, Sex, Duty, Mobile, Phone, Fax, Address, PostCode, SiteUrl}
                End If
                Dim M_cmd As New System.Data.OleDb.OleDbCommand(M_StrSQL, cn)
                For Each M_Value As String In M_Values
                    ' OleDb binds parameters by position, so the order added must follow the "?"
                    ' marks.
                    M_cmd.Parameters.AddWithValue("?", M_Value)
                Next
                M_cmd.ExecuteNonQuery()
                M_cmd.Dispose()
                cn.Close()
                cn.Dispose()
                Call AddItem1("状态", ">> 保存到数据库 >> 成功!")
            Catch ex As Exception
                ' A failed insert is only logged; the record stays in the grid and progress has
                ' already moved past it.
                cn.Dispose()
                Call AddItem1("出错", ">> 保存到数据库 >> 失败！" & AlibabaID & " 出错原因：" & vbCrLf & vbCrLf & "－－－－－－－－－－－－－－" & ex.Message & vbCrLf & vbCrLf & "－－－－－－－－－－－－－－")
            End Try
        Else
            Call AddItem1("出错", "未注册(不保存进度)只能采集100条数据,请联系作者注册（QQ:10000001，Email:admin@dalvabex.com）或登录网址查看注册事宜：http://www.DalvaBex.com/buy.htm")
        End If


    End Sub
    ''' <summary>
    ''' Nothing or "" gives ""; any other text comes back trimmed.
    ''' </summary>
    Private Function replaceStr(ByVal Str As String) As String
        On Error Resume Next
        If Str Is Nothing Then replaceStr = "" : Exit Function
        If Str = "" Then replaceStr = "" : Exit Function
        replaceStr = Str.Trim
    End Function


    '进度控制
    Private Sub TimerRun_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRun.Tick
        On Error Resume Next
        Dim i As Integer
        s = s + 1
        If s = 60 Then
            m = m + 1
            s = 0
        End If
        If m = 60 Then
            h = h + 1
            m = 0
        End If

        If s > 9 Then
            DoTimes = CStr(s)
        Else
            DoTimes = "0" & CStr(s)
        End If
        If m > 9 Then
            DoTimes = CStr(m) & ":" & DoTimes
        Else
            DoTimes = "0" & CStr(m) & ":" & DoTimes
        End If
        If h > 9 Then
            DoTimes = CStr(h) & ":" & DoTimes
        Else
            DoTimes = "0" & CStr(h) & ":" & DoTimes
        End If
        For i = 0 To FrmSetup.Lv_List.Items.Count - 1
            If FrmSetup.Lv_List.Items(i).Tag = TaskFilePath Then
                FrmSetup.Lv_List.Items(i).SubItems(4).Text = DoTimes
            End If
        Next i
    End Sub
    '状态 "进行中"
    Private Sub TimerState_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerState.Tick
        '当任务停止时，停止定时器
        On Error Resume Next
        Dim myXmlDoc As New XmlDocument()
        myXmlDoc.XmlResolver = Nothing
        myXmlDoc.Load(TaskFilePath)

        Dim XML_TaskState_S As Integer
        XML_TaskState_S = myXmlDoc.SelectSingleNode("Task/TaskState").InnerText
        If XML_TaskState_S = 1 Then

            Exit Sub

        ElseIf XML_TaskState_S = 0 Or XML_TaskState_S = 2 Then
            Me.TimerRun.Enabled = False
            Me.TimerState.Enabled = False
            Me.SoTrue = False
            t.Abort()
        End If
        myXmlDoc = Nothing
    End Sub

    '右键关闭任务
    Private Sub 关闭该任务_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 关闭该任务.Click
        FrmSetup.TabPageClose()
    End Sub
    '输出到Txt文本
    Private Sub 输出到Txt文本ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next
        If DataGridView1.RowCount < 1 Then Exit Sub
        If Not (SoftRegTrue And DalvaBexTrue) Then
            MessageBox.Show("未注册，不能导出！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim saveFileDialog1 As New SaveFileDialog
        saveFileDialog1.Title = "导出为Txt文本格式..."
        saveFileDialog1.Filter = "导出为Txt文本(*txt)|*.txt|文本文档(*.txt)|*.TXT"
        If saveFileDialog1.ShowDialog() = DialogResult.Cancel Then Exit Sub
        saveFileDialog1.FilterIndex = 0
        saveFileDialog1.RestoreDirectory = True
        saveFileDialog1.CreatePrompt = True
        Dim myStream As Stream
        myStream = saveFileDialog1.OpenFile()
        Dim sw As New StreamWriter(myStream, System.Text.Encoding.Default)
        Dim tStr As String
        tStr = ""
        Dim r, c As Integer
        Dim j As Integer

        For j = 0 To DataGridView1.ColumnCount - 1         '列数
            If j > 0 Then tStr = tStr & ControlChars.Tab
            tStr = tStr + DataGridView1.Columns(j).HeaderText
        Next
        sw.WriteLine(tStr)


        For r = 0 To DataGridView1.Rows.Count - 1    '行数
            tStr = ""
            For c = 0 To DataGridView1.Columns.Count - 1   '列数
                If c > 0 Then tStr += ControlChars.Tab
                tStr += DataGridView1.Rows(r).Cells(c).Value.ToString()
            Next
            sw.WriteLine(tStr)
        Next
        sw.Close()
        myStream.Close()
        MessageBox.Show("成功导出文本文件!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
    '保存到Excel 
    Private Sub SaveToExcelOk()
        On Error Resume Next
        If DataGridView1.RowCount < 1 Then Exit Sub
        If Not (SoftRegTrue And DalvaBexTrue) Then
            MessageBox.Show("未注册，不能导出！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim saveFileDialog1 As New SaveFileDialog
        saveFileDialog1.Title = "导出为Excel工作表..."
        saveFileDialog1.Filter = "Execl files (*.xls)|*.xls"
        If saveFileDialog1.ShowDialog() = DialogResult.Cancel Then Exit Sub
        saveFileDialog1.FilterIndex = 0
        saveFileDialog1.RestoreDirectory = True
        saveFileDialog1.CreatePrompt = True
        Dim myStream As Stream
        myStream = saveFileDialog1.OpenFile()
        Dim sw As New StreamWriter(myStream, System.Text.Encoding.Default)
        Dim tStr As String
        tStr = ""
        Dim r, c As Integer
        Dim j As Integer

        For j = 0 To DataGridView1.ColumnCount - 1         '列数
            If j > 0 Then tStr = tStr & ControlChars.Tab
            tStr = tStr & " " & DataGridView1.Columns(j).HeaderText
        Next
        sw.WriteLine(tStr)

        For r = 0 To DataGridView1.Rows.Count - 1    '行数
            tStr = ""
            For c = 0 To DataGridView1.Columns.Count - 1   '列数
                If c > 0 Then tStr += ControlChars.Tab
                tStr += DataGridView1.Rows(r).Cells(c).Value.ToString()
            Next
            sw.WriteLine(tStr)
        Next

        sw.Close()
        myStream.Close()
        MessageBox.Show("成功导出Excel!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
    ''' <summary>
    ''' Removes only the one selected grid row (MultiSelect is off). The database record stays, so a
    ''' later crawl still treats that ID as stored.
    ''' </summary>
    Private Sub 删除选定DToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 删除选定DToolStripMenuItem.Click
        On Error Resume Next
        Application.DoEvents()
        If DataGridView1.RowCount = 0 Then Exit Sub
        If MessageBox.Show("确定删除选中的记录？" & vbCrLf & vbCrLf & "点""确定""将删除所有选中记录，点""取消""返回。", "警告！", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
        Dim iRow As Integer
        iRow = DataGridView1.SelectedRows(0).Index
        If Me.DataGridView1.Rows(iRow).Selected Then
            Me.DataGridView1.Rows.RemoveAt(iRow)
        End If

    End Sub

    '右键菜单查看浏览
    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        ViewCells()
    End Sub
    '查看选中单元格的内容
    Private Sub ViewCells()
        On Error Resume Next
        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub
        Dim j As Integer
        Dim iRowID, iRowCellsCount As Integer
        Dim iRow As Integer
        Dim str As String = ""
        iRow = DataGridView1.SelectedRows(0).Index
        iRowCellsCount = DataGridView1.ColumnCount - 1
        For j = 0 To iRowCellsCount
            str = str & vbCrLf & DataGridView1.Columns(j).HeaderText & ":" & DataGridView1.Rows(iRow).Cells(j).Value
        Next
        FrmView.TextBox1.Text = str
        FrmView.Owner = Me
        FrmView.Show()
    End Sub
    '打开帐号展示页
    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next
        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub
        Dim url As String = DataGridView1.SelectedRows(0).Tag
        Process.Start(url)
    End Sub

    '导出下的一级菜单 高级导出功能
    Private Sub 高级导出功能MToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 高级导出功能MToolStripMenuItem.Click
        ' Passes the grid itself, so FrmSaveData works on the live rows.
        FrmSaveData.MyDataGridView = DataGridView1
        FrmSaveData.Owner = FrmSetup
        FrmSaveData.Show()
    End Sub
    '导出下的一级菜单 导出到Excel
    Private Sub 快速输出至ExcelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 快速输出至ExcelToolStripMenuItem.Click
        Call SaveToExcelOk()
    End Sub
    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        '单击单元格
    End Sub

End Class
