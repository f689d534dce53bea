Imports System.Net
Imports System.Xml

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Helpers that drive the program as its own forms join it: the default form instances, the
''' window messages, the task files, and the site stand-in (stubs/site.sh) on two loopback ports,
''' one plain and one that asks for verification on every list page without the cookie.
''' </summary>
Module Ui
    Public Const SitePort As Integer = 18360
    Public Const VerifySitePort As Integer = 18361
    Private SiteProcesses As List(Of Process)

    Public ReadOnly Property Forms As Global.GetHc360.My.MyProject.MyForms
        Get
            Return Global.GetHc360.My.MyProject.Forms
        End Get
    End Property

    ' Pumps the window messages until the condition holds; False when the time runs out.
    Public Function WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Integer = 60) As Boolean
        Dim Deadline As Date = Now.AddSeconds(Seconds)
        Do Until Condition()
            If Now > Deadline Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    ' Runs the action, answering each modal window it opens (OK or Cancel); returns the
    ' text that those windows held (caption and message).
    Public Function Dialogs(ByVal Action As Action, Optional ByVal Answer As DialogResult = DialogResult.Cancel) As String
        Dim Seen As New Text.StringBuilder
        Dim Closer As New Timer With {.Interval = 300}
        AddHandler Closer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        If Not f.Modal Then Continue For
                                        Seen.Append(f.Text).Append("|")
                                        For Each Field In f.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                            If Field.FieldType Is GetType(String) Then Seen.Append(Field.GetValue(f)).Append("|")
                                        Next
                                        ' Mono's message box takes OK only from its first (default) button.
                                        Dim Buttons = f.GetType().GetField("buttons", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                        If Answer = DialogResult.OK AndAlso Buttons IsNot Nothing Then CType(Buttons.GetValue(f), Button())(0).PerformClick() Else f.DialogResult = Answer
                                    Next
                                End Sub
        Closer.Start()
        Try
            Action()
        Finally
            Closer.Stop()
        End Try
        Return Seen.ToString()
    End Function

    ' The main window, loaded.
    Public Function MainWindow() As Global.GetHc360.FrmSetup
        Dim f = Forms.FrmSetup
        If Not f.Visible Then f.Show()
        WaitFor(Function() f.Visible)
        Return f
    End Function

    ' Saves a task through FrmTaskAdd2 as the user does; returns the task file's path.
    Public Function MakeTask(ByVal Name As String, ByVal AllNum As String, ByVal AllPage As String, ByVal SoUrl As String) As String
        Dim TaskPath As String = Application.StartupPath & "\Task\" & Name & ".xml"
        File.Delete(TaskPath)
        File.Delete(Application.StartupPath & "\Data\" & Name & ".mdb")
        Dim Add = Forms.FrmTaskAdd2
        Add.Show()
        Add.ItemTitle.Text = Name
        Add.AllNum.Text = AllNum
        Add.AllPage.Text = AllPage
        Add.SoUrl.Text = SoUrl
        Add.Button1.PerformClick()
        Return TaskPath
    End Function

    Public Function TaskItem(ByVal TaskPath As String) As ListViewItem
        Return Forms.FrmSetup.Lv_List.Items.Cast(Of ListViewItem).First(Function(i) i.Tag = TaskPath)
    End Function

    ' Selects the task in the list and runs one of the main window's task commands.
    Public Sub RunCommand(ByVal TaskPath As String, ByVal Command As ToolStripMenuItem)
        TaskItem(TaskPath).Selected = True
        Command.PerformClick()
    End Sub

    Public Function TaskValue(ByVal TaskPath As String, ByVal Name As String) As String
        Dim Doc As New XmlDocument
        Doc.Load(TaskPath)
        Return Doc.SelectSingleNode("Task/" & Name).InnerText
    End Function

    ' The FrmGet in the main window's selected tab.
    Public Function OpenTab() As Global.GetHc360.FrmGet
        Return Forms.FrmSetup.TabControl1.SelectedTab.Controls.OfType(Of Global.GetHc360.FrmGet).First()
    End Function

    ' A task's database (Data\<name>.mdb), opened straight through SQLite.
    Public Function TaskDb(ByVal Name As String) As Mono.Data.Sqlite.SqliteConnection
        Dim Db As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Application.StartupPath & "/Data/" & Name & ".mdb")
        Db.Open()
        Return Db
    End Function

    ' Pumps the window messages until the FrmGet's worker thread has ended; False when the time runs out.
    Public Function WorkerEnds(ByVal Getter As Global.GetHc360.FrmGet) As Boolean
        Dim Worker = CType(Getter.GetType().GetField("t", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Getter), Threading.Thread)
        Return WaitFor(Function() Not Worker.IsAlive)
    End Function

    ' The member ids in a FrmGet's grid, leaving out the grid's empty new-row line.
    Public Function Members(ByVal Getter As Global.GetHc360.FrmGet) As String()
        Return Getter.DataGridView1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(2).Value)).ToArray()
    End Function

    Public Function SearchUrl(ByVal Kwd As String) As String
        Return "https://s.hc360.com/company/search.html?kwd=" & Uri.EscapeDataString(Kwd)
    End Function

    ' The made-up companies the stand-in serves, keyed by member id.
    Public Function Companies() As Dictionary(Of String, String())
        Return File.ReadAllLines(Path.Combine(RepoRoot(), "stubs", "site", "companies.txt")).Where(Function(l) Not l.StartsWith("#")) _
            .Select(Function(l) l.Split(ControlChars.Tab)).ToDictionary(Function(c) c(0))
    End Function

    Private Function RepoRoot() As String
        Dim Dir As String = Application.StartupPath
        Do Until File.Exists(Path.Combine(Dir, "stubs", "site.sh"))
            Dir = Path.GetDirectoryName(Dir)
        Loop
        Return Dir
    End Function

    ' Starts the two stand-ins once and sends the program's requests through the plain one.
    Public Sub UseSite(Optional ByVal Port As Integer = SitePort)
        If SiteProcesses Is Nothing Then
            SiteProcesses = New List(Of Process)
            For Each Args As String In {SitePort.ToString(), VerifySitePort & " 0"}
                SiteProcesses.Add(Process.Start(New ProcessStartInfo("bash", Path.Combine(RepoRoot(), "stubs", "site.sh") & " " & Args) With {.UseShellExecute = False}))
                Dim Listening As Integer = CInt(Args.Split(" "c)(0))
                WaitFor(Function()
                            Try
                                Using c As New Sockets.TcpClient("127.0.0.1", Listening)
                                End Using
                                Return True
                            Catch ex As Sockets.SocketException
                                Return False
                            End Try
                        End Function, 120)
            Next
            AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() SiteProcesses.ForEach(Sub(p) p.Kill())
        End If
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", Port)
    End Sub
End Module
