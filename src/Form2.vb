''' <summary>
''' Lets the user tick account subjects whose page ranges are read from the kmts table, and hands
''' back a compact page list for printing. Loading fills the list box and keeps a parallel
''' §-separated string of start-end ranges in its Tag, so item i matches range i. Each check change
''' refreshes the OK button and the page-count label through AnNiu. On OK, PrintFanWei joins the
''' ticked ranges, merges a range into the previous one when it runs straight on, and shortens
''' single pages, then stores the text in Module1.pKeMuYeHao; Cancel clears that field.
''' </summary>
Public Class Form2

    '选中与确认
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The result goes to the shared field pKeMuYeHao rather than to a property of the form.
        Module1.pKeMuYeHao = PrintFanWei()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    '取消 
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Cancel leaves an empty page list, the same value PrintFanWei gives when nothing is
        ' ticked.
        Module1.pKeMuYeHao = ""
        Me.Close()
    End Sub

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Rows are sorted by start page so that neighbouring list entries can be merged in
        ' PrintFanWei; quotes in the unit code are doubled for the SQL literal, while the year is
        ' an Integer and goes in as a number.
        Dim Sql As String = "select * from kmts where 单位编码='" & Replace(Module1.Pdwbm, "'", "''") & "' and 年度=" & Module1.Pkjnd & " order by 起页码"

        ' RecB is shared through Module1 and is closed again after the loop, so a later Open on it
        ' can succeed.
        Module1.RecB.Open(Sql, Module1.DBA, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)

        With Module1.RecB
            CheckedListBox1.Items.Clear()
            ' Tag holds the range text in the same order as Items, so both are reset together to
            ' keep their indexes aligned.
            CheckedListBox1.Tag = ""
            Do While Not .EOF
                Dim S As String = ""
                ' Shows the subject name, followed by --- and the auxiliary name only when one is
                ' present.
                S = .Fields("科目名称").Value & IIf(.Fields("辅助名称").Value = "", "", "---") & .Fields("辅助名称").Value
                CheckedListBox1.Items.Add(S)

                ' Each row adds "§start-end"; for example, rows 1-3 and 4-6 give "§1-3§4-6".
                CheckedListBox1.Tag &= "§" & .Fields("起页码").Value & "-" & .Fields("止页码").Value
                .MoveNext()
            Loop
            .Close()
        End With
        ' Drops the leading § so that Split("§")(i) gives the range of item i, for example
        ' "1-3§4-6".
        CheckedListBox1.Tag = CheckedListBox1.Tag.ToString.TrimStart("§"c)
    End Sub

    Private Sub CheckedListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBox1.SelectedIndexChanged
        ' Clicking an item selects it, so the label is also refreshed from here as well as from
        ' ItemCheck.
        Call AnNiu()
    End Sub

    Private Sub CheckedListBox1_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBox1.ItemCheck
        ' A tick by keyboard or on the selected item changes no selection. The item takes its new
        ' state only after this event, so the refresh comes once it has.
        BeginInvoke(New MethodInvoker(AddressOf AnNiu))
    End Sub

    ''' <summary>
    ''' 对各控件根据选择状态做出相应的动作
    ''' </summary> 
    Private Sub AnNiu()
        ' OK can only be pressed while at least one subject is ticked.
        If CheckedListBox1.CheckedItems.Count > 0 Then
            Button1.Enabled = True
        Else
            Button1.Enabled = False
        End If
        ' The total counts pages, not ranges; see PrintYeShu.
        Label1.Text = "您一共选择了 " & CheckedListBox1.CheckedItems.Count & " 个科目，共 " & PrintYeShu() & " 页"
    End Sub

    '全选
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        For i As Integer = 0 To CheckedListBox1.Items.Count - 1
            CheckedListBox1.SetItemChecked(i, True)
        Next
        ' SetItemChecked has already applied every state by this point, so this direct call shows
        ' the result at once; the calls queued by ItemCheck refresh the label again afterwards.
        Call AnNiu()
    End Sub

    '全消
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        For i As Integer = 0 To CheckedListBox1.Items.Count - 1
            CheckedListBox1.SetItemChecked(i, False)
        Next
        Call AnNiu()
    End Sub

    '反选
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        For i As Integer = 0 To CheckedListBox1.Items.Count - 1
            CheckedListBox1.SetItemChecked(i, Not CheckedListBox1.GetItemChecked(i))
        Next
        Call AnNiu()
    End Sub

    ''' <summary>
    ''' 根据选择状态得到打印范围
    ''' </summary>
    Private Function PrintFanWei() As String
        Dim S As String = ""

        '将所有选中的项集中到一个含页码信息的字符串中。
        For i As Integer = 0 To CheckedListBox1.Items.Count - 1
            If CheckedListBox1.GetItemChecked(i) Then
                ' Index i of the Tag split matches item i; for example, ticking items 0 and 2 of
                ' "1-3§4-6§9-9" gives ",1-3,9-9".
                S &= "," & CheckedListBox1.Tag.ToString.Split("§")(i)
            End If
        Next

        If S.Length > 0 Then
            S = S.Substring(1)

            '将位置上相邻的页码范围用连字符连起来
            Dim j As Integer = 0
            ' The entry count is read again on each pass because a merge removes one entry; j
            ' stays in place after a merge, so the widened range can also join the next one.
            Do While j < S.Split(",").Length - 1
                ' VB converts the string parts to numbers for this test. For example, with
                ' "1-3,4-6,9-9", 3 + 1 = 4, so "-3,4-" becomes "-", giving "1-6,9-9"; then 6 + 1
                ' is not 9, so j moves on.
                If S.Split(",")(j).Split("-")(1) + 1 = S.Split(",")(j + 1).Split("-")(0) Then
                    S = S.Replace("-" & S.Split(",")(j).Split("-")(1) & "," & S.Split(",")(j + 1).Split("-")(0) & "-", "-")
                Else
                    j += 1
                End If
            Loop

            '替换只有单页的情况如 ,9-9, 替换为 ,9, 的形式
            For i As Integer = 0 To S.Split(",").Length - 1
                ' For example, in "1-6,9-9" the entry 9-9 has equal ends and becomes "9", so the
                ' result is "1-6,9".
                If S.Split(",")(i).Split("-")(0) = S.Split(",")(i).Split("-")(1) Then
                    ' Only this entry changes: "3-3" also stands inside a later "13-30".
                    Dim Parts() As String = S.Split(",")
                    Parts(i) = Parts(i).Split("-")(0)
                    S = String.Join(",", Parts)
                End If
            Next

            Return S
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' 根据选择状态返回所含的页码数
    ''' </summary>
    Private Function PrintYeShu() As Integer
        Dim S As String = ""
        ' Grows by one slot per page through ReDim Preserve; its length is the returned count.
        Dim a(0) As String
        Dim J As Integer

        '将所有选中的项集中到一个含页码信息的字符串中。
        For i As Integer = 0 To CheckedListBox1.Items.Count - 1
            If CheckedListBox1.GetItemChecked(i) Then
                S &= "," & CheckedListBox1.Tag.ToString.Split("§")(i)
            End If
        Next
        If S.Length > 0 Then
            S = S.Substring(1)
            J = 0
            For i As Integer = 0 To S.Split(",").Length - 1
                ' An entry with a dash after its first character is expanded page by page; any
                ' other entry counts as one page.
                If S.Split(",")(i).IndexOf("-") > 0 Then
                    ' Val reads the two ends, so "4-6" adds 4, 5 and 6. Overlapping ticked ranges
                    ' are not merged, so a shared page is counted once for each range that
                    ' contains it.
                    For k As Double = Val(S.Split(",")(i).Split("-")(0)) To Val(S.Split(",")(i).Split("-")(1))
                        ReDim Preserve a(J)
                        a(J) = k
                        J += 1
                    Next
                Else
                    ReDim Preserve a(J)
                    a(J) = S.Split(",")(i)
                    J += 1
                End If

            Next

            ' For example, ticked ranges 1-3 and 9-9 give 3 + 1 = 4 pages.
            Return a.Length
        Else
            Return 0
        End If
    End Function

    Private Sub 全选ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 全选ToolStripMenuItem.Click
        ' The menu entries reuse the button handlers, which ignore sender and e.
        Call Button3_Click(sender, e)
    End Sub

    Private Sub 全消ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 全消ToolStripMenuItem.Click
        Call Button4_Click(sender, e)
    End Sub

    Private Sub 反选ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 反选ToolStripMenuItem.Click
        Call Button5_Click(sender, e)
    End Sub

    Private Sub 选择与选中项类似科目ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 选择与选中项类似科目ToolStripMenuItem.Click
        If CheckedListBox1.SelectedItems.Count > 0 Then

            ' Works on the highlighted item, not on the ticked ones; text with no "(" matches only
            ' items whose text is exactly the same.
            Dim S As String = CheckedListBox1.SelectedItem.ToString
            '选择与选中项同属一个科目的所有项，以“(”之前的部分来区分
            Dim S1 As String = S.Split("(")(0)

            For i As Integer = 0 To CheckedListBox1.Items.Count - 1
                If CheckedListBox1.Items(i).ToString.Split("(")(0) = S1 Then
                    CheckedListBox1.SetItemChecked(i, True)
                End If
            Next
            Call AnNiu()
        End If
    End Sub

    Private Sub 取消与选中项类似科目ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 取消与选中项类似科目ToolStripMenuItem.Click
        ' Uses the same prefix match as the select command, but unticks the matching items.
        If CheckedListBox1.SelectedItems.Count > 0 Then

            Dim S As String = CheckedListBox1.SelectedItem.ToString
            Dim S1 As String = S.Split("(")(0)

            For i As Integer = 0 To CheckedListBox1.Items.Count - 1
                If CheckedListBox1.Items(i).ToString.Split("(")(0) = S1 Then
                    CheckedListBox1.SetItemChecked(i, False)
                End If
            Next
            Call AnNiu()
        End If
    End Sub
End Class
