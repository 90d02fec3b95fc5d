''' <summary>
''' Drives the print side of Form1 after an import: the unit and year lists, deleting a year,
''' choosing pages by parity, by a typed range or by accounts in Form2, previews, printouts, page
''' setup, contents, layout defaults and registration. Most tests start from ImportAndChoose, which
''' imports with five rows per page and three changes to 140301 and 140302, so every page number
''' asserted here follows that import. Dialogs go through FormTest's timer: each test may replace
''' WhenShown to read or drive the dialog, and Answer sets the result it gets. Printouts are read
''' back as text through NextPrintout, previews as bitmaps through PreviewPages.
''' </summary>
Public Class PrintTests
    Inherits FormTest

    ''' <summary>
    ''' Filled by the constructor's WhenShown with the size of each page of every preview shown; a
    ''' test that replaces WhenShown stops this collecting.
    ''' </summary>
    Private ReadOnly Previewed As New List(Of Drawing.Size)

    Public Sub New()
        ' FormTest's timer calls WhenShown for a preview only once its pages exist, so
        ' PreviewPages is not empty here.
        WhenShown = Sub(D)
                        If TypeOf D Is PrintPreviewDialog Then Previewed.AddRange(PreviewPages(D).Select(Function(P) P.Image.Size))
                    End Sub
    End Sub

    ''' <summary>Imports with 140301 and 140302 landscape and 140301 in the quantity layout, then opens the print page.</summary>
    Private Function ImportAndChoose() As Form1
        Dim F As Form1 = LoadAccounts()
        ' Rows 2 and 3 are 140301 and 140302: column 6 turns both to 横向 and column 7 turns 140301
        ' to 数量金额式.
        DoubleClick(F, 6, 2)
        DoubleClick(F, 6, 3)
        DoubleClick(F, 7, 2)
        F.TextBox8.Text = "5"
        F.Button2.PerformClick()
        F.TabControl1.SelectedIndex = 2
        Application.DoEvents()
        ' Clears the import's completion message so each test's Shown holds only what its own
        ' clicks bring up.
        Shown.Clear()
        Return F
    End Function

    Private Shared Sub Choose(ByVal F As Form1, ByVal Choice As RadioButton, Optional ByVal Range As String = "")
        ' The choice is checked before the range is written because checking another choice
        ' empties TextBox4, as PagesAreAllOddEvenOrATypedRange expects.
        Choice.Checked = True
        F.TextBox4.Text = Range
    End Sub

    <Fact>
    Public Sub PrintPageListsImportedUnitsAndYears()
        Dim F As Form1 = ImportAndChoose()
        Assert.Equal({"001 示范公司"}, F.ComboBox4.Items.Cast(Of String)())
        Assert.Equal({"2015"}, F.ComboBox3.Items.Cast(Of String)())
        ' Nine accounts, as 1122 and the other accounts with auxiliaries count one per auxiliary
        ' name, on 14 pages at five rows per page.
        Assert.Equal("共有9会计科目，计14页", F.Label20.Text)
        Assert.True(F.GroupBox3.Enabled AndAlso F.GroupBox6.Enabled AndAlso F.GroupBox7.Enabled AndAlso F.GroupBox8.Enabled AndAlso F.Button7.Enabled)

        ' Unit 002 is given no year; leaving page 2 and coming back makes the page reload its
        ' lists from the database.
        Module1.DBA.Execute("insert into dwmc values ('002', '测试公司')")
        F.TabControl1.SelectedIndex = 0
        F.TabControl1.SelectedIndex = 2
        Application.DoEvents()
        Assert.Equal({"001 示范公司", "002 测试公司"}, F.ComboBox4.Items.Cast(Of String)())
        ' A unit with no imported year shows 0000, no count, and every print control disabled.
        Assert.Equal({"0000"}, F.ComboBox3.Items.Cast(Of String)())
        Assert.Equal("", F.Label20.Text)
        Assert.False(F.GroupBox3.Enabled OrElse F.GroupBox6.Enabled OrElse F.GroupBox7.Enabled OrElse F.GroupBox8.Enabled OrElse F.Button7.Enabled)

        ' Mono raises the page's Enter again as each click inside it selects a control: the choice stays.
        F.ComboBox4.SelectedIndex = 0
        ' The choice is made before the controls are clicked, so the asserts show that the page's
        ' repeated Enter keeps it.
        Choose(F, F.RadioButton3, "2,7")
        F.RadioButton3.Select()
        F.Button5.Select()
        Assert.Equal("001 示范公司", F.ComboBox4.Text)
        Assert.True(F.RadioButton3.Checked)
        Assert.Equal("2,7", F.TextBox4.Text)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheUnitYearAndTheUnitWithItsLastYear()
        Dim F As Form1 = ImportAndChoose()
        ' A second year for unit 001 means deleting 2015 must keep the unit and leave 2016 in
        ' ComboBox3.
        Module1.DBA.Execute("insert into kjnd values ('001', 2016, '2016.01-2016.12')")
        F.ComboBox3.SelectedIndex = 0
        F.Button7.PerformClick()
        ' Every table that holds the deleted year's pages must be empty of that year.
        Assert.Empty(Query("select 单位编码 from kmts union all select 单位编码 from mxz union all select 单位编码 from kjnd where 会计年度=2015"))
        Assert.Equal({"001 示范公司"}, F.ComboBox4.Items.Cast(Of String)())
        Assert.Equal({"2016"}, F.ComboBox3.Items.Cast(Of String)())

        ' 2016 is now the unit's last year, so deleting it also removes the unit, leaving the
        ' placeholder entry.
        F.Button7.PerformClick()
        Assert.Empty(Query("select * from dwmc"))
        Assert.Equal({"000 没有发现可打印的账套！"}, F.ComboBox4.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub PagesAreAllOddEvenOrATypedRange()
        Dim F As Form1 = ImportAndChoose()
        F.Button5.PerformClick()
        ' Module1.pYe holds the chosen page numbers as strings; with no range given all 14 are
        ' chosen.
        Assert.Equal(Enumerable.Range(1, 14).Select(Function(N) N.ToString()), Module1.pYe)
        Choose(F, F.RadioButton1)
        F.Button5.PerformClick()
        ' The odd and even lists are sorted before comparing, so only the set of pages is checked,
        ' not their order.
        Assert.Equal({"1", "3", "5", "7", "9", "11", "13"}, Module1.pYe.OrderBy(Function(N) CInt(N)))
        Choose(F, F.RadioButton2)
        F.Button5.PerformClick()
        Assert.Equal({"2", "4", "6", "8", "10", "12", "14"}, Module1.pYe.OrderBy(Function(N) CInt(N)))
        ' Full-width comma and dash are accepted: 1，3－5 gives pages 1, 3, 4 and 5 and is rewritten
        ' in TextBox4 with plain characters.
        Choose(F, F.RadioButton3, "1，3－5")
        F.Button5.PerformClick()
        Assert.Equal({"1", "3", "4", "5"}, Module1.pYe)
        Assert.Equal("1,3-5", F.TextBox4.Text)

        ' Typing selects the range; another choice empties it.
        F.RadioButton4.Checked = True
        F.TextBox4.Text = "2"
        ' Setting Text raises no key event, so OnKeyUp is called through reflection to stand in
        ' for the keystroke that selects RadioButton3.
        GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F.TextBox4, {New KeyEventArgs(Keys.D2)})
        Assert.True(F.RadioButton3.Checked)
        F.RadioButton1.Checked = True
        Assert.Equal("", F.TextBox4.Text)
    End Sub

    <Fact>
    Public Sub AYearWithoutPagesOrAMissingFirstPageHasNothingToPrint()
        Dim F As Form1 = ImportAndChoose()
        ' Year 2016 has no pages, which drives every print path below into its empty case.
        Module1.DBA.Execute("insert into kjnd values ('001', 2016, '2016.01-2016.12')")
        F.TabControl1.SelectedIndex = 0
        F.TabControl1.SelectedIndex = 2
        Application.DoEvents()
        Assert.Equal("2016", F.ComboBox3.Text)
        ' Both preview and print are expected to report that there are no pages, the first two
        ' entries of Shown.
        F.Button5.PerformClick()
        F.Button6.PerformClick()
        Dim Items As Integer = -1
        WhenShown = Sub(D)
                        If TypeOf D Is Form2 Then Items = CType(D, Form2).CheckedListBox1.Items.Count
                    End Sub
        F.Button11.PerformClick()
        Assert.Equal(0, Items)
        ' Building the contents for a year with no pages must add no row to MuLu.
        F.Button4.PerformClick()
        Assert.Empty(Query("select * from MuLu"))
        Answer = DialogResult.Yes
        ' Answer is Yes so the confirmation lets printing go on; the contents printout then shows
        ' page 1 of 0.
        Assert.Matches("1 ?/ ?0", NextPrintout(Sub() F.Button8.PerformClick()))
        Answer = DialogResult.OK

        F.ComboBox3.SelectedIndex = 0
        ' Page 99 lies past 2015's 14 pages, which is the last no-pages message in Shown.
        Choose(F, F.RadioButton3, "99")
        F.Button5.PerformClick()
        ' Shown lists the dialogs in the order of the clicks: preview, print, Form2's title, the
        ' entry that follows, the print confirmation, then the range of 99.
        Assert.Equal({"没有可打印的账页", "没有可打印的账页", "选择要打印的科目 ", "", "确实要打印『示范公司』的明细账目录吗", "没有可打印的账页"}, Shown)
    End Sub

    <Fact>
    Public Sub AccountsChosenInForm2BecomeAPageRange()
        Dim F As Form1 = ImportAndChoose()
        Dim Items As String() = Nothing
        Dim Labels As New List(Of String)
        WhenShown = Sub(D)
                        Dim Choice As Form2 = D
                        Items = Choice.CheckedListBox1.Items.Cast(Of String)().ToArray()
                        ' Button3 checks all nine accounts (9 accounts, 14 pages) and Button5
                        ' clears them (0 and 0), after which Button1 is disabled.
                        Choice.Button3.PerformClick()
                        Labels.Add(Choice.Label1.Text)
                        Choice.Button5.PerformClick()
                        Labels.Add(Choice.Label1.Text)
                        Assert.False(Choice.Button1.Enabled)
                        Choice.CheckedListBox1.SelectedIndex = 1
                        ' The menu also checks items like the selected item 1, which gives 1122乙公司
                        ' beside 1122甲公司; adding items 0 and 4 makes four accounts.
                        Choice.选择与选中项类似科目ToolStripMenuItem.PerformClick()
                        Choice.CheckedListBox1.SetItemChecked(0, True)
                        Choice.CheckedListBox1.SetItemChecked(4, True)
                        Application.DoEvents()
                        Labels.Add(Choice.Label1.Text)
                        Choice.Button1.PerformClick()
                    End Sub
        F.Button11.Focus()
        F.Button11.PerformClick()
        Assert.Equal({"库存现金(1001)", "应收账款(1122)---甲公司", "应收账款(1122)---乙公司", "原材料\钢材(140301)", "原材料\木材(140302)",
                      "应付账款(2202)---丙公司", "生产成本(5001)---产品\甲产品", "管理费用\办公费(660201)---办公室", "管理费用\差旅费(660202)---张三"}, Items)
        ' Four accounts: 1001 on pages 1–3, 1122甲公司 on 4–5, 1122乙公司 on 6 and 140302 on 8, so
        ' 3+2+1+1 = 7 pages, joined as 1-6,8.
        Assert.Equal({"您一共选择了 9 个科目，共 14 页", "您一共选择了 0 个科目，共 0 页", "您一共选择了 4 个科目，共 7 页"}, Labels)
        Assert.Equal("1-6,8", F.TextBox4.Text)
        Assert.True(F.RadioButton3.Checked)

        ' Cancel hands back nothing and leaves the range as it was.
        WhenShown = Sub(D) CType(D, Form2).Button2.PerformClick()
        F.Button11.Focus()
        F.Button11.PerformClick()
        ' Cancel leaves Module1.pKeMuYeHao empty and TextBox4 unchanged.
        Assert.Equal("", Module1.pKeMuYeHao)
        Assert.Equal("1-6,8", F.TextBox4.Text)
    End Sub

    <Fact>
    Public Sub ASinglePageRangeLeavesALaterRangeThatHoldsItsTextAlone()
        Dim F As Form1 = LoadAccounts()
        DoubleClick(F, 6, 2)
        DoubleClick(F, 6, 4)
        ' Forty rows per page and TextBox20 at 1 give a page layout where item 0 is page 1 alone
        ' and item 5 spans 11 to 13.
        F.TextBox8.Text = "40"
        F.TextBox20.Text = "1"
        F.Button2.PerformClick()
        F.TabControl1.SelectedIndex = 2
        Application.DoEvents()
        WhenShown = Sub(D)
                        Dim Choice As Form2 = D
                        Choice.CheckedListBox1.SetItemChecked(0, True)
                        Choice.CheckedListBox1.SetItemChecked(5, True)
                        Application.DoEvents()
                        Choice.Button1.PerformClick()
                    End Sub
        F.Button11.PerformClick()
        ' The single page 1 must not be taken out of or merged into 11-13, although that text
        ' holds the digit 1.
        Assert.Equal("1,11-13", F.TextBox4.Text)
    End Sub

    <Fact>
    Public Sub PreviewLaysEachPageOutInItsOwnOrientation()
        Dim F As Form1 = ImportAndChoose()
        Dim Pages As New List(Of Drawing.Bitmap)
        WhenShown = Sub(D) Pages.AddRange(PreviewPages(D).Select(Function(P) New Drawing.Bitmap(P.Image)))
        ' 6 is 1122乙公司 (portrait), 7 and 8 are 140301 and 140302 (landscape); the second preview
        ' takes 8 then 6, so five pages come in all.
        Choose(F, F.RadioButton3, "6-8")
        F.Button5.PerformClick()
        Choose(F, F.RadioButton3, "8,6")
        F.Button5.PerformClick()
        ' The header's top line ends at the right margin: 777 on a portrait page, past it on a landscape one.
        Assert.Equal({False, True, True, True, False}, Pages.Select(Function(P) P.GetPixel(800, 150).R < 80))
        ' The portrait page's line still reaches x 770, so its false at 800 comes from the margin,
        ' not from a missing line.
        Assert.True(Pages(0).GetPixel(770, 150).R < 80)
    End Sub

    <Fact>
    Public Sub PrintWritesTheChosenLedgerPages()
        Dim F As Form1 = ImportAndChoose()
        Choose(F, F.RadioButton3, "7,2")
        F.Button5.PerformClick()
        ' Page 7 (140301) prints before page 2 (1001), in the typed order, as the regex asserts.
        Dim Text As String = NextPrintout(Sub() F.Button6.PerformClick())
        Assert.Equal({"", "Print"}, Shown)
        ' Splitting on form feeds gives one more part than there are page breaks, so 2 means two
        ' pages.
        Assert.Equal(2, Text.Split(ChrW(12)).Length - 1)
        Assert.Matches("原材料明细账(.|\n)*库存现金明细账", Text)
        Assert.Contains("提取现金", Text)
        Assert.Contains("5,000.00", Text)
        Assert.Contains("页号：7 / 14", Text)
        Assert.Contains("未", Text)
        Assert.Contains("版", Text)
    End Sub

    <Fact>
    Public Sub PrintKeepsEveryPageOfALandscapeAccountWhole()
        Dim F As Form1 = LoadAccounts()
        DoubleClick(F, 6, 0)
        ' Only 1001 is landscape here, with TextBox20 at 5, and the import makes 11 pages in all.
        F.TextBox20.Text = "5"
        F.Button2.PerformClick()
        F.TabControl1.SelectedIndex = 2
        Application.DoEvents()
        Choose(F, F.RadioButton3, "1-2")
        Dim Text As String = NextPrintout(Sub() F.Button6.PerformClick())
        ' A landscape first page: the second comes out whole, with its page number and its balance.
        Assert.Contains("页号：1 / 11", Text)
        Assert.Contains("页号：2 / 11", Text)
        Assert.Contains("6,900.00", Text)
    End Sub

    <Fact>
    Public Sub LargeAmountsKeepTheirCentsThroughImportAndPrint()
        ' The voucher is appended to the script before the first connect builds UFDATA_001_2015.db
        ' from it, so it becomes a March row of 1001.
        File.AppendAllText(Path.Combine(Server, "UFDATA_001_2015.sql"), "insert into GL_accvouch values (2015, '1001', 3, '2015-03-10', '记', 4, 1, '大额收款', 0, 2345678.91, 0, 0, null, 1, null, null, null, null, null, null);")
        Dim F As Form1 = ImportAndChoose()
        Choose(F, F.RadioButton3, "3")
        F.Button5.PerformClick()
        Dim Text As String = NextPrintout(Sub() F.Button6.PerformClick())
        ' The line, its running balance, 3月份月计 and 3月份累计, each to the cent.
        Assert.Matches("大额收款 +2,345,678.91 +借 +2,352,878.91", Text)
        Assert.Contains("2,346,178.91", Text)
        Assert.Contains("2,349,178.91", Text)
    End Sub

    <Fact>
    Public Sub PageSetupMarginsReachThePrintoutAndLoadIni()
        Dim F As Form1 = ImportAndChoose()
        ' Margins are in hundredths of an inch; the test expects 50 on every side at start.
        Assert.Equal(New Drawing.Printing.Margins(50, 50, 50, 50), F.PrintDocument1.DefaultPageSettings.Margins)
        WhenShown = Sub(D)
                        ' Mono's PageSetupDialog keeps its left box and OK button in private
                        ' fields, read here through reflection.
                        Dim Box As Control = GetType(PageSetupDialog).GetField("textbox_left", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(F.PageSetupDialog1)
                        Box.Text = "25.4"
                        CType(GetType(PageSetupDialog).GetField("button_ok", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(F.PageSetupDialog1), Button).PerformClick()
                    End Sub
        F.Button3.PerformClick()
        ' 25.4 mm is one inch, which is 100 hundredths.
        Assert.Equal(100, F.PrintDocument1.DefaultPageSettings.Margins.Left)
        ' Closing the form is what is expected to write the margin to Load.ini under OptionTwo.
        F.Close()
        Assert.Equal("100", New ini().GetINI("OptionTwo", "左", "", IniFile))
    End Sub

    <Fact>
    Public Sub ContentsAreBuiltPreviewedAndPrinted()
        Dim F As Form1 = ImportAndChoose()
        ' Six contents rows per page: the 16 rows fill pages 1 and 2 with six each and page 3 with
        ' four, hence three previewed pages.
        F.TextBox18.Text = "6"
        F.Button4.PerformClick()
        Assert.Equal({"1|库存现金(1001)|1", "1|应收账款(1122)|4", "1|原材料(1403)|7", "1|应付账款(2202)|9", "1|生产成本(5001)|10", "1|管理费用(6602)|11",
                      "2|    钢材(140301)|7", "2|    木材(140302)|8", "2|    办公费(660201)|11", "2|    差旅费(660202)|13",
                      "3|        甲公司|4", "3|        乙公司|6", "3|        丙公司|9", "3|        产品\甲产品|10", "3|        办公室|11", "3|        张三|13"},
                     Query("select 级次 || '|' || 目录 || '|' || 页码 from MuLu order by rowid"))
        Assert.Equal({"1", "1", "1", "1", "1", "1", "2", "2", "2", "2", "2", "2", "3", "3", "3", "3"}, Query("select 页号 from MuLu order by rowid"))
        Assert.Equal(3, Previewed.Count)

        Answer = DialogResult.Yes
        Dim Text As String = NextPrintout(Sub() F.Button8.PerformClick())
        Assert.Equal({"", "确实要打印『示范公司』的明细账目录吗"}, Shown)
        Assert.Equal(3, Text.Split(ChrW(12)).Length - 1)
        ' The printed contents put each account's page number at the end of its line, as 4 for
        ' 1122.
        Assert.Matches("应收账款\(1122\) +4\n", Text)
    End Sub

    <Fact>
    Public Sub ContentsPrintedWithoutAPreviewAreBuiltFirst()
        Dim F As Form1 = ImportAndChoose()
        Answer = DialogResult.Yes
        ' No Button4 first: the contents must be built by the print itself, giving the same page
        ' numbers.
        Dim Text As String = NextPrintout(Sub() F.Button8.PerformClick())
        Assert.Matches("应收账款\(1122\) +4\n", Text)
        Assert.Matches("管理费用\(6602\) +11\n", Text)
    End Sub

    <Fact>
    Public Sub LayoutDefaultsComeBackAndShapeThePrintout()
        Dim F As Form1 = ImportAndChoose()
        Choose(F, F.RadioButton3, "1")
        F.Button5.PerformClick()
        Dim Before As Integer = LowestLine(F)
        F.TextBox13.Text = "40"
        ' Both boxes are changed so that Button9 is seen to bring back their defaults, 22 for
        ' each.
        F.TextBox5.Text = "1"
        F.TabControl1.SelectedIndex = 1
        F.Button9.PerformClick()
        Assert.Equal({"22", "22", "45", "110", "110", "20", "110", "22", "9", "0", "60", "60", "系统管理员", "30", "30", "2", "40"},
                     {F.TextBox5, F.TextBox6, F.TextBox7, F.TextBox9, F.TextBox10, F.TextBox11, F.TextBox12, F.TextBox13, F.TextBox22, F.TextBox21,
                      F.TextBox23, F.TextBox24, F.TextBox16, F.TextBox17, F.TextBox18, F.TextBox19, F.TextBox8}.Select(Function(B) B.Text))
        F.TextBox13.Text = "30"
        ' Page 1 holds five ledger rows from the import, so raising TextBox13 from 22 to 30 should
        ' lower the table's bottom line by 5 × 8.
        Dim After As Integer = LowestLine(F)
        Assert.Equal(Before + 5 * 8, After, 2)
    End Sub

    ''' <summary>The lowest black row of the first page's preview: the bottom of the table's outline.</summary>
    Private LastPage As Drawing.Bitmap
    Private Function LowestLine(ByVal F As Form1) As Integer
        Previewed.Clear()
        Dim Page As Drawing.Bitmap = Nothing
        WhenShown = Sub(D) LastPage = New Drawing.Bitmap(PreviewPages(D)(0).Image)
        F.TabControl1.SelectedIndex = 2
        F.Button5.PerformClick()
        Page = LastPage
        ' Scans upward from the bottom, every third column, for a row where 21 pixels ten apart,
        ' 200 wide, are all dark; the first such row is the table's bottom line, and -1 means none
        ' was found.
        For Y As Integer = Page.Height - 1 To 0 Step -1
            For X As Integer = 0 To Page.Width - 1 Step 3
                If X + 200 < Page.Width AndAlso Enumerable.Range(0, 21).All(Function(i) Page.GetPixel(X + i * 10, Y).R < 80) Then Return Y
            Next
        Next
        Return -1
    End Function

    <Fact>
    Public Sub RegistrationIsSavedAndTheTrialStays()
        Dim F As Form1 = StartForm1()
        F.TabControl1.SelectedIndex = 3
        F.TextBox14.Text = "示范公司"
        Assert.Equal("授权使用单位：示范公司", F.Label38.Text)
        F.TextBox15.Text = "0000-0000"
        ' Button12 saves the name and serial number to Load.ini's Information section and hides
        ' GroupBox9.
        F.Button12.PerformClick()
        Assert.False(F.GroupBox9.Visible)
        Assert.Equal({"如果注册成功，下次打开将不会出现注册页"}, Shown)
        Assert.Equal({"示范公司", "0000-0000"}, {New ini().GetINI("Information", "UserName", "", IniFile), New ini().GetINI("Information", "SerialNumber", "", IniFile)})
        F.Close()

        F = StartForm1()
        F.TabControl1.SelectedIndex = 3
        ' Started again, the form is expected to show GroupBox9 once more, with the saved serial
        ' number filled in.
        Assert.True(F.GroupBox9.Visible)
        Assert.Equal("0000-0000", F.TextBox15.Text)
    End Sub

    <Fact>
    Public Sub ContactLinkDoesNothingWithoutInternetExplorer()
        Dim F As Form1 = StartForm1()
        F.TabControl1.SelectedIndex = 3
        ' OnLinkClicked is called through reflection with the label's first link, as a click on it
        ' would; no dialog may follow.
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F.LinkLabel1, {New LinkLabelLinkClickedEventArgs(F.LinkLabel1.Links(0))})
        Application.DoEvents()
        Assert.Empty(Shown)
    End Sub
End Class
