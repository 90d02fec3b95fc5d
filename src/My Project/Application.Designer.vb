Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.用友年度账打印工具.Form1
        End Sub
    End Class
End Namespace
