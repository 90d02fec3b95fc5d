''' <summary>
''' Drives Form1 through the FormTest helpers and checks the import side: the units and catalogs
''' listed after connecting, the account grid with its flag and style cells, the context menus that
''' copy a row's value to its level-one group, and the ledger rows the import writes. Each test
''' starts from FormTest's fresh folder, its copied server scripts and no U8Data.mdb, so Query sees
''' only what that test's own import stored. Dialog texts are read from Shown, which FormTest's
''' timer fills as it answers each modal form.
''' </summary>
Public Class ImportTests
    Inherits FormTest

    ''' <summary>
    ''' Gives one string per grid row, in display order, so an assert can compare a whole column at
    ''' once against the eight accounts that LoadAccounts lists.
    ''' </summary>
    Private Shared Function Column(ByVal F As Form1, ByVal Index As Integer) As String()
        Return F.DGV1.Rows.Cast(Of DataGridViewRow)().Select(Function(R) CStr(R.Cells(Index).Value)).ToArray()
    End Function

    <Fact>
    Public Sub ConnectListsTheUnitsAndAUnitItsCatalogs()
        Dim F As Form1 = StartForm1()
        F.TabControl1.SelectedIndex = 0
        F.TextBox1.Text = Server
        F.Button1.PerformClick()
        Assert.Equal({"001 示范公司", "002 测试公司"}, F.ComboBox1.Items.Cast(Of String)())
        ' Choosing a unit refills ComboBox2 with that unit's catalogs only, so 002 and 001 each
        ' show just their own.
        F.ComboBox1.SelectedIndex = 1
        Assert.Equal({"UFDATA_002_2016"}, F.ComboBox2.Items.Cast(Of String)())
        F.ComboBox1.SelectedIndex = 0
        Assert.Equal({"UFDATA_001_2015"}, F.ComboBox2.Items.Cast(Of String)())
        ' No dialog may appear on a successful connect; anything FormTest's timer answered would
        ' be in Shown.
        Assert.Empty(Shown)

        F.TextBox1.Text = Path.Combine(Folder, "nowhere")
        F.Button1.PerformClick()
        Assert.Contains("UFSystem", Assert.Single(Shown))
    End Sub

    <Fact>
    Public Sub LoadingListsTheLeafAccountsWithFullNamesAndFlags()
        Dim F As Form1 = LoadAccounts()
        ' The catalog chosen is UFDATA_001_2015, and the test expects Module1.KJND to hold its
        ' year after loading.
        Assert.Equal(2015, Module1.KJND)
        Assert.True(F.Panel1.Visible)
        ' Only leaf accounts are listed: a child shows its parent's name, a backslash and its own,
        ' with its code in brackets, as 140301 under 1403.
        Assert.Equal({"库存现金(1001)", "应收账款(1122)", "原材料\钢材(140301)", "原材料\木材(140302)", "应付账款(2202)", "生产成本(5001)", "管理费用\办公费(660201)", "管理费用\差旅费(660202)"}, Column(F, 0))
        ' The row's Tag joins the account code and its level-one name with §.
        Assert.Equal("140301§原材料", F.DGV1(0, 2).Tag)
        Assert.Equal({"", "", "", "", "", "", "是", ""}, Column(F, 1))
        Assert.Equal({"", "是", "", "", "", "", "", ""}, Column(F, 3))
        Assert.Equal({"", "", "", "", "", "是", "", ""}, Column(F, 5))
        ' Column 6 starts as 纵向 on every row; the later tests turn some rows to 横向 by double
        ' clicking.
        Assert.All(Column(F, 6), Sub(V) Assert.Equal("纵向", V))

        ' Choosing the catalog again empties the grid until the accounts are loaded again.
        F.ComboBox1.SelectedIndex = 1
        F.ComboBox1.SelectedIndex = 0
        F.ComboBox2.SelectedIndex = 0
        Assert.Empty(Shown)
        ' Reselecting the unit and catalog without pressing Button10 must leave the grid empty and
        ' Panel1 hidden.
        Assert.Equal(0, F.DGV1.Rows.Count)
        Assert.False(F.Panel1.Visible)
    End Sub

    <Fact>
    Public Sub DoubleClickTogglesSetFlagsAndCyclesTheStyles()
        Dim F As Form1 = LoadAccounts()
        ' A flag cell holding 是 turns to 否 and back, while an empty flag cell, as row 0's, stays
        ' empty, so only accounts that keep that auxiliary can be toggled.
        DoubleClick(F, 3, 1)
        Assert.Equal("否", F.DGV1(3, 1).Value)
        DoubleClick(F, 3, 1)
        Assert.Equal("是", F.DGV1(3, 1).Value)
        DoubleClick(F, 3, 0)
        Assert.Equal("", F.DGV1(3, 0).Value)
        ' Columns 6 and 7 each cycle between two values on every double click, whatever the
        ' account.
        DoubleClick(F, 6, 0)
        Assert.Equal("横向", F.DGV1(6, 0).Value)
        DoubleClick(F, 6, 0)
        Assert.Equal("纵向", F.DGV1(6, 0).Value)
        DoubleClick(F, 7, 0)
        Assert.Equal("数量金额式", F.DGV1(7, 0).Value)
        DoubleClick(F, 7, 0)
        Assert.Equal("金额式", F.DGV1(7, 0).Value)
    End Sub

    <Fact>
    Public Sub ColumnMenusCopyTheSelectedValueWithinItsLevelOneAccount()
        Dim F As Form1 = LoadAccounts()
        ' Row 2 (140301) is given 数量金额式 and 横向 first, so the menus have a non-default value to
        ' copy from the selected row.
        DoubleClick(F, 7, 2)
        DoubleClick(F, 6, 2)
        F.DGV1.Rows(2).Selected = True
        F.ContextMenuStrip7.Show(F, 0, 0)
        Assert.Equal("将与选中项相同一级科目的打印样式设为<数量金额式>", F.样式式ToolStripMenuItem.Text)
        F.样式式ToolStripMenuItem.PerformClick()
        F.ContextMenuStrip6.Show(F, 0, 0)
        F.方向ToolStripMenuItem.PerformClick()
        ' Row 3 (140302) shares level-one account 1403 with row 2 and takes its values; all other
        ' rows keep their defaults.
        Assert.Equal({"金额式", "金额式", "数量金额式", "数量金额式", "金额式", "金额式", "金额式", "金额式"}, Column(F, 7))
        Assert.Equal({"纵向", "纵向", "横向", "横向", "纵向", "纵向", "纵向", "纵向"}, Column(F, 6))

        ' A flag menu opens only on a row that keeps that auxiliary, and sets only such rows.
        F.ContextMenuStrip5.Show(F, 0, 0)
        ' The selected row 2 keeps no department flag (column 1 is empty), so ContextMenuStrip5
        ' must stay hidden.
        Assert.False(F.ContextMenuStrip5.Visible)
        ' Row 6 (660201) starts as 是; the double click turns it to 否 so the menu has that value to
        ' copy.
        DoubleClick(F, 1, 6)
        F.DGV1.Rows(6).Selected = True
        F.ContextMenuStrip5.Show(F, 0, 0)
        Assert.Equal("将与选中项相同一级科目的部门核算设为<否>", F.部门ToolStripMenuItem.Text)
        F.部门ToolStripMenuItem.PerformClick()
        ' Row 7 (660202) is under the same 6602 but has an empty flag, so only rows that keep the
        ' auxiliary are set and it stays empty.
        Assert.Equal({"", "", "", "", "", "", "否", ""}, Column(F, 1))
    End Sub

    <Fact>
    Public Sub ImportWritesTheYearsLedgerPages()
        ' Import defaults to five ledger rows per page, which all the page numbers below depend
        ' on.
        Dim F As Form1 = Import()
        Assert.Equal({"数据导入完成！"}, Shown)
        Assert.False(F.Panel2.Visible)
        Assert.Equal({"001 示范公司"}, Query("select 单位编码 || ' ' || 单位名称 from dwmc"))
        Assert.Equal({"2015.01-2015.3"}, Query("select 会计期间 from kjnd where 单位编码='001' and 会计年度=2015"))
        Assert.Equal("1001,1122甲公司,1122乙公司,140301,140302,2202丙公司,5001产品\甲产品,660201办公室,660202张三", String.Join(",", Query("select 科目编码 || 辅助名称 from kmts order by 起页码")))
        ' 1001 has 13 ledger rows; at five per page they fill pages 1 and 2 and three rows of page
        ' 3, so it starts at row 1 and spans pages 1 to 3.
        Assert.Equal({"1|13|1|3"}, Query("select 起始序号 || '|' || 条数 || '|' || 起页码 || '|' || 止页码 from kmts where 科目编码='1001'"))
        Dim Lines As List(Of String) = Query("select 页号 || '|' || 月份 || '|' || 日期 || '|' || 凭证号 || '|' || 摘要 || '|' || 借方金额 || '|' || 贷方金额 || '|' || 方向 || '|' || 余额 from mxz where 科目编码='1001' order by 序号")
        ' Balances run from the opening 5000: +2000 gives 7000, −300 gives 6700, −800 gives 5900;
        ' February's 累计 adds both months, 2000+1000=3000 debit and 1100+200=1300 credit.
        Assert.Equal({"1|0|0||上年结转|0.0|0.0|借|5000.0",
                      "1|1|5|记-001|提取现金|2000.0|0.0|借|7000.0",
                      "1|1|10|记-002|付办公费|0.0|300.0|借|6700.0",
                      "1|1|20|记-003|报销差旅费|0.0|800.0|借|5900.0",
                      "1|1|0||-----1月份月计-----|2000.0|1100.0|借|5900.0",
                      "2|1|0||-----1月份累计-----|2000.0|1100.0|借|5900.0",
                      "2|2|3|记-001|提取现金|1000.0|0.0|借|6900.0",
                      "2|2|15|记-002|付办公费|0.0|200.0|借|6700.0",
                      "2|2|0||-----2月份月计-----|1000.0|200.0|借|6700.0",
                      "2|2|0||-----2月份累计-----|3000.0|1300.0|借|6700.0",
                      "3|3|8|记-001|收回货款|500.0|0.0|借|7200.0",
                      "3|3|0||-----3月份月计-----|500.0|0.0|借|7200.0",
                      "3|3|0||-----3月份累计-----|3500.0|1300.0|借|7200.0"}, Lines)
        ' A credit account's balance runs 贷, a cleared one 平; quantities run beside the amounts.
        Assert.Equal({"贷|2000.0", "贷|3000.0"}, Query("select 方向 || '|' || 余额 from mxz where 科目编码='2202' and 凭证号 in ('', '记-005') and 摘要 not like '%累计%' and 摘要 not like '%月计%' order by 序号"))
        ' A row whose balance comes to zero carries 平 and 0.0 as its direction and balance.
        Assert.Equal({"平|0.0"}, Query("select 方向 || '|' || 余额 from mxz where 摘要='结转费用'"))
        ' For 140301 each row's 结存数量 is expected beside its 余额, as 100 units with 5000.0.
        Assert.Equal({"100.0|5000.0", "120.0|6000.0", "90.0|4500.0"}, Query("select 结存数量 || '|' || 余额 from mxz where 科目编码='140301' and 摘要 not like '-----%' order by 序号"))
    End Sub

    <Fact>
    Public Sub ImportFromAMissingCatalogShowsTheErrorAndHidesTheProgress()
        Dim F As Form1 = LoadAccounts()
        ' Both the .db and its .sql script go, so OpenFile cannot rebuild the catalog and throws
        ' with its name.
        File.Delete(Path.Combine(Server, "UFDATA_001_2015.db"))
        File.Delete(Path.Combine(Server, "UFDATA_001_2015.sql"))
        F.Button2.PerformClick()
        Assert.Contains("UFDATA_001_2015", Assert.Single(Shown))
        Assert.False(F.Panel2.Visible)
        ' The failed import must write no year to kjnd.
        Assert.Empty(Query("select * from kjnd"))
    End Sub
End Class
