Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds one unit's ledger data for year KJND in the DBA database from a general-ledger
    ''' database on the server entered on the form. First it rewrites the unit's dwmc and kjnd rows.
    ''' Next it rebuilds kmts from the grid: one row per plain account, or one row per distinct
    ''' combination of auxiliary codes. Last it rebuilds mxz from kmts. For each kmts row it writes
    ''' an opening line, the voucher lines with a running balance, and monthly and cumulative
    ''' subtotals. Page numbers and serials run on across accounts.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Any runtime error jumps to makeerr and skips the rest of the import. Statements are sent
        ' to DBA one by one, so rows already deleted or inserted before the failure stay as they
        ' are.
        On Error GoTo makeerr
        Dim yj As Boolean
        Dim xx As Boolean
        Dim gr As Boolean
        Dim dw As Boolean
        Dim xm As Boolean
        Dim fzbz As Boolean
        Dim kssj As Date
        Dim kms As String = ""
        ' Scratch array of 23 strings, used for several things in turn: the kjnd period text, SQL
        ' fragments, the auxiliary display name and insert statements. Only indexes 0 to 20 are
        ' ever filled.
        Dim mainsql(22) As String
        Dim dxs As Integer
        Dim qym As Integer
        Dim me_t As Integer
        Dim xh_t As Integer
        Dim km_t As Integer
        Dim yf As Integer
        Dim syf As Integer
        Dim ev_dxs As Integer
        Dim strsql As String
        Dim kmbm As String
        Dim zhs As Integer
        Dim pz_t As Integer
        Dim e1 As Double
        Dim e2 As Double
        Dim jcje As Double
        Dim s1 As Double
        Dim s2 As Double
        Dim s3 As Double
        Dim sl1 As Double
        Dim sl2 As Double
        Dim e1_y As Double
        Dim e2_y As Double
        Dim s1_y As Double
        Dim s2_y As Double
        Dim e1_n As Double
        Dim e2_n As Double
        Dim s1_n As Double
        Dim s2_n As Double
        Dim xh_j As Integer
        Dim qcfx As String
        Dim qcyf As String
        Dim yed As String
        Dim qysj As Date
        Dim qsxh As Integer
        strsql = ""
        yed = ""
        ' The combo text must hold a three-character unit code, one separator character, then the
        ' name. For example, "001 Head office" gives DW_BM "001" and DW_MC "Head office". Text
        ' shorter than three characters makes Substring throw, which ends in makeerr.
        DW_BM = ComboBox1.Text.Substring(0, 3)
        DW_MC = ComboBox1.Text.Substring(4)
        Panel2.Visible = True
        Label39.Text = "导入基本数据"
        Label39.Refresh()
        ' Builds a SQLOLEDB connection from the user, password, server and database fields. Every
        ' query against the source ledger below goes through DB.
        DB.ConnectionString = "Provider=SQLOLEDB.1;Persist Security Info=False;User ID=" & TextBox2.Text.Trim & ";Pwd=" & TextBox3.Text.Trim & ";Initial Catalog=" & ComboBox2.Text & ";Data Source=" & TextBox1.Text.Trim
        DB.Open()
        ' Deleting the unit's row first keeps dwmc at one row per unit code, however often the
        ' import is repeated. Opening a DELETE through the recordset returns no rows to read.
        RecA.Open("DELETE FROM dwmc where 单位编码='" & DW_BM & "'", DBA, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        RecA.Open("select * from dwmc", DBA, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        With RecA
            .AddNew()
            .Fields("单位编码").Value = DW_BM
            .Fields("单位名称").Value = DW_MC
            .Update()
            .Close()
        End With
        With RecA
            ' Clears this unit and year from kjnd so that the AddNew below cannot leave a second
            ' row for it.
            .Open("delete from kjnd where 单位编码='" & DW_BM & "' and 会计年度=" & KJND & "", DBA, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        End With

        ' The period text starts at the ledger's first-use month when that falls after January 1
        ' of KJND, and otherwise starts at period 01. It then gets the year and the highest period
        ' up to 12 found in GL_accvouch. For example, a first use in month 4 with a highest period
        ' of 12 gives "yyyy.04-yyyy.12".
        kssj = DB.Execute("SELECT cValue   FROM [AccInformation]  where cName ='dGLFirstDate'").Fields(0).Value
        If kssj > DateValue(KJND & "-1-1") Then
            mainsql(0) = kssj.ToString("yyyy.MM-")
        Else
            mainsql(0) = KJND & ".01-"
        End If
        mainsql(0) &= KJND.ToString("0000") & "." & DB.Execute("select MAX(iperiod ) from GL_accvouch where iperiod<=12 ").Fields(0).Value
        RecA.Open("select * from kjnd", DBA, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        With RecA
            .AddNew()
            .Fields("单位编码").Value = DW_BM
            .Fields("会计年度").Value = KJND
            .Fields("会计期间").Value = mainsql(0)

            .Update()
            .Close()
        End With
        ' Each count is 1 when the named table has an iyear column and 0 when it does not. The
        ' later queries add "iyear=KJND" only when the count is 1, so tables without the column
        ' are read across all years.
        pz_t = DB.Execute("select count(1) from syscolumns where [name]='iyear' and [id]=object_id('[GL_accvouch]')").Fields(0).Value
        me_t = DB.Execute("select count(1) from syscolumns where [name]='iyear' and [id]=object_id('[GL_accass]')").Fields(0).Value
        km_t = DB.Execute("select count(1) from syscolumns where [name]='iyear' and [id]=object_id('[code]')").Fields(0).Value
        xh_t = DB.Execute("select count(1) from syscolumns where [name]='iyear' and [id]=object_id('[GL_accsum]')").Fields(0).Value

        ' Removes the unit's kmts rows for the year, so that the grid loop below is the only
        ' source of kmts rows.
        DBA.Execute("delete from kmts where 单位编码='" & DW_BM & "' and 年度=" & KJND)
        ProgressBar1.Maximum = DGV1.Rows.Count - 1
        Label39.Text = "导入目录数据"
        Label39.Refresh()
        ' For each grid row, the Tag holds "account code§first-level code" and the cell value
        ' holds the account name. Columns 1 to 5 hold "是" for each enabled auxiliary dimension,
        ' column 6 holds the print direction and column 7 the style.
        For i = 0 To DGV1.Rows.Count - 1
            dw = (DGV1.Item(1, i).Value = "是")
            gr = (DGV1.Item(2, i).Value = "是")
            xx = (DGV1.Item(3, i).Value = "是")
            yj = (DGV1.Item(4, i).Value = "是")
            xm = (DGV1.Item(5, i).Value = "是")
            ' When any dimension is enabled, the account gets one kmts row per distinct code
            ' combination found in GL_accass. Otherwise it gets one row per distinct code found in
            ' GL_accsum.
            If dw Or gr Or xx Or yj Or xm Then
                ' Appending "" turns a Null item class into an empty string. Only a non-empty
                ' class is looked up in fitem, and its ctable value names the table that the
                ' project join in mainsql(13) reads item names from.
                kms = DB.Execute("select citem_class from GL_accass where ccode='" & Split(DGV1.Item(0, i).Tag, "§")(0) & "'").Fields(0).Value & ""
                If kms <> "" Then
                    kms = DB.Execute("select [ctable] from fitem where citem_class='" & kms & "'").Fields(0).Value
                End If
                ' Disabled dimensions still select '' under the same column aliases, so the
                ' reading loop can use one set of field names for every combination of flags. Only
                ' enabled dimensions add a join and an ORDER BY column.
                mainsql(0) = "SELECT DISTINCT a.ccode,aa.bproperty [bproperty] "
                mainsql(1) = IIf(dw, ",isnull(a.cdept_id,'') 部门编码,isnull(b.cDepName,'') 部门 ", ",'' 部门编码,'' 部门 ")
                mainsql(2) = IIf(gr, ",isnull(a.cperson_id,'') 个人编码,isnull(c.cPersonName,'') 个人 ", ",'' 个人编码,'' 个人 ")
                mainsql(3) = IIf(xx, ",isnull(a.ccus_id,'') 客户编码, isnull(d.cCusName,'') 客户 ", ",'' 客户编码,'' 客户 ")
                mainsql(4) = IIf(yj, ",isnull(a.csup_id,'') 供应商编码,isnull(e.cVenName,'') 供应商 ", ",'' 供应商编码,''供应商 ")
                mainsql(5) = IIf(xm, ",isnull(a.citem_class ,'') 大类编码,isnull(f.citem_name ,'') 大类名称 ", ",'' 大类编码,'' 大类名称 ")
                mainsql(6) = IIf(xm, ",isnull(a.citem_id ,'') 项目编码,isnull(g.citemname ,'') 项目名称 ", ",'' 项目编码,'' 项目名称 ")
                mainsql(7) = "FROM [GL_accass] as a left join code as aa on(a.ccode=aa.ccode) "
                mainsql(8) = IIf(dw, "left join [Department] as b on(a.cdept_id =b.cDepCode ) ", "")
                mainsql(9) = IIf(gr, "left join Person as c on(a.cperson_id=c.cPersonCode ) ", "")
                mainsql(10) = IIf(xx, "left join Customer  as d on (a.ccus_id  =d.cCusCode ) ", "")
                mainsql(11) = IIf(yj, "left join Vendor  as e on(a.csup_id =e.cVenCode ) ", "")
                mainsql(12) = IIf(xm, "left join fitem as f on(a.citem_class  =f.citem_class  ) ", "")
                mainsql(13) = IIf(xm, "left join " & kms & " as g on(a.citem_id   =g.citemcode ) ", "")
                ' The year filters on GL_accass and code are added only when the iyear checks
                ' above found the column.
                mainsql(14) = "where a.ccode='" & Split(DGV1.Item(0, i).Tag, "§")(0) & "' " & _
                              IIf(me_t = 1, " and a.iyear=" & KJND & "", " ") & _
                              IIf(km_t = 1, " and aa.iyear=" & KJND & "", " ")
                mainsql(15) = "order by a.ccode"
                mainsql(16) = IIf(dw, ",部门编码", "")
                mainsql(17) = IIf(gr, ",个人编码", "")
                mainsql(18) = IIf(xx, ",客户编码", "")
                mainsql(19) = IIf(yj, ",供应商编码", "")
                mainsql(20) = IIf(xm, ",大类编码,项目编码 ", "")
                strsql = ""
                ' Pieces 0 to 20 are joined in order. For example, with only the department flag
                ' set this yields: select the code, property, department code and name plus empty
                ' placeholders, from GL_accass joined to code and Department, where ccode matches,
                ' order by a.ccode and 部门编码.
                For l = 0 To 20
                    strsql = strsql & mainsql(l)
                Next
                Rec.Open(strsql, DB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
                Do While Not Rec.EOF
                    ' Reuses mainsql(1) to build the auxiliary display name. Enabled names are
                    ' joined with a backslash, and a separator is added only when text already
                    ' comes before it. For example, department "Sales" with person "Li" gives
                    ' "Sales\Li".
                    mainsql(1) = IIf(dw, Rec.Fields("部门").Value, "")
                    mainsql(1) = mainsql(1) & IIf(gr, IIf(Len(mainsql(1)) > 0, "\", "") & Rec.Fields("个人").Value, "")
                    mainsql(1) = mainsql(1) & IIf(xx, IIf(Len(mainsql(1)) > 0, "\", "") & Rec.Fields("客户").Value, "")
                    mainsql(1) = mainsql(1) & IIf(yj, IIf(Len(mainsql(1)) > 0, "\", "") & Rec.Fields("供应商").Value, "")
                    mainsql(1) = mainsql(1) & IIf(xm, IIf(Len(mainsql(1)) > 0, "\", "") & Rec.Fields("大类名称").Value, "")
                    mainsql(1) = mainsql(1) & IIf(xm, IIf(Len(mainsql(1)) > 0, "\", "") & Rec.Fields("项目名称").Value, "")
                    ' 行数 comes from TextBox8 when column 6 is "纵向" and from TextBox20 otherwise.
                    ' Val gives 0 for text that is not numeric. Names have their single quotes
                    ' doubled. bproperty is written unquoted and later read back as 科目性质. 起始序号
                    ' starts at 0 and is rewritten in the second pass.
                    mainsql(0) = "insert into kmts (单位编码,年度,打印方向,行数,样式,一级科目,科目编码,科目名称,科目性质,辅助名称,部门编码,个人编码,客户编码,供应商编码,大类编码,项目编码,起始序号)" & _
                              " values('" & DW_BM & "'," & KJND & ",'" & DGV1.Item(6, i).Value & "'," & IIf(DGV1.Item(6, i).Value = "纵向", Val(TextBox8.Text), Val(TextBox20.Text)) & " ,'" & DGV1.Item(7, i).Value & "','" & Split(DGV1.Item(0, i).Tag, "§")(1) & "','" & Split(DGV1.Item(0, i).Tag, "§")(0) & "','" & Replace(DGV1.Item(0, i).Value & "", "'", "''") & "'," & Rec.Fields("bproperty").Value & ",'" & Replace(mainsql(1), "'", "''") & "','" & IIf(dw, Rec.Fields("部门编码").Value, "") & "','" & IIf(gr, Rec.Fields("个人编码").Value, "") & "','" & IIf(xx, Rec.Fields("客户编码").Value, "") & "','" & IIf(yj, Rec.Fields("供应商编码").Value, "") & "','" & IIf(xm, Rec.Fields("大类编码").Value, "") & "','" & IIf(xm, Rec.Fields("项目编码").Value, "") & "',0)"
                    DBA.Execute(mainsql(0))
                    Rec.MoveNext()
                Loop
                Rec.Close()

            Else

                ' Plain accounts take their distinct codes from GL_accsum and insert empty
                ' auxiliary fields. Because of that, the second pass reads balances for them from
                ' GL_accsum as well.
                mainsql(0) = "SELECT DISTINCT a.ccode,aa.bproperty [bproperty]  "

                mainsql(1) = "FROM [GL_accsum] as a left join code as aa on(a.ccode=aa.ccode)  "
                mainsql(2) = "where a.ccode='" & Split(DGV1.Item(0, i).Tag, "§")(0) & "' " & _
                            IIf(xh_t = 1, " and a.iyear=" & KJND & "", "")
                strsql = ""
                For n = 0 To 2
                    strsql = strsql & mainsql(n)
                Next
                Rec.Open(strsql, DB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
                Do While Not Rec.EOF

                    mainsql(0) = "insert into kmts (单位编码,年度,打印方向,行数,样式,一级科目,科目编码,科目名称,科目性质,辅助名称,部门编码,个人编码,客户编码,供应商编码,大类编码,项目编码,起始序号)" & _
                              " values('" & DW_BM & "'," & KJND & ",'" & DGV1.Item(6, i).Value & "'," & IIf(DGV1.Item(6, i).Value = "纵向", Val(TextBox8.Text), Val(TextBox20.Text)) & " ,'" & DGV1.Item(7, i).Value & "','" & Split(DGV1.Item(0, i).Tag, "§")(1) & "','" & Split(DGV1.Item(0, i).Tag, "§")(0) & "','" & Replace(DGV1.Item(0, i).Value & "", "'", "''") & "'," & Rec.Fields("bproperty").Value & ",'','','','','','','',0)"

                    DBA.Execute(mainsql(0))
                    Rec.MoveNext()
                Loop
                Rec.Close()
            End If
            ProgressBar1.Value = i
        Next
        ProgressBar1.Value = 0

        ' Clears mxz for the unit and year before the second pass writes every line again.
        DBA.Execute("delete from mxz where 单位编码='" & DW_BM & "' and 年度=" & KJND)
        ' The gl subsystem's start date is read from the UFSystem row with iYear 9999. If the
        ' system started in another year, opening balances come from period 1. Otherwise they come
        ' from the start month; for example, a start in month 7 gives qcyf "7".
        qysj = DB.Execute("SELECT [cAcc_Id],[iYear],[dSubSysUsed] FROM [UFSystem].[dbo].[UA_Account_sub] where iYear=9999 and cSub_Id='gl' and  cAcc_Id='" & DW_BM & "'").Fields("dSubSysUsed").Value
        qcfx = ""
        ' xh_j is the serial of the next mxz row and dxs the current page. Neither is reset
        ' between accounts, so serials and pages run on through the whole import in kmts order.
        xh_j = 1
        dxs = 1
        kmbm = ""
        zhs = 0
        qsxh = 1
        qym = 1
        ev_dxs = 1

        If Year(qysj) <> KJND Then
            qcyf = "1"
        Else
            qcyf = Month(qysj) & ""
        End If

        ' Sorting by account and then by auxiliary codes fixes the order in which serials and
        ' pages are handed out. The optimistic lock is needed because each row's counts and page
        ' range are written back to it.
        Rec.Open("select * from kmts where 单位编码='" & DW_BM & "' and 年度=" & KJND & " order by 科目编码,部门编码,个人编码,客户编码,供应商编码,大类编码,项目编码", DBA, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        ProgressBar1.Maximum = Rec.RecordCount
        Do While Rec.EOF = False
            ' Auxiliary flags are taken again from the stored kmts codes, not from the grid. A
            ' blank code therefore adds no filter for that dimension.
            fzbz = IIf(Len(Rec.Fields("辅助名称").Value & "") > 0, True, False)
            dw = IIf(Len(Rec.Fields("部门编码").Value & "") > 0, True, False)
            gr = IIf(Len(Rec.Fields("个人编码").Value & "") > 0, True, False)
            yj = IIf(Len(Rec.Fields("供应商编码").Value & "") > 0, True, False)
            xx = IIf(Len(Rec.Fields("客户编码").Value & "") > 0, True, False)
            xm = IIf(Len(Rec.Fields("项目编码").Value & "") > 0, True, False)
            ' Records where this account's lines begin. qsxh and qym become its 起始序号 and 起页码 when
            ' the row is written back.
            qsxh = xh_j
            qym = dxs
            ev_dxs = dxs
            kmbm = Rec.Fields("科目编码").Value
            If fzbz Then
                ' Opening amount (sum of mb) and opening quantity (sum of nb_s) for the start
                ' period, limited to this row's code combination. A Null sum counts as 0.
                RecA.Open("select sum(mb) mb,sum(nb_s) nb_s from GL_accass where iperiod=" & qcyf & " and ccode='" & Rec.Fields("科目编码").Value & "'" & _
                    IIf(dw, " and isnull(cdept_id,'')='" & Rec.Fields("部门编码").Value & "'", "") & _
                    IIf(gr, " and isnull(cperson_id,'')='" & Rec.Fields("个人编码").Value & "'", "") & _
                    IIf(xx, " and isnull(ccus_id,'')='" & Rec.Fields("客户编码").Value & "'", "") & _
                    IIf(yj, " and isnull(csup_id,'')='" & Rec.Fields("供应商编码").Value & "'", "") & _
                    IIf(xm, " and isnull(citem_class,'')='" & Rec.Fields("大类编码").Value & "'" & _
                    " and isnull(citem_id,'')='" & Rec.Fields("项目编码").Value & "'", _
                    ""), DB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
                If RecA.RecordCount > 0 Then
                    s1 = IIf(IsDBNull(RecA.Fields(0).Value), 0, RecA.Fields(0).Value)
                    s2 = IIf(IsDBNull(RecA.Fields(1).Value), 0, RecA.Fields(1).Value)
                Else
                    s1 = 0
                    s2 = 0
                End If
                RecA.Close()
                ' Takes the opening direction text from the first matching row, or an empty string
                ' when there is none.
                RecA.Open("select cbegind_c mb from GL_accass where iperiod=" & qcyf & _
                " and ccode='" & Rec.Fields("科目编码").Value & "'" & _
                IIf(dw, " and isnull(cdept_id,'')='" & Rec.Fields("部门编码").Value & "'", "") & _
                IIf(gr, " and isnull(cperson_id,'')='" & Rec.Fields("个人编码").Value & "'", "") & _
                IIf(xx, " and isnull(ccus_id,'')='" & Rec.Fields("客户编码").Value & "'", "") & _
                IIf(yj, " and isnull(csup_id,'')='" & Rec.Fields("供应商编码").Value & "'", "") & _
                IIf(xm, " and isnull(citem_class,'')='" & Rec.Fields("大类编码").Value & "'" & _
                " and isnull(citem_id,'')='" & Rec.Fields("项目编码").Value & "'", "") _
                , DB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
                If RecA.RecordCount > 0 Then
                    qcfx = IIf(IsDBNull(RecA.Fields(0).Value), "", RecA.Fields(0).Value)
                Else
                    qcfx = ""
                End If
                RecA.Close()
            Else

                RecA.Open("select sum(mb) mb,sum(nb_s) nb_s from GL_accsum where iperiod=" & qcyf & " and ccode='" & Rec.Fields("科目编码").Value & "'", DB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
                If RecA.RecordCount > 0 Then
                    s1 = IIf(IsDBNull(RecA.Fields(0).Value), 0, RecA.Fields(0).Value)
                    s2 = IIf(IsDBNull(RecA.Fields(1).Value), 0, RecA.Fields(1).Value)
                Else
                    s1 = 0
                    s2 = 0
                End If
                RecA.Close()
                RecA.Open("select cbegind_c mb from GL_accsum where iperiod=" & qcyf & " and ccode='" & Rec.Fields("科目编码").Value & "'", DB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)

                If RecA.RecordCount > 0 Then
                    qcfx = IIf(IsDBNull(RecA.Fields(0).Value), "", RecA.Fields(0).Value) & ""
                Else
                    qcfx = ""
                End If
                RecA.Close()
            End If
            ' An opening line is written only when the opening amount is not zero. It has month 0
            ' and day 0, the quantity in 结存数量, the amount in 余额, and a balance unit price of
            ' amount divided by quantity rounded to 2 places, or 0 when the quantity is 0.
            If s1 <> 0 Then
                DBA.Execute("insert into mxz (单位编码,打印方向,行数,样式,序号,页号,科目编码,个人,年度,月份,日期,凭证号,摘要,借方数量,借方金额,贷方数量,贷方金额,方向,结存数量,余额,单价,结存单价)" & _
                            " values('" & DW_BM & "','" & Rec.Fields("打印方向").Value & "'," & Rec.Fields("行数").Value & ",'" & Rec.Fields("样式").Value & "'," & xh_j & "," & dxs & ",'" & Rec.Fields("科目编码").Value & "','" & Replace(Rec.Fields("辅助名称").Value & "", "'", "''") & "'," & KJND & ",0,0,'','上年结转',0,0,0,0,'" & _
                            qcfx & "'," & s2 & "," & s1 & ",0," & IIf(s2 = 0, "0", Math.Round(s1 / s2, 2)) & ")")
                Rec.Fields("起始序号").Value = xh_j
                xh_j = xh_j + 1

            End If

            ' Selects posted lines from periods 1 to 12 that have a null iflag and ibook 1, for
            ' this account and code combination. They are ordered by period, voucher and line, so
            ' the running balance follows posting order.
            mainsql(0) = "select '' 单位编码,'' 序号,'' 页号,ccode 科目编码, '' 个人,'' 年度,iperiod 月份,DAY(dbill_date) 日期,csign 记,ino_id 凭证号," & _
                        "cdigest 摘要,nd_s 借方数量,md 借方金额,nc_s 贷方数量,mc 贷方金额,'' 方向,0 余额 "
            mainsql(1) = "from gl_accvouch "
            mainsql(2) = "where iperiod>=1 and iperiod<=12 and iflag  is null and ibook =1 and ccode='" & Rec.Fields("科目编码").Value & "' "
            mainsql(3) = IIf(xm, _
                        "and isnull(citem_class,'') ='" & Rec.Fields("大类编码").Value & "' and isnull(citem_id,'')='" & Rec.Fields("项目编码").Value & "' ", "")
            mainsql(4) = IIf(dw, "and isnull(cdept_id,'') ='" & Rec.Fields("部门编码").Value & "' ", "")
            mainsql(5) = IIf(gr, "and isnull(cperson_id,'')='" & Rec.Fields("个人编码").Value & "' ", "")
            mainsql(6) = IIf(xx, "and isnull(ccus_id,'')='" & Rec.Fields("客户编码").Value & "' ", "")
            mainsql(7) = IIf(yj, "and isnull(csup_id,'')='" & Rec.Fields("供应商编码").Value & "' ", "")
            mainsql(8) = IIf(pz_t = 1, " and iyear=" & KJND, " ") & _
                        "order by iperiod,ino_id,inid "
            strsql = ""
            For x = 0 To 8
                strsql = strsql & mainsql(x)
            Next
            e1_y = 0
            e1_n = 0
            e2_y = 0
            e2_n = 0
            jcje = 0
            s1_y = 0
            s1_n = 0
            s2_y = 0
            s2_n = 0
            s3 = 0
            ' Signs the opening amounts toward the side the balance is counted on. When 科目性质 is
            ' not 0, the balance is debit minus credit and a "贷" opening is negated; when it is 0,
            ' the reverse holds. For example, with 科目性质 1, an opening of 500 "贷" becomes -500, and
            ' a later debit of 200 leaves 300 shown as "贷".
            If Rec.Fields("科目性质").Value <> 0 Then
                If qcfx = "贷" Then
                    s1 = s1 * -1
                    s2 = s2 * -1
                End If
            Else
                If qcfx = "借" Then
                    s1 = s1 * -1
                    s2 = s2 * -1
                End If
            End If
            ' syf stays 0 until the first voucher line has been written, so the first loop pass
            ' can never count as a change of month.
            syf = 0
            RecA.Open(strsql, DB, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
            Do While Not RecA.EOF
                yf = RecA.Fields("月份").Value
                e1 = RecA.Fields("借方金额").Value
                e2 = RecA.Fields("贷方金额").Value
                ' The _y sums are month totals and are cleared after each monthly subtotal. The _n
                ' sums are running totals for the whole year of this account.
                e1_y = e1_y + e1
                e2_y = e2_y + e2
                e1_n = e1_n + e1
                e2_n = e2_n + e2
                sl1 = RecA.Fields("借方数量").Value
                sl2 = RecA.Fields("贷方数量").Value
                s1_y = s1_y + sl1
                s2_y = s2_y + sl2
                s1_n = s1_n + sl1
                s2_n = s2_n + sl2
                If Rec.Fields("科目性质").Value <> 0 Then
                    ' Amounts are rounded to 2 places and quantities to 3. A negative result is
                    ' flipped to positive, and the direction text takes the opposite side. An
                    ' exact 0 is marked "平".
                    jcje = Math.Round(s1 + e1_n - e2_n, 2)
                    s3 = Math.Round(s2 + s1_n - s2_n, 3)
                    If jcje = 0 Then
                        yed = "平"
                    Else
                        If jcje < 0 Then
                            yed = "贷"
                            jcje = jcje * -1
                        Else
                            yed = "借"
                        End If
                    End If
                Else
                    jcje = Math.Round(s1 - e1_n + e2_n, 2)
                    s3 = Math.Round(s2 - s1_n + s2_n, 3)

                    If jcje = 0 Then
                        yed = "平"
                    Else
                        If jcje < 0 Then
                            yed = "借"
                            jcje = jcje * -1
                        Else
                            yed = "贷"
                        End If
                    End If
                End If

                ' The voucher text is the sign, a dash and the number padded to three digits; for
                ' example, sign "X" and number 7 give "X-007". 单价 is this line's amount divided by
                ' its quantity, and 结存单价 is the balance divided by the balance quantity. Each is 0
                ' when its divisor is 0.
                DBA.Execute("insert into mxz (单位编码,打印方向,行数,样式,序号,页号,科目编码,个人,年度,月份,日期,凭证号,摘要,借方数量,借方金额,贷方数量,贷方金额,方向,结存数量,余额,单价,结存单价)" & _
                " values('" & DW_BM & "','" & Rec.Fields("打印方向").Value & "'," & Rec.Fields("行数").Value & ",'" & Rec.Fields("样式").Value & "'," & xh_j & "," & dxs & ",'" & kmbm & "',''," & KJND & "," & yf & "," & RecA.Fields("日期").Value & ",'" & RecA.Fields("记").Value & "-" & Format(RecA.Fields("凭证号").Value, "000") & "','" & Replace(RecA.Fields("摘要").Value & "", "'", "''") & "'," & RecA.Fields("借方数量").Value & "," & RecA.Fields("借方金额").Value & "," & RecA.Fields("贷方数量").Value & "," & RecA.Fields("贷方金额").Value & ",'" & _
                yed & _
                "'," & s3 & "," & jcje & "," & IIf(sl1 + sl2 = 0, "0", Math.Round((e1 + e2) / (sl1 + sl2), 2)) & "," & IIf(s3 = 0, "0", Math.Round(jcje / s3, 2)) & ")")
                ' zhs counts the lines written for this account so far, including any opening
                ' line. When ManYe returns True for that count and the row's 行数, the next line
                ' goes on a new page. ev_dxs keeps the page of the line just written.
                xh_j = xh_j + 1
                zhs = xh_j - qsxh
                ev_dxs = dxs

                If ManYe(zhs, Rec.Fields("行数").Value) Then
                    dxs = dxs + 1
                End If
                ' Looking one row ahead puts the next line's month in yf. A subtotal is therefore
                ' written when the month changes or when the last voucher line has been written.
                syf = yf
                RecA.MoveNext()
                If RecA.EOF = False Then
                    yf = RecA.Fields("月份").Value
                End If
                If (yf <> syf And syf <> 0) Or RecA.EOF Then
                    ' The monthly subtotal carries that month's quantities and amounts, together
                    ' with the direction, balance and quantity of the month's last line.
                    DBA.Execute("insert into mxz (单位编码,打印方向,行数,样式,序号,页号,科目编码,个人,年度,月份,日期,凭证号,摘要,借方数量,借方金额,贷方数量,贷方金额,方向,结存数量,余额,单价,结存单价)" & _
                " values('" & DW_BM & "','" & Rec.Fields("打印方向").Value & "'," & Rec.Fields("行数").Value & ",'" & Rec.Fields("样式").Value & "'," & xh_j & "," & dxs & ",'" & kmbm & "',''," & KJND & "," & syf & "," & 0 & ",'" & "" & "','" & "-----" & syf & "月份月计-----" & "'," & s1_y & "," & e1_y & "," & s2_y & "," & e2_y & ",'" & yed & _
                "'," & s3 & "," & jcje & "," & IIf(s1_y + s2_y = 0, "0", Math.Round(((e1_y + e2_y) / (s1_y + s2_y)), 2)) & "," & IIf(s3 = 0, "0", Math.Round(jcje / s3, 2)) & ")")
                    xh_j = xh_j + 1
                    zhs = xh_j - qsxh
                    ev_dxs = dxs

                    If ManYe(zhs, Rec.Fields("行数").Value) Then
                        dxs = dxs + 1

                    End If
                    ' The cumulative line repeats the same balance but uses the year-to-date sums.
                    ' It takes a serial and goes through the page check just like a detail line.
                    DBA.Execute("insert into mxz (单位编码,打印方向,行数,样式,序号,页号,科目编码,个人,年度,月份,日期,凭证号,摘要,借方数量,借方金额,贷方数量,贷方金额,方向,结存数量,余额,单价,结存单价)" & _
                " values('" & DW_BM & "','" & Rec.Fields("打印方向").Value & "'," & Rec.Fields("行数").Value & ",'" & Rec.Fields("样式").Value & "'," & xh_j & "," & dxs & ",'" & kmbm & "',''," & KJND & "," & syf & "," & 0 & ",'" & "" & "','" & "-----" & syf & "月份累计-----" & "'," & s1_n & "," & e1_n & "," & s2_n & "," & e2_n & ",'" & yed & _
                "'," & s3 & "," & jcje & "," & IIf(s1_n + s2_n = 0, "0", Math.Round(((e1_n + e2_n) / (s1_n + s2_n)), 2)) & "," & IIf(s3 = 0, "0", Math.Round(jcje / s3, 2)) & ")")
                    xh_j = xh_j + 1
                    zhs = xh_j - qsxh
                    ev_dxs = dxs

                    If ManYe(zhs, Rec.Fields("行数").Value) Then
                        dxs = dxs + 1

                    End If
                    ' Only the month sums are cleared. The year-to-date sums keep growing until
                    ' the next account resets them.
                    e1_y = 0
                    e2_y = 0
                    s1_y = 0
                    s2_y = 0

                End If

            Loop
            RecA.Close()
            ProgressBar1.Value = Rec.AbsolutePosition
            Label39.Text = "导入 " & Rec.Fields("科目名称").Value
            Label39.Refresh()
            ' If the last line did not trigger a page break, the page number is advanced here, so
            ' the next account always starts on a fresh page. This happens even for an account
            ' that wrote no lines.
            If ev_dxs = dxs Then
                dxs = dxs + 1
            End If
            ' Writes back the account's line count, first serial and page range. ev_dxs is the
            ' page of its last line, or its starting page when nothing was written.
            zhs = xh_j - qsxh
            Rec.Fields("条数").Value = zhs
            Rec.Fields("起始序号").Value = qsxh
            Rec.Fields("起页码").Value = qym
            Rec.Fields("止页码").Value = ev_dxs
            Rec.Update()
            Rec.MoveNext()
        Loop
        Rec.Close()
        ' Only DB is closed on success; DBA is not closed in this method.
        DB.Close()
        Panel2.Visible = False
        MsgBox("数据导入完成！", MsgBoxStyle.OkOnly)
        Exit Sub
makeerr:
        ' What the failed step left open is closed, so that the next import can open it again.
        If Rec.State = ADODB.ObjectStateEnum.adStateOpen Then Rec.Close()
        If RecA.State = ADODB.ObjectStateEnum.adStateOpen Then RecA.Close()
        If DB.State = ADODB.ObjectStateEnum.adStateOpen Then DB.Close()
        Panel2.Visible = False
        ' The message shows the error text, then asks the user to exit and re-enter, with an
        ' apology for the inconvenience.
        MsgBox(Err.Description & vbLf & "可能需要您退出重新进入，很报歉给您带来不便 ", MsgBoxStyle.OkOnly)
    End Sub
End Class
