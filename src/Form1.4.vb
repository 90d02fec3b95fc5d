' Lets the user pick a server unit, year catalog and accounts, choose which ledger pages to print,
' and preview or print those pages and a contents listing. Button1 fills ComboBox1 with units,
' ComboBox1 fills ComboBox2 with that unit's year catalogs, and ComboBox2 sets KJND for Button10,
' which loads end-level accounts into DGV1 with toggleable flags. ComboBox3 sets Pkjnd and enables
' the print controls. PrintFanWei turns the page choice into the pYe list and the
' pYeHaoFrom/pYeHaoTo/pYeHao counters that Button5 and Button6 use. Button4 runs MuLu and previews
' PrintDocument2, whose page handler walks pYeHao up to pYeHaoTo.
Imports System.Drawing.Printing
Imports ADODB
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws S in the box X,Y,W,H with the given horizontal and vertical alignment, building a new
    ''' StringFormat on each call.
    ''' </summary>
    Private Sub PrintString(ByVal E As PrintPageEventArgs, ByVal S As String, ByVal F As Font, ByVal B As SolidBrush, ByVal X As Integer, ByVal Y As Integer, ByVal W As Integer, ByVal H As Integer, ByVal XAlignment As StringAlignment, ByVal YAlignment As StringAlignment)
        Dim NewStringFormat As New StringFormat
        NewStringFormat.Alignment = XAlignment
        NewStringFormat.LineAlignment = YAlignment
        ' Mono's printer Graphics places text in points, sizes fonts at screen dpi and clips it all away: draw in points there.
        If E.Graphics.VisibleClipBounds.IsEmpty Then
            ' The 0.72 factor turns hundredths of an inch, the printer's Display unit, into
            ' points: X=500 becomes 360 points, which is the same spot on the page.
            E.Graphics.PageUnit = GraphicsUnit.Point
            ' The font is rebuilt in World units at its point size, so it comes out at the same
            ' size once the page unit is points.
            E.Graphics.DrawString(S, New Font(F.FontFamily, F.SizeInPoints, F.Style, GraphicsUnit.World), B, New RectangleF(X * 0.72F, Y * 0.72F, W * 0.72F, H * 0.72F), NewStringFormat)
            ' Restoring Display keeps any later drawing in the same handler, such as the leader
            ' lines in PrintDocument2_PrintPage, in hundredths of an inch.
            E.Graphics.PageUnit = GraphicsUnit.Display
            Return
        End If
        E.Graphics.DrawString(S, F, B, New Rectangle(X, Y, W, H), NewStringFormat)
    End Sub
    ''' <summary>
    ''' Works like PrintString but also applies the format flags, which default to vertical text. It
    ''' always draws directly, without PrintString's switch to points.
    ''' </summary>
    Private Sub PrintString_H(ByVal E As PrintPageEventArgs, ByVal S As String, ByVal F As Font, ByVal B As SolidBrush, ByVal X As Integer, ByVal Y As Integer, ByVal W As Integer, ByVal H As Integer, ByVal XAlignment As StringAlignment, ByVal YAlignment As StringAlignment, Optional ByVal FX As StringFormatFlags = StringFormatFlags.DirectionVertical)
        Dim NewStringFormat As New StringFormat
        NewStringFormat.Alignment = XAlignment
        NewStringFormat.LineAlignment = YAlignment
        NewStringFormat.FormatFlags = FX
        E.Graphics.DrawString(S, F, B, New Rectangle(X, Y, W, H), NewStringFormat)
    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button3.Click
        ' With EnableMetric the dialog shows margins in millimetres and converts them back to
        ' hundredths of an inch.
        PageSetupDialog1.EnableMetric = True
        PageSetupDialog1.ShowDialog()

    End Sub

    Private Sub Button5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button5.Click
        ' PrintFanWei sets pYeHaoTo to -1 when there is nothing to print, and the preview is
        ' skipped.
        PrintFanWei()
        If pYeHaoTo < 0 Then Exit Sub
        ' Mono keeps a preview's pages from one showing to the next: make them anew.
        PrintPreviewDialog1.PrintPreviewControl.InvalidatePreview()
        PrintPreviewDialog1.WindowState = FormWindowState.Maximized
        PrintPreviewDialog1.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Fills pYe with the pages to print for unit Pdwbm and year Pkjnd. RadioButton1 gives odd
    ''' pages, RadioButton2 even pages, RadioButton4 all pages, and RadioButton3 the list typed in
    ''' TextBox4. It then resets the counters and sets the default orientation. If no radio button
    ''' is checked, pYe keeps what an earlier call left in it.
    ''' </summary>
    Private Sub PrintFanWei()
        Dim i As Integer
        Dim t As Integer
        Dim s As Double
        Dim Rec As Recordset

        If RadioButton1.Checked = True Then
            ' "页号 mod 2=1" keeps odd page numbers; DISTINCT lists each page once, although mxz has
            ' several rows per page.
            RecA.Open("select DISTINCT 页号 from mxz where 页号 mod 2=1 and 单位编码='" & Replace(Pdwbm, "'", "''") & "' and 年度=" & Pkjnd & "", DBA, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly)
            ' The static cursor gives a true RecordCount. Zero rows gives an empty array and so
            ' pYeHaoTo = -1. AbsolutePosition is 1-based, so row n goes into pYe(n-1).
            ReDim pYe(RecA.RecordCount - 1)
            Do Until RecA.EOF
                pYe(RecA.AbsolutePosition - 1) = RecA.Fields("页号").Value
                RecA.MoveNext()
            Loop
            RecA.Close()
        ElseIf RadioButton2.Checked = True Then
            RecA.Open("select DISTINCT 页号 from mxz where 页号 mod 2=0 and 单位编码='" & Replace(Pdwbm, "'", "''") & "' and 年度=" & Pkjnd & "", DBA, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly)
            ReDim pYe(RecA.RecordCount - 1)
            Do Until RecA.EOF
                pYe(RecA.AbsolutePosition - 1) = RecA.Fields("页号").Value
                RecA.MoveNext()
            Loop
            RecA.Close()
        ElseIf RadioButton4.Checked = True Then
            RecA.Open("select DISTINCT 页号 from mxz where  单位编码='" & Replace(Pdwbm, "'", "''") & "' and 年度=" & Pkjnd & "", DBA, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly)
            ReDim pYe(RecA.RecordCount - 1)
            Do Until RecA.EOF
                pYe(RecA.AbsolutePosition - 1) = RecA.Fields("页号").Value
                RecA.MoveNext()
            Loop
            RecA.Close()
        ElseIf RadioButton3.Checked = True Then
            ' Full-width commas and dashes become ASCII, and spaces are removed, so "1－3， 7"
            ' becomes "1-3,7". The normalised text is written back into the box.
            TextBox4.Text = TextBox4.Text.Replace("，", ",").Replace("－", "-").Replace(" ", "")
            t = 0
            For i = 0 To TextBox4.Text.Split(",").Length - 1
                ' IndexOf > 0 treats an entry as a range only when the dash has text before it.
                ' "1-3,7" expands inclusively to 1,2,3,7. If the start is greater than the end,
                ' that range adds nothing. Val makes non-numeric ends 0.
                If TextBox4.Text.Split(",")(i).IndexOf("-") > 0 Then
                    For s = Val(TextBox4.Text.Split(",")(i).Split("-")(0)) To Val(TextBox4.Text.Split(",")(i).Split("-")(1)) Step 1
                        ' ReDim Preserve grows pYe by one slot and keeps the entries already
                        ' added; t is the count so far.
                        ReDim Preserve pYe(t)
                        pYe(t) = s
                        t = t + 1
                    Next
                Else
                    ReDim Preserve pYe(t)
                    ' A single entry is stored as typed; Val is applied when the page is queried.
                    pYe(t) = TextBox4.Text.Split(",")(i)
                    t = t + 1
                End If
            Next
        End If

        ' pYeHao indexes pYe from its first entry. pYeHaoTo is the last index, so three pages give
        ' 0..2.
        pYeHaoFrom = 0
        pYeHaoTo = pYe.Length - 1
        pYeHao = 0

        ' The job's default orientation comes from the first selected page; each page then takes
        ' its own in PrintDocument1_QueryPageSettings. 横向 means landscape and anything else means
        ' portrait. An empty page list, or a first page that the year does not have, leaves
        ' pYeHaoTo at -1: there is nothing to print.
        If pYeHaoTo >= 0 Then Rec = DBA.Execute("select 打印方向 from mxz where 单位编码='" & Replace(Pdwbm, "'", "''") & "' and 年度=" & Pkjnd & " and  页号=" & Val(pYe(pYeHao)) & "")
        ' OrElse matters here: when pYeHaoTo < 0, Rec was never assigned, and Rec.EOF is not
        ' evaluated.
        If pYeHaoTo < 0 OrElse Rec.EOF Then
            pYeHaoTo = -1
            MsgBox("没有可打印的账页")
        ElseIf Rec.Fields(0).Value = "横向" Then
            PrintDocument1.DefaultPageSettings.Landscape = True
        Else
            PrintDocument1.DefaultPageSettings.Landscape = False
        End If

    End Sub

    Private Sub DGV1_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV1.CellDoubleClick
        ' Only cells whose flag was set when loaded toggle between 是 and 否. Columns 6 and 7 cycle
        ' orientation and layout instead. A header's index is -1: it has no cell to change.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
        ' Column 0's Tag holds "code§attribute", so it never equals 是. Flag cells with an empty
        ' Tag, and columns above 7, do nothing on a double-click.
        If DGV1(e.ColumnIndex, e.RowIndex).Tag = "是" Then
            If DGV1(e.ColumnIndex, e.RowIndex).Value = "是" Then
                DGV1(e.ColumnIndex, e.RowIndex).Value = "否"
            Else
                DGV1(e.ColumnIndex, e.RowIndex).Value = "是"
            End If
        Else
            If e.ColumnIndex = 6 Then
                ' Any value other than 纵向 becomes 纵向, and in column 7 any value other than 金额式
                ' becomes 金额式. Either column therefore settles into its two-value cycle after one
                ' click.
                If DGV1(e.ColumnIndex, e.RowIndex).Value = "纵向" Then
                    DGV1(e.ColumnIndex, e.RowIndex).Value = "横向"
                Else
                    DGV1(e.ColumnIndex, e.RowIndex).Value = "纵向"
                End If
            ElseIf e.ColumnIndex = 7 Then
                If DGV1(e.ColumnIndex, e.RowIndex).Value = "金额式" Then
                    DGV1(e.ColumnIndex, e.RowIndex).Value = "数量金额式"
                Else
                    DGV1(e.ColumnIndex, e.RowIndex).Value = "金额式"
                End If
            End If
        End If

    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        ' The catalog text splits on "_" into UFDATA, unit and year, and index 2 is the year. The
        ' grid is cleared and Panel1 hidden, so Button10 must reload accounts for the new year.
        KJND = ComboBox2.Text.Split("_")(2)
        DGV1.Rows.Clear()
        Panel1.Visible = False
    End Sub

    Private Sub Button10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button10.Click
        Dim sSql, Fkmqc, Fkmmc, Fkmsx As String
        Try
            Fkmmc = ""
            Fkmqc = ""
            Fkmsx = ""
            ' DB is reused by the other handlers and is opened and closed within each one.
            DB.ConnectionString = "Provider=SQLOLEDB.1;Persist Security Info=False;User ID=" + TextBox2.Text.Trim + ";Pwd=" + TextBox3.Text.Trim + ";Initial Catalog=" + ComboBox2.Text + ";Data Source=" + TextBox1.Text.Trim
            DB.Open()
            ' Counts of 1 mean that code and GL_accsum each have an iyear column. Only then does
            ' the query filter that table by KJND.
            Dim km_t As Integer = DB.Execute("select count(1) from syscolumns where [name]='iyear' and [id]=object_id('[code]')").Fields(0).Value
            Dim xh_t As Integer = DB.Execute("select count(1) from syscolumns where [name]='iyear' and [id]=object_id('[GL_accsum]')").Fields(0).Value
            ' b.bend = 1 keeps end-level accounts; DISTINCT collapses the many GL_accsum rows per
            ' account into one grid row.
            sSql = "SELECT DISTINCT b.ccode,b.ccode_name,b.bdept ,b.bperson,b.bcus,b.bsup,b.bitem FROM GL_accsum as a left join code as b on(a.ccode=b.ccode ) where b.bend = 1 " & IIf(xh_t = 1, " and a.iyear=" & KJND, "") & "" & IIf(km_t = 1, " and b.iyear=" & KJND, "") & " order by b.ccode"

            RecB.Open(sSql, DB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly)
            DGV1.Rows.Clear()
            ' The bar runs from 0 to the row count, following AbsolutePosition 1..count.
            ProgressBar1.Maximum = RecB.RecordCount
            Do Until RecB.EOF
                DGV1.Rows.Add()
                ' KMMC's result is split on §. The first part is shown with the code, and the
                ' second is kept in column 0's Tag as "code§part". A result without § throws,
                ' which ends in the Catch.
                Fkmmc = KMMC(RecB.Fields("ccode").Value)
                Fkmqc = Split(Fkmmc, "§")(0)
                Fkmsx = Split(Fkmmc, "§")(1)
                ' The grid was cleared, so the row just added has index AbsolutePosition - 1.
                DGV1(0, RecB.AbsolutePosition - 1).Value = Fkmqc & "(" & RecB.Fields("ccode").Value & ")"
                DGV1(0, RecB.AbsolutePosition - 1).Tag = RecB.Fields("ccode").Value & "§" & Fkmsx

                ' Columns 1–5 get 是 in both Value and Tag when the account carries that flag, and
                ' "" otherwise. The Tag is what lets DGV1_CellDoubleClick toggle the cell.
                DGV1(1, RecB.AbsolutePosition - 1).Value = IIf(RecB.Fields("bdept").Value, "是", "")
                DGV1(1, RecB.AbsolutePosition - 1).Tag = IIf(RecB.Fields("bdept").Value, "是", "")
                DGV1(2, RecB.AbsolutePosition - 1).Value = IIf(RecB.Fields("bperson").Value, "是", "")
                DGV1(2, RecB.AbsolutePosition - 1).Tag = IIf(RecB.Fields("bperson").Value, "是", "")
                DGV1(3, RecB.AbsolutePosition - 1).Value = IIf(RecB.Fields("bcus").Value, "是", "")
                DGV1(3, RecB.AbsolutePosition - 1).Tag = IIf(RecB.Fields("bcus").Value, "是", "")
                DGV1(4, RecB.AbsolutePosition - 1).Value = IIf(RecB.Fields("bsup").Value, "是", "")
                DGV1(4, RecB.AbsolutePosition - 1).Tag = IIf(RecB.Fields("bsup").Value, "是", "")
                DGV1(5, RecB.AbsolutePosition - 1).Value = IIf(RecB.Fields("bitem").Value, "是", "")
                DGV1(5, RecB.AbsolutePosition - 1).Tag = IIf(RecB.Fields("bitem").Value, "是", "")

                ' Each account starts as portrait and amount layout, and a double-click changes
                ' either one.
                DGV1(6, RecB.AbsolutePosition - 1).Value = "纵向"
                DGV1(7, RecB.AbsolutePosition - 1).Value = "金额式"

                ProgressBar1.Value = RecB.AbsolutePosition
                RecB.MoveNext()
            Loop
            RecB.Close()
            DB.Close()
            Panel1.Visible = True
        Catch ex As Exception
            MsgBox(ex.Message)
            ' Any failure while loading shows the message and closes the form.
            Me.Close()
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        ' Connects to the server's UFSystem catalog and lists its units as "<code> <name>".
        Try
            DB.ConnectionString = "Provider=SQLOLEDB.1;Persist Security Info=False;User ID=" + TextBox2.Text.Trim + ";Pwd=" + TextBox3.Text.Trim + ";Initial Catalog=UFSystem;Data Source=" + TextBox1.Text.Trim
            DB.Open()
            RecB.Open("select cAcc_Id,cAcc_Name from UA_Account order by cAcc_Id", DB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly)
            ComboBox1.Items.Clear()
            ' Year catalogs belong to a unit, so the old year list is cleared along with the unit
            ' list.
            ComboBox2.Items.Clear()
            Do Until RecB.EOF
                ComboBox1.Items.Add(RecB.Fields("cAcc_Id").Value & " " & RecB.Fields("cAcc_Name").Value)
                RecB.MoveNext()
            Loop
            RecB.Close()
            DB.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Lists the chosen unit's years (9999 holds the unit's own settings) as its catalogs
        ' UFDATA_<unit>_<year>.
        Try
            DB.ConnectionString = "Provider=SQLOLEDB.1;Persist Security Info=False;User ID=" + TextBox2.Text.Trim + ";Pwd=" + TextBox3.Text.Trim + ";Initial Catalog=UFSystem;Data Source=" + TextBox1.Text.Trim
            DB.Open()
            Dim Cmd As New Command
            Cmd.ActiveConnection = DB
            Cmd.CommandType = CommandTypeEnum.adCmdText
            Cmd.CommandText = "select DISTINCT iYear from UA_Account_sub where cAcc_Id=? and iYear<>9999 order by iYear"
            ' Items read "<code> <name>", so the first three characters are the unit code, passed
            ' as a 3-character parameter.
            Cmd.Parameters.Append(Cmd.CreateParameter("cAcc_Id", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, 3, ComboBox1.Text.Substring(0, 3)))
            Dim Rec As Recordset = Cmd.Execute()
            ComboBox2.Items.Clear()
            Do Until Rec.EOF
                ' Each entry is the catalog name, from which ComboBox2_SelectedIndexChanged later
                ' takes the year as the third "_" part.
                ComboBox2.Items.Add("UFDATA_" & ComboBox1.Text.Substring(0, 3) & "_" & Rec.Fields("iYear").Value)
                Rec.MoveNext()
            Loop
            Rec.Close()
            DB.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox3.SelectedIndexChanged
        ' Val gives 0 for blank or non-numeric text, and that 0 disables every print control
        ' below.
        Pkjnd = Val(ComboBox3.Text)
        If Pkjnd <> 0 Then
            ' All pages becomes the default range for a newly chosen year.
            RadioButton4.Checked = True
            Label20.Text = "共有" & DBA.Execute("select count(*) from kmts where 单位编码='" & Replace(Pdwbm, "'", "''") & "' and 年度=" & Pkjnd & "").Fields(0).Value & "会计科目，计"
            ' The page count shown is the highest page number in mxz for this unit and year.
            Label20.Text &= DBA.Execute("select max(页号) from mxz where 单位编码='" & Replace(Pdwbm, "'", "''") & "' and 年度=" & Pkjnd & "").Fields(0).Value & "页"
            Button7.Enabled = True
            Button3.Enabled = True
            Button5.Enabled = True
            Button6.Enabled = True
            Button9.Enabled = True
            GroupBox3.Enabled = True
            GroupBox6.Enabled = True
            GroupBox7.Enabled = True
            GroupBox8.Enabled = True
        Else
            Label20.Text = ""
            Button7.Enabled = False
            Button3.Enabled = False
            Button5.Enabled = False
            Button6.Enabled = False
            Button9.Enabled = False
            GroupBox3.Enabled = False
            GroupBox6.Enabled = False
            GroupBox7.Enabled = False
            GroupBox8.Enabled = False
        End If
    End Sub

    Private Sub Button6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button6.Click
        PrintFanWei()
        ' The print dialog only appears when PrintFanWei found pages.
        If pYeHaoTo < 0 Then Exit Sub
        If PrintDialog1.ShowDialog(Me) = DialogResult.OK Then
            ' Under Mono a preview leaves its own controller on the document: print to the printer.
            PrintDocument1.PrintController = New StandardPrintController
            PrintDocument1.Print()
        End If
    End Sub

    Private Sub TextBox4_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox4.KeyUp
        ' Typing in the page list selects the custom-range option.
        RadioButton3.Checked = True
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton3.CheckedChanged
        ' Choosing any other range option clears the typed list, so TextBox4 only holds text while
        ' RadioButton3 is selected.
        If RadioButton3.Checked = False Then
            TextBox4.Text = ""
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim path As String = My.Computer.FileSystem.SpecialDirectories.ProgramFiles + "\Internet Explorer\iexplore.exe "
        Dim URL As String = " tencent://message/?uin=10000001&&Site=My注册&&Menu=yes"
        If My.Computer.FileSystem.FileExists(path) = True Then
            ' The browser runs hidden with the link appended, and only if the executable exists at
            ' that path.
            Shell(path & URL, AppWinStyle.Hide)
        End If
    End Sub

    Private Sub Button11_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button11.Click
        ' Form2 gets a connection string for the current unit and year catalog. On OK, pKeMuYeHao
        ' becomes the page list.
        DB_ConnectionString = "Provider=SQLOLEDB.1;Persist Security Info=False;User ID=" & TextBox2.Text.Trim & ";Pwd=" & TextBox3.Text.Trim & ";Initial Catalog=UFDATA_" & Pdwbm & "_" & Pkjnd & ";Data Source=" & TextBox1.Text.Trim
        If Form2.ShowDialog() = DialogResult.OK Then
            TextBox4.Text = pKeMuYeHao
            RadioButton3.Checked = True
            TextBox4.Focus()
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button4.Click
        ' Here pYeHao is the contents page number itself, starting at 1, not an index into pYe.
        MuLu()
        pYeHao = 1
        ' Appending "" turns a Null maximum into "", and Val gives 0. With no contents rows, one
        ' page is still printed, and it has no entries.
        pYeHaoTo = Val(DBA.Execute("select max(页号) from MuLu where 单位编码='" & Replace(Pdwbm, "'", "''") & "' and 年度=" & Pkjnd & "").Fields(0).Value & "")
        ' Mono keeps a preview's pages from one showing to the next: make them anew.
        PrintPreviewDialog2.PrintPreviewControl.InvalidatePreview()
        PrintPreviewDialog2.WindowState = FormWindowState.Maximized
        PrintPreviewDialog2.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Prints contents page pYeHao and moves on to the next one until pYeHaoTo is reached.
    ''' </summary>
    Private Sub PrintDocument2_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles PrintDocument2.PrintPage
        Dim MuLuItem As String
        Dim jzs As String
        Dim MuLuYeMa As String
        Dim F As Font
        Dim B As SolidBrush
        Dim G As Graphics
        Dim YeMaSz As SizeF
        Dim MuLuItemSz As SizeF
        Dim zs As Integer

        jzs = ""
        Dim MuLuyzh As Integer = pYeHaoTo

        ' zs is the row height of each entry in page units. Blank text gives 0, which stacks all
        ' rows on one line.
        zs = Val(TextBox17.Text)

        Dim p As Pen
        G = e.Graphics
        B = Brushes.LightGray
        F = New Font("黑体", 30)
        ' The watermark is drawn turned -15 degrees, and the +15 turn below restores the axes for
        ' the rest of the page.
        G.RotateTransform(-15)
        ' The watermark is TextBox14's text when TextBox15 matches sKey(False), and fixed text
        ' otherwise.
        If TextBox15.Text = sKey(False) Then
            jzs = TextBox14.Text
        Else
            jzs = "未注册试用版"
        End If
        ' The box is placed in the rotated coordinates, so -100,600 is not a position on the
        ' unrotated page.
        PrintString(e, jzs, F, B, -100, 600, 800, 100, StringAlignment.Center, StringAlignment.Center)

        G.RotateTransform(15)
        B = Brushes.Black
        '--------------------------------------------------------------------

        F = New Font("黑体", 20)
        ' The title fills a 36-unit band at the top margin. The "n / total" footer sits just below
        ' the bottom margin.
        PrintString(e, "目    录", F, B, e.MarginBounds.X + 0, e.MarginBounds.Y + 0, e.MarginBounds.Width, 36, StringAlignment.Center, StringAlignment.Near)
        F = New Font("宋体", Convert.ToSingle(TextBox22.Text))
        PrintString(e, pYeHao & " / " & MuLuyzh, F, B, e.MarginBounds.X + 0, e.MarginBounds.Y + e.MarginBounds.Height, e.MarginBounds.Width, 36, StringAlignment.Center, StringAlignment.Near)

        ' Entries are ordered by 页码 and then 级次, so each row's position comes from its
        ' AbsolutePosition.
        Rec.Open("select * from mulu where 单位编码='" & Replace(Pdwbm, "'", "''") & "' and 年度=" & Pkjnd & " and 页号=" & pYeHao & " order by 单位编码,年度,页码,级次", DBA, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly)
        p = New Pen(Brushes.Black, 1)
        p.DashStyle = Drawing2D.DashStyle.Dot

        Do Until Rec.EOF
            MuLuItem = Rec.Fields("目录").Value
            MuLuYeMa = Rec.Fields("页码").Value
            MuLuItemSz = G.MeasureString(MuLuItem, F)
            YeMaSz = G.MeasureString(MuLuYeMa, F)
            ' The dotted leader runs from the end of the item text to the start of the
            ' right-aligned page number. It is drawn 10 units below the text top.
            G.DrawLine(p, e.MarginBounds.X + MuLuItemSz.Width, e.MarginBounds.Y + 70 + zs * (Rec.AbsolutePosition - 1), e.MarginBounds.X + e.MarginBounds.Width - YeMaSz.Width, e.MarginBounds.Y + 70 + zs * (Rec.AbsolutePosition - 1))
            ' The item box stops 50 units short of the right margin, where the right-aligned page
            ' number is printed on the same line.
            PrintString(e, MuLuItem, F, B, e.MarginBounds.X + 0, e.MarginBounds.Y + 60 + zs * (Rec.AbsolutePosition - 1), e.MarginBounds.Width - 50, zs, StringAlignment.Near, StringAlignment.Near)
            PrintString(e, MuLuYeMa, F, B, e.MarginBounds.X + 0, e.MarginBounds.Y + 60 + zs * (Rec.AbsolutePosition - 1), e.MarginBounds.Width, zs, StringAlignment.Far, StringAlignment.Near)

            Rec.MoveNext()
        Loop
        Rec.Close()

        ' Pages keep coming while pYeHao is below the total, so a total of 3 prints pages 1, 2 and
        ' 3.
        If pYeHao < MuLuyzh Then
            pYeHao = pYeHao + 1
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If
    End Sub

End Class
