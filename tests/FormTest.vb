<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test runs in a temporary folder holding its Load.ini, with a new U8Data.mdb beside the
''' program, as a new user starts it.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "u8test-" & Guid.NewGuid().ToString("N"))
    Protected ReadOnly IniFile As String = Path.Combine(Folder, "Load.ini")
    Protected ReadOnly AppFolder As String = Path.GetDirectoryName(GetType(Form1).Assembly.Location)
    Private Forms As New List(Of Form)

    Protected Sub New()
        Directory.CreateDirectory(Folder)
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
        Return F
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each F As Form In Forms
            If Not F.IsDisposed Then F.Close()
        Next
        Directory.SetCurrentDirectory(Path.GetTempPath())
        Directory.Delete(Folder, True)
    End Sub
End Class
