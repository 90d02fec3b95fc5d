''' <summary>
''' Checks that Form1 loads its settings from the INI file on start and saves edited ones back on
''' close. It also checks that the ini helper falls back to defaults and can change one key while
''' keeping all the others.
''' </summary>
Public Class StartTests
    Inherits FormTest

    <Fact>
    Public Sub StartShowsLoadIniAndClosingSavesIt()
        File.WriteAllText(IniFile, "[Information]" & vbLf & "Version=9.9" & vbLf & "[OptionOne]" & vbLf & "服务器=srv" & vbLf & "每页行数=35" & vbLf &
            "[OptionTwo]" & vbLf & "月=21" & vbLf & "在账页中打印水印=True" & vbLf & "上=40" & vbLf & "下=41" & vbLf & "左=42" & vbLf & "右=43" & vbLf &
            "[OptionThree]" & vbLf & "首先显示的页=2" & vbLf)
        Dim F As Form1 = StartForm1()
        ' The window title joins a fixed name with the Version value from [Information].
        Assert.Equal("用友年度账打印工具 9.9", F.Text)
        Assert.Equal("srv", F.TextBox1.Text)
        Assert.Equal("35", F.TextBox8.Text)
        Assert.Equal("21", F.TextBox5.Text)
        Assert.True(F.CheckBox2.Checked)
        ' Margins takes left, right, top, bottom, so 42, 43, 40, 41 match 左, 右, 上, 下 from
        ' [OptionTwo].
        Assert.Equal(New Drawing.Printing.Margins(42, 43, 40, 41), F.PageSetupDialog1.PageSettings.Margins)
        Assert.Equal(2, F.TabControl1.SelectedIndex)
        ' Starting the form leaves U8Data.mdb in AppFolder, and its dwmc table has no rows.
        Assert.True(File.Exists(Path.Combine(AppFolder, "U8Data.mdb")))
        Assert.Equal(0, Module1.DBA.Execute("select count(*) from dwmc").Fields(0).Value)

        F.TextBox1.Text = "other"
        F.TextBox8.Text = "50"
        F.TabControl1.SelectedIndex = 1
        ' Closing the form is what writes the edited values to the file.
        F.Close()
        Dim Ini As New ini
        Assert.Equal("other", Ini.GetINI("OptionOne", "服务器", "", IniFile))
        Assert.Equal("50", Ini.GetINI("OptionOne", "每页行数", "", IniFile))
        Assert.Equal("1", Ini.GetINI("OptionThree", "首先显示的页", "", IniFile))
        ' 右 was never edited, so this proves that saving keeps the unchanged values.
        Assert.Equal("43", Ini.GetINI("OptionTwo", "右", "", IniFile))
    End Sub

    <Fact>
    Public Sub IniGivesTheDefaultForAMissingFileSectionOrKey()
        Dim Ini As New ini
        ' This test has not written IniFile yet, so the default "d" comes back.
        Assert.Equal("d", Ini.GetINI("OptionOne", "服务器", "d", IniFile))
        File.WriteAllText(IniFile, "[OptionOne]" & vbLf & "服务器=srv" & vbLf)
        Assert.Equal("d", Ini.GetINI("OptionOne", "密码", "d", IniFile))
        Assert.Equal("d", Ini.GetINI("OptionTwo", "服务器", "d", IniFile))
        ' Section names match regardless of case: "optionone" finds [OptionOne].
        Assert.Equal("srv", Ini.GetINI("optionone", "服务器", "d", IniFile))
    End Sub

    <Fact>
    Public Sub WritingOneKeyKeepsTheOthers()
        File.WriteAllText(IniFile, "[A]" & vbLf & "x=1" & vbLf & "y=2" & vbLf & vbLf & "[B]" & vbLf & "x=3" & vbLf)
        Dim Ini As New ini
        ' These calls replace an existing key, add a key to an existing section, and add a new
        ' section [C].
        Ini.WriteINI("A", "y", "20", IniFile)
        Ini.WriteINI("A", "z", "30", IniFile)
        Ini.WriteINI("C", "x", "40", IniFile)
        ' Section B's x stays 3 even though A also has an x.
        Assert.Equal({"1", "20", "30", "3", "40"}, {Ini.GetINI("A", "x", "", IniFile), Ini.GetINI("A", "y", "", IniFile), Ini.GetINI("A", "z", "", IniFile),
                                                   Ini.GetINI("B", "x", "", IniFile), Ini.GetINI("C", "x", "", IniFile)})
    End Sub
End Class
