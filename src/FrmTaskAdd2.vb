''' <summary>
''' Collects a task's settings from the form. On save, it copies a template database and writes an
''' XML task file, both named after the title and kept under the application's startup folder. It
''' then refreshes the setup form's task list from the Task folder and closes. Any exception while
''' copying or writing is reported as an invalid task name. The link opens the search URL with its
''' page placeholder set to 1.
''' </summary>
Public Class FrmTaskAdd2

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' An empty title only turns the label red, and nothing is written.
        If Me.ItemTitle.Text = "" Then
            Label1.ForeColor = Color.Red
            Exit Sub
        End If

        Dim TaskFilePath As String
        Dim AccessPath As String

        ' The title goes into both file names, so a title with a character that paths reject, such
        ' as A|B, makes the copy or the writer throw, and control falls to the Catch.
        TaskFilePath = Application.StartupPath & "\Task\" & Me.ItemTitle.Text & ".xml"
        AccessPath = Application.StartupPath & "\Data\" & Me.ItemTitle.Text & ".mdb"

        Try
            ' Dir returns an empty string when no such file exists, so the user is asked to
            ' confirm only when the task file would be overwritten.
            If Dir(TaskFilePath, FileAttribute.Normal) <> "" Then
                If MessageBox.Show("此任务已存在,确定将覆盖原任务!", "警告", MessageBoxButtons.OKCancel, MessageBoxIcon.Asterisk) <> Windows.Forms.DialogResult.OK Then
                    Exit Sub
                End If
            End If

            ' The database is copied first, so a failed copy leaves no task file behind.
            FileCopy(Application.StartupPath & "\Mode.mdb", AccessPath)
            Dim writer As New System.Xml.XmlTextWriter(TaskFilePath, Nothing)
            writer.Formatting = System.Xml.Formatting.Indented
            writer.WriteStartDocument()
            writer.WriteComment("慧聪网会员信息采集软件任务属性,下载地址：Http://www.DalvaBex.com")
            writer.WriteStartElement("Task")
            writer.WriteAttributeString("Version", "9.0")
            writer.WriteElementString("TaskName", Me.ItemTitle.Text)
            writer.WriteElementString("AllNum", Me.AllNum.Text)
            writer.WriteElementString("AllPage", Me.AllPage.Text)
            ' Progress fields are written as zeros, including when an existing task is
            ' overwritten.
            writer.WriteElementString("FinishNum", "0")
            writer.WriteElementString("Plan", "0")
            writer.WriteElementString("LossTime", "00:00:00")
            writer.WriteElementString("SoUrl", Me.SoUrl.Text)
            writer.WriteElementString("ItemContext", Me.ItemContext.Text)
            writer.WriteElementString("IfGetCompanyInfo", CStr(Me.IfGetCompanyInfo.Checked))
            writer.WriteElementString("TaskState", "0")
            writer.WriteElementString("PageNum", "0")
            writer.WriteElementString("InfoNum", "0")
            ' The absolute path to the copied database ties this task file to its own .mdb.
            writer.WriteElementString("DbPath", AccessPath)
            writer.WriteEndElement()
            writer.WriteEndDocument()
            writer.Flush()
            writer.Close()

            ' The writer is closed before this runs, so the refreshed list includes the new file.
            FrmSetup.ListFiles(Application.StartupPath & "\Task\")
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("任务名称出错，只要中英文或数字！", "警告", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End Try
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        On Error Resume Next
        ' On Error Resume Next suppresses any failure to launch the URL, for example when the
        ' field is empty.
        Process.Start(Me.SoUrl.Text.Replace("{page}", "1"))
    End Sub
End Class
