<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        '
        'The grid's column menus, one item each
        '
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.将与选中项相同一级科目的项目核算设为ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip1.Items.Add(Me.将与选中项相同一级科目的项目核算设为ToolStripMenuItem)
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.供应商ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip2.Items.Add(Me.供应商ToolStripMenuItem)
        Me.ContextMenuStrip3 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.客户ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip3.Items.Add(Me.客户ToolStripMenuItem)
        Me.ContextMenuStrip4 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.个人ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip4.Items.Add(Me.个人ToolStripMenuItem)
        Me.ContextMenuStrip5 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.部门ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip5.Items.Add(Me.部门ToolStripMenuItem)
        Me.ContextMenuStrip6 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.方向ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip6.Items.Add(Me.方向ToolStripMenuItem)
        Me.ContextMenuStrip7 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.样式式ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip7.Items.Add(Me.样式式ToolStripMenuItem)
        '
        'TabControl1
        '
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Controls.Add(Me.TabControl1)
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage1.Text = "导入数据"
        Me.TabControl1.TabPages.Add(Me.TabPage1)
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TabPage2.Text = "账页设置"
        Me.TabControl1.TabPages.Add(Me.TabPage2)
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.TabPage3.Text = "打印"
        Me.TabControl1.TabPages.Add(Me.TabPage3)
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.TabPage4.Text = "注册"
        Me.TabControl1.TabPages.Add(Me.TabPage4)
        '
        'TabPage1: connect, load the accounts, import
        '
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label1.Location = New System.Drawing.Point(10, 12)
        Me.Label1.Text = "服务器"
        Me.Label1.AutoSize = True
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox1.Location = New System.Drawing.Point(70, 9)
        Me.TextBox1.Size = New System.Drawing.Size(160, 21)
        Me.TabPage1.Controls.Add(Me.TextBox1)
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label2.Location = New System.Drawing.Point(240, 12)
        Me.Label2.Text = "用户名"
        Me.Label2.AutoSize = True
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox2.Location = New System.Drawing.Point(290, 9)
        Me.TextBox2.Size = New System.Drawing.Size(100, 21)
        Me.TabPage1.Controls.Add(Me.TextBox2)
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label3.Location = New System.Drawing.Point(400, 12)
        Me.Label3.Text = "密码"
        Me.Label3.AutoSize = True
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox3.Location = New System.Drawing.Point(440, 9)
        Me.TextBox3.Size = New System.Drawing.Size(100, 21)
        Me.TextBox3.PasswordChar = "*"c
        Me.TabPage1.Controls.Add(Me.TextBox3)
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button1.Location = New System.Drawing.Point(560, 7)
        Me.Button1.Size = New System.Drawing.Size(90, 25)
        Me.Button1.Text = "连接"
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label4.Location = New System.Drawing.Point(10, 42)
        Me.Label4.Text = "单位"
        Me.Label4.AutoSize = True
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.ComboBox1.Location = New System.Drawing.Point(70, 39)
        Me.ComboBox1.Size = New System.Drawing.Size(250, 20)
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TabPage1.Controls.Add(Me.ComboBox1)
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label5.Location = New System.Drawing.Point(330, 42)
        Me.Label5.Text = "年度账"
        Me.Label5.AutoSize = True
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.ComboBox2.Location = New System.Drawing.Point(390, 39)
        Me.ComboBox2.Size = New System.Drawing.Size(200, 20)
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TabPage1.Controls.Add(Me.ComboBox2)
        Me.Button10 = New System.Windows.Forms.Button
        Me.Button10.Location = New System.Drawing.Point(600, 37)
        Me.Button10.Size = New System.Drawing.Size(90, 25)
        Me.Button10.Text = "读取科目"
        Me.TabPage1.Controls.Add(Me.Button10)
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label6.Location = New System.Drawing.Point(10, 72)
        Me.Label6.Text = "纵向每页行数"
        Me.Label6.AutoSize = True
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.TextBox8.Location = New System.Drawing.Point(100, 69)
        Me.TextBox8.Size = New System.Drawing.Size(50, 21)
        Me.TabPage1.Controls.Add(Me.TextBox8)
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label7.Location = New System.Drawing.Point(160, 72)
        Me.Label7.Text = "横向每页行数"
        Me.Label7.AutoSize = True
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TextBox20 = New System.Windows.Forms.TextBox
        Me.TextBox20.Location = New System.Drawing.Point(250, 69)
        Me.TextBox20.Size = New System.Drawing.Size(50, 21)
        Me.TextBox20.Text = "30"
        Me.TabPage1.Controls.Add(Me.TextBox20)
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.ProgressBar1.Location = New System.Drawing.Point(320, 69)
        Me.ProgressBar1.Size = New System.Drawing.Size(450, 21)
        Me.TabPage1.Controls.Add(Me.ProgressBar1)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel1.Location = New System.Drawing.Point(10, 100)
        Me.Panel1.Size = New System.Drawing.Size(760, 400)
        Me.Panel1.Visible = False
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.DGV1 = New System.Windows.Forms.DataGridView
        Me.DGV1.Location = New System.Drawing.Point(0, 0)
        Me.DGV1.Size = New System.Drawing.Size(760, 365)
        Me.DGV1.AllowUserToAddRows = False
        Me.DGV1.AllowUserToDeleteRows = False
        Me.DGV1.ReadOnly = True
        Me.DGV1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV1.MultiSelect = False
        Me.Panel1.Controls.Add(Me.DGV1)
        Me.科目名称 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.科目名称.HeaderText = "科目名称"
        Me.科目名称.Width = 300
        Me.DGV1.Columns.Add(Me.科目名称)
        Me.部门 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.部门.HeaderText = "部门"
        Me.部门.Width = 50
        Me.部门.ContextMenuStrip = Me.ContextMenuStrip5
        Me.DGV1.Columns.Add(Me.部门)
        Me.个人 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.个人.HeaderText = "个人"
        Me.个人.Width = 50
        Me.个人.ContextMenuStrip = Me.ContextMenuStrip4
        Me.DGV1.Columns.Add(Me.个人)
        Me.客户 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.客户.HeaderText = "客户"
        Me.客户.Width = 50
        Me.客户.ContextMenuStrip = Me.ContextMenuStrip3
        Me.DGV1.Columns.Add(Me.客户)
        Me.供应商 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.供应商.HeaderText = "供应商"
        Me.供应商.Width = 55
        Me.供应商.ContextMenuStrip = Me.ContextMenuStrip2
        Me.DGV1.Columns.Add(Me.供应商)
        Me.项目 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.项目.HeaderText = "项目"
        Me.项目.Width = 50
        Me.项目.ContextMenuStrip = Me.ContextMenuStrip1
        Me.DGV1.Columns.Add(Me.项目)
        Me.方向 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.方向.HeaderText = "方向"
        Me.方向.Width = 60
        Me.方向.ContextMenuStrip = Me.ContextMenuStrip6
        Me.DGV1.Columns.Add(Me.方向)
        Me.样式 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.样式.HeaderText = "样式"
        Me.样式.Width = 80
        Me.样式.ContextMenuStrip = Me.ContextMenuStrip7
        Me.DGV1.Columns.Add(Me.样式)
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button2.Location = New System.Drawing.Point(0, 372)
        Me.Button2.Size = New System.Drawing.Size(90, 25)
        Me.Button2.Text = "导入数据"
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel2.Location = New System.Drawing.Point(10, 505)
        Me.Panel2.Size = New System.Drawing.Size(760, 20)
        Me.Panel2.Visible = False
        Me.TabPage1.Controls.Add(Me.Panel2)
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label39.Location = New System.Drawing.Point(0, 3)
        Me.Label39.AutoSize = True
        Me.Panel2.Controls.Add(Me.Label39)
        '
        'TabPage2: the ledger page's layout
        '
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.GroupBox8.Location = New System.Drawing.Point(10, 10)
        Me.GroupBox8.Size = New System.Drawing.Size(760, 260)
        Me.GroupBox8.Text = "账页设置"
        Me.GroupBox8.Enabled = False
        Me.TabPage2.Controls.Add(Me.GroupBox8)
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label8.Location = New System.Drawing.Point(15, 25)
        Me.Label8.Text = "月"
        Me.Label8.AutoSize = True
        Me.GroupBox8.Controls.Add(Me.Label8)
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.TextBox5.Location = New System.Drawing.Point(110, 22)
        Me.TextBox5.Size = New System.Drawing.Size(60, 21)
        Me.GroupBox8.Controls.Add(Me.TextBox5)
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label9.Location = New System.Drawing.Point(15, 55)
        Me.Label9.Text = "日"
        Me.Label9.AutoSize = True
        Me.GroupBox8.Controls.Add(Me.Label9)
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.TextBox6.Location = New System.Drawing.Point(110, 52)
        Me.TextBox6.Size = New System.Drawing.Size(60, 21)
        Me.GroupBox8.Controls.Add(Me.TextBox6)
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label10.Location = New System.Drawing.Point(15, 85)
        Me.Label10.Text = "凭证号"
        Me.Label10.AutoSize = True
        Me.GroupBox8.Controls.Add(Me.Label10)
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.TextBox7.Location = New System.Drawing.Point(110, 82)
        Me.TextBox7.Size = New System.Drawing.Size(60, 21)
        Me.GroupBox8.Controls.Add(Me.TextBox7)
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label11.Location = New System.Drawing.Point(15, 115)
        Me.Label11.Text = "借方"
        Me.Label11.AutoSize = True
        Me.GroupBox8.Controls.Add(Me.Label11)
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.TextBox9.Location = New System.Drawing.Point(110, 112)
        Me.TextBox9.Size = New System.Drawing.Size(60, 21)
        Me.GroupBox8.Controls.Add(Me.TextBox9)
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label12.Location = New System.Drawing.Point(15, 145)
        Me.Label12.Text = "贷方"
        Me.Label12.AutoSize = True
        Me.GroupBox8.Controls.Add(Me.Label12)
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.TextBox10.Location = New System.Drawing.Point(110, 142)
        Me.TextBox10.Size = New System.Drawing.Size(60, 21)
        Me.GroupBox8.Controls.Add(Me.TextBox10)
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label13.Location = New System.Drawing.Point(265, 25)
        Me.Label13.Text = "方向"
        Me.Label13.AutoSize = True
        Me.GroupBox8.Controls.Add(Me.Label13)
        Me.TextBox11 = New System.Windows.Forms.TextBox
        Me.TextBox11.Location = New System.Drawing.Point(360, 22)
        Me.TextBox11.Size = New System.Drawing.Size(60, 21)
        Me.GroupBox8.Controls.Add(Me.TextBox11)
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label14.Location = New System.Drawing.Point(265, 55)
        Me.Label14.Text = "余额"
        Me.Label14.AutoSize = True
        Me.GroupBox8.Controls.Add(Me.Label14)
        Me.TextBox12 = New System.Windows.Forms.TextBox
        Me.TextBox12.Location = New System.Drawing.Point(360, 52)
        Me.TextBox12.Size = New System.Drawing.Size(60, 21)
        Me.GroupBox8.Controls.Add(Me.TextBox12)
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label15.Location = New System.Drawing.Point(265, 85)
        Me.Label15.Text = "单价"
        Me.Label15.AutoSize = True
        Me.GroupBox8.Controls.Add(Me.Label15)
        Me.TextBox24 = New System.Windows.Forms.TextBox
        Me.TextBox24.Location = New System.Drawing.Point(360, 82)
        Me.TextBox24.Size = New System.Drawing.Size(60, 21)
        Me.GroupBox8.Controls.Add(Me.TextBox24)
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label16.Location = New System.Drawing.Point(265, 115)
        Me.Label16.Text = "数量"
        Me.Label16.AutoSize = True
        Me.GroupBox8.Controls.Add(Me.Label16)
        Me.TextBox23 = New System.Windows.Forms.TextBox
        Me.TextBox23.Location = New System.Drawing.Point(360, 112)
        Me.TextBox23.Size = New System.Drawing.Size(60, 21)
        Me.GroupBox8.Controls.Add(Me.TextBox23)
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label17.Location = New System.Drawing.Point(265, 145)
        Me.Label17.Text = "数量小数位数"
        Me.Label17.AutoSize = True
        Me.GroupBox8.Controls.Add(Me.Label17)
        Me.TextBox21 = New System.Windows.Forms.TextBox
        Me.TextBox21.Location = New System.Drawing.Point(360, 142)
        Me.TextBox21.Size = New System.Drawing.Size(60, 21)
        Me.GroupBox8.Controls.Add(Me.TextBox21)
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label18.Location = New System.Drawing.Point(515, 25)
        Me.Label18.Text = "账页文字字号"
        Me.Label18.AutoSize = True
        Me.GroupBox8.Controls.Add(Me.Label18)
        Me.TextBox22 = New System.Windows.Forms.TextBox
        Me.TextBox22.Location = New System.Drawing.Point(610, 22)
        Me.TextBox22.Size = New System.Drawing.Size(60, 21)
        Me.GroupBox8.Controls.Add(Me.TextBox22)
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label19.Location = New System.Drawing.Point(515, 55)
        Me.Label19.Text = "单行高度"
        Me.Label19.AutoSize = True
        Me.GroupBox8.Controls.Add(Me.Label19)
        Me.TextBox13 = New System.Windows.Forms.TextBox
        Me.TextBox13.Location = New System.Drawing.Point(610, 52)
        Me.TextBox13.Size = New System.Drawing.Size(60, 21)
        Me.GroupBox8.Controls.Add(Me.TextBox13)
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label21.Location = New System.Drawing.Point(515, 85)
        Me.Label21.Text = "制表人"
        Me.Label21.AutoSize = True
        Me.GroupBox8.Controls.Add(Me.Label21)
        Me.TextBox16 = New System.Windows.Forms.TextBox
        Me.TextBox16.Location = New System.Drawing.Point(610, 82)
        Me.TextBox16.Size = New System.Drawing.Size(120, 21)
        Me.GroupBox8.Controls.Add(Me.TextBox16)
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label22.Location = New System.Drawing.Point(515, 115)
        Me.Label22.Text = "打印日期"
        Me.Label22.AutoSize = True
        Me.GroupBox8.Controls.Add(Me.Label22)
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.DateTimePicker1.Location = New System.Drawing.Point(610, 112)
        Me.DateTimePicker1.Size = New System.Drawing.Size(130, 21)
        Me.GroupBox8.Controls.Add(Me.DateTimePicker1)
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.CheckBox2.Location = New System.Drawing.Point(15, 180)
        Me.CheckBox2.Size = New System.Drawing.Size(200, 20)
        Me.CheckBox2.Text = "在账页中打印水印"
        Me.GroupBox8.Controls.Add(Me.CheckBox2)
        Me.Button9 = New System.Windows.Forms.Button
        Me.Button9.Location = New System.Drawing.Point(15, 215)
        Me.Button9.Size = New System.Drawing.Size(90, 25)
        Me.Button9.Text = "恢复默认值"
        Me.Button9.Enabled = False
        Me.GroupBox8.Controls.Add(Me.Button9)
        '
        'TabPage3: choose, preview and print
        '
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label23.Location = New System.Drawing.Point(10, 12)
        Me.Label23.Text = "单位"
        Me.Label23.AutoSize = True
        Me.TabPage3.Controls.Add(Me.Label23)
        Me.ComboBox4 = New System.Windows.Forms.ComboBox
        Me.ComboBox4.Location = New System.Drawing.Point(50, 9)
        Me.ComboBox4.Size = New System.Drawing.Size(260, 20)
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TabPage3.Controls.Add(Me.ComboBox4)
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label24.Location = New System.Drawing.Point(320, 12)
        Me.Label24.Text = "年度"
        Me.Label24.AutoSize = True
        Me.TabPage3.Controls.Add(Me.Label24)
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.ComboBox3.Location = New System.Drawing.Point(360, 9)
        Me.ComboBox3.Size = New System.Drawing.Size(80, 20)
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TabPage3.Controls.Add(Me.ComboBox3)
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button7.Location = New System.Drawing.Point(450, 7)
        Me.Button7.Size = New System.Drawing.Size(90, 25)
        Me.Button7.Text = "删除"
        Me.Button7.Enabled = False
        Me.TabPage3.Controls.Add(Me.Button7)
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label20.Location = New System.Drawing.Point(10, 40)
        Me.Label20.AutoSize = True
        Me.TabPage3.Controls.Add(Me.Label20)
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.GroupBox3.Location = New System.Drawing.Point(10, 65)
        Me.GroupBox3.Size = New System.Drawing.Size(370, 125)
        Me.GroupBox3.Text = "打印范围"
        Me.GroupBox3.Enabled = False
        Me.TabPage3.Controls.Add(Me.GroupBox3)
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.RadioButton4.Location = New System.Drawing.Point(15, 20)
        Me.RadioButton4.Size = New System.Drawing.Size(70, 20)
        Me.RadioButton4.Text = "全部"
        Me.GroupBox3.Controls.Add(Me.RadioButton4)
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RadioButton1.Location = New System.Drawing.Point(90, 20)
        Me.RadioButton1.Size = New System.Drawing.Size(70, 20)
        Me.RadioButton1.Text = "奇数页"
        Me.GroupBox3.Controls.Add(Me.RadioButton1)
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton2.Location = New System.Drawing.Point(170, 20)
        Me.RadioButton2.Size = New System.Drawing.Size(70, 20)
        Me.RadioButton2.Text = "偶数页"
        Me.GroupBox3.Controls.Add(Me.RadioButton2)
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.RadioButton3.Location = New System.Drawing.Point(15, 50)
        Me.RadioButton3.Size = New System.Drawing.Size(70, 20)
        Me.RadioButton3.Text = "指定页"
        Me.GroupBox3.Controls.Add(Me.RadioButton3)
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.TextBox4.Location = New System.Drawing.Point(90, 49)
        Me.TextBox4.Size = New System.Drawing.Size(260, 21)
        Me.GroupBox3.Controls.Add(Me.TextBox4)
        Me.Button11 = New System.Windows.Forms.Button
        Me.Button11.Location = New System.Drawing.Point(15, 85)
        Me.Button11.Size = New System.Drawing.Size(90, 25)
        Me.Button11.Text = "选择科目"
        Me.GroupBox3.Controls.Add(Me.Button11)
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.GroupBox6.Location = New System.Drawing.Point(390, 65)
        Me.GroupBox6.Size = New System.Drawing.Size(380, 60)
        Me.GroupBox6.Text = "明细账"
        Me.GroupBox6.Enabled = False
        Me.TabPage3.Controls.Add(Me.GroupBox6)
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button5.Location = New System.Drawing.Point(15, 22)
        Me.Button5.Size = New System.Drawing.Size(90, 25)
        Me.Button5.Text = "预览"
        Me.GroupBox6.Controls.Add(Me.Button5)
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button6.Location = New System.Drawing.Point(110, 22)
        Me.Button6.Size = New System.Drawing.Size(90, 25)
        Me.Button6.Text = "打印"
        Me.GroupBox6.Controls.Add(Me.Button6)
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button3.Location = New System.Drawing.Point(205, 22)
        Me.Button3.Size = New System.Drawing.Size(90, 25)
        Me.Button3.Text = "页面设置"
        Me.Button3.Enabled = False
        Me.GroupBox6.Controls.Add(Me.Button3)
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.GroupBox7.Location = New System.Drawing.Point(10, 200)
        Me.GroupBox7.Size = New System.Drawing.Size(760, 90)
        Me.GroupBox7.Text = "目录"
        Me.GroupBox7.Enabled = False
        Me.TabPage3.Controls.Add(Me.GroupBox7)
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label25.Location = New System.Drawing.Point(15, 25)
        Me.Label25.Text = "行高"
        Me.Label25.AutoSize = True
        Me.GroupBox7.Controls.Add(Me.Label25)
        Me.TextBox17 = New System.Windows.Forms.TextBox
        Me.TextBox17.Location = New System.Drawing.Point(80, 22)
        Me.TextBox17.Size = New System.Drawing.Size(50, 21)
        Me.GroupBox7.Controls.Add(Me.TextBox17)
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label26.Location = New System.Drawing.Point(150, 25)
        Me.Label26.Text = "单页行数"
        Me.Label26.AutoSize = True
        Me.GroupBox7.Controls.Add(Me.Label26)
        Me.TextBox18 = New System.Windows.Forms.TextBox
        Me.TextBox18.Location = New System.Drawing.Point(215, 22)
        Me.TextBox18.Size = New System.Drawing.Size(50, 21)
        Me.GroupBox7.Controls.Add(Me.TextBox18)
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label27.Location = New System.Drawing.Point(285, 25)
        Me.Label27.Text = "每级缩进"
        Me.Label27.AutoSize = True
        Me.GroupBox7.Controls.Add(Me.Label27)
        Me.TextBox19 = New System.Windows.Forms.TextBox
        Me.TextBox19.Location = New System.Drawing.Point(350, 22)
        Me.TextBox19.Size = New System.Drawing.Size(50, 21)
        Me.GroupBox7.Controls.Add(Me.TextBox19)
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button4.Location = New System.Drawing.Point(15, 55)
        Me.Button4.Size = New System.Drawing.Size(90, 25)
        Me.Button4.Text = "目录预览"
        Me.GroupBox7.Controls.Add(Me.Button4)
        Me.Button8 = New System.Windows.Forms.Button
        Me.Button8.Location = New System.Drawing.Point(110, 55)
        Me.Button8.Size = New System.Drawing.Size(90, 25)
        Me.Button8.Text = "目录打印"
        Me.GroupBox7.Controls.Add(Me.Button8)
        '
        'TabPage4: registration
        '
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.GroupBox9.Location = New System.Drawing.Point(10, 10)
        Me.GroupBox9.Size = New System.Drawing.Size(400, 120)
        Me.GroupBox9.Text = "注册"
        Me.TabPage4.Controls.Add(Me.GroupBox9)
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label28.Location = New System.Drawing.Point(15, 25)
        Me.Label28.Text = "用户名称"
        Me.Label28.AutoSize = True
        Me.GroupBox9.Controls.Add(Me.Label28)
        Me.TextBox14 = New System.Windows.Forms.TextBox
        Me.TextBox14.Location = New System.Drawing.Point(90, 22)
        Me.TextBox14.Size = New System.Drawing.Size(290, 21)
        Me.GroupBox9.Controls.Add(Me.TextBox14)
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label29.Location = New System.Drawing.Point(15, 55)
        Me.Label29.Text = "序列号"
        Me.Label29.AutoSize = True
        Me.GroupBox9.Controls.Add(Me.Label29)
        Me.TextBox15 = New System.Windows.Forms.TextBox
        Me.TextBox15.Location = New System.Drawing.Point(90, 52)
        Me.TextBox15.Size = New System.Drawing.Size(290, 21)
        Me.GroupBox9.Controls.Add(Me.TextBox15)
        Me.Button12 = New System.Windows.Forms.Button
        Me.Button12.Location = New System.Drawing.Point(90, 82)
        Me.Button12.Size = New System.Drawing.Size(90, 25)
        Me.Button12.Text = "注册"
        Me.GroupBox9.Controls.Add(Me.Button12)
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label38.Location = New System.Drawing.Point(10, 140)
        Me.Label38.AutoSize = True
        Me.TabPage4.Controls.Add(Me.Label38)
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel1.Location = New System.Drawing.Point(10, 165)
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Text = "联系作者"
        Me.TabPage4.Controls.Add(Me.LinkLabel1)
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.ListBox1.Location = New System.Drawing.Point(10, 190)
        Me.ListBox1.Size = New System.Drawing.Size(500, 150)
        Me.TabPage4.Controls.Add(Me.ListBox1)
        '
        'Printing
        '
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.PrintDocument2 = New System.Drawing.Printing.PrintDocument
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.PrintDialog1.Document = Me.PrintDocument1
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        Me.PrintPreviewDialog1.Document = Me.PrintDocument1
        Me.PrintPreviewDialog2 = New System.Windows.Forms.PrintPreviewDialog
        Me.PrintPreviewDialog2.Document = Me.PrintDocument2
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.PageSetupDialog1.Document = Me.PrintDocument1
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(800, 560)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    End Sub
    Friend WithEvents 将与选中项相同一级科目的项目核算设为ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 供应商ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 客户ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 个人ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 部门ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 方向ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 样式式ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents 部门 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 个人 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 客户 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 供应商 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 项目 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 样式 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PrintPreviewDialog2 As System.Windows.Forms.PrintPreviewDialog
End Class
