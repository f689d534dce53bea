' Holds the program's shared state in public module fields and fills them at startup through
' LoadMain. LoadMain first computes a machine code, then checks a license file against it to set
' SoftRegTrue and the main form's title, and then reads Root.xml, Config.xml and the task schedule
' XML from the startup folder. The machine code must be computed before LoadUserRegTrue runs,
' because the registration key is derived from it. All loaders swallow errors, so a missing file
' or node leaves the affected fields at their initial or previous values.
Imports System.Xml

Module Mod_Main
#Region "硬件加密-字串"
    ''' <summary>
    ''' Registration inputs: S_UserKey, S_UserInt and S_KeyNum are passed to SumRegCls when deriving
    ''' both the machine code and the expected license key, so changing them changes every key that
    ''' will be accepted.
    ''' </summary>
    Public DalvaBexTrue As Boolean = False
    Public SoftRegTrue As Boolean = False
    Public S_UserKey As String = "GetHc360com"
    Public S_UserInt As Short = 8
    Public S_KeyNum As Short = 32
#End Region

#Region "公用变量"
    Public SoftRegVer As String
    Public S_UserCode As String
    ''' <summary>
    ''' Both XML paths are resolved against the executable's folder, not the current working
    ''' directory.
    ''' </summary>
    Public UserConfig_FilePath As String = Application.StartupPath & "\UserConfig.xml"
    Public SetupVer As String = Application.ProductVersion
    Public TaskTimesListFilePath As String = Application.StartupPath & "\TaskTimesList.xml"
    Public TT_True As Boolean = False
    Public frmgetRegtimeTrue As Boolean = False
    Public GetRegTimeInt As Integer = 0
    Public aspcookies As String = ""
    Public DataListSearchTrue As Boolean = False
    ''' <summary>
    ''' The default of 60 stays in effect whenever Config.xml has no usable DataListSearchMaxTime
    ''' node, because LoadConfig skips any assignment that fails.
    ''' </summary>
    Public DataListSearchMaxTime As Integer = 60
#End Region

#Region "定时任务参数"
    Public TT_AutoRun As Boolean '自动执行
    Public TT_TimesRun As Boolean '时间执行
    Public TT_IFReturn As Boolean '执行结果是否返回
    Public TT_IfShowDown As Boolean '是否显示软件界面
    Public TT_DateTime_Day As String '时间
    Public TT_DateTime_Hours As Short '时
    Public TT_DateTime_Minutes As Short '分
    Public TT_DateTime_Seconds As Short '秒
    Public TT_InfoList_Xnl As XmlNodeList
#End Region

#Region "软件配置"
    '线程与代理
    Public HttpTimeout As Integer
    ''' <summary>
    ''' These fields have no initializers, so they hold 0, False or Nothing until LoadConfig assigns
    ''' them.
    ''' </summary>
    Public TautologyNum As Integer
    Public ReWebNum As Integer
    Public RuningTaskNum As Integer
    Public SoftIcoTrue As Boolean
    Public chkUseProxy As Boolean
    Public txtProxyAddress As String
    Public txtProxyPort As Integer
    Public txtUserName As String
    Public txtPassword As String
    Public txtDomain As String
    Public Test_Url As String
    Public Reptile_Name As String
    '采集设置
    Public GetNum As String
    Public JianGeTime As String
    Public ReTime As String
    Public DataNum As String
    Public T_IFDelAlibabaUrl As Boolean
    Public T_IFReNum As Boolean
    '邮箱
    Public EmailReURLstr As String
    Public GetEmailMaxTime As Integer
    Public alikey As String
#End Region

#Region "加载参数"
    Public Sub LoadMain()
        On Error Resume Next
        Dim sreg As New SumRegCls

        ' The third argument, 16, is passed unchanged to GetUserCode. An empty result makes
        ' LoadUserRegTrue fall back to trial mode.
        S_UserCode = sreg.GetUserCode(S_UserKey, S_UserInt, 16) '获取机器码
        LoadUserRegTrue()

        LoadRoot()
        LoadConfig()
        LoadTaskTimes()
    End Sub

    Private Sub LoadUserRegTrue() '加载板本
        '判断是否注册
        On Error Resume Next
        If S_UserCode = "" Then
            FrmSetup.Text = "慧聪网会员信息采集软件 [试用版] V" & SetupVer
            SoftRegTrue = False
            Exit Sub
        End If

        Dim LicensePath As String
        LicensePath = Application.StartupPath & "\GetHc360.License"

        If System.IO.File.Exists(LicensePath) = False Then
            FrmSetup.Text = "慧聪网会员信息采集软件 [试用版] V" & SetupVer
            SoftRegTrue = False
            Exit Sub
        End If

        Dim t_Content As String
        Dim sget As New SumGetCls
        ' The license text is trimmed before splitting, so trailing newlines do not end up in the
        ' key field.
        t_Content = sget.TextRead(LicensePath).Trim

        Dim TempStr() As String
        ' Exactly three "||"-separated fields are required: the edition name, a middle field that
        ' is not read here, and the key. For example, "个人版||x||KEY" gives UBound 2. Any other
        ' count exits early without touching the title, and SoftRegTrue keeps its current value.
        TempStr = Split(t_Content, "||")
        If UBound(TempStr) <> 2 Then Exit Sub


        Dim LicenseKey As String
        LicenseKey = ""

        Dim sReg As New SumRegCls
        ' The edition name picks the suffix appended to S_UserKey ("Personal" or "Enterprise"). As
        ' a result, a key made for one edition does not match the other. Any unrecognised name
        ' yields an empty expected key.
        If TempStr(0) = "个人版" Then
            LicenseKey = sReg.GetRegCode(S_UserCode, S_UserKey & "Personal", S_UserInt, S_KeyNum)
            SoftRegVer = "个人版"
        ElseIf TempStr(0) = "企业版" Then
            LicenseKey = sReg.GetRegCode(S_UserCode, S_UserKey & "Enterprise", S_UserInt, S_KeyNum)
            SoftRegVer = "企业版"
        Else
            LicenseKey = ""
            SoftRegVer = "试用版"
        End If

        ' An empty expected key or an empty stored key is rejected even if the two are equal, so
        ' an unknown edition always ends in trial mode.
        If (LicenseKey = TempStr(2)) And (LicenseKey <> "") And (TempStr(2) <> "") Then
            FrmSetup.Text = "慧聪网会员信息采集软件 [" & SoftRegVer & "] V" & SetupVer
            SoftRegTrue = True
        Else
            FrmSetup.Text = "慧聪网会员信息采集软件 [试用版] V" & SetupVer
            SoftRegTrue = False
        End If
    End Sub

    ''' <summary>
    ''' Both values sit inside one Try block, so a failure reading IFDelAlibabaUrl also leaves
    ''' IFReNum unread.
    ''' </summary>
    Public Sub LoadRoot()
        Try
            Dim Doc As New XmlDocument

            Doc.Load(Application.StartupPath & "\Root.xml")
            T_IFDelAlibabaUrl = CBool(Doc.SelectSingleNode("Root/IFDelAlibabaUrl").InnerText)
            T_IFReNum = CBool(Doc.SelectSingleNode("Root/IFReNum").InnerText)

            Doc = Nothing
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The first missing or unparsable node aborts the remaining reads. Because TT_InfoList_Xnl is
    ''' read last, it stays Nothing if any earlier field fails.
    ''' </summary>
    Public Sub LoadTaskTimes()
        Try
            Dim Doc As New XmlDocument
            Doc.Load(TaskTimesListFilePath)

            TT_TimesRun = CBool(Doc.SelectSingleNode("Root/TimesRun").InnerText) '停止/启动
            TT_IFReturn = CBool(Doc.SelectSingleNode("Root/IFReturn").InnerText) '是否不是返回采集数据
            TT_IfShowDown = CBool(Doc.SelectSingleNode("Root/IfShowDown").InnerText) '是否最小化
            TT_DateTime_Day = Doc.SelectSingleNode("Root/DateTime_Day").InnerText '定时运行时间
            TT_DateTime_Hours = CShort(Doc.SelectSingleNode("Root/DateTime_Hours").InnerText)
            TT_DateTime_Minutes = CShort(Doc.SelectSingleNode("Root/DateTime_Minutes").InnerText)
            TT_DateTime_Seconds = CShort(Doc.SelectSingleNode("Root/DateTime_Seconds").InnerText)

            ' The returned nodes remain reachable through TT_InfoList_Xnl after Doc is released
            ' below.
            TT_InfoList_Xnl = Doc.SelectNodes("Root/Task")

            Doc = Nothing
        Catch ex As Exception

        End Try

    End Sub

    Public Sub LoadConfig()
        ' Here On Error Resume Next is used rather than Try, so each line fails on its own: a bad
        ' node skips only its own assignment and the following lines still run.
        On Error Resume Next
        Dim Doc As New XmlDocument
        Doc.Load(Application.StartupPath & "\Config.xml") '读取

        ' The file stores the timeout in seconds, and it is kept in milliseconds; for example, 30
        ' becomes 30000.
        HttpTimeout = CInt(Doc.SelectSingleNode("Configuration/HttpTimeout").InnerText) * 1000 '读取请求超时时间长度（秒）
        TautologyNum = CInt(Doc.SelectSingleNode("Configuration/TautologyNum").InnerText)
        ReWebNum = CInt(Doc.SelectSingleNode("Configuration/ReWebNum").InnerText)
        RuningTaskNum = CInt(Doc.SelectSingleNode("Configuration/RuningTaskNum").InnerText)
        SoftIcoTrue = CBool(Doc.SelectSingleNode("Configuration/SoftIcoTrue").InnerText)
        chkUseProxy = CBool(Doc.SelectSingleNode("Configuration/chkUseProxy").InnerText)
        txtProxyAddress = Doc.SelectSingleNode("Configuration/txtProxyAddress").InnerText
        txtProxyPort = CInt(Doc.SelectSingleNode("Configuration/txtProxyPort").InnerText)
        txtUserName = Doc.SelectSingleNode("Configuration/txtUserName").InnerText
        txtPassword = Doc.SelectSingleNode("Configuration/txtPassword").InnerText
        txtDomain = Doc.SelectSingleNode("Configuration/txtDomain").InnerText

        Test_Url = Doc.SelectSingleNode("Configuration/Test_Url").InnerText
        Reptile_Name = Doc.SelectSingleNode("Configuration/Reptile_Name").InnerText

        GetNum = Doc.SelectSingleNode("Configuration/GetNum").InnerText
        JianGeTime = Doc.SelectSingleNode("Configuration/JianGeTime").InnerText
        ReTime = Doc.SelectSingleNode("Configuration/ReTime").InnerText
        DataNum = Doc.SelectSingleNode("Configuration/DataNum").InnerText

        EmailReURLstr = Doc.SelectSingleNode("Configuration/EmailReURLstr").InnerText
        GetEmailMaxTime = CInt(Doc.SelectSingleNode("Configuration/GetEmailMaxTime").InnerText)

        DataListSearchMaxTime = CInt(Doc.SelectSingleNode("Configuration/DataListSearchMaxTime").InnerText)

    End Sub
#End Region

    ''' <summary>
    ''' Rewrites one task file in place. The file's root element must be Task with a TaskState
    ''' child; otherwise the indexer yields Nothing, and the resulting exception shows the error box
    ''' without saving.
    ''' </summary>
    Public Sub EditTaskState(ByVal TaskPath As String, ByVal StateType As String)
        Try
            Dim TaskDoc As New XmlDocument
            TaskDoc.Load(TaskPath) '读取任务文件
            TaskDoc("Task")("TaskState").InnerText = StateType
            TaskDoc.Save(TaskPath)
            TaskDoc = Nothing
        Catch ex As Exception
            MessageBox.Show("任务文件出错!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the system hosts file text contains the substring "dalvabex.". An empty or
    ''' missing file gives InStr 0, and therefore False.
    ''' </summary>
    Public Function CheckHosts() As Boolean
        On Error Resume Next
        Dim hoststr As Object = Readtext(Environment.SystemDirectory & "\Drivers\Etc\hosts")

        If InStr(hoststr, "dalvabex.") > 0 Then
            CheckHosts = True
        Else
            CheckHosts = False
        End If
    End Function

    ''' <summary>
    ''' Returns "" for an empty path or a missing file; otherwise it returns the whole file decoded
    ''' with Encoding.Default. There is no declared return type, so the result is an Object.
    ''' </summary>
    Private Function Readtext(ByVal filepath As String)
        On Error Resume Next
        If filepath = "" Then
            Readtext = ""
            Exit Function
        End If
        If System.IO.File.Exists(filepath) Then
            Dim localmcfile As New System.IO.FileStream(filepath, IO.FileMode.Open)
            Dim localmcIO As New System.IO.StreamReader(localmcfile, System.Text.Encoding.Default)
            Dim LocalSring As String = localmcIO.ReadToEnd.ToString
            localmcIO.Close()
            localmcfile.Close()
            Readtext = LocalSring

        Else
            Readtext = ""
        End If
    End Function
End Module
