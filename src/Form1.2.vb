Imports ADODB

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each text box, the check box and the page margins below are filled from one Load.ini key in
    ''' Form1_Load and written back to the same key in Form1_FormClosed, so a new setting needs a
    ''' matching line in both handlers.
    ''' </summary>
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents 方向 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox

    ''' <summary>
    ''' Gives True when the total is an exact multiple of the page size: 60 rows at 30 per page
    ''' gives True, and 61 gives False. A total of 0 also gives True. A page size of 0 makes Mod
    ''' raise a DivideByZeroException.
    ''' </summary>
    Private Function ManYe(ByVal ZongHangShu As Integer, ByVal MeiYeHangShu As Integer) As Boolean
        '作用：检查总行数是否满页
        '输入：总行数，每页行数
        '输出：True 表示满页；False 表示未满页
        If (ZongHangShu Mod MeiYeHangShu) = 0 Then
            Return True
        Else
            Return False
        End If
    End Function


    Private Sub TabPage3_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage3.Enter
        ' Mono raises Enter again on each click inside the page: fill the lists once each time the page is selected.
        If TabPage3.Tag IsNot Nothing Then Exit Sub
        TabPage3.Tag = True
        ' Each unit row becomes one item of the form "code name". Later code takes the first three
        ' characters or the first space-separated token as the unit code, so the item format must
        ' stay in step with those readers.
        RecA.Open("select * from dwmc  order by 单位编码", DBA, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        With RecA
            ' Y stays False while the list is rebuilt and is set back to True once RecA is closed.
            Y = False
            ComboBox4.Items.Clear()
            If .RecordCount > 0 Then
                Do While Not .EOF
                    ComboBox4.Items.Add(.Fields("单位编码").Value.ToString().Trim + " " + .Fields("单位名称").Value.ToString().Trim)
                    .MoveNext()
                Loop
                ' Clear leaves SelectedIndex at -1, so choosing the last item always changes the
                ' index. That raises ComboBox4_SelectedIndexChanged, which loads the years for
                ' that unit.
                ComboBox4.SelectedIndex = ComboBox4.Items.Count - 1
            Else
                ' The placeholder keeps the "three characters, space, text" shape, so the code and
                ' name splitting in ComboBox4_SelectedIndexChanged still works on it.
                ComboBox4.Items.Add("000 没有发现可打印的账套！")
                ComboBox4.SelectedIndex = ComboBox4.Items.Count - 1
            End If
            ' RecA is shared with Button7_Click, which reopens it several times, so it must be
            ' closed before another Open.
            .Close()
        End With
        Y = True
    End Sub
    Private Sub TabControl1_Deselected(ByVal sender As Object, ByVal e As TabControlEventArgs) Handles TabControl1.Deselected
        ' Clearing the flag lets the next Enter on TabPage3 rebuild the unit list, so units added
        ' or deleted while another tab was shown appear there.
        TabPage3.Tag = Nothing
    End Sub
    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The shared connection opened in Form1_Load is closed first; the settings are then saved
        ' from the controls, which are still readable here.
        DBA.Close()

        Dim ma As ini = New ini
        ' The INI path comes from the current working directory, while the database path uses the
        ' application directory, so the two can differ if the program is started from elsewhere.
        Dim strFileName As String = My.Computer.FileSystem.CurrentDirectory + "\Load.ini"

        ma.WriteINI("OptionOne", "服务器", TextBox1.Text, strFileName)
        ma.WriteINI("OptionOne", "用户名", TextBox2.Text, strFileName)
        ma.WriteINI("OptionOne", "密码", TextBox3.Text, strFileName)
        ma.WriteINI("OptionOne", "每页行数", TextBox8.Text, strFileName)

        ma.WriteINI("OptionTwo", "月", TextBox5.Text, strFileName)
        ma.WriteINI("OptionTwo", "日", TextBox6.Text, strFileName)
        ma.WriteINI("OptionTwo", "凭证号", TextBox7.Text, strFileName)
        ma.WriteINI("OptionTwo", "借方", TextBox9.Text, strFileName)
        ma.WriteINI("OptionTwo", "贷方", TextBox10.Text, strFileName)
        ma.WriteINI("OptionTwo", "方向", TextBox11.Text, strFileName)
        ma.WriteINI("OptionTwo", "余额", TextBox12.Text, strFileName)
        ma.WriteINI("OptionTwo", "单价", TextBox24.Text, strFileName)
        ma.WriteINI("OptionTwo", "数量", TextBox23.Text, strFileName)
        ma.WriteINI("OptionTwo", "数量小数位数", TextBox21.Text, strFileName)
        ma.WriteINI("OptionTwo", "账页文字字号", TextBox22.Text, strFileName)
        ma.WriteINI("OptionTwo", "单行高度", TextBox13.Text, strFileName)
        ma.WriteINI("OptionTwo", "制表人", TextBox16.Text, strFileName)
        ma.WriteINI("OptionTwo", "行高", TextBox17.Text, strFileName)
        ' The Boolean and the margin integers are handed over as values, and Form1_Load turns them
        ' back with CBool and CInt, so their stored text must stay convertible.
        ma.WriteINI("OptionTwo", "在账页中打印水印", CheckBox2.Checked, strFileName)
        ma.WriteINI("OptionTwo", "单页行数", TextBox18.Text, strFileName)
        ma.WriteINI("OptionTwo", "每级缩进", TextBox19.Text, strFileName)

        ' PageSettings margins are in hundredths of an inch, so a stored value of 50 means half an
        ' inch.
        ma.WriteINI("OptionTwo", "上", PageSetupDialog1.PageSettings.Margins.Top, strFileName)
        ma.WriteINI("OptionTwo", "下", PageSetupDialog1.PageSettings.Margins.Bottom, strFileName)
        ma.WriteINI("OptionTwo", "左", PageSetupDialog1.PageSettings.Margins.Left, strFileName)
        ma.WriteINI("OptionTwo", "右", PageSetupDialog1.PageSettings.Margins.Right, strFileName)

        ma.WriteINI("OptionThree", "首先显示的页", TabControl1.SelectedIndex, strFileName)
    End Sub
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ma As ini = New ini
        ' Every key is read with an empty default, so a missing key clears its text box instead of
        ' keeping the designer value.
        Dim strFileName As String = My.Computer.FileSystem.CurrentDirectory + "\Load.ini"

        Me.Text = "用友年度账打印工具 " + ma.GetINI("Information", "Version", "", strFileName)

        TextBox1.Text = ma.GetINI("OptionOne", "服务器", "", strFileName)
        TextBox2.Text = ma.GetINI("OptionOne", "用户名", "", strFileName)
        TextBox3.Text = ma.GetINI("OptionOne", "密码", "", strFileName)
        TextBox8.Text = ma.GetINI("OptionOne", "每页行数", "", strFileName)

        TextBox5.Text = ma.GetINI("OptionTwo", "月", "", strFileName)
        TextBox6.Text = ma.GetINI("OptionTwo", "日", "", strFileName)
        TextBox7.Text = ma.GetINI("OptionTwo", "凭证号", "", strFileName)
        TextBox9.Text = ma.GetINI("OptionTwo", "借方", "", strFileName)
        TextBox10.Text = ma.GetINI("OptionTwo", "贷方", "", strFileName)
        TextBox11.Text = ma.GetINI("OptionTwo", "方向", "", strFileName)
        TextBox12.Text = ma.GetINI("OptionTwo", "余额", "", strFileName)
        TextBox24.Text = ma.GetINI("OptionTwo", "单价", "", strFileName)
        TextBox23.Text = ma.GetINI("OptionTwo", "数量", "", strFileName)
        TextBox21.Text = ma.GetINI("OptionTwo", "数量小数位数", "", strFileName)
        TextBox22.Text = ma.GetINI("OptionTwo", "账页文字字号", "", strFileName)
        ' CBool and the CInt calls below raise an exception on an empty string, so these keys must
        ' exist in Load.ini with text that converts, as Form1_FormClosed writes them.
        CheckBox2.Checked = CBool(ma.GetINI("OptionTwo", "在账页中打印水印", "", strFileName))
        TextBox13.Text = ma.GetINI("OptionTwo", "单行高度", "", strFileName)
        TextBox16.Text = ma.GetINI("OptionTwo", "制表人", "", strFileName)
        TextBox17.Text = ma.GetINI("OptionTwo", "行高", "", strFileName)
        TextBox18.Text = ma.GetINI("OptionTwo", "单页行数", "", strFileName)
        TextBox19.Text = ma.GetINI("OptionTwo", "每级缩进", "", strFileName)

        PageSetupDialog1.PageSettings.Margins.Top = CInt(ma.GetINI("OptionTwo", "上", "", strFileName))
        PageSetupDialog1.PageSettings.Margins.Bottom = CInt(ma.GetINI("OptionTwo", "下", "", strFileName))
        PageSetupDialog1.PageSettings.Margins.Left = CInt(ma.GetINI("OptionTwo", "左", "", strFileName))
        PageSetupDialog1.PageSettings.Margins.Right = CInt(ma.GetINI("OptionTwo", "右", "", strFileName))

        TextBox14.Text = ma.GetINI("Information", "UserName", "", strFileName)
        TextBox15.Text = ma.GetINI("Information", "SerialNumber", "", strFileName)

        ' GroupBox9 is hidden only when the stored serial number matches what sKey(False) returns.
        If TextBox15.Text = sKey(False) Then
            GroupBox9.Visible = False
        End If

        ListBox1.Items.Add("2015.01.25 U8年度账打印工具诞生")
        ListBox1.Items.Add("2015.02.06 增加个别科目的个性化设置，如横向、纵向，账页样式")
        '==========================================================
        '   打开数据库
        '==========================================================
        DBA.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + My.Application.Info.DirectoryPath + "\U8Data.mdb", "", "", -1)


        ' The saved tab is restored last, after DBA is open, so any handler a tab change reaches
        ' that queries DBA finds the connection ready.
        TabControl1.SelectedIndex = CInt(ma.GetINI("OptionThree", "首先显示的页", "", strFileName))
    End Sub
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' The unit code is the first three characters of the selected item. Text shorter than
        ' three characters makes Substring throw, and single quotes are doubled for the SQL
        ' literal.
        Dim sDwbm As String = ComboBox4.Text.Substring(0, 3).Replace("'", "''")
        Dim sKjnd As String = ComboBox3.Text

        ' The year is placed in the SQL without quotes, so an empty or non-numeric entry makes the
        ' handler return before anything is deleted.
        If sKjnd = "" Then Exit Sub
        If Not IsNumeric(sKjnd) Then Exit Sub
        ' The three year deletions and the possible unit deletion share one transaction, so they
        ' are committed together.
        DBA.BeginTrans()
        RecA.Open("delete from kjnd where 单位编码='" + sDwbm + "' and 会计年度=" + sKjnd, DBA, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        RecA.Open("delete from kmts where 单位编码='" + sDwbm + "' and 年度=" + sKjnd, DBA, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        RecA.Open("delete from mxz where 单位编码='" + sDwbm + "' and 年度=" + sKjnd, DBA, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        ' The count runs inside the same transaction, after the deletions. For example, a unit
        ' with two years keeps its dwmc row after one year is removed, but once its last year is
        ' removed the count is 0 and the unit row goes too.
        If DBA.Execute("select count(*) from kjnd where 单位编码='" + sDwbm + "'").Fields(0).Value = 0 Then
            RecA.Open("delete from dwmc where 单位编码='" + sDwbm + "'", DBA, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        End If
        DBA.CommitTrans()

        ' The unit list is rebuilt the same way as in TabPage3_Enter, so a deleted unit leaves the
        ' list. Selecting the last item triggers a year reload for whichever unit is now last.
        RecA.Open("select * from dwmc  order by 单位编码", DBA, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        With RecA
            If .RecordCount > 0 Then
                ComboBox4.Items.Clear()
                Do While Not .EOF
                    ComboBox4.Items.Add(.Fields("单位编码").Value.ToString().Trim + " " + .Fields("单位名称").Value.ToString().Trim)
                    .MoveNext()
                Loop
                ComboBox4.SelectedIndex = ComboBox4.Items.Count - 1
            Else
                ComboBox4.Items.Clear()
                ComboBox4.Items.Add("000 没有发现可打印的账套！")
                ComboBox4.SelectedIndex = ComboBox4.Items.Count - 1
            End If
            .Close()
        End With
    End Sub
    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
        ' Pdwbm takes the text before the first space and Pdwmc the word after it, so a name with
        ' spaces keeps only its first word. Text with no space makes index 1 throw.
        Pdwbm = ComboBox4.Text.Split(" "c)(0)
        Pdwmc = ComboBox4.Text.Split(" "c)(1)
        '========================================================
        '   选择账套时,先显示年度
        '========================================================
        DB.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + My.Application.Info.DirectoryPath + "\U8Data.mdb"
        DB.Open()
        ' A static, read-only cursor is enough here because the years are only listed and
        ' RecordCount is needed to choose between the two branches.
        Rec.Open("select 会计年度 from kjnd where 单位编码='" + ComboBox4.Text.Substring(0, 3).Replace("'", "''") + "'", DB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly)
        With Rec
            If .RecordCount > 0 Then
                ComboBox3.Items.Clear()
                Do While Not .EOF
                    ComboBox3.Items.Add(.Fields("会计年度").Value.ToString().Trim())
                    .MoveNext()
                Loop
            Else
                ComboBox3.Items.Clear()
                ' When a unit has no years, "0000" is listed, so the year box is never empty.
                ComboBox3.Items.Add("0000")
            End If
            .Close()
        End With
        DB.Close()
        ' Both branches add at least one item, so Count - 1 is never below 0 and the latest listed
        ' year, or the placeholder, is selected.
        ComboBox3.SelectedIndex = ComboBox3.Items.Count - 1
    End Sub

End Class
