' Stand-in for the university's educational system: its login page, home page and grade report servlet, served on 127.0.0.1 from students.txt.
Public Module Server
    Private ReadOnly Passwords As New Dictionary(Of String, String)
    Private ReadOnly Courses As New Dictionary(Of String, List(Of String()))
    Private ReadOnly Sessions As New Dictionary(Of String, String)

    ''' <summary>
    ''' Serves until the process ends. The one argument is the port, 18080 when left out.
    ''' </summary>
    Public Sub Main(ByVal args As String())
        Dim student As String = Nothing
        For Each line In IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "students.txt"))
            Dim fields = line.Split(ControlChars.Tab)
            If line.StartsWith("#") Or line = "" Then Continue For
            ' A line of two fields starts a student; the course lines after it are that student's.
            If fields.Length = 2 Then
                student = fields(0)
                Passwords(student) = fields(1)
                Courses(student) = New List(Of String())
            Else
                Courses(student).Add(fields)
            End If
        Next
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & If(args.Length > 0, args(0), "18080") & "/")
        listener.Start()
        Do
            Dim context = listener.GetContext()
            Try
                Serve(context.Request, context.Response)
            Finally
                context.Response.Close()
            End Try
        Loop
    End Sub

    Private Sub Serve(ByVal request As HttpListenerRequest, ByVal response As HttpListenerResponse)
        Select Case request.Url.AbsolutePath
            Case "/"
                Send(response, LoginPage(""))
            Case "/login"
                Dim form = ReadForm(request)
                Dim password As String = Nothing
                If Passwords.TryGetValue(form("id"), password) AndAlso password = form("pwd") Then
                    Dim sid = Guid.NewGuid().ToString("N")
                    Sessions(sid) = form("id")
                    response.AppendCookie(New Cookie("sid", sid, "/"))
                    response.Redirect("/home")
                Else
                    Send(response, LoginPage("<P>学号或密码错误，请重新输入。</P>"))
                End If
            Case "/home"
                Send(response, "<HTML><HEAD><TITLE>武汉大学教务部</TITLE></HEAD><BODY><P>登录成功。</P></BODY></HTML>")
            Case "/servlet/Svlt_QueryStuScore"
                Dim cookie = request.Cookies("sid")
                If cookie IsNot Nothing AndAlso Sessions.ContainsKey(cookie.Value) Then
                    Send(response, GradePage(Sessions(cookie.Value)))
                Else
                    response.Redirect("/")
                End If
            Case Else
                response.StatusCode = 404
        End Select
    End Sub

    Private Function LoginPage(ByVal message As String) As String
        Return "<HTML><HEAD><TITLE>武汉大学教务管理系统</TITLE></HEAD><BODY><P>游客登录只需输入验证码</P>" & message &
            "<FORM method=""post"" action=""/login"">学号 <INPUT type=""text"" name=""id""> 密码 <INPUT type=""password"" name=""pwd""> <INPUT type=""submit"" value=""登录""></FORM></BODY></HTML>"
    End Function

    ''' <summary>
    ''' The report as the program reads it: upper-case tags, no whitespace between them, 11 cells a
    ''' row, the last one (操作) never empty.
    ''' </summary>
    Private Function GradePage(ByVal student As String) As String
        Dim page As New Text.StringBuilder("<HTML><HEAD><TITLE>我的成绩单</TITLE></HEAD><BODY><TABLE><TBODY><TR>")
        For Each name In {"课程号", "课程名称", "课程类型", "学分", "教师", "学院", "学习类型", "学年", "学期", "成绩", "操作"}
            page.Append("<TH>" & name & "</TH>")
        Next
        page.Append("</TR>")
        For Each course In Courses(student)
            page.Append("<TR>")
            For Each cell In course
                page.Append("<TD>" & cell & "</TD>")
            Next
            page.Append("<TD>查看</TD></TR>")
        Next
        Return page.Append("</TBODY></TABLE></BODY></HTML>").ToString()
    End Function

    Private Function ReadForm(ByVal request As HttpListenerRequest) As Dictionary(Of String, String)
        Dim form As New Dictionary(Of String, String) From {{"id", ""}, {"pwd", ""}}
        Using reader As New IO.StreamReader(request.InputStream, Text.Encoding.UTF8)
            For Each pair In reader.ReadToEnd().Split("&"c)
                Dim parts = pair.Split("="c)
                If parts.Length = 2 Then form(WebUtility.UrlDecode(parts(0))) = WebUtility.UrlDecode(parts(1))
            Next
        End Using
        Return form
    End Function

    Private Sub Send(ByVal response As HttpListenerResponse, ByVal html As String)
        Dim bytes = Text.Encoding.UTF8.GetBytes(html)
        response.ContentType = "text/html; charset=utf-8"
        response.OutputStream.Write(bytes, 0, bytes.Length)
    End Sub
End Module
