Imports System.Xml

''' <summary>
''' Main window: the task list, one tab per opened FrmGet, the status bar and the schedule timer.
''' </summary>
Public Class FrmSetup
    ''' <summary>
    ''' Running tasks, keyed by task file path; the value is the FrmGet collecting it.
    ''' </summary>
    Public TaskHash As New Hashtable
    ''' <summary>
    ''' Time of the previous schedule tick, so the set time fires once even if a tick is late.
    ''' </summary>
    Private LastTaskTime As Date

    Private Sub FrmSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadMain()
        ' DalvaBexTrue is the opposite of what CheckHosts returns; FrmSaveData refuses to export
        ' unless both it and SoftRegTrue are True.
        DalvaBexTrue = Not CheckHosts()
        ListFiles(Application.StartupPath & "\Task\")
        ' Because LastTaskTime starts at Now, a run time that has already passed today does not
        ' fire at start-up; only a tick that crosses the run time fires.
        LastTaskTime = Now
        Timer_TaskTime.Enabled = TT_TimesRun
    End Sub

    '列出任务文件
    Public Sub ListFiles(ByVal FolderPath As String)
        Lv_List.Items.Clear()
        ' Dir with a pattern starts the search, and each Dir() without arguments returns the next
        ' match until it returns an empty string; calling Dir with a pattern inside this loop
        ' would restart the search.
        Dim FileName As String = Dir(FolderPath & "*.xml")
        Do While FileName <> ""
            Try
                Dim Doc As New XmlDocument
                Doc.Load(FolderPath & FileName)
                ' A file that fails to load, or lacks any of these nodes (SelectSingleNode then
                ' gives Nothing), throws here and is skipped by the empty Catch, so it simply does
                ' not appear in the list.
                Dim Item As New ListViewItem(Doc.SelectSingleNode("Task/TaskName").InnerText)
                Item.SubItems.Add(Doc.SelectSingleNode("Task/AllNum").InnerText)
                Item.SubItems.Add(Doc.SelectSingleNode("Task/FinishNum").InnerText)
                Item.SubItems.Add(Doc.SelectSingleNode("Task/Plan").InnerText)
                Item.SubItems.Add(Doc.SelectSingleNode("Task/LossTime").InnerText)
                ' The full path is the key shared with TaskHash, SetTaskImage and the timer; the
                ' running check comes first, so a running task shows image 1 whatever TaskState it
                ' has saved.
                Item.Tag = FolderPath & FileName
                If TaskHash.ContainsKey(Item.Tag) Then
                    Item.ImageIndex = 1
                ElseIf Doc.SelectSingleNode("Task/TaskState").InnerText = "2" Then
                    Item.ImageIndex = 2
                Else
                    Item.ImageIndex = 0
                End If
                Lv_List.Items.Add(Item)
            Catch ex As Exception
            End Try
            FileName = Dir()
        Loop
    End Sub

    Private Sub SetTaskImage(ByVal TaskPath As String, ByVal ImageIndex As Integer)
        For Each Item As ListViewItem In Lv_List.Items
            If Item.Tag = TaskPath Then Item.ImageIndex = ImageIndex
        Next
    End Sub

    '在新标签页中显示
    Private Sub ShowInTab(ByVal frm As FrmGet, ByVal Title As String)
        Dim Page As New TabPage(Title)
        ' TopLevel must be False before the form is added to a container's Controls, because
        ' WinForms will not add a top-level form as a child control.
        frm.TopLevel = False
        frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        frm.Dock = DockStyle.Fill
        Page.Controls.Add(frm)
        TabControl1.TabPages.Add(Page)
        TabControl1.SelectedTab = Page
        frm.Show()
    End Sub

    '开始任务
    Private Sub StartTask(ByVal TaskPath As String, ByVal TaskName As String)
        ' A path already in TaskHash is not started again, so the menu and the schedule timer
        ' cannot open two collecting forms for one task.
        If TaskHash.ContainsKey(TaskPath) Then Exit Sub
        EditTaskState(TaskPath, 1)
        Dim frm As New FrmGet
        frm.TaskFilePath = TaskPath
        ' VTrue False marks this as the collecting form; the data view opens a separate FrmGet
        ' with VTrue True, and that form is never put in TaskHash.
        frm.VTrue = False
        TaskHash.Add(TaskPath, frm)
        SetTaskImage(TaskPath, 1)
        ShowInTab(frm, TaskName)
    End Sub

    '关闭当前标签页
    Public Sub TabPageClose()
        Dim Page As TabPage = TabControl1.SelectedTab
        If Page Is Nothing Then Exit Sub
        For Each frm As Control In Page.Controls
            '正在采集的任务随其标签页停止
            If TypeOf frm Is FrmGet AndAlso TaskHash(CType(frm, FrmGet).TaskFilePath) Is frm Then StopTask(CType(frm, FrmGet).TaskFilePath)
            If TypeOf frm Is Form Then CType(frm, Form).Close()
        Next
        TabControl1.TabPages.Remove(Page)
        Page.Dispose()
    End Sub

    Private Sub 新建任务NToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 新建任务NToolStripMenuItem.Click
        FrmTask.Owner = Me
        FrmTask.Show()
    End Sub

    Private Sub 内置浏览器BToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 内置浏览器BToolStripMenuItem.Click
        FrmIE.IFGetCookie = True
        FrmIE.Owner = Me
        FrmIE.Show()
    End Sub

    '关闭主窗口时关闭各标签页，以停止其采集线程
    Private Sub FrmSetup_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Do While TabControl1.TabCount > 0
            ' TabPageClose acts on the selected tab and removes it, so selecting page 0 each time
            ' empties the control and ends the loop.
            TabControl1.SelectedTab = TabControl1.TabPages(0)
            TabPageClose()
        Loop
    End Sub

    Private Sub 退出XToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 退出XToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub 开始任务SToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 开始任务SToolStripMenuItem.Click
        If Lv_List.SelectedItems.Count = 0 Then Exit Sub
        StartTask(Lv_List.SelectedItems(0).Tag, Lv_List.SelectedItems(0).Text)
    End Sub

    Private Sub 停止任务PToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 停止任务PToolStripMenuItem.Click
        If Lv_List.SelectedItems.Count = 0 Then Exit Sub
        StopTask(Lv_List.SelectedItems(0).Tag)
    End Sub

    '停止任务
    Private Sub StopTask(ByVal TaskPath As String)
        EditTaskState(TaskPath, 0)
        TaskHash.Remove(TaskPath)
        SetTaskImage(TaskPath, 0)
    End Sub

    Private Sub 查看数据VToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 查看数据VToolStripMenuItem.Click
        If Lv_List.SelectedItems.Count = 0 Then Exit Sub
        Dim frm As New FrmGet
        frm.TaskFilePath = Lv_List.SelectedItems(0).Tag
        frm.VTrue = True
        ShowInTab(frm, Lv_List.SelectedItems(0).Text & " [数据]")
    End Sub

    '定时任务
    Private Sub Timer_TaskTime_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_TaskTime.Tick
        ' The run time is today's date plus the set hours, minutes and seconds; with 8, 30 and 0
        ' it is today at 08:30:00.
        Dim RunTime As Date = Today.AddHours(TT_DateTime_Hours).AddMinutes(TT_DateTime_Minutes).AddSeconds(TT_DateTime_Seconds)
        Dim ThisTime As Date = Now
        ' Only the tick that crosses the run time fires: a previous tick at 08:29:59.6 and this
        ' one at 08:30:00.5 give True, while the next tick gives False, because LastTaskTime is
        ' then already past 08:30:00.
        Dim Reached As Boolean = LastTaskTime < RunTime And ThisTime >= RunTime
        LastTaskTime = ThisTime
        If Not Reached Then Exit Sub
        TT_True = True
        ' The timer is switched off once it fires, so this code starts the listed tasks at most
        ' once until the timer is enabled again.
        Timer_TaskTime.Enabled = False
        For Each Node As XmlNode In TT_InfoList_Xnl
            ' Each node's text is a file name under the Task folder; a task is started only if
            ' ListFiles listed that exact path.
            Dim TaskPath As String = Application.StartupPath & "\Task\" & Node.InnerText
            For Each Item As ListViewItem In Lv_List.Items
                If Item.Tag = TaskPath Then StartTask(TaskPath, Item.Text)
            Next
        Next
        If TT_IfShowDown Then Me.WindowState = FormWindowState.Minimized
    End Sub
End Class
