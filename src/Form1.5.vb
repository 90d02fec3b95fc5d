Imports System.Drawing.Printing
Imports ADODB
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' DGV1 holds one row per subject. Column 0's Tag carries a §-separated text whose part after §
    ''' groups rows by first-level subject. Columns 1 to 5 are the department, personal, customer,
    ''' supplier and project settings, each with a Tag that gates bulk edits. Columns 6 and 7 are
    ''' print direction and print style.
    ''' </summary>
    Friend WithEvents DGV1 As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' Button8_Click prints the contents list built by MuLu through this document.
    ''' </summary>
    Friend WithEvents PrintDocument2 As System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' Each of ContextMenuStrip1 to ContextMenuStrip7 serves one DGV1 column. Its Opening handler
    ''' captions item 0 with the selected row's value, or cancels the menu.
    ''' </summary>
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuStrip5 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuStrip4 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuStrip3 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuStrip6 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuStrip7 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 科目名称 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label38 As System.Windows.Forms.Label

    ''' <summary>
    ''' Rebuilds the MuLu contents rows for the current unit (Pdwbm) and year (Pkjnd) from kmts.
    ''' Level 1 rows are first-level subjects, level 2 rows are subject names, and level 3 rows are
    ''' auxiliary names. A final pass then assigns 页号 so that each printed page holds TextBox18
    ''' lines.
    ''' </summary>
    Private Sub MuLu()
        Dim str As String = ""

        Dim PageHao As Integer
        Dim j As Integer
        Dim ZBYHS As Integer
        Dim MuLuArr(,) As Object
        ' Val gives 0 for non-numeric text. With 0 or 1 the page counter below never advances past
        ' 1.
        ZBYHS = Val(TextBox18.Text) '按纸张设置每样行数

        ' MuLuArr is column-major: row 0 is the label and row 1 is the start page, and column j is
        ' entry j. ReDim Preserve may only change the last dimension, which is why entries grow
        ' along dimension 1.
        ReDim MuLuArr(1, 1)

        ' Clears this unit's and year's old rows first, so running the method again replaces the
        ' list instead of adding to it.
        str = "delete from MuLu where 单位编码='" & SqlText(Pdwbm) & "' and 年度=" & Pkjnd & " "
        DBA.Execute(str)

        ' The label is built as 一级科目 followed by the first four characters of 科目编码 in brackets.
        ' Ordering by 起页码 lets rows of the same subject sit next to each other for the
        ' de-duplication below.
        str = "select  一级科目,left(科目编码,4) as [科目编码],起页码 from kmts where 单位编码='" & SqlText(Pdwbm) & "' and 年度=" & Pkjnd & " order by 起页码 "

        Rec.Open(str, DBA, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly)
        With Rec
            j = 0

            ' The first record is stored before the loop because the loop compares each record
            ' with entry j-1. Only adjacent repeats are dropped; a label that returns after a
            ' different one is stored again.
            If .RecordCount > 0 Then
                ReDim Preserve MuLuArr(1, j)
                MuLuArr(0, j) = .Fields("一级科目").Value & "(" & .Fields("科目编码").Value & ")"
                MuLuArr(1, j) = .Fields("起页码").Value
                j = j + 1
                .MoveNext()
            End If
            Do While Not .EOF
                If (.Fields("一级科目").Value & "(" & .Fields("科目编码").Value & ")" <> MuLuArr(0, j - 1)) Then
                    ReDim Preserve MuLuArr(1, j)
                    MuLuArr(0, j) = .Fields("一级科目").Value & "(" & .Fields("科目编码").Value & ")"
                    MuLuArr(1, j) = .Fields("起页码").Value
                    j = j + 1
                End If
                .MoveNext()
            Loop
            .Close()
        End With

        ' After the reads, GetLength(1) equals j. With no records j stays 0 and nothing is
        ' inserted.
        If j > 0 Then
            For x = 0 To MuLuArr.GetLength(1) - 1


                DBA.Execute("insert into MuLu (单位编码,年度,级次,页号,目录,页码) values('" & SqlText(Pdwbm) & "'," & Pkjnd & ",1,0,'" & SqlText(MuLuArr(0, x)) & "'," & MuLuArr(1, x) & ")")
            Next
        End If

        ' Leaves out rows whose 科目名称 already equals the level-1 label built above, so a
        ' first-level subject is not listed twice.
        str = "select  科目名称,起页码 from kmts where 一级科目+'('+科目编码+')'<>科目名称 and 单位编码='" & SqlText(Pdwbm) & "' and 年度=" & Pkjnd & " order by 起页码 "

        Rec.Open(str, DBA, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly)
        With Rec
            j = 0
            ' Shrinks the array back to one column, so GetLength(1) matches j once this block has
            ' filled it. With no records j stays 0 and the leftover entry is never inserted.
            ReDim Preserve MuLuArr(1, j)
            If .RecordCount > 0 Then
                ReDim Preserve MuLuArr(1, j)
                ' Keeps the text after the first backslash. For "A\B\C" this gives "B\C". Without
                ' a backslash, IndexOf gives -1, so Substring(0) keeps the whole name.
                MuLuArr(0, j) = .Fields("科目名称").Value.ToString.Substring(.Fields("科目名称").Value.ToString.IndexOf("\") + 1)
                MuLuArr(1, j) = .Fields("起页码").Value
                j = j + 1
                .MoveNext()
            End If
            Do While Not .EOF
                If .Fields("科目名称").Value.ToString.Substring(.Fields("科目名称").Value.ToString.IndexOf("\") + 1) <> MuLuArr(0, j - 1) Then
                    ReDim Preserve MuLuArr(1, j)
                    MuLuArr(0, j) = .Fields("科目名称").Value.ToString.Substring(.Fields("科目名称").Value.ToString.IndexOf("\") + 1)
                    MuLuArr(1, j) = .Fields("起页码").Value
                    j = j + 1
                End If
                .MoveNext()
            Loop
            .Close()
        End With

        If j > 0 Then

            For x = 0 To MuLuArr.GetLength(1) - 1


                ' Level 2 is indented by TextBox19 times 2 spaces. With the default "2" that is 4
                ' spaces; level 3 below gets 8.
                DBA.Execute("insert into MuLu (单位编码,年度,级次,页号,目录,页码) values('" & SqlText(Pdwbm) & "'," & Pkjnd & ",2,0,'" & Space(Val(TextBox19.Text) * 2) & "" & SqlText(MuLuArr(0, x)) & "'," & MuLuArr(1, x) & ")")
            Next

        End If

        ' Every non-empty 辅助名称 becomes a level-3 row, with no de-duplication.
        RecB.Open("select  辅助名称,起页码 from kmts where 辅助名称<>'' and 单位编码='" & SqlText(Pdwbm) & "' and 年度=" & Pkjnd & " order by 起页码 ", DBA, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly)

        With RecB
            Do While Not .EOF



                DBA.Execute("insert into MuLu (单位编码,年度,级次,页号,目录,页码) values('" & SqlText(Pdwbm) & "'," & Pkjnd & ",3,0,'" & Space(Val(TextBox19.Text) * 4) & "" & SqlText(.Fields("辅助名称").Value) & "'," & .Fields("起页码").Value & ")")

                .MoveNext()

            Loop

            .Close()
        End With

        '重新循环一遍目录文件，计算页号

        PageHao = 1

        ' Opened with optimistic locking so that 页号 can be written back. ADO saves the edited
        ' field when MoveNext leaves the record.
        RecB.Open("select * from MuLu where 单位编码='" & SqlText(Pdwbm) & "' and 年度=" & Pkjnd & "", DBA, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        With RecB
            Do While Not .EOF
                .Fields("页号").Value = PageHao
                .MoveNext()
                ' AbsolutePosition is 1-based and already points at the next record here. With
                ' ZBYHS = 30, records 1 to 30 get page 1; moving onto record 31 gives 31 Mod 30 =
                ' 1, so record 31 starts page 2.
                If .AbsolutePosition Mod ZBYHS = 1 Then
                    PageHao = PageHao + 1
                End If
            Loop


            .Close()
        End With
    End Sub

    ''' <summary>
    ''' Returns every ccode_name along the path from the top-level code down to KMDM, joined by
    ''' backslashes, then "§" and the grade-1 name. The like test selects codes that are prefixes of
    ''' KMDM. Ordering by ccode puts shorter prefixes first. For example, codes 1002 (grade 1,
    ''' "Bank") and 100201 ("Current") give "Bank\Current§Bank".
    ''' </summary>
    Function KMMC(ByVal KMDM As String) As String
        Dim str1 As String = ""
        Dim str2 As String = ""

        R.Open("select  DISTINCT ccode,ccode_name,igrade  from code where '" & SqlText(KMDM) & "' like ccode+'%' order by ccode", DB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly)

        With R
            Do While Not .EOF

                If .Fields("igrade").Value = 1 Then
                    str2 = .Fields("ccode_name").Value
                End If

                str1 = str1 & .Fields("ccode_name").Value & "\"
                .MoveNext()

            Loop
            .Close()
        End With

        ' Needs at least one matching row. With none, str1 is empty and Substring receives length
        ' -1, which throws.
        Return str1.Substring(0, Len(str1) - 1) & "§" & str2


    End Function

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click


        ' The caption uses the text after the first space in ComboBox4, so that text must contain
        ' a space.
        If MsgBox("确实要打印『" & ComboBox4.Text.Split(" ")(1) & "』的明细账目录吗", vbYesNo) = vbYes Then
            ' MuLu must run first so that the max(页号) read next reflects the rows just written.
            MuLu()
            pYeHao = 1
            ' Joining the value with "" turns a null (no MuLu rows) into an empty string, which
            ' Val reads as 0.
            pYeHaoTo = Val(DBA.Execute("select max(页号) from MuLu where 单位编码='" & SqlText(Pdwbm) & "' and 年度=" & Pkjnd & "").Fields(0).Value & "")

            ' Under Mono a preview leaves its own controller on the document: print to the printer.
            PrintDocument2.PrintController = New StandardPrintController
            PrintDocument2.Print()
        End If
    End Sub


    ''' <summary>
    ''' Copies the selected row's project value (column 5) to every row with the same first-level
    ''' subject whose column-5 Tag is "是". Relies on ContextMenuStrip1_Opening, which cancels the
    ''' menu when nothing is selected.
    ''' </summary>
    Private Sub 将与选中项相同一级科目的项目核算设为ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 将与选中项相同一级科目的项目核算设为ToolStripMenuItem.Click

        Dim pJCA As String
        Dim i, j As Integer
        j = 5
        Dim pJCA1 As String = DGV1.SelectedRows(0).Cells(j).Value

        Dim str As String = DGV1.SelectedRows(0).Cells(0).Tag.ToString

        ' Split takes the § as a single char. Index 1 fails if the Tag has no §.
        pJCA = str.Split("§")(1)


        For i = 0 To DGV1.Rows.Count - 1
            Dim yjkm As String = DGV1(0, i).Tag.ToString
            ' VB And evaluates both sides. A Nothing Tag compares as an empty string, so such rows
            ' are skipped.
            If yjkm.Split("§")(1) = pJCA And DGV1(j, i).Tag = "是" Then
                DGV1(j, i).Value = pJCA1
            End If

        Next

    End Sub



    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        Dim j As Integer
        j = 5
        ' OrElse stops before SelectedRows(0) is read when there is no selection. A Tag that is
        ' Nothing compares equal to "", so a column without a Tag also cancels the menu.
        If DGV1.SelectedRows.Count = 0 OrElse DGV1.SelectedRows(0).Cells(j).Tag = "" Then
            e.Cancel = True

        Else
            ContextMenuStrip1.Items.Item(0).Text = "将与选中项相同一级科目的项目核算设为<" & DGV1.SelectedRows(0).Cells(j).Value & ">"

        End If


    End Sub

    ''' <summary>
    ''' Same pattern as ContextMenuStrip1 for the supplier column (4).
    ''' </summary>
    Private Sub ContextMenuStrip2_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip2.Opening
        Dim j As Integer
        j = 4
        If DGV1.SelectedRows.Count = 0 OrElse DGV1.SelectedRows(0).Cells(j).Tag = "" Then
            e.Cancel = True

        Else
            ContextMenuStrip2.Items.Item(0).Text = "将与选中项相同一级科目的供应商核算设为<" & DGV1.SelectedRows(0).Cells(j).Value & ">"

        End If


    End Sub

    ''' <summary>
    ''' Same pattern for the customer column (3).
    ''' </summary>
    Private Sub ContextMenuStrip3_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip3.Opening
        Dim j As Integer
        j = 3
        If DGV1.SelectedRows.Count = 0 OrElse DGV1.SelectedRows(0).Cells(j).Tag = "" Then
            e.Cancel = True

        Else
            ContextMenuStrip3.Items.Item(0).Text = "将与选中项相同一级科目的客户核算设为<" & DGV1.SelectedRows(0).Cells(j).Value & ">"

        End If
    End Sub

    ''' <summary>
    ''' Same pattern for the personal column (2).
    ''' </summary>
    Private Sub ContextMenuStrip4_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip4.Opening
        Dim j As Integer
        j = 2
        If DGV1.SelectedRows.Count = 0 OrElse DGV1.SelectedRows(0).Cells(j).Tag = "" Then
            e.Cancel = True

        Else
            ContextMenuStrip4.Items.Item(0).Text = "将与选中项相同一级科目的个人核算设为<" & DGV1.SelectedRows(0).Cells(j).Value & ">"

        End If
    End Sub

    ''' <summary>
    ''' Same pattern for the department column (1).
    ''' </summary>
    Private Sub ContextMenuStrip5_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip5.Opening
        Dim j As Integer
        j = 1
        If DGV1.SelectedRows.Count = 0 OrElse DGV1.SelectedRows(0).Cells(j).Tag = "" Then
            e.Cancel = True

        Else
            ContextMenuStrip5.Items.Item(0).Text = "将与选中项相同一级科目的部门核算设为<" & DGV1.SelectedRows(0).Cells(j).Value & ">"

        End If
    End Sub

    ''' <summary>
    ''' Same bulk copy as the project handler, applied to column 4.
    ''' </summary>
    Private Sub 供应商ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 供应商ToolStripMenuItem.Click
        Dim pJCA As String
        Dim i, j As Integer
        j = 4
        Dim pJCA1 As String = DGV1.SelectedRows(0).Cells(j).Value

        Dim str As String = DGV1.SelectedRows(0).Cells(0).Tag.ToString

        pJCA = str.Split("§")(1)


        For i = 0 To DGV1.Rows.Count - 1
            Dim yjkm As String = DGV1(0, i).Tag.ToString
            If yjkm.Split("§")(1) = pJCA And DGV1(j, i).Tag = "是" Then
                DGV1(j, i).Value = pJCA1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same bulk copy, applied to column 3.
    ''' </summary>
    Private Sub 客户ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 客户ToolStripMenuItem.Click
        Dim pJCA As String
        Dim i, j As Integer
        j = 3
        Dim pJCA1 As String = DGV1.SelectedRows(0).Cells(j).Value

        Dim str As String = DGV1.SelectedRows(0).Cells(0).Tag.ToString

        pJCA = str.Split("§")(1)


        For i = 0 To DGV1.Rows.Count - 1
            Dim yjkm As String = DGV1(0, i).Tag.ToString
            If yjkm.Split("§")(1) = pJCA And DGV1(j, i).Tag = "是" Then
                DGV1(j, i).Value = pJCA1
            End If

        Next
    End Sub

    ''' <summary>
    ''' Same bulk copy, applied to column 2.
    ''' </summary>
    Private Sub 个人ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 个人ToolStripMenuItem.Click
        Dim pJCA As String
        Dim i, j As Integer


        j = 2
        Dim pJCA1 As String = DGV1.SelectedRows(0).Cells(j).Value

        Dim str As String = DGV1.SelectedRows(0).Cells(0).Tag.ToString

        pJCA = str.Split("§")(1)


        For i = 0 To DGV1.Rows.Count - 1
            Dim yjkm As String = DGV1(0, i).Tag.ToString
            If yjkm.Split("§")(1) = pJCA And DGV1(j, i).Tag = "是" Then
                DGV1(j, i).Value = pJCA1
            End If

        Next
    End Sub

    ''' <summary>
    ''' Same bulk copy, applied to column 1.
    ''' </summary>
    Private Sub 部门ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 部门ToolStripMenuItem.Click
        Dim pJCA As String
        Dim i, j As Integer
        j = 1
        Dim pJCA1 As String = DGV1.SelectedRows(0).Cells(j).Value

        Dim str As String = DGV1.SelectedRows(0).Cells(0).Tag.ToString

        pJCA = str.Split("§")(1)


        For i = 0 To DGV1.Rows.Count - 1
            Dim yjkm As String = DGV1(0, i).Tag.ToString
            If yjkm.Split("§")(1) = pJCA And DGV1(j, i).Tag = "是" Then
                DGV1(j, i).Value = pJCA1
            End If

        Next
    End Sub

    ''' <summary>
    ''' Restores default settings. TextBox18 = 30 is the lines per contents page and TextBox19 = 2
    ''' is the indent unit that MuLu reads.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click

        TextBox5.Text = "22"
        TextBox6.Text = "22"
        TextBox7.Text = "45"
        TextBox9.Text = "110"
        TextBox10.Text = "110"
        TextBox11.Text = "20"
        TextBox12.Text = "110"
        TextBox13.Text = "22"
        TextBox22.Text = "9"
        TextBox21.Text = "0"

        TextBox23.Text = "60"
        TextBox24.Text = "60"

        TextBox16.Text = "系统管理员"

        TextBox17.Text = "30"
        TextBox18.Text = "30"
        TextBox19.Text = "2"

        TextBox8.Text = "40"

    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Dim ini As New ini
        ' Load.ini sits in the process's current directory, which can differ from the executable's
        ' folder.
        Dim IniFileA As String = My.Computer.FileSystem.CurrentDirectory & "\Load.ini"
        ini.WriteINI("Information", "UserName", TextBox14.Text, IniFileA) '公司名称
        ini.WriteINI("Information", "SerialNumber", TextBox15.Text, IniFileA) '序列号

        ' Hides GroupBox9, the group that holds these entry boxes.
        GroupBox9.Visible = False

        MsgBox("如果注册成功，下次打开将不会出现注册页")
    End Sub


    ''' <summary>
    ''' When the text equals a fixed literal it is replaced with sKey's result. Assigning Text
    ''' raises this event again, but the new text no longer matches, so it does not repeat.
    ''' </summary>
    Private Sub TextBox15_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox15.TextChanged
        If TextBox15.Text = "wfyvtkddravevan" Then

            TextBox15.Text = sKey()
        End If
    End Sub

    ''' <summary>
    ''' Builds a four-part, dash-separated string from two MyMD5.Key results, one over TextBox14's
    ''' text plus a fixed suffix and one over the suffix alone. The parts are V1 from index 7, the
    ''' first 10 chars of V2, the first 7 chars of V1, and V2 from index 7. Both Key results must be
    ''' at least 10 characters long. With Reg left True the result is also copied to the clipboard.
    ''' </summary>
    Private Function sKey(Optional ByVal Reg As Boolean = True) As String
        Dim oMD5 As New MyMD5
        Dim Str1 As String = TextBox14.Text & "dravevan"
        Dim V1 As String = oMD5.Key(Str1).ToString.ToUpper
        Dim Str2 As String = "dravevan"
        Dim V2 As String = oMD5.Key(Str2).ToString.ToUpper

        Dim ss As String = V1.Substring(7) & "-" & V2.Substring(0, 10) & "-" & V1.Substring(0, 7) & "-" & V2.Substring(7)

        If Reg = True Then
            My.Computer.Clipboard.SetText(ss)
        End If
        Return ss
    End Function

    Private Sub DGV1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV1.CellContentClick

    End Sub

    ''' <summary>
    ''' Copies the selected print style (column 7) to all rows of the same first-level subject, with
    ''' no Tag check.
    ''' </summary>
    Private Sub 样式式ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 样式式ToolStripMenuItem.Click
        Dim pJCA As String
        Dim i, j As Integer
        j = 7
        Dim pJCA1 As String = DGV1.SelectedRows(0).Cells(j).Value

        Dim str As String = DGV1.SelectedRows(0).Cells(0).Tag.ToString
        pJCA = str.Split("§")(1)
        For i = 0 To DGV1.Rows.Count - 1
            Dim yjkm As String = DGV1(0, i).Tag.ToString
            If yjkm.Split("§")(1) = pJCA Then
                DGV1(j, i).Value = pJCA1
            End If


        Next
    End Sub

    Private Sub ContextMenuStrip6_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip6.Opening
        ' Only an empty selection cancels this menu; column 6 has no Tag gate.
        If DGV1.SelectedRows.Count = 0 Then e.Cancel = True : Exit Sub

        ContextMenuStrip6.Items.Item(0).Text = "将与选中项相同一级科目的打印方向设为<" & DGV1.SelectedRows(0).Cells(6).Value & ">"



    End Sub


    ''' <summary>
    ''' Copies the selected print direction (column 6) to all rows of the same first-level subject,
    ''' with no Tag check.
    ''' </summary>
    Private Sub 方向ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 方向ToolStripMenuItem.Click
        Dim pJCA As String
        Dim i, j As Integer
        j = 6
        Dim pJCA1 As String = DGV1.SelectedRows(0).Cells(j).Value

        Dim str As String = DGV1.SelectedRows(0).Cells(0).Tag.ToString
        pJCA = str.Split("§")(1)
        For i = 0 To DGV1.Rows.Count - 1
            Dim yjkm As String = DGV1(0, i).Tag.ToString
            If yjkm.Split("§")(1) = pJCA Then
                DGV1(j, i).Value = pJCA1
            End If


        Next
    End Sub

    ''' <summary>
    ''' As with ContextMenuStrip6, only an empty selection cancels; the caption shows column 7.
    ''' </summary>
    Private Sub ContextMenuStrip7_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip7.Opening
        If DGV1.SelectedRows.Count = 0 Then e.Cancel = True : Exit Sub
        ContextMenuStrip7.Items.Item(0).Text = "将与选中项相同一级科目的打印样式设为<" & DGV1.SelectedRows(0).Cells(7).Value & ">"
    End Sub

    Private Sub GroupBox8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupBox8.Click

    End Sub

    Private Sub GroupBox8_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox8.Enter

    End Sub

    ''' <summary>
    ''' Keeps the label in step with the name typed into TextBox14.
    ''' </summary>
    Private Sub TextBox14_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox14.TextChanged

        Label38.Text = "授权使用单位：" & TextBox14.Text
    End Sub

    Private Sub GroupBox9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub GroupBox9_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Converts a value for use inside a single-quoted SQL literal by doubling each apostrophe.
    ''' Convert.ToString turns Nothing into an empty string. Every quoted value in this class's SQL
    ''' passes through here, but numbers such as Pkjnd and 起页码 are joined in unquoted.
    ''' </summary>
    Private Function SqlText(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function
End Class
