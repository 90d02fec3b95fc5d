' Prints a ledger one stored page at a time. Each PrintPage call draws the page given by
' pYe(pYeHao), reading it from the mxz table through the shared connection DBA and the reusable
' recordset RecA. The page's 样式 value picks one of two grids: an amount-only grid, or a wider grid
' with quantity and unit-price columns. Column widths come from the form's text boxes, and a
' tilted light-grey watermark is drawn beneath the grid. The heading texts come from the kmts,
' kjnd and mxz tables, and a footer line follows the last row. Pagination advances pYeHao up to
' pYeHaoTo, and QueryPageSettings reads the upcoming page's orientation through that same index,
' so it depends on PrintPage having advanced it.
Imports ADODB.CursorLocationEnum
Imports ADODB.CommandTypeEnum
Imports ADODB.LockTypeEnum
Imports ADODB.CursorTypeEnum
Imports ADODB.ParameterDirectionEnum
Imports ADODB.DataTypeEnum
Imports System.Drawing.Printing
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws one page. Column border X positions are built in two directions: the date and voucher
    ''' columns are added rightward from the left margin, and the money columns are subtracted
    ''' leftward from the right margin. The header band runs from MarginBounds.Y+100 to +140 as two
    ''' 20-unit sub-rows. Data rows start at +140, and each is Hang_gao high.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim g As System.Drawing.Graphics
        Dim Hang_gao As Integer
        Dim psolidbrush As SolidBrush
        Dim pfont As Font
        Dim ppen As Pen
        Dim tmpS1 As String = ""
        Dim tmpInt2 As Integer
        Dim pSummary As String = ""
        tmpInt2 = 0
        g = e.Graphics
        ' Row height comes from TextBox13. Val yields 0 for non-numeric text, and then every row
        ' is drawn at the same Y with zero height.
        Hang_gao = Val(TextBox13.Text)
        Dim LieAX, lieBX, CIX, CJX, CKX, CGX, CHX, CFX, CAX, CBX, CCX, CDX, CEX, CLX As Integer
        ' Y2To is the top of the next row to draw. It starts just under the header band and grows
        ' by one row per record. Afterwards it places the footer line and sets the height of the
        ' outer frame.
        Dim Y2To As Integer = e.MarginBounds.Y + 140
        ' The left columns are accumulated left to right. Example: with margin X 100 and widths
        ' 30, 30 and 50 in TextBox5–7, lieBX is 130, CHX is 160 and CFX is 210. That gives the
        ' month, day and voucher-number columns, and the summary column starts at CFX.
        LieAX = e.MarginBounds.X
        lieBX = LieAX + Val(TextBox5.Text)
        CHX = lieBX + Val(TextBox6.Text)
        CFX = CHX + Val(TextBox7.Text)
        ppen = New Pen(Brushes.Black, 0.1)
        pfont = New Font("黑体", 20)
        psolidbrush = Brushes.Black
        ' Pdwbm is embedded inside a quoted SQL literal, so each apostrophe is doubled to keep it
        ' one literal. Pkjnd and the page number are concatenated bare as numbers. Fields(0) reads
        ' the first matching row. Only the exact text 金额式 selects the amount grid; any other value
        ' falls to the Else grid with quantity columns.
        If DBA.Execute("select 样式 from mxz where 单位编码='" & Replace(Pdwbm, "'", "''") & "' and 年度=" & Pkjnd & " and  页号=" & pYe(pYeHao) & "").Fields(0).Value = "金额式" Then   '金额式
            ' Rows are ordered by 序号, so lines print in entry sequence. RecA is shared across this
            ' method, so it must be closed before the kmts query below reopens it.
            RecA.Open("select * from mxz where 单位编码='" & Replace(Pdwbm, "'", "''") & "' and 年度=" & Pkjnd & " and  页号=" & pYe(pYeHao) & " order by 单位编码,序号", DBA, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
            With RecA
                ' Rotating the whole Graphics by -30 degrees tilts every string drawn until
                ' RotateTransform(30) undoes it. If TextBox15 equals sKey(False), the text is
                ' TextBox14, or empty when CheckBox2 is unchecked, and GroupBox9 is hidden.
                ' Otherwise the text is the fixed 未注册试用版 string.
                g.RotateTransform(-30)
                If TextBox15.Text = sKey(False) Then
                    GroupBox9.Visible = False
                    tmpS1 = IIf(CheckBox2.Checked, TextBox14.Text, "")
                    ' The measured width is truncated to Integer. It becomes the horizontal step w
                    ' of the watermark grid.
                    tmpInt2 = g.MeasureString(tmpS1, New Font("黑体", 30)).Width
                Else
                    tmpS1 = "未注册试用版"
                    tmpInt2 = g.MeasureString(tmpS1, New Font("黑体", 30)).Width
                End If
                ' Twenty copies are drawn in rotated space at x = 2w, w, 0, −w, −2w. Neighbouring
                ' columns alternate between y 200/600/1000/1400 and 400/800/1200/1600, which
                ' staggers them. Example: w = 300 gives x of 600, 300, 0, −300 and −600.
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), tmpInt2 * 2, 200)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), tmpInt2 * 2, 600)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), tmpInt2 * 2, 1000)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), tmpInt2 * 2, 1400)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), tmpInt2, 400)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), tmpInt2, 800)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), tmpInt2, 1200)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), tmpInt2, 1600)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), 0, 200)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), 0, 600)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), 0, 1000)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), 0, 1400)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), 0 - tmpInt2, 400)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), 0 - tmpInt2, 800)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), 0 - tmpInt2, 1200)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), 0 - tmpInt2, 1600)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), (0 - tmpInt2) * 2, 200)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), (0 - tmpInt2) * 2, 600)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), (0 - tmpInt2) * 2, 1000)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), (0 - tmpInt2) * 2, 1400)

                ' The tilt must be undone here. Otherwise the grid and all text that follow would
                ' also be drawn at 30 degrees.
                g.RotateTransform(30)

                ' The money columns are subtracted from the right edge. Example: with margin X 100
                ' and width 900, CEX is 1000. TextBox12 = 120 gives CDX 880, TextBox11 = 20 gives
                ' CCX 860, TextBox10 = 120 gives CBX 740, and TextBox9 = 120 gives CAX 620. The
                ' summary column keeps the remainder: 620 − 210 = 410 with the left example.
                CEX = e.MarginBounds.X + e.MarginBounds.Width
                CDX = e.MarginBounds.X + e.MarginBounds.Width - Val(TextBox12.Text)
                CCX = CDX - Val(TextBox11.Text)
                CBX = CCX - Val(TextBox10.Text)
                CAX = CBX - Val(TextBox9.Text)
                ' The line at +140 closes the header band. The 日 divider starts at +120 because
                ' the year cell above spans both the month and day columns. The other dividers run
                ' the full 40 units. The top and left edges come from the thick frame drawn after
                ' the loop.
                g.DrawLine(ppen, LieAX, e.MarginBounds.Y + 140, CEX, e.MarginBounds.Y + 140)
                g.DrawLine(ppen, lieBX, e.MarginBounds.Y + 120, lieBX, e.MarginBounds.Y + 140)
                g.DrawLine(ppen, CHX, e.MarginBounds.Y + 100, CHX, e.MarginBounds.Y + 140)
                g.DrawLine(ppen, CFX, e.MarginBounds.Y + 100, CFX, e.MarginBounds.Y + 140)
                g.DrawLine(ppen, CAX, e.MarginBounds.Y + 100, CAX, e.MarginBounds.Y + 140)
                g.DrawLine(ppen, CBX, e.MarginBounds.Y + 100, CBX, e.MarginBounds.Y + 140)
                g.DrawLine(ppen, CCX, e.MarginBounds.Y + 100, CCX, e.MarginBounds.Y + 140)
                g.DrawLine(ppen, CDX, e.MarginBounds.Y + 100, CDX, e.MarginBounds.Y + 140)


                ' This line at +120 runs only across the left columns, up to CHX. It separates the
                ' year cell from the month and day cells and sits between the 凭证 and 编号 labels.
                g.DrawLine(ppen, e.MarginBounds.X, e.MarginBounds.Y + 120, CHX, e.MarginBounds.Y + 120)
                ' The body font size comes from TextBox22. Unlike Val, Convert.ToSingle raises an
                ' exception when the text is not a number.
                pfont = New Font("宋体", Convert.ToSingle(TextBox22.Text))
                PrintString(e, Pkjnd & "年", pfont, psolidbrush, e.MarginBounds.X + 0, e.MarginBounds.Y + 100, Val(TextBox5.Text) + Val(TextBox6.Text), 20, StringAlignment.Center, StringAlignment.Center)
                PrintString(e, "月", pfont, psolidbrush, e.MarginBounds.X + 0, e.MarginBounds.Y + 120, Val(TextBox5.Text), 20, StringAlignment.Center, StringAlignment.Center)

                PrintString(e, "日", pfont, psolidbrush, e.MarginBounds.X + Val(TextBox5.Text), e.MarginBounds.Y + 120, Val(TextBox6.Text), 20, StringAlignment.Center, StringAlignment.Center)

                PrintString(e, "凭证", pfont, psolidbrush, CHX, e.MarginBounds.Y + 105, CFX - CHX, 20, StringAlignment.Center, StringAlignment.Center)
                PrintString(e, "编号", pfont, psolidbrush, CHX, e.MarginBounds.Y + 120, CFX - CHX, 20, StringAlignment.Center, StringAlignment.Center)
                PrintString(e, "摘　　　要", pfont, psolidbrush, CFX, e.MarginBounds.Y + 100, CAX - CFX, 40, StringAlignment.Center, StringAlignment.Center)


                PrintString(e, "借方金额", pfont, psolidbrush, CAX, e.MarginBounds.Y + 100, Val(TextBox9.Text), 40, StringAlignment.Center, StringAlignment.Center)
                PrintString(e, "贷方金额", pfont, psolidbrush, CBX, e.MarginBounds.Y + 100, Val(TextBox10.Text), 40, StringAlignment.Center, StringAlignment.Center)
                ' PrintString_H with DirectionVertical draws the two characters of 方向 top to
                ' bottom inside that column.
                PrintString_H(e, "方向", pfont, psolidbrush, CCX, e.MarginBounds.Y + 100, Val(TextBox11.Text), 40, StringAlignment.Center, StringAlignment.Center, StringFormatFlags.DirectionVertical)
                PrintString(e, "余额", pfont, psolidbrush, CDX, e.MarginBounds.Y + 100, Val(TextBox12.Text), 40, StringAlignment.Center, StringAlignment.Center)

                psolidbrush = Brushes.Black
                ppen = New Pen(Brushes.Black, 0.1)
                ' For each record, the loop draws a full-width row box and the divider at every
                ' column X, then the cell texts. Rows are not checked against the bottom margin,
                ' so every stored row of the page is drawn.
                Do While Not .EOF
                    g.DrawRectangle(ppen, New Rectangle(e.MarginBounds.X, Y2To, e.MarginBounds.Width, Hang_gao))
                    g.DrawLine(ppen, lieBX, Y2To, lieBX, Y2To + Hang_gao)
                    g.DrawLine(ppen, CHX, Y2To, CHX, Y2To + Hang_gao)
                    g.DrawLine(ppen, CFX, Y2To, CFX, Y2To + Hang_gao)
                    g.DrawLine(ppen, CAX, Y2To, CAX, Y2To + Hang_gao)
                    g.DrawLine(ppen, CBX, Y2To, CBX, Y2To + Hang_gao)
                    g.DrawLine(ppen, CCX, Y2To, CCX, Y2To + Hang_gao)
                    g.DrawLine(ppen, CDX, Y2To, CDX, Y2To + Hang_gao)

                    PrintString(e, Format(.Fields("月份").Value, "#"), pfont, psolidbrush, LieAX, Y2To, lieBX - LieAX, Hang_gao, StringAlignment.Center, StringAlignment.Center)
                    PrintString(e, Format(.Fields("日期").Value, "#"), pfont, psolidbrush, lieBX, Y2To, CHX - lieBX, Hang_gao, StringAlignment.Center, StringAlignment.Center)
                    PrintString(e, .Fields("凭证号").Value, pfont, psolidbrush, CHX, Y2To, CFX - CHX, Hang_gao, StringAlignment.Center, StringAlignment.Center)
                    pSummary = .Fields("摘要").Value
                    ' The summary is centred horizontally only when 计----- occurs after the first
                    ' character (IndexOf > 0); a match at position 0 stays left-aligned. Text
                    ' measured wider than the column is top-aligned instead of vertically centred.
                    PrintString(e, pSummary, pfont, psolidbrush, CFX, Y2To, CAX - CFX, Hang_gao, IIf(.Fields("摘要").Value.ToString.IndexOf("计-----") > 0, StringAlignment.Center, StringAlignment.Near), IIf(g.MeasureString(pSummary, pfont).Width > CAX - CFX, StringAlignment.Near, StringAlignment.Center))
                    ' A zero amount prints as a blank cell. Other amounts are right-aligned with
                    ' thousands separators and two decimals, e.g. 1234.5 prints as 1,234.50.
                    PrintString(e, IIf(.Fields("借方金额").Value = 0, "", Format(.Fields("借方金额").Value, "#,##0.00")), pfont, psolidbrush, CAX, Y2To, CBX - CAX, Hang_gao, StringAlignment.Far, StringAlignment.Center)
                    PrintString(e, IIf(.Fields("贷方金额").Value = 0, "", Format(.Fields("贷方金额").Value, "#,##0.00")), pfont, psolidbrush, CBX, Y2To, CCX - CBX, Hang_gao, StringAlignment.Far, StringAlignment.Center)
                    PrintString(e, .Fields("方向").Value, pfont, psolidbrush, CCX, Y2To, CDX - CCX, Hang_gao, StringAlignment.Center, StringAlignment.Center)
                    PrintString(e, IIf(.Fields("余额").Value = 0, "", Format(.Fields("余额").Value, "#,##0.00")), pfont, psolidbrush, CDX, Y2To, CEX - CDX, Hang_gao, StringAlignment.Far, StringAlignment.Center)
                    ' After the last record, Y2To is the bottom of the final row. Both the frame
                    ' and the footer use it.
                    Y2To = Y2To + Hang_gao
                    .MoveNext()
                Loop
                .Close()
            End With
            ' The thick frame runs from the header top to Y2To. Example: 5 rows of height 20 give
            ' a height of 40 + 100 = 140.
            g.DrawRectangle(New Pen(Brushes.Black, 1.5), e.MarginBounds.X, e.MarginBounds.Y + 100, e.MarginBounds.Width, Y2To - e.MarginBounds.Y - 100)

        Else
            RecA.Open("select * from mxz where 单位编码='" & Replace(Pdwbm, "'", "''") & "' and 年度=" & Pkjnd & " and  页号=" & pYe(pYeHao) & " order by 单位编码,序号", DBA, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
            With RecA
                g.RotateTransform(-30)
                If TextBox15.Text = sKey(False) Then
                    GroupBox9.Visible = False
                    tmpS1 = IIf(CheckBox2.Checked, TextBox14.Text, "")
                    tmpInt2 = g.MeasureString(tmpS1, New Font("黑体", 30)).Width
                Else
                    tmpS1 = "未注册试用版"
                    tmpInt2 = g.MeasureString(tmpS1, New Font("黑体", 30)).Width
                End If
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), tmpInt2 * 2, 200)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), tmpInt2 * 2, 600)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), tmpInt2 * 2, 1000)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), tmpInt2 * 2, 1400)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), tmpInt2, 400)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), tmpInt2, 800)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), tmpInt2, 1200)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), tmpInt2, 1600)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), 0, 200)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), 0, 600)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), 0, 1000)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), 0, 1400)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), 0 - tmpInt2, 400)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), 0 - tmpInt2, 800)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), 0 - tmpInt2, 1200)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), 0 - tmpInt2, 1600)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), (0 - tmpInt2) * 2, 200)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), (0 - tmpInt2) * 2, 600)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), (0 - tmpInt2) * 2, 1000)
                g.DrawString(tmpS1, New Font("黑体", 30), New SolidBrush(Color.LightGray), (0 - tmpInt2) * 2, 1400)

                g.RotateTransform(30)

                ' The quantity grid is built leftward from the right edge. First comes the 余额
                ' group (amount TextBox12, unit price TextBox24, quantity TextBox23), then 方向
                ' (TextBox11). Next are 贷方 amount (TextBox10) and quantity (TextBox23), then 借方
                ' amount (TextBox9) and quantity (TextBox23), then 单价 (TextBox24). TextBox23
                ' therefore sets all three quantity widths, and TextBox24 sets both price widths.
                CGX = e.MarginBounds.X + e.MarginBounds.Width
                CKX = e.MarginBounds.X + e.MarginBounds.Width - Val(TextBox12.Text)
                CJX = CKX - Val(TextBox24.Text)
                CIX = CJX - Val(TextBox23.Text)
                CLX = CIX - Val(TextBox11.Text)
                CEX = CLX - Val(TextBox10.Text)
                CDX = CEX - Val(TextBox23.Text)
                CCX = CDX - Val(TextBox9.Text)
                CBX = CCX - Val(TextBox23.Text)
                CAX = CBX - Val(TextBox24.Text)

                ' This grid draws its own top and left header edges. Dividers starting at +120
                ' (lieBX, CCX, CEX, CJX, CKX) split sub-columns under a shared upper cell.
                ' Dividers starting at +100 separate whole groups.
                g.DrawLine(ppen, LieAX, e.MarginBounds.Y + 100, CGX, e.MarginBounds.Y + 100)
                g.DrawLine(ppen, LieAX, e.MarginBounds.Y + 140, CGX, e.MarginBounds.Y + 140)
                g.DrawLine(ppen, LieAX, e.MarginBounds.Y + 100, LieAX, e.MarginBounds.Y + 140)


                g.DrawLine(ppen, lieBX, e.MarginBounds.Y + 120, lieBX, e.MarginBounds.Y + 140)
                g.DrawLine(ppen, CHX, e.MarginBounds.Y + 100, CHX, e.MarginBounds.Y + 140)
                g.DrawLine(ppen, CFX, e.MarginBounds.Y + 100, CFX, e.MarginBounds.Y + 140)
                g.DrawLine(ppen, CAX, e.MarginBounds.Y + 100, CAX, e.MarginBounds.Y + 140)
                g.DrawLine(ppen, CBX, e.MarginBounds.Y + 100, CBX, e.MarginBounds.Y + 140)
                g.DrawLine(ppen, CCX, e.MarginBounds.Y + 120, CCX, e.MarginBounds.Y + 140)
                g.DrawLine(ppen, CDX, e.MarginBounds.Y + 100, CDX, e.MarginBounds.Y + 140)
                g.DrawLine(ppen, CEX, e.MarginBounds.Y + 120, CEX, e.MarginBounds.Y + 140)
                g.DrawLine(ppen, CLX, e.MarginBounds.Y + 100, CLX, e.MarginBounds.Y + 140)
                g.DrawLine(ppen, CIX, e.MarginBounds.Y + 100, CIX, e.MarginBounds.Y + 140)
                g.DrawLine(ppen, CJX, e.MarginBounds.Y + 120, CJX, e.MarginBounds.Y + 140)
                g.DrawLine(ppen, CKX, e.MarginBounds.Y + 120, CKX, e.MarginBounds.Y + 140)

                g.DrawLine(ppen, CGX, e.MarginBounds.Y + 100, CGX, e.MarginBounds.Y + 140)
                g.DrawLine(ppen, e.MarginBounds.X, e.MarginBounds.Y + 120, CHX, e.MarginBounds.Y + 120)
                ' The mid lines at +120 cover only the grouped cells: 借方 from CBX to CDX, 贷方 from
                ' CDX to CLX, and 余额 from CIX to CGX. The 单价 and 方向 header cells stay whole
                ' 40-unit cells.
                g.DrawLine(ppen, CBX, e.MarginBounds.Y + 120, CDX, e.MarginBounds.Y + 120)
                g.DrawLine(ppen, CDX, e.MarginBounds.Y + 120, CLX, e.MarginBounds.Y + 120)
                g.DrawLine(ppen, CIX, e.MarginBounds.Y + 120, CGX, e.MarginBounds.Y + 120)
                pfont = New Font("宋体", Convert.ToSingle(TextBox22.Text))
                PrintString(e, Pkjnd & "年", pfont, psolidbrush, LieAX, e.MarginBounds.Y + 100, CHX - LieAX, 20, StringAlignment.Center, StringAlignment.Center)
                PrintString(e, "月", pfont, psolidbrush, LieAX, e.MarginBounds.Y + 120, lieBX - LieAX, 20, StringAlignment.Center, StringAlignment.Center)
                PrintString(e, "日", pfont, psolidbrush, lieBX, e.MarginBounds.Y + 120, CHX - lieBX, 20, StringAlignment.Center, StringAlignment.Center)
                PrintString(e, "凭证", pfont, psolidbrush, CHX, e.MarginBounds.Y + 105, CFX - CHX, 20, StringAlignment.Center, StringAlignment.Center)
                PrintString(e, "编号", pfont, psolidbrush, CHX, e.MarginBounds.Y + 120, CFX - CHX, 20, StringAlignment.Center, StringAlignment.Center)
                PrintString(e, "摘　　　要", pfont, psolidbrush, CFX, e.MarginBounds.Y + 100, CAX - CFX, 40, StringAlignment.Center, StringAlignment.Center)

                PrintString(e, "单价", pfont, psolidbrush, CAX, e.MarginBounds.Y + 100, CBX - CAX, 40, StringAlignment.Center, StringAlignment.Center)
                PrintString(e, "借方发生额", pfont, psolidbrush, CBX, e.MarginBounds.Y + 100, CDX - CBX, 20, StringAlignment.Center, StringAlignment.Center)
                PrintString(e, "数量", pfont, psolidbrush, CBX, e.MarginBounds.Y + 120, CCX - CBX, 20, StringAlignment.Center, StringAlignment.Center)
                PrintString(e, "金额", pfont, psolidbrush, CCX, e.MarginBounds.Y + 120, CDX - CCX, 20, StringAlignment.Center, StringAlignment.Center)

                PrintString(e, "贷方发生额", pfont, psolidbrush, CDX, e.MarginBounds.Y + 100, CLX - CDX, 20, StringAlignment.Center, StringAlignment.Center)
                PrintString(e, "数量", pfont, psolidbrush, CDX, e.MarginBounds.Y + 120, CEX - CDX, 20, StringAlignment.Center, StringAlignment.Center)
                PrintString(e, "金额", pfont, psolidbrush, CEX, e.MarginBounds.Y + 120, CLX - CEX, 20, StringAlignment.Center, StringAlignment.Center)
                PrintString_H(e, "方向", pfont, psolidbrush, CLX, e.MarginBounds.Y + 100, CIX - CLX, 40, StringAlignment.Center, StringAlignment.Center, StringFormatFlags.DirectionVertical)
                ' 余额 gets only the upper 20 units, because its 数量, 单价 and 金额 sub-headings sit in
                ' the row below.
                PrintString(e, "余额", pfont, psolidbrush, CIX, e.MarginBounds.Y + 100, CGX - CIX, 20, StringAlignment.Center, StringAlignment.Center)
                PrintString(e, "数量", pfont, psolidbrush, CIX, e.MarginBounds.Y + 120, CJX - CIX, 20, StringAlignment.Center, StringAlignment.Center)
                PrintString(e, "单价", pfont, psolidbrush, CJX, e.MarginBounds.Y + 120, CKX - CJX, 20, StringAlignment.Center, StringAlignment.Center)
                PrintString(e, "金额", pfont, psolidbrush, CKX, e.MarginBounds.Y + 120, CGX - CKX, 20, StringAlignment.Center, StringAlignment.Center)

                ppen = New Pen(Brushes.Black, 0.1)
                Do While Not .EOF
                    ' Each row draws its top line and every divider separately, without a closing
                    ' bottom line. The last row's bottom edge comes from the thick frame after the
                    ' loop.
                    g.DrawLine(ppen, LieAX, Y2To, CGX, Y2To)
                    g.DrawLine(ppen, LieAX, Y2To, LieAX, Y2To + Hang_gao)
                    g.DrawLine(ppen, lieBX, Y2To, lieBX, Y2To + Hang_gao)
                    g.DrawLine(ppen, CHX, Y2To, CHX, Y2To + Hang_gao)
                    g.DrawLine(ppen, CFX, Y2To, CFX, Y2To + Hang_gao)
                    g.DrawLine(ppen, CAX, Y2To, CAX, Y2To + Hang_gao)
                    g.DrawLine(ppen, CBX, Y2To, CBX, Y2To + Hang_gao)
                    g.DrawLine(ppen, CCX, Y2To, CCX, Y2To + Hang_gao)
                    g.DrawLine(ppen, CDX, Y2To, CDX, Y2To + Hang_gao)
                    g.DrawLine(ppen, CEX, Y2To, CEX, Y2To + Hang_gao)
                    g.DrawLine(ppen, CLX, Y2To, CLX, Y2To + Hang_gao)
                    g.DrawLine(ppen, CIX, Y2To, CIX, Y2To + Hang_gao)
                    g.DrawLine(ppen, CJX, Y2To, CJX, Y2To + Hang_gao)
                    g.DrawLine(ppen, CKX, Y2To, CKX, Y2To + Hang_gao)
                    g.DrawLine(ppen, CGX, Y2To, CGX, Y2To + Hang_gao)
                    PrintString(e, Format(.Fields("月份").Value, "#"), pfont, psolidbrush, LieAX, Y2To, lieBX - LieAX, Hang_gao, StringAlignment.Center, StringAlignment.Center)
                    PrintString(e, Format(.Fields("日期").Value, "#"), pfont, psolidbrush, lieBX, Y2To, CHX - lieBX, Hang_gao, StringAlignment.Center, StringAlignment.Center)
                    PrintString(e, .Fields("凭证号").Value, pfont, psolidbrush, CHX, Y2To, CFX - CHX, Hang_gao, StringAlignment.Center, StringAlignment.Center)
                    pSummary = .Fields("摘要").Value
                    PrintString(e, pSummary, pfont, psolidbrush, CFX, Y2To, CAX - CFX, Hang_gao, IIf(.Fields("摘要").Value.ToString.IndexOf("计-----") > 0, StringAlignment.Center, StringAlignment.Near), IIf(g.MeasureString(pSummary, pfont).Width > CAX - CFX, StringAlignment.Near, StringAlignment.Center))
                    PrintString(e, IIf(.Fields("单价").Value = 0, "", Format(.Fields("单价").Value, "#,##0.00")), pfont, psolidbrush, CAX, Y2To, CBX - CAX, Hang_gao, StringAlignment.Far, StringAlignment.Center)
                    ' The number of quantity decimals comes from TextBox21. Example: 3 builds the
                    ' format "0.000", so 12.5 prints as 12.500. A value of 0 builds just "0", with
                    ' no decimal point, because StrDup returns an empty string. Quantities get no
                    ' thousands separators, unlike amounts.
                    PrintString(e, IIf(.Fields("借方数量").Value = 0, "", Format(.Fields("借方数量").Value, "0" & IIf(StrDup(Convert.ToInt32(Val(TextBox21.Text)), "0").Length > 0, ".", "") & StrDup(Convert.ToInt32(Val(TextBox21.Text)), "0"))), pfont, psolidbrush, CBX, Y2To, CCX - CBX, Hang_gao, StringAlignment.Far, StringAlignment.Center)
                    PrintString(e, IIf(.Fields("借方金额").Value = 0, "", Format(.Fields("借方金额").Value, "#,##0.00")), pfont, psolidbrush, CCX, Y2To, CDX - CCX, Hang_gao, StringAlignment.Far, StringAlignment.Center)

                    PrintString(e, IIf(.Fields("贷方数量").Value = 0, "", Format(.Fields("贷方数量").Value, "0" & IIf(StrDup(Convert.ToInt32(Val(TextBox21.Text)), "0").Length > 0, ".", "") & StrDup(Convert.ToInt32(Val(TextBox21.Text)), "0"))), pfont, psolidbrush, CDX, Y2To, CEX - CDX, Hang_gao, StringAlignment.Far, StringAlignment.Center)
                    PrintString(e, IIf(.Fields("贷方金额").Value = 0, "", Format(.Fields("贷方金额").Value, "#,##0.00")), pfont, psolidbrush, CEX, Y2To, CLX - CEX, Hang_gao, StringAlignment.Far, StringAlignment.Center)
                    PrintString(e, .Fields("方向").Value, pfont, psolidbrush, CLX, Y2To, CIX - CLX, Hang_gao, StringAlignment.Center, StringAlignment.Center)
                    PrintString(e, IIf(.Fields("结存数量").Value = 0, "", Format(.Fields("结存数量").Value, "0" & IIf(StrDup(Convert.ToInt32(Val(TextBox21.Text)), "0").Length > 0, ".", "") & StrDup(Convert.ToInt32(Val(TextBox21.Text)), "0"))), pfont, psolidbrush, CIX, Y2To, CJX - CIX, Hang_gao, StringAlignment.Far, StringAlignment.Center)
                    PrintString(e, IIf(.Fields("结存单价").Value = 0, "", Format(.Fields("结存单价").Value, "#,##0.00")), pfont, psolidbrush, CJX, Y2To, CKX - CJX, Hang_gao, StringAlignment.Far, StringAlignment.Center)
                    PrintString(e, IIf(.Fields("余额").Value = 0, "", Format(.Fields("余额").Value, "#,##0.00")), pfont, psolidbrush, CKX, Y2To, CGX - CKX, Hang_gao, StringAlignment.Far, StringAlignment.Center)
                    Y2To = Y2To + Hang_gao
                    .MoveNext()
                Loop
                .Close()
            End With
            g.DrawRectangle(New Pen(Brushes.Black, 1.5), e.MarginBounds.X, e.MarginBounds.Y + 100, e.MarginBounds.Width, Y2To - e.MarginBounds.Y - 100)
        End If

        ' The heading font is reset here because the table code changed pfont to the body font.
        pfont = New Font("黑体", 20)
        psolidbrush = Brushes.Black

        ' The kmts row used is the one whose 起页码–止页码 range contains the current page number. The
        ' title and names come from the first such row.
        RecA.Open("select * from kmts where 单位编码='" & Replace(Pdwbm, "'", "''") & "' and 年度=" & Pkjnd & " and 起页码<=" & pYe(pYeHao) & " and 止页码>=" & pYe(pYeHao) & "", DBA, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
        With RecA
            pBiaoTi = .Fields("一级科目").Value & "明细账"
            pKeMuMingCheng = "科目名称：" & .Fields("科目名称").Value
            ' An empty 辅助名称 leaves pFuZhuMingCheng empty, and that choice decides the one-line or
            ' two-line name layout below.
            pFuZhuMingCheng = IIf(.Fields("辅助名称").Value = "", "", "辅助名称：" & .Fields("辅助名称").Value)
            .Close()
        End With
        PrintString(e, pBiaoTi, pfont, psolidbrush, e.MarginBounds.X + 0, e.MarginBounds.Y + 0, e.MarginBounds.Width, 9 * 4, StringAlignment.Center, StringAlignment.Near)
        pfont = New Font("宋体", 9)
        ' The period text comes from kjnd for this unit and year. It is centred under the title at
        ' +40.
        tmpS1 = DBA.Execute("select 会计期间 from kjnd where 单位编码='" & Replace(Pdwbm, "'", "''") & "' and 会计年度=" & Pkjnd & "").Fields(0).Value
        PrintString(e, tmpS1, pfont, psolidbrush, e.MarginBounds.X + 0, e.MarginBounds.Y + 40, e.MarginBounds.Width, 9 * 4, StringAlignment.Center, StringAlignment.Near)



        ' The total is the highest 页号 stored for the unit and year, not pYeHaoTo. A partial print
        ' range therefore still shows the full page count.
        Dim Res_Page As Integer = DBA.Execute("select max(页号) from mxz where 单位编码='" & Replace(Pdwbm, "'", "''") & "' and 年度=" & Pkjnd & "").Fields(0).Value
        tmpS1 = "页号：" & pYe(pYeHao) & " / " & Res_Page   '当前页面-------------------------------------------------总页数
        PrintDocument1.DocumentName = pYeHaoTo + 1
        ' The page label and the currency line start 130 units left of the right margin, at +60
        ' and +80.
        PrintString(e, tmpS1, pfont, psolidbrush, e.MarginBounds.X + e.MarginBounds.Width - 130, e.MarginBounds.Y + 60, e.MarginBounds.Width, 9 * 4, StringAlignment.Near, StringAlignment.Near)
        tmpS1 = "本币：人民币"
        PrintString(e, tmpS1, pfont, psolidbrush, e.MarginBounds.X + e.MarginBounds.Width - 130, e.MarginBounds.Y + 80, e.MarginBounds.Width, 9 * 4, StringAlignment.Near, StringAlignment.Near)

        ' With no auxiliary name, the subject name drops to the +80 line beside the currency text.
        ' Otherwise the subject goes at +60 and the auxiliary name at +80.
        If pFuZhuMingCheng = "" Then
            PrintString(e, pKeMuMingCheng, pfont, psolidbrush, e.MarginBounds.X + 0, e.MarginBounds.Y + 80, e.MarginBounds.Width, 9 * 4, StringAlignment.Near, StringAlignment.Near) '科目名称
        Else
            PrintString(e, pKeMuMingCheng, pfont, psolidbrush, e.MarginBounds.X + 0, e.MarginBounds.Y + 60, e.MarginBounds.Width, 9 * 4, StringAlignment.Near, StringAlignment.Near) '科目名称
            PrintString(e, pFuZhuMingCheng, pfont, psolidbrush, e.MarginBounds.X + 0, e.MarginBounds.Y + 80, e.MarginBounds.Width, 9 * 4, StringAlignment.Near, StringAlignment.Near)
        End If


        ' The footer row sits at Y2To, directly under the frame. The company name is left-aligned
        ' and the print date is right-aligned across the same full width.
        PrintString(e, "核算单位：" & TextBox14.Text.Trim, pfont, psolidbrush, LieAX, Y2To, e.MarginBounds.X + e.MarginBounds.Width - LieAX, Hang_gao, StringAlignment.Near, StringAlignment.Center)
        ' The 制表 box starts after the measured company text. Its width also subtracts a date label
        ' built from today's date in the same yyyy.MM.dd form as the printed DateTimePicker1
        ' value.
        PrintString(e, "制表：" & TextBox16.Text.Trim, pfont, psolidbrush, LieAX + g.MeasureString("核算单位：" & TextBox14.Text.Trim, pfont).Width, Y2To, e.MarginBounds.X + e.MarginBounds.Width - LieAX - g.MeasureString("核算单位：" & TextBox14.Text.Trim & "打印日期：" & Date.Today.ToString("yyyy.MM.dd"), pfont).Width, Hang_gao, StringAlignment.Center, StringAlignment.Center)
        PrintString(e, "打印日期：" & DateTimePicker1.Value.ToString("yyyy.MM.dd"), pfont, psolidbrush, LieAX, Y2To, e.MarginBounds.X + e.MarginBounds.Width - LieAX, Hang_gao, StringAlignment.Far, StringAlignment.Center)
        Y2To = Y2To + Hang_gao

        ' These heading fields persist between pages. They are cleared so the next page shows only
        ' what its own kmts row supplies.
        pBiaoTi = ""
        pKeMuMingCheng = ""
        pFuZhuMingCheng = ""
        ' pYeHao is advanced before HasMorePages is returned, which is what lets the next
        ' QueryPageSettings and PrintPage read the following page. On the last page pYeHao equals
        ' pYeHaoTo and is left there.
        If pYeHao < pYeHaoTo Then
            pYeHao = pYeHao + 1
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If

    End Sub

    ''' <summary>
    ''' This runs before each page's PrintPage. pYe(pYeHao) already names the upcoming page because
    ''' the previous PrintPage advanced the index. Pdwbm uses the same apostrophe doubling as the
    ''' style lookup.
    ''' </summary>
    Private Sub PrintDocument1_QueryPageSettings(ByVal sender As Object, ByVal e As QueryPageSettingsEventArgs) Handles PrintDocument1.QueryPageSettings
        ' Before each page starts, its orientation is read from its own mxz row. Any value other
        ' than 横向 means portrait.
        If DBA.Execute("select 打印方向 from mxz where 单位编码='" & Replace(Pdwbm, "'", "''") & "' and 年度=" & Pkjnd & " and  页号=" & pYe(pYeHao) & "").Fields(0).Value = "横向" Then
            e.PageSettings.Landscape = True
        Else
            e.PageSettings.Landscape = False
        End If
    End Sub
End Class
