''' <summary>
''' Drives an embedded browser through a student-records web system and turns its score-report page
''' into grade statistics. Each time a page finishes loading, the DocumentCompleted handler checks
''' the page title. It relabels the login page, sends the portal page to the score-query servlet
''' under the configured EduSystemUrl, and on the score report parses the table rows into ItemData.
''' Credit-weighted GPA and score averages are then summed overall, per category text, per term and
''' per four fixed keywords, with Score2GPA converting each score. The result text replaces the page
''' body and enables the menu item that opens Form2, and message, CourseData and ItemData are public
''' fields that other code can read.
''' </summary>
Public Class form1
    Dim isdisabled As Object
    Dim isreplace As Object
    Dim htmldata As Object
    Public message As Object
    Public CourseData As Object
    Public ItemData As Object
    ''' <summary>
    ''' Maps a score to grade points by descending bands whose lower bounds are inclusive: 85 gives
    ''' 3.7, 84.9 gives 3.3, and anything below 60 gives 0. Each ElseIf's upper-bound check is
    ''' already implied by the earlier branches failing.
    ''' </summary>
    Public Function Score2GPA(score)
        If score >= 90 Then
            Score2GPA = 4
        ElseIf score >= 85 And score < 90 Then
            Score2GPA = 3.7
        ElseIf score >= 82 And score < 85 Then
            Score2GPA = 3.3
        ElseIf score >= 78 And score < 82 Then
            Score2GPA = 3
        ElseIf score >= 75 And score < 78 Then
            Score2GPA = 2.7
        ElseIf score >= 72 And score < 75 Then
            Score2GPA = 2.3
        ElseIf score >= 68 And score < 72 Then
            Score2GPA = 2
        ElseIf score >= 64 And score < 68 Then
            Score2GPA = 1.5
        ElseIf score >= 60 And score < 64 Then
            Score2GPA = 1
        Else
            Score2GPA = 0
        End If
    End Function

    Private Sub Form_Load()

    End Sub
    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        Dim strHTML As String
        ' Login page: one line of notice text in the body is swapped for the calculator's welcome
        ' line, and the body is rewritten through InnerHtml so the page shows the new text.
        If InStr(WebBrowser1.Document.Title, "武汉大学教务管理系统") <> 0 Then
            strHTML = WebBrowser1.Document.Body.InnerHtml
            isdisabled = 0
            If isdisabled = 0 Then
                strHTML = Replace(strHTML, "游客登录只需输入验证码", "欢迎使用武汉大学本科生GPA计算器 2015年版")
                isdisabled = 1
                WebBrowser1.Document.Body.InnerHtml = strHTML
            End If
        End If
        If InStr(WebBrowser1.Document.Title, "武汉大学教务部") <> 0 Then
            ' Portal page: jumps straight to the score-query servlet, with a query string asking
            ' for all years and terms. Exit Sub keeps this load out of the score-report branch,
            ' which runs once the servlet's page completes.
            WebBrowser1.Navigate(ConfigurationManager.AppSettings("EduSystemUrl") & "servlet/Svlt_QueryStuScore?year=0&term=&learnType=&scoreFlag=0&t=")
            Exit Sub
        End If
        If InStr(WebBrowser1.Document.Title, "我的成绩单") <> 0 Then
            Dim CourseNum As Object
            Dim CourseDictionary As Object
            Dim TermDictionary As Object
            Dim CreditDictionary As Object
            Dim CreditDictionaryByTerm As Object
            Dim ScoreDictionary As Object
            Dim ScoreDictionaryByTerm As Object
            Dim i, n As Object
            strHTML = WebBrowser1.Document.Body.InnerHtml
            isreplace = 0
            If isreplace = 0 Then
                ' The two markers bracket the score table's rows: one goes after the header row
                ' that ends with the operations column, the other before the table closes.
                ' Splitting on the marker leaves the rows in element 1.
                strHTML = Replace(strHTML, "<TH>操作</TH></TR>", "<TH>操作</TH></TR>|||")
                strHTML = Replace(strHTML, "</TBODY></TABLE>", "|||</TBODY></TABLE>")
                htmldata = Split(strHTML, "|||")
                strHTML = htmldata(1)
                ' Empty cells, which appear for courses still being taken, get marker text so
                ' those lines can be recognized and skipped in the parsing loop.
                strHTML = Replace(strHTML, "<TD></TD>", "<TD>正在修读的课程</TD>")

                ' Every cell end gets a // field marker, and the one that closes each row becomes
                ' \\ instead, so row and field boundaries survive the tag stripping that follows.
                strHTML = Replace(strHTML, "</TD>", "//</TD>")
                strHTML = Replace(strHTML, "//</TD></TR>", "\\")
                isreplace = 1


                WebBrowser1.Document.Body.InnerHtml = strHTML

                ' Reading InnerText drops all tags and leaves only the markers as separators.
                ' Spaces inside cell text are removed so that a single space can act as the field
                ' delimiter.
                WebBrowser1.Document.Body.InnerHtml = Replace(WebBrowser1.Document.Body.InnerText, " ", "")

                ' The markers become a space between fields and a <br> between rows, so the next
                ' InnerText read yields one course per line.
                WebBrowser1.Document.Body.InnerHtml = Replace(WebBrowser1.Document.Body.InnerHtml, "//", " ")
                WebBrowser1.Document.Body.InnerHtml = Replace(WebBrowser1.Document.Body.InnerHtml, "\\", "<br>")
                strHTML = WebBrowser1.Document.Body.InnerText

                ' Placeholder text holds the body until the results replace it at the end of this
                ' branch.
                WebBrowser1.Document.Body.InnerText = "hi"

                CourseDictionary = CreateObject("Scripting.Dictionary", "")
                TermDictionary = CreateObject("Scripting.Dictionary", "")
                CreditDictionary = CreateObject("Scripting.Dictionary", "")
                CreditDictionaryByTerm = CreateObject("Scripting.Dictionary", "")
                ScoreDictionary = CreateObject("Scripting.Dictionary", "")
                ScoreDictionaryByTerm = CreateObject("Scripting.Dictionary", "")
                ' Rows 1 to 4 hold four fixed keywords that are matched against each course's
                ' category text. Column 1 flags a match, 2 sums GPA times credit, 3 sums credits,
                ' and 4 sums score times credit.
                Dim CourseCategoryInfo(4, 4)
                CourseCategoryInfo(1, 0) = "专业"
                CourseCategoryInfo(1, 1) = 0
                CourseCategoryInfo(1, 2) = 0
                CourseCategoryInfo(1, 3) = 0
                CourseCategoryInfo(1, 4) = 0
                CourseCategoryInfo(2, 0) = "公共"
                CourseCategoryInfo(2, 1) = 0
                CourseCategoryInfo(2, 2) = 0
                CourseCategoryInfo(2, 3) = 0
                CourseCategoryInfo(2, 4) = 0
                CourseCategoryInfo(3, 0) = "必修"
                CourseCategoryInfo(3, 1) = 0
                CourseCategoryInfo(3, 2) = 0
                CourseCategoryInfo(3, 3) = 0
                CourseCategoryInfo(3, 4) = 0
                CourseCategoryInfo(4, 0) = "选修"
                CourseCategoryInfo(4, 1) = 0
                CourseCategoryInfo(4, 2) = 0
                CourseCategoryInfo(4, 3) = 0
                CourseCategoryInfo(4, 4) = 0
                ' Splitting on carriage return gives one element per course line, so CourseNum
                ' starts as the line count, in-progress lines included.
                CourseData = Split(strHTML, vbCr)

                CourseNum = UBound(CourseData) + 1

                ' Fields 0 to 9 of each line go to columns 1 to 10: column 3 is the category text,
                ' 4 the credit, 8 and 9 together the term, and 10 the score.
                ItemData = New Object(CourseNum, 10) {}
                Dim delta
                delta = 0
                For i = 1 To CourseNum Step 1
                    If InStr(CourseData(i - 1), "正在修读的课程") = 0 Then
                        Dim dataline
                        dataline = Split(CourseData(i - 1), " ")

                        For n = 1 To 10 Step 1

                            ItemData(i - 1 - delta, n) = dataline(n - 1)
                            ' Category and term keys are registered once per graded line, and the
                            ' Exists check avoids the error Add raises on a duplicate key.
                            If (n = 3) Then
                                If CourseDictionary.Exists(dataline(n - 1)) = False Then
                                    CourseDictionary.add(dataline(n - 1), dataline(n - 1))
                                End If
                                Dim termKey As Object
                                ' The term key joins fields 7 and 8 with no separator, which
                                ' matches the lookup by columns 8 and 9 in the summing loop.
                                termKey = dataline(7) & dataline(8)
                                If TermDictionary.Exists(termKey) = False Then
                                    TermDictionary.add(termKey, termKey)
                                End If
                            End If
                        Next

                    Else

                        ' delta counts skipped lines so the next graded line is written at index i
                        ' - 1 - delta.
                        delta = delta + 1
                    End If
                Next
                ' Only the first CourseNum rows of ItemData are summed later. Each skipped row
                ' moves the graded rows after it up by one, so those are the filled rows.
                CourseNum = CourseNum - delta
                Dim CourseArray
                CourseArray = CourseDictionary.Keys()
                Dim TermArray
                TermArray = TermDictionary.Keys()
                ' Each key's value, which held the key itself, is reset to 0 and becomes a
                ' GPA-times-credit accumulator. Parallel dictionaries with the same keys hold the
                ' credit and score-times-credit sums.
                If (Err.Number) = 0 Then
                    For i = 1 To CourseDictionary.Count Step 1
                        CreditDictionary.Add(CourseArray(i - 1), 0)
                        ScoreDictionary.Add(CourseArray(i - 1), 0)
                        CourseDictionary.Item(CourseArray(i - 1)) = 0
                    Next
                    For i = 1 To TermDictionary.Count Step 1
                        CreditDictionaryByTerm.Add(TermArray(i - 1), 0)
                        ScoreDictionaryByTerm.Add(TermArray(i - 1), 0)
                        TermDictionary.Item(TermArray(i - 1)) = 0
                    Next
                End If

                Dim ScoreMultiplyCredit, TotalCredit, GpaMultiplyCredit, GpaOfAllCourse
                GpaOfAllCourse = 0
                ScoreMultiplyCredit = 0
                TotalCredit = 0
                GpaMultiplyCredit = 0
                If (Err.Number) = 0 Then
                    ' For each graded row, grade points and score are weighted by credit and added
                    ' to the overall totals, the term and category dictionaries, and each keyword
                    ' row found in the category text. For example, 4 credits at 92 and 2 credits
                    ' at 80 give a GPA of (4.0*4 + 3.0*2)/6 = 3.667 and an average of (368 +
                    ' 160)/6 = 88.000.
                    For i = 1 To CourseNum Step 1
                        TotalCredit = ItemData(i - 1, 4) + TotalCredit
                        GpaMultiplyCredit = Score2GPA(ItemData(i - 1, 10)) * ItemData(i - 1, 4) + GpaMultiplyCredit
                        ScoreMultiplyCredit = ItemData(i - 1, 10) * ItemData(i - 1, 4) + ScoreMultiplyCredit
                        TermDictionary.Item(ItemData(i - 1, 8) & ItemData(i - 1, 9)) = Score2GPA(ItemData(i - 1, 10)) * ItemData(i - 1, 4) + TermDictionary.Item(ItemData(i - 1, 8) & ItemData(i - 1, 9))
                        CreditDictionaryByTerm.Item(ItemData(i - 1, 8) & ItemData(i - 1, 9)) = ItemData(i - 1, 4) + CreditDictionaryByTerm.Item(ItemData(i - 1, 8) & ItemData(i - 1, 9))
                        ScoreDictionaryByTerm.Item(ItemData(i - 1, 8) & ItemData(i - 1, 9)) = ItemData(i - 1, 10) * ItemData(i - 1, 4) + ScoreDictionaryByTerm.Item(ItemData(i - 1, 8) & ItemData(i - 1, 9))
                        CourseDictionary.Item(ItemData(i - 1, 3)) = Score2GPA(ItemData(i - 1, 10)) * ItemData(i - 1, 4) + CourseDictionary.Item(ItemData(i - 1, 3))
                        CreditDictionary.Item(ItemData(i - 1, 3)) = ItemData(i - 1, 4) + CreditDictionary.Item(ItemData(i - 1, 3))
                        ScoreDictionary.Item(ItemData(i - 1, 3)) = ItemData(i - 1, 10) * ItemData(i - 1, 4) + ScoreDictionary.Item(ItemData(i - 1, 3))

                        For n = 1 To 4 Step 1
                            ' InStr is a substring test, so one course can count toward several
                            ' keyword rows, or toward none.
                            If InStr(ItemData(i - 1, 3), CourseCategoryInfo(n, 0)) <> 0 Then
                                CourseCategoryInfo(n, 1) = 1
                                CourseCategoryInfo(n, 2) = Score2GPA(ItemData(i - 1, 10)) * ItemData(i - 1, 4) + CourseCategoryInfo(n, 2)
                                CourseCategoryInfo(n, 3) = ItemData(i - 1, 4) + CourseCategoryInfo(n, 3)
                                CourseCategoryInfo(n, 4) = ItemData(i - 1, 10) * ItemData(i - 1, 4) + CourseCategoryInfo(n, 4)
                            End If
                        Next
                    Next
                End If


                ' Each average divides a weighted sum by the summed credits of the same group.
                GpaOfAllCourse = GpaMultiplyCredit / TotalCredit
                message = vbCrLf & "课程总数:" & CourseNum
                message = message & vbCrLf & "学分总数:" & TotalCredit
                message = message & vbCrLf & "全部课程GPA:" & FormatNumber(GpaOfAllCourse, 3)
                message = message & vbCrLf & "全部课程加权平均分:" & FormatNumber(ScoreMultiplyCredit / TotalCredit, 3)
                ' The keyword section is printed only when some course matched, and only rows with
                ' a match are listed.
                If CourseCategoryInfo(1, 1) = 1 Or CourseCategoryInfo(2, 1) = 1 Or CourseCategoryInfo(3, 1) = 1 Or CourseCategoryInfo(4, 1) = 1 Then
                    message = message & vbCrLf & vbCrLf
                    For i = 1 To 4 Step 1
                        If CourseCategoryInfo(i, 1) = 1 Then
                            message = message & CourseCategoryInfo(i, 0)
                            message = message & "课程GPA:"
                            message = message & FormatNumber(CourseCategoryInfo(i, 2) / CourseCategoryInfo(i, 3), 3)
                            message = message & ",      加权平均分:"
                            message = message & FormatNumber(CourseCategoryInfo(i, 4) / CourseCategoryInfo(i, 3), 3)
                            message = message & ",      学分数:"
                            message = message & CourseCategoryInfo(i, 3)
                            message = message & ","
                            message = message & vbCrLf
                        End If
                    Next
                End If

                message = message & vbCrLf
                ' Keys were captured before summing, and Scripting.Dictionary keeps insertion
                ' order, so categories print in the order they first appeared.
                For i = 1 To CourseDictionary.count Step 1
                    message = message & CourseArray(i - 1)
                    message = message & "GPA:"

                    message = message & FormatNumber(CourseDictionary.Item(CourseArray(i - 1)) / CreditDictionary.Item(CourseArray(i - 1)), 3)
                    message = message & ",    加权平均分:"
                    message = message & FormatNumber(ScoreDictionary.Item(CourseArray(i - 1)) / CreditDictionary.Item(CourseArray(i - 1)), 3)
                    message = message & ",    学分数:"

                    message = message & CreditDictionary.Item(CourseArray(i - 1))
                    message = message & ","
                    message = message & vbCrLf
                Next

                message = message & vbCrLf
                ' Terms likewise print in first-seen order, each as its GPA sum and score sum
                ' divided by that term's credits.
                For i = 1 To TermDictionary.count Step 1
                    message = message & TermArray(i - 1)
                    message = message & "学期课程GPA:"

                    message = message & FormatNumber(TermDictionary.Item(TermArray(i - 1)) / CreditDictionaryByTerm.Item(TermArray(i - 1)), 3)
                    message = message & ",        加权平均分:"
                    message = message & FormatNumber(ScoreDictionaryByTerm.Item(TermArray(i - 1)) / CreditDictionaryByTerm.Item(TermArray(i - 1)), 3)
                    message = message & ",        学分数:"


                    message = message & CreditDictionaryByTerm.Item(TermArray(i - 1))
                    message = message & ","
                    message = message & vbCrLf
                Next
                message = message & vbCrLf & "以上GPA计算结果若有小数位数大于3的，均保留3位小数。"
                ' Setting InnerText puts the message in as plain text, and the paragraph tags are
                ' then wrapped around the resulting HTML to align it left.
                WebBrowser1.Document.Body.InnerText = message
                WebBrowser1.Document.Body.InnerHtml = "<P align=left>" & WebBrowser1.Document.Body.InnerHtml
                WebBrowser1.Document.Body.InnerHtml = WebBrowser1.Document.Body.InnerHtml & "</P>"
                高级计算ToolStripMenuItem.Enabled = True
            End If
        End If

    End Sub

    Private Sub WebBrowser1_NewWindow(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles WebBrowser1.NewWindow
        ' Cancelling stops any page from opening a separate browser window.
        e.Cancel = True
    End Sub

    Private Sub 返回登录页ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 返回登录页ToolStripMenuItem.Click
        ' Returns to the configured base address, the same EduSystemUrl that prefixes the
        ' score-query path.
        WebBrowser1.Navigate(ConfigurationManager.AppSettings("EduSystemUrl"))
    End Sub

    Private Sub 关于本程序ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 关于本程序ToolStripMenuItem.Click
        AboutBox1.Show()
    End Sub

    Private Sub form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub 高级计算ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 高级计算ToolStripMenuItem.Click
        ' The score-report branch enables this item once its summary has been written.
        Form2.Show()
    End Sub


End Class
