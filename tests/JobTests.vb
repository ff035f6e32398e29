''' <summary>
''' The program's jobs, through its own forms as My.Forms joins them. The tests that load pages need the stand-in browser
''' engine (MONO_BROWSER_ENGINE=webkit, mono-webkit.dll on MONO_PATH); the stand-in educational system is started here.
''' </summary>
Public Class JobTests
    ' Student 1's graded courses, as stubs/EduServer/students.txt has them: type, credit, name, study type, year, term, score.
    Private Shared ReadOnly Courses As String()() = {
        New String() {"公共必修", "6", "高等数学A1", "普通", "2013-2014", "上", "92"},
        New String() {"公共必修", "4", "大学英语1", "普通", "2013-2014", "上", "81"},
        New String() {"专业必修", "3.5", "程序设计基础", "普通", "2013-2014", "上", "88"},
        New String() {"专业必修", "4", "数据结构", "普通", "2013-2014", "下", "76"},
        New String() {"公共选修", "2", "音乐欣赏", "普通", "2013-2014", "下", "95"},
        New String() {"专业选修", "2.5", "图形学导论", "普通", "2013-2014", "下", "63"}}

    ' Their report worked out by hand (spaces left out): GPA points and score times credit over credits.
    Private Shared ReadOnly Report As String() = {
        "课程总数:6", "学分总数:22", "全部课程GPA:3.193", "全部课程加权平均分:83.432",
        "专业课程GPA:2.625,加权平均分:76.950,学分数:10,", "公共课程GPA:3.667,加权平均分:88.833,学分数:12,",
        "必修课程GPA:3.414,加权平均分:85.029,学分数:17.5,", "选修课程GPA:2.333,加权平均分:77.222,学分数:4.5,",
        "公共必修GPA:3.600,加权平均分:87.600,学分数:10,", "专业必修GPA:3.167,加权平均分:81.600,学分数:7.5,",
        "公共选修GPA:4.000,加权平均分:95.000,学分数:2,", "专业选修GPA:1.000,加权平均分:63.000,学分数:2.5,",
        "2013-2014上学期课程GPA:3.626,加权平均分:87.704,学分数:13.5,", "2013-2014下学期课程GPA:2.506,加权平均分:76.647,学分数:8.5,"}

    ''' <summary>
    ''' Runs once, before the first test. It starts EduServer on a background thread so that its
    ''' endless serving loop does not keep the test run alive, on the port of the EduSystemUrl
    ''' setting.
    ''' </summary>
    Shared Sub New()
        Dim port = New Uri(ConfigurationManager.AppSettings("EduSystemUrl")).Port
        Dim server As New Threading.Thread(Sub() EduServer.Server.Main({port.ToString()})) With {.IsBackground = True}
        server.Start()
        ' Main blocks while serving, so readiness is found by polling. A refused connection throws
        ' SocketException and counts as not yet listening.
        WaitFor(Function()
                    Try
                        Using client As New Net.Sockets.TcpClient("127.0.0.1", port)
                            Return True
                        End Using
                    Catch ex As Net.Sockets.SocketException
                        Return False
                    End Try
                End Function)
    End Sub

    Private Shared ReadOnly Property Forms As Global.GPACalculator.My.MyProject.MyForms
        Get
            Return Global.GPACalculator.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>
    ''' Polls every 10 ms for up to 30 seconds and pumps the message queue each round. The engine
    ''' loads pages on a WinForms timer tick, and that tick only fires while messages are processed.
    ''' </summary>
    Private Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim deadline = Now.AddSeconds(30)
        Do Until condition()
            Assert.True(Now < deadline, "timed out")
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' Depth-first, a parent before its descendants, so results follow the Controls order. SignIn
    ''' relies on this to get the number box before the password box.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal parent As Control) As List(Of T)
        Dim found As New List(Of T)
        For Each child As Control In parent.Controls
            If TypeOf child Is T Then found.Add(child)
            found.AddRange(Find(Of T)(child))
        Next
        Return found
    End Function

    ''' <summary>
    ''' Until a page has loaded there is no document, and the empty string lets WaitFor keep polling
    ''' instead of throwing.
    ''' </summary>
    Private Shared Function PageText() As String
        Dim document = Forms.form1.WebBrowser1.Document
        Return If(document Is Nothing, "", document.Body.InnerText)
    End Function

    ''' <summary>
    ''' A new main window, shown as the program starts it, once its login page is in.
    ''' </summary>
    Private Shared Function Start() As Global.GPACalculator.form1
        ' Setting a My.Forms property to Nothing disposes the default instance, and the next read
        ' builds a new one, so each caller gets a fresh window.
        Forms.form1 = Nothing
        Forms.form1.Show()
        WaitFor(Function() PageText().Contains("学号"))
        Return Forms.form1
    End Function

    ''' <summary>
    ''' Fills the login page's boxes and presses its button, as a user does.
    ''' </summary>
    Private Shared Sub SignIn(ByVal number As String, ByVal password As String)
        ' The boxes come in the order of the page's inputs, id then pwd. Single fails if more than
        ' one button is shown.
        Dim boxes = Find(Of TextBox)(Forms.form1.WebBrowser1)
        boxes(0).Text = number
        boxes(1).Text = password
        Find(Of Button)(Forms.form1.WebBrowser1).Single().PerformClick()
    End Sub

    ''' <summary>
    ''' Spaces are dropped before matching, so only the labels and figures must agree.
    ''' </summary>
    Private Shared Sub AssertReport(ByVal text As String, ByVal lines As String())
        text = Replace(text, " ", "")
        For Each line In lines
            Assert.Contains(line, text)
        Next
    End Sub

    <Fact>
    Public Sub Score2GPA_GivesEachBandFromItsLowerEdge()
        ' Each edge is the lowest score of its band. For example, 85 must give 3.7 and 84.9 must
        ' give 3, while 59.9 falls to the last point value, 0.
        Dim edges = {90, 85, 82, 78, 75, 72, 68, 64, 60}
        Dim points = {4, 3.7, 3.3, 3, 2.7, 2.3, 2, 1.5, 1, 0}
        For i = 0 To edges.Length - 1
            Assert.Equal(points(i), CDbl(Forms.form1.Score2GPA(edges(i))))
            Assert.Equal(points(i + 1), CDbl(Forms.form1.Score2GPA(edges(i) - 0.1)))
        Next
    End Sub

    <Fact>
    Public Sub LoginPage_ShowsTheBannerInPlaceOfTheGuestLine()
        Start()
        ' The served login page has the guest line and no banner, so both checks pass only if the
        ' program swapped that line in the loaded page.
        Assert.Contains("欢迎使用武汉大学本科生GPA计算器 2015年版", PageText())
        Assert.DoesNotContain("游客登录只需输入验证码", PageText())
    End Sub

    <Fact>
    Public Sub SigningIn_ShowsTheReport_AndTheMenuGoesBackToLogin()
        Dim main = Start()
        ' The error page carries the same form, so the second sign-in is made from it.
        SignIn("2013301000001", "wrong")
        WaitFor(Function() PageText().Contains("学号或密码错误"))
        SignIn("2013301000001", "abc123")
        WaitFor(Function() PageText().Contains("课程总数"))
        AssertReport(PageText(), Report)
        Assert.True(main.高级计算ToolStripMenuItem.Enabled)

        main.返回登录页ToolStripMenuItem.PerformClick()
        WaitFor(Function() PageText().Contains("学号"))
        Assert.Contains("欢迎使用武汉大学本科生GPA计算器", PageText())
    End Sub

    <Fact>
    Public Sub CourseInProgressBeforeGradedOnes_LeavesReportAndGridWhole()
        Dim main = Start()
        SignIn("2013301000002", "xyz789")
        WaitFor(Function() PageText().Contains("课程总数"))
        AssertReport(PageText(), {"课程总数:3", "学分总数:11.5", "全部课程GPA:1.252", "全部课程加权平均分:66.348",
            "专业选修GPA:3.700,加权平均分:85.000,学分数:2,", "2014-2015上学期课程GPA:3.700,加权平均分:85.000,学分数:2,"})

        main.高级计算ToolStripMenuItem.PerformClick()
        Dim grid = Forms.Form2.DataGridView1
        ' Cells(4) holds the course name, as 图形学导论 at row 5 shows in the Form2 test.
        Assert.Equal({"高等数学A1", "程序设计基础", "网络安全"}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(row) row.Cells(4).Value))
        Forms.Form2.Close()
    End Sub

    <Fact>
    Public Sub Form2_ListsForm1sCourses_AndCalculatesOverTheTickedOnes()
        ' form1's graded rows, with a row of empty type before them and one after them: neither is listed.
        Forms.form1.CourseData = New String(Courses.Length + 1) {}
        ' Each course field goes to the ItemData column one past its cell in the grade report:
        ' type (课程类型, cell 2) goes to column 3 and score (成绩, cell 9) to column 10. Rows 0 and
        ' Courses.Length + 1 stay empty.
        Forms.form1.ItemData = New Object(Courses.Length + 1, 10) {}
        For row = 0 To Courses.Length - 1
            For i = 0 To 6
                Forms.form1.ItemData(row + 1, {3, 4, 2, 7, 8, 9, 10}(i)) = Courses(row)(i)
            Next
        Next
        Dim calculator = Forms.Form2
        calculator.Show()
        Dim grid = calculator.DataGridView1
        Assert.Equal(Courses.Length, grid.Rows.Count)
        Assert.Equal("图形学导论", grid.Rows(5).Cells(4).Value)
        ' Only the tick column, 7, and any columns after it are editable, and no column sorts, so
        ' row indexes keep matching courses.
        Assert.True(grid.Columns.Cast(Of DataGridViewColumn).All(Function(column) column.ReadOnly = (column.Index < 7) And column.SortMode = DataGridViewColumnSortMode.NotSortable))

        ' The first calculation counts all six rows, since it reproduces student 1's full report.
        calculator.Button1.PerformClick()
        AssertReport(calculator.TextBox1.Text, Report)

        calculator.Button5.PerformClick()
        calculator.Button1.PerformClick()
        Assert.DoesNotContain("GPA:", calculator.TextBox1.Text)
        Assert.Contains("学分总数:0", calculator.TextBox1.Text)

        Dim ticks = Function() grid.Rows.Cast(Of DataGridViewRow).Select(Function(row) CBool(row.Cells(7).Value)).ToArray()
        ' Starting from only row 0 ticked, Button4 inverts every tick:
        ' True,False,False,False,False,False becomes False,True,True,True,True,True.
        grid.Rows(0).Cells(7).Value = True
        calculator.Button4.PerformClick()
        Assert.Equal({False, True, True, True, True, True}, ticks())
        calculator.Button3.PerformClick()
        Assert.Equal({True, True, True, True, True, True}, ticks())

        calculator.Button2.PerformClick()
        Assert.True(calculator.IsDisposed)
    End Sub

    <Fact>
    Public Sub AboutMenu_ShowsTheTitleFromTheAssembly()
        Forms.form1.关于本程序ToolStripMenuItem.PerformClick()
        ' Reads AssemblyTitleAttribute directly, the value My.Application.Info.Title takes.
        Dim title = GetType(Global.GPACalculator.form1).Assembly.GetCustomAttributes(GetType(Reflection.AssemblyTitleAttribute), False)(0).Title
        Dim about = Forms.AboutBox1
        Assert.True(about.Visible)
        Assert.Equal(title, about.LabelProductName.Text)
        about.OKButton.PerformClick()
        Assert.True(about.IsDisposed)
    End Sub
End Class
