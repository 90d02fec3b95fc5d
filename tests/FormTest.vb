<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test runs in a temporary folder holding its Load.ini and a copy of the stand-in server,
''' with a new U8Data.mdb beside the program, as a new user starts it. Dialogs that wait for a
''' person are answered: their text goes into Shown, WhenShown sees them first.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "u8test-" & Guid.NewGuid().ToString("N"))
    Protected ReadOnly IniFile As String = Path.Combine(Folder, "Load.ini")
    Protected ReadOnly Server As String = Path.Combine(Folder, "server")
    Protected ReadOnly AppFolder As String = Path.GetDirectoryName(GetType(Form1).Assembly.Location)
    Protected ReadOnly Shown As New List(Of String)
    Protected Answer As DialogResult = DialogResult.OK
    Protected WhenShown As Action(Of Form) = Sub(F) Return
    Private WithEvents Closer As New Timer With {.Interval = 50}
    Private Forms As New List(Of Form)

    Protected Sub New()
        Directory.CreateDirectory(Server)
        For Each Script As String In Directory.GetFiles(Path.Combine(AppFolder, "server"))
            File.Copy(Script, Path.Combine(Server, Path.GetFileName(Script)))
        Next
        Directory.SetCurrentDirectory(Folder)
        File.Delete(Path.Combine(AppFolder, "U8Data.mdb"))
    End Sub

    ''' <summary>Starts Form1 as the program does, with the shipped Load.ini where the test wrote none.</summary>
    Protected Function StartForm1() As Form1
        If Not File.Exists(IniFile) Then File.Copy(Path.Combine(AppFolder, "Load.ini"), IniFile)
        Dim F As New Form1
        Forms.Add(F)
        F.Show()
        Application.DoEvents()
        Closer.Start()
        Return F
    End Function

    ''' <summary>Connects to the stand-in server and loads unit 001's accounts for 2015, as a user does.</summary>
    Protected Function LoadAccounts() As Form1
        Dim F As Form1 = StartForm1()
        F.TabControl1.SelectedIndex = 0
        F.TextBox1.Text = Server
        F.Button1.PerformClick()
        F.ComboBox1.SelectedIndex = 0
        F.ComboBox2.SelectedIndex = 0
        F.Button10.PerformClick()
        Return F
    End Function

    ''' <summary>Loads the accounts and imports them, with rowsPerPage rows on a portrait page.</summary>
    Protected Function Import(Optional ByVal RowsPerPage As Integer = 5) As Form1
        Dim F As Form1 = LoadAccounts()
        F.TextBox8.Text = RowsPerPage
        F.Button2.PerformClick()
        Return F
    End Function

    Protected Shared Sub DoubleClick(ByVal F As Form1, ByVal Column As Integer, ByVal Row As Integer)
        GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F.DGV1, {New DataGridViewCellEventArgs(Column, Row)})
    End Sub

    ''' <summary>The text of the next PDF that the printer stand-in (cups-pdf) writes.</summary>
    Protected Shared Function NextPrintout(ByVal Print As Action) As String
        Dim Pdfs As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim Before As New HashSet(Of String)(If(Directory.Exists(Pdfs), Directory.GetFiles(Pdfs), {}))
        Print()
        For i As Integer = 1 To 300
            Threading.Thread.Sleep(100)
            Dim Pdf As String = If(Directory.Exists(Pdfs), Directory.GetFiles(Pdfs, "*.pdf").FirstOrDefault(Function(N) Not Before.Contains(N)), Nothing)
            If Pdf IsNot Nothing Then
                Threading.Thread.Sleep(500)
                Using P As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & Pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                    Return P.StandardOutput.ReadToEnd()
                End Using
            End If
        Next
        Throw New TimeoutException("no PDF from the printer")
    End Function

    Protected Shared Function Query(ByVal Sql As String) As List(Of String)
        Dim Result As New List(Of String)
        Dim R As ADODB.Recordset = Module1.DBA.Execute(Sql)
        Do Until R.EOF
            Result.Add(R.Fields(0).Value & "")
            R.MoveNext()
        Loop
        Return Result
    End Function

    ''' <summary>The pages that a preview shows, once it has made them.</summary>
    Protected Shared Function PreviewPages(ByVal D As PrintPreviewDialog) As Drawing.Printing.PreviewPageInfo()
        Return GetType(PrintPreviewControl).GetField("page_infos", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(D.PrintPreviewControl)
    End Function

    Private Sub Closer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Closer.Tick
        For Each F As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If TypeOf F Is PrintPreviewDialog AndAlso PreviewPages(F) Is Nothing Then Continue For
            If F.Modal Then
                Dim Text As Reflection.FieldInfo = F.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Shown.Add(If(Text Is Nothing, F.Text, CStr(Text.GetValue(F))))
                WhenShown(F)
                If F.Visible Then F.DialogResult = Answer
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Closer.Stop()
        For Each F As Form In Forms
            If Not F.IsDisposed Then F.Close()
        Next
        Directory.SetCurrentDirectory(Path.GetTempPath())
        Directory.Delete(Folder, True)
    End Sub
End Class
