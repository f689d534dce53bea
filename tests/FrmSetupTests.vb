Imports System.Xml

' The main window: the task list, the start and stop commands and the schedule.
Public Class FrmSetupTests
    ''' <summary>
    ''' Only the .xml file may be listed. notes.txt sits in the same folder, and Single fails if it
    ''' produced an item too.
    ''' </summary>
    <Fact>
    Public Sub ListFilesShowsEachTaskFileWithItsCounts()
        Dim Folder As String = Application.StartupPath & "\ListTest\"
        Directory.CreateDirectory(Folder)
        File.WriteAllText(Folder & "a.xml", "<Task><TaskName>阀门</TaskName><AllNum>130</AllNum><FinishNum>40</FinishNum><Plan>31%</Plan>" &
            "<LossTime>00:01:05</LossTime><TaskState>2</TaskState></Task>")
        File.WriteAllText(Folder & "notes.txt", "not a task")
        Dim Setup = Forms.FrmSetup
        Setup.ListFiles(Folder)
        Dim Item As ListViewItem = Setup.Lv_List.Items.Cast(Of ListViewItem).Single()
        ' The columns are TaskName, AllNum, FinishNum, Plan and LossTime in that order. Tag holds
        ' the full path the task commands look up, and TaskState 2 shows as image 2.
        Assert.Equal({"阀门", "130", "40", "31%", "00:01:05"}, Item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray())
        Assert.Equal(Folder & "a.xml", Item.Tag)
        Assert.Equal(2, Item.ImageIndex)
    End Sub

    <Fact>
    Public Sub StartOpensATabThatCollectsAndStopEndsIt()
        UseSite()
        Dim Setup = MainWindow()
        Dim TaskPath As String = MakeTask("startstop", "130", "5", SearchUrl("阀门") & "&pnum={page}")
        RunCommand(TaskPath, Setup.开始任务SToolStripMenuItem)
        Dim Getter = OpenTab()
        ' TaskHash maps the task path to its running FrmGet, which is how stop and tab close find
        ' the collecting tab. Starting also writes TaskState 1 and sets image 1.
        Assert.Same(Getter, Setup.TaskHash(TaskPath))
        Assert.Equal("startstop", Setup.TabControl1.SelectedTab.Text)
        Assert.Equal("1", TaskValue(TaskPath, "TaskState"))
        Assert.Equal(1, TaskItem(TaskPath).ImageIndex)
        Assert.True(WaitFor(Function() Getter.DataGridView1.RowCount > 0))

        ' Stop rewrites TaskState to 0, drops the TaskHash entry and resets the image at once,
        ' before the worker has noticed.
        RunCommand(TaskPath, Setup.停止任务PToolStripMenuItem)
        Assert.Equal("0", TaskValue(TaskPath, "TaskState"))
        Assert.False(Setup.TaskHash.ContainsKey(TaskPath))
        Assert.Equal(0, TaskItem(TaskPath).ImageIndex)
        ' TimerState reads state 0 and ends the worker.
        Assert.True(WaitFor(Function() Not Getter.TimerState.Enabled, 5))
        ' The record in hand may still be saved; after it nothing more is collected.
        WaitFor(Function() False, 1)
        ' A condition that is never true just pumps messages for the given seconds. This lets a
        ' record in hand be saved before the baseline is read, and the later read shows the count
        ' has stopped.
        Dim Collected As String = TaskValue(TaskPath, "FinishNum")
        WaitFor(Function() False, 2)
        Assert.Equal(Collected, TaskValue(TaskPath, "FinishNum"))
        Assert.Equal(0, TaskItem(TaskPath).ImageIndex)
        Dim Page As TabPage = Setup.TabControl1.SelectedTab
        ' TabPageClose removes the selected tab and disposes the FrmGet inside it.
        Setup.TabPageClose()
        Assert.DoesNotContain(Page, Setup.TabControl1.TabPages.Cast(Of TabPage))
        Assert.True(Getter.IsDisposed)
    End Sub

    <Fact>
    Public Sub ClosingACollectingTabStopsItsTaskAndClosingTheWindowEndsItsWorker()
        UseSite()
        Dim Setup = MainWindow()
        Dim TaskPath As String = MakeTask("closetab", "130", "5", SearchUrl("阀门") & "&pnum={page}")
        RunCommand(TaskPath, Setup.开始任务SToolStripMenuItem)
        Dim Getter = OpenTab()
        ' Rows in the grid show the worker is collecting before any tab is closed.
        Assert.True(WaitFor(Function() Getter.DataGridView1.RowCount > 0))
        ' A "[数据]" tab of the same task is not the one collecting: closing it leaves the task running.
        RunCommand(TaskPath, Setup.查看数据VToolStripMenuItem)
        Setup.TabPageClose()
        Assert.Same(Getter, Setup.TaskHash(TaskPath))
        ' Getter.Parent is the tab page holding the FrmGet, so selecting it makes TabPageClose act
        ' on the collecting tab.
        Setup.TabControl1.SelectedTab = Getter.Parent
        Setup.TabPageClose()
        Assert.True(WorkerEnds(Getter))
        ' Closing the collecting tab leaves the same marks as stop: TaskState 0, no TaskHash entry
        ' and image 0.
        Assert.Equal("0", TaskValue(TaskPath, "TaskState"))
        Assert.False(Setup.TaskHash.ContainsKey(TaskPath))
        Assert.Equal(0, TaskItem(TaskPath).ImageIndex)

        ' The task can be started again after its tab is closed, and the new FrmGet takes its
        ' place in TaskHash.
        RunCommand(TaskPath, Setup.开始任务SToolStripMenuItem)
        Getter = OpenTab()
        Assert.Same(Getter, Setup.TaskHash(TaskPath))
        Assert.True(WaitFor(Function() Getter.DataGridView1.RowCount > 0))
        ' Closing the main window closes its tabs the same way, so the worker ends.
        Setup.Close()
        Assert.True(WorkerEnds(Getter))
        Assert.Equal("0", TaskValue(TaskPath, "TaskState"))
    End Sub

    <Fact>
    Public Sub ScheduleStartsTheListedTasksWhenItsTimeComes()
        UseSite()
        Dim Setup = MainWindow()
        ' One result on one page keeps the scheduled run short.
        Dim TaskPath As String = MakeTask("scheduled", "1", "1", SearchUrl("水泵"))
        Dim List As New XmlDocument
        List.LoadXml("<Root><Task>scheduled.xml</Task></Root>")
        Dim RunAt As Date = Now.AddSeconds(2)
        ' The schedule fires on the hour, minute and second set here, two seconds ahead.
        ' TT_InfoList_Xnl names the task files to start by file name.
        TT_DateTime_Hours = RunAt.Hour : TT_DateTime_Minutes = RunAt.Minute : TT_DateTime_Seconds = RunAt.Second
        TT_InfoList_Xnl = List.SelectNodes("Root/Task")
        Setup.Timer_TaskTime.Enabled = True
        Assert.True(WaitFor(Function() Setup.TaskHash.ContainsKey(TaskPath), 10))
        ' Once the listed tasks start, the timer is off, and it stays off until the run ends.
        Assert.False(Setup.Timer_TaskTime.Enabled)
        ' When the task is done, FrmGet.TaskTimeTrue arms the schedule again.
        Assert.True(WaitFor(Function() TaskItem(TaskPath).ImageIndex = 2))
        Assert.True(Setup.Timer_TaskTime.Enabled)
        Setup.TabPageClose()
    End Sub
End Class
