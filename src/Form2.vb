''' <summary>
''' Shows the courses held in form1's ItemData in a grid and computes credit-weighted statistics
''' over the rows whose checkbox column is ticked. Form2_Load copies chosen ItemData columns into
''' grid columns 0 to 6 and ticks column 7 on every row; the select-all, invert and clear buttons
''' only change that tick column. Button1_Click reads the grid back and groups ticked rows by course
''' type (column 0), by a term key built from columns 1 and 2, and by four fixed keyword categories.
''' For each group it writes a GPA, a weighted average score and a credit total into TextBox1, with
''' each course's GPA taken from form1.Score2GPA on column 6 and weighted by the credit in column 5.
''' </summary>
Public Class Form2
    ''' <summary>
    ''' Form-level fields, all untyped Object, are reset and refilled by Button1_Click on every run;
    ''' message accumulates the whole report text before it is shown.
    ''' </summary>
    Dim message
    Dim GpaOfAllCourse
    Dim ScoreMultiplyCredit
    Dim TotalCourse
    Dim TotalCredit

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DataGridView1.Rows.Clear()
        DataGridView1.AllowUserToAddRows = False '隐藏最后一空的可用行
        ' Columns 0 to 6 are locked, leaving only the checkbox in column 7 editable, so the values
        ' Button1_Click sums cannot be changed in the grid.
        DataGridView1.Columns(0).ReadOnly = True  '列控件锁定不可编辑
        DataGridView1.Columns(1).ReadOnly = True  '列控件锁定不可编辑
        DataGridView1.Columns(2).ReadOnly = True  '列控件锁定不可编辑
        DataGridView1.Columns(3).ReadOnly = True  '列控件锁定不可编辑
        DataGridView1.Columns(4).ReadOnly = True  '列控件锁定不可编辑
        DataGridView1.Columns(5).ReadOnly = True  '列控件锁定不可编辑
        DataGridView1.Columns(6).ReadOnly = True  '列控件锁定不可编辑
        For i = 0 To DataGridView1.Columns.Count - 1
            ' Sorting is disabled on every column, so rows stay in the order loaded from form1,
            ' which also fixes the order of groups in the report.
            DataGridView1.Columns.Item(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        ' The row count comes from the first-dimension upper bound of form1.CourseData while
        ' values are read from form1.ItemData; rows with an empty ItemData column 3 are skipped,
        ' so grid indices need not match ItemData indices.
        For row = 1 To UBound(form1.CourseData, 1) + 1
            If form1.ItemData(row - 1, 3) <> "" Then
                ' Grid column 0 takes ItemData column 3 (the course type key), columns 1 and 2
                ' take columns 8 and 9 (joined later as the term key), 5 takes column 4 (credit)
                ' and 6 takes column 10 (score); column 7 starts ticked so every loaded course
                ' counts by default.
                Dim gridRow = DataGridView1.Rows.Add()
                DataGridView1.Rows(gridRow).Cells(0).Value = form1.ItemData(row - 1, 3)
                DataGridView1.Rows(gridRow).Cells(1).Value = form1.ItemData(row - 1, 8)
                DataGridView1.Rows(gridRow).Cells(2).Value = form1.ItemData(row - 1, 9)
                DataGridView1.Rows(gridRow).Cells(3).Value = form1.ItemData(row - 1, 7)
                DataGridView1.Rows(gridRow).Cells(4).Value = form1.ItemData(row - 1, 2)
                DataGridView1.Rows(gridRow).Cells(5).Value = form1.ItemData(row - 1, 4)
                DataGridView1.Rows(gridRow).Cells(6).Value = form1.ItemData(row - 1, 10)
                DataGridView1.Rows(gridRow).Cells(7).Value = True

            End If
        Next

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim courseTypeKeys, termKeys
        Dim courseTypeGpaPoints, termGpaPoints, termCredit
        Dim courseTypeCredit, courseTypeScorePoints, termScorePoints
        Dim i, k
        Dim termKey
        ' Three dictionaries are keyed by course type and three by term key; each pair of GPA,
        ' credit and score dictionaries holds running sums of GPA×credit, credit and score×credit
        ' for the same key.
        courseTypeGpaPoints = CreateObject("Scripting.Dictionary")  '课程类型 GPA key=课程类型
        termGpaPoints = CreateObject("Scripting.Dictionary") '学期 GPA key=学年+学期
        courseTypeCredit = CreateObject("Scripting.Dictionary")  '课程类型 学分 key=课程类型
        termCredit = CreateObject("Scripting.Dictionary") '学期 学分 key=学年+学期
        courseTypeScorePoints = CreateObject("Scripting.Dictionary") '课程类型 成绩×学分 key=课程类型
        termScorePoints = CreateObject("Scripting.Dictionary") '学期 成绩×学分 key=学年+学期
        ' Rows 1 to 4 are the keyword categories: column 0 is the label searched for, 1 a hit
        ' flag, 2 the GPA×credit sum, 3 the credit sum and 4 the score×credit sum; row 0 and
        ' column 0 beyond the labels stay unused.
        Dim arrayStatistic(4, 4)
        arrayStatistic(1, 0) = "专业"
        arrayStatistic(1, 1) = 0
        arrayStatistic(1, 2) = 0
        arrayStatistic(1, 3) = 0
        arrayStatistic(1, 4) = 0
        arrayStatistic(2, 0) = "公共"
        arrayStatistic(2, 1) = 0
        arrayStatistic(2, 2) = 0
        arrayStatistic(2, 3) = 0
        arrayStatistic(2, 4) = 0
        arrayStatistic(3, 0) = "必修"
        arrayStatistic(3, 1) = 0
        arrayStatistic(3, 2) = 0
        arrayStatistic(3, 3) = 0
        arrayStatistic(3, 4) = 0
        arrayStatistic(4, 0) = "选修"
        arrayStatistic(4, 1) = 0
        arrayStatistic(4, 2) = 0
        arrayStatistic(4, 3) = 0
        arrayStatistic(4, 4) = 0
        Dim arrCourseNature(12)
        ' First pass over all rows, ticked or not, only collects the distinct keys; the GPA
        ' dictionaries temporarily hold each key as its own value.
        For i = 1 To DataGridView1.Rows.Count
            If courseTypeGpaPoints.Exists(DataGridView1.Rows(i - 1).Cells(0).Value) = False Then
                courseTypeGpaPoints.add(DataGridView1.Rows(i - 1).Cells(0).Value, DataGridView1.Rows(i - 1).Cells(0).Value)
            End If
            ' The term key is the plain concatenation of columns 1 and 2 with no separator; the
            ' summing loop rebuilds it the same way, so both expressions must stay identical.
            termKey = DataGridView1.Rows(i - 1).Cells(1).Value & DataGridView1.Rows(i - 1).Cells(2).Value
            If termGpaPoints.Exists(termKey) = False Then
                termGpaPoints.add(termKey, termKey)
            End If
        Next i
        ' Keys are snapshotted as arrays in first-appearance order before the values are reset;
        ' the loops below and the report index these arrays by position.
        courseTypeKeys = courseTypeGpaPoints.Keys
        termKeys = termGpaPoints.Keys

        If Err.Number = 0 Then
            For i = 1 To courseTypeGpaPoints.Count
                courseTypeCredit.Add(courseTypeKeys(i - 1), 0)
                courseTypeScorePoints.Add(courseTypeKeys(i - 1), 0)
                ' The placeholder values stored during key collection are replaced by 0 so the
                ' summing pass can add onto them.
                courseTypeGpaPoints.Item(courseTypeKeys(i - 1)) = 0
            Next
            For i = 1 To termGpaPoints.Count
                termCredit.Add(termKeys(i - 1), 0)
                termScorePoints.Add(termKeys(i - 1), 0)
                termGpaPoints.Item(termKeys(i - 1)) = 0
            Next
        End If

        GpaOfAllCourse = 0
        ScoreMultiplyCredit = 0
        TotalCredit = 0
        TotalCourse = 0

        Dim GpaMultiplyCredit As Double = 0

        If Err.Number = 0 Then
            For i = 1 To DataGridView1.Rows.Count
                ' Only ticked rows contribute; unticked course types and terms keep a credit sum
                ' of 0 and are left out of the report.
                If DataGridView1.Rows(i - 1).Cells(7).Value = True Then
                    TotalCourse = TotalCourse + 1
                    TotalCredit = DataGridView1.Rows(i - 1).Cells(5).Value + TotalCredit
                    ' For two ticked courses with credits 3 and 2 and scores 90 and 80,
                    ' ScoreMultiplyCredit becomes 270+160=430 and TotalCredit 5, giving a weighted
                    ' average of 86; the GPA is (Score2GPA(90)×3 + Score2GPA(80)×2) / 5.
                    GpaMultiplyCredit = form1.Score2GPA(DataGridView1.Rows(i - 1).Cells(6).Value) * DataGridView1.Rows(i - 1).Cells(5).Value + GpaMultiplyCredit
                    ScoreMultiplyCredit = DataGridView1.Rows(i - 1).Cells(6).Value * DataGridView1.Rows(i - 1).Cells(5).Value + ScoreMultiplyCredit

                    termGpaPoints.Item(DataGridView1.Rows(i - 1).Cells(1).Value & DataGridView1.Rows(i - 1).Cells(2).Value) = form1.Score2GPA(DataGridView1.Rows(i - 1).Cells(6).Value) * DataGridView1.Rows(i - 1).Cells(5).Value + termGpaPoints.Item(DataGridView1.Rows(i - 1).Cells(1).Value & DataGridView1.Rows(i - 1).Cells(2).Value)

                    termCredit.Item(DataGridView1.Rows(i - 1).Cells(1).Value & DataGridView1.Rows(i - 1).Cells(2).Value) = DataGridView1.Rows(i - 1).Cells(5).Value + termCredit.Item(DataGridView1.Rows(i - 1).Cells(1).Value & DataGridView1.Rows(i - 1).Cells(2).Value)

                    termScorePoints.Item(DataGridView1.Rows(i - 1).Cells(1).Value & DataGridView1.Rows(i - 1).Cells(2).Value) = DataGridView1.Rows(i - 1).Cells(6).Value * DataGridView1.Rows(i - 1).Cells(5).Value + termScorePoints.Item(DataGridView1.Rows(i - 1).Cells(1).Value & DataGridView1.Rows(i - 1).Cells(2).Value)

                    courseTypeGpaPoints.Item(DataGridView1.Rows(i - 1).Cells(0).Value) = form1.Score2GPA(DataGridView1.Rows(i - 1).Cells(6).Value) * DataGridView1.Rows(i - 1).Cells(5).Value + courseTypeGpaPoints.Item(DataGridView1.Rows(i - 1).Cells(0).Value)

                    courseTypeCredit.Item(DataGridView1.Rows(i - 1).Cells(0).Value) = DataGridView1.Rows(i - 1).Cells(5).Value + courseTypeCredit.Item(DataGridView1.Rows(i - 1).Cells(0).Value)

                    courseTypeScorePoints.Item(DataGridView1.Rows(i - 1).Cells(0).Value) = DataGridView1.Rows(i - 1).Cells(6).Value * DataGridView1.Rows(i - 1).Cells(5).Value + courseTypeScorePoints.Item(DataGridView1.Rows(i - 1).Cells(0).Value)
                    For k = 1 To 4
                        ' Matching is by substring, so a course type containing both "专业" and "必修"
                        ' adds its credit to rows 1 and 3 alike, and a type containing none of the
                        ' labels adds to no category.
                        If InStr(DataGridView1.Rows(i - 1).Cells(0).Value, arrayStatistic(k, 0)) <> 0 Then
                            arrayStatistic(k, 1) = 1
                            arrayStatistic(k, 2) = form1.Score2GPA(DataGridView1.Rows(i - 1).Cells(6).Value) * DataGridView1.Rows(i - 1).Cells(5).Value + arrayStatistic(k, 2)
                            arrayStatistic(k, 3) = DataGridView1.Rows(i - 1).Cells(5).Value + arrayStatistic(k, 3)
                            arrayStatistic(k, 4) = DataGridView1.Rows(i - 1).Cells(6).Value * DataGridView1.Rows(i - 1).Cells(5).Value + arrayStatistic(k, 4)
                        End If
                    Next

                End If
            Next
        End If
        ' This division runs even when TotalCredit is 0, but the two overall lines that print from
        ' it are added only when TotalCredit is nonzero.
        GpaOfAllCourse = GpaMultiplyCredit / TotalCredit
        message = "课程总数:" & TotalCourse
        message = message & vbCrLf & "学分总数:" & TotalCredit
        If TotalCredit <> 0 Then message = message & vbCrLf & "全部课程GPA:" & FormatNumber(GpaOfAllCourse, 3)
        If TotalCredit <> 0 Then message = message & vbCrLf & "全部课程加权平均分:" & FormatNumber(ScoreMultiplyCredit / TotalCredit, 3)


        ' A category line is written only when the category was hit and its credit sum is nonzero,
        ' which avoids dividing by zero credit.
        If arrayStatistic(1, 1) = 1 Or arrayStatistic(2, 1) = 1 Or arrayStatistic(3, 1) = 1 Or arrayStatistic(4, 1) = 1 Then
            message = message & vbCrLf & vbCrLf
            For i = 1 To 4
                If arrayStatistic(i, 1) = 1 Then
                    If arrayStatistic(i, 3) <> 0 Then
                        message = message & arrayStatistic(i, 0)
                        message = message & "课程GPA:"
                        message = message & FormatNumber(arrayStatistic(i, 2) / arrayStatistic(i, 3), 3)
                        message = message & ",      加权平均分:" & FormatNumber(arrayStatistic(i, 4) / arrayStatistic(i, 3), 3)
                        message = message & ",      学分数:" & arrayStatistic(i, 3)
                        message = message & "," & vbCrLf
                    End If
                End If
            Next
        End If
        message = message & vbCrLf

        ' Course types are listed in first-appearance order; a zero credit sum means no ticked row
        ' had that type, so it is skipped rather than divided by zero.
        For i = 1 To courseTypeGpaPoints.count
            If courseTypeCredit.Item(courseTypeKeys(i - 1)) <> 0 Then
                message = message & courseTypeKeys(i - 1)
                message = message & "GPA:"
                message = message & FormatNumber(courseTypeGpaPoints.Item(courseTypeKeys(i - 1)) / courseTypeCredit.Item(courseTypeKeys(i - 1)), 3)
                message = message & ",    加权平均分:" & FormatNumber(courseTypeScorePoints.Item(courseTypeKeys(i - 1)) / courseTypeCredit.Item(courseTypeKeys(i - 1)), 3)
                message = message & ",    学分数:" & courseTypeCredit.Item(courseTypeKeys(i - 1))
                message = message & "," & vbCrLf
            End If
        Next


        message = message & vbCrLf

        ' Terms follow the same rule as course types, printed under the raw concatenated key.
        For i = 1 To termGpaPoints.count
            If termCredit.Item(termKeys(i - 1)) <> 0 Then
                message = message & termKeys(i - 1)
                message = message & "学期课程GPA:"
                message = message & FormatNumber(termGpaPoints.Item(termKeys(i - 1)) / termCredit.Item(termKeys(i - 1)), 3)
                message = message & ",        加权平均分:" & FormatNumber(termScorePoints.Item(termKeys(i - 1)) / termCredit.Item(termKeys(i - 1)), 3)
                message = message & ",        学分数:" & termCredit.Item(termKeys(i - 1))
                message = message & "," & vbCrLf
            End If
        Next
        message = message & vbCrLf & "以上GPA计算结果若有小数位数大于3的，均保留3位小数。"
        ' The full report replaces the text box contents on each click, so repeated runs do not
        ' pile up.
        TextBox1.Text = message


    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim row_count As Integer
        If DataGridView1.Rows.Count > 0 Then
            For row_count = 0 To DataGridView1.Rows.Count - 1
                ' Ticks every row so all courses count in the next calculation.
                DataGridView1.Rows(row_count).Cells(7).Value = True
            Next
        End If

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim row_count As Integer
        If DataGridView1.Rows.Count > 0 Then
            For row_count = 0 To DataGridView1.Rows.Count - 1
                ' EditedFormattedValue reflects a checkbox the user has just clicked but not yet
                ' committed, so inverting uses what is on screen rather than the stored Value.
                If DataGridView1.Rows(row_count).Cells(7).EditedFormattedValue Then
                    DataGridView1.Rows(row_count).Cells(7).Value = False
                Else
                    DataGridView1.Rows(row_count).Cells(7).Value = True
                End If
            Next
        End If
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim row_count As Integer
        If DataGridView1.Rows.Count > 0 Then
            For row_count = 0 To DataGridView1.Rows.Count - 1
                ' Unticks every row; a calculation run then reports zero courses and credits and
                ' prints no GPA lines.
                DataGridView1.Rows(row_count).Cells(7).Value = False
            Next
        End If
    End Sub
End Class
