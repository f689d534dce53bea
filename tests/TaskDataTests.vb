Imports Mono.Data.Sqlite

' Saving a task, viewing its stored data, and the grid's menu.
Public Class TaskDataTests
    <Fact>
    Public Sub SavingATaskWritesItsFileAndDatabaseAndListsIt()
        Dim Setup = MainWindow()
        Dim Add = Forms.FrmTaskAdd2
        Add.Show()
        ' An empty title is refused, and Button1 turns Label1 red.
        Add.ItemTitle.Text = ""
        Add.Button1.PerformClick()
        Assert.Equal(Drawing.Color.Red, Add.Label1.ForeColor)
        Add.Close()

        ' Saving writes the task file with FinishNum 0, creates Data\saved.mdb and adds the task
        ' to the main list.
        Dim TaskPath As String = MakeTask("saved", "130", "5", SearchUrl("阀门") & "&pnum={page}")
        Assert.Equal("130", TaskValue(TaskPath, "AllNum"))
        Assert.Equal(SearchUrl("阀门") & "&pnum={page}", TaskValue(TaskPath, "SoUrl"))
        Assert.Equal("0", TaskValue(TaskPath, "FinishNum"))
        Assert.True(File.Exists(Application.StartupPath & "\Data\saved.mdb"))
        Assert.Equal("saved", TaskItem(TaskPath).Text)

        ' An existing name asks first; Cancel keeps the old task.
        Add = Forms.FrmTaskAdd2
        Add.Show()
        Add.ItemTitle.Text = "saved"
        Add.AllNum.Text = "1"
        ' Dialogs answers Cancel by default, so the file keeps AllNum 130 rather than the 1 typed
        ' here.
        Dim Asked As String = Dialogs(Sub() Add.Button1.PerformClick())
        Assert.Contains("此任务已存在", Asked)
        Assert.Equal("130", TaskValue(TaskPath, "AllNum"))
        Add.Close()
    End Sub

    <Fact>
    Public Sub ViewingDataShowsTheStoredRowsAndTheGridMenuWorksOnThem()
        Dim Setup = MainWindow()
        Dim TaskPath As String = MakeTask("viewed", "2", "1", SearchUrl("水泵"))
        Using Db = TaskDb("viewed")
            ' Two rows are written straight to DataList, so the viewer shows stored data without a
            ' crawl.
            For Each Row As String() In {New String() {"甲阀门有限公司", "jiafm"}, New String() {"乙水泵有限公司", "yisb"}}
                Using Insert As New SqliteCommand("INSERT INTO DataList (CompanyName, AlibabaID, LinkMan) VALUES (?, ?, '张三')", Db)
                    Insert.Parameters.Add(New SqliteParameter With {.Value = Row(0)})
                    Insert.Parameters.Add(New SqliteParameter With {.Value = Row(1)})
                    Insert.ExecuteNonQuery()
                End Using
            Next
        End Using
        RunCommand(TaskPath, Setup.查看数据VToolStripMenuItem)
        Dim Viewer = OpenTab()
        ' The viewer loads on its own time, so the test waits for the count text. Column 1 holds
        ' CompanyName and column 2 AlibabaID.
        Assert.True(WaitFor(Function() Viewer.TextBox1.Text = "共有数据 2 条"))
        Assert.Equal("乙水泵有限公司", Viewer.DataGridView1.Rows(1).Cells(1).Value)
        Assert.Equal("yisb", Viewer.DataGridView1.Rows(1).Cells(2).Value)

        Viewer.DataGridView1.ClearSelection()
        Viewer.DataGridView1.Rows(1).Selected = True
        ' ToolStripMenuItem1 opens FrmView with the selected row's fields as labelled lines.
        Viewer.ToolStripMenuItem1.PerformClick()
        Assert.Contains("公司名称:乙水泵有限公司" & vbCrLf & "会员帐号:yisb", Forms.FrmView.TextBox1.Text)
        Forms.FrmView.Close()

        ' Both exports refuse on the trial licence, before any file dialog.
        Dim Said As String = Dialogs(Sub() Viewer.快速输出至ExcelToolStripMenuItem.PerformClick())
        Assert.Contains("未注册，不能导出！", Said)
        ' Advanced export opens with every grid column checked. Its Button1 then refuses through a
        ' message box captioned 提示.
        Viewer.高级导出功能MToolStripMenuItem.PerformClick()
        Assert.Equal(Viewer.DataGridView1.ColumnCount, Forms.FrmSaveData.CheckedListBox1.CheckedItems.Count)
        Said = Dialogs(Sub() Forms.FrmSaveData.Button1.PerformClick())
        Assert.Equal("提示|", Said.Substring(0, 3))
        Assert.Contains("未注册，不能导出！", Said)
        Forms.FrmSaveData.Close()

        ' Delete asks first. Answering OK removes the selected row and leaves jiafm.
        Dialogs(Sub() Viewer.删除选定DToolStripMenuItem.PerformClick(), DialogResult.OK)
        Assert.Equal({"jiafm"}, Members(Viewer))
        ' 关闭该任务 closes the viewer's tab and disposes the FrmGet.
        Viewer.关闭该任务.PerformClick()
        Assert.True(Viewer.IsDisposed)
    End Sub
End Class
