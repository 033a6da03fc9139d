Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens MainForm as the program does, points its ini file and log folder at a new temporary
''' folder, and answers each message box it shows, recording the box's text.
''' </summary>
Friend Class FormSession
    Implements IDisposable

    Friend ReadOnly Form As FileRenamer.MainForm
    Friend ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Friend ReadOnly Shown As New List(Of String)
    ''' <summary>The answer to a Yes/No box; every other box is answered OK.</summary>
    Friend Answer As DialogResult = DialogResult.Yes
    Private ReadOnly answered As New HashSet(Of Form)
    Private WithEvents answerTimer As New System.Windows.Forms.Timer With {.Interval = 20}

    Friend Sub New()
        Directory.CreateDirectory(Folder)
        Form = New FileRenamer.MainForm()
        answerTimer.Start()
        Form.Show()
        Application.DoEvents()
        Form.Messages.IniFile.FileName = Path.Combine(Folder, "settings.ini")
        Form.Resources.LogFolder = Path.Combine(Folder, "log") & Path.DirectorySeparatorChar
    End Sub

    ''' <summary>Makes a folder, with the given files in it, under the temporary folder.</summary>
    Friend Function MakeFolder(name As String, ParamArray files As String()) As String
        Dim folderPath As String = Path.Combine(Folder, name)
        Directory.CreateDirectory(folderPath)
        For Each file As String In files
            System.IO.File.WriteAllText(Path.Combine(folderPath, file), file)
        Next
        Return folderPath
    End Function

    Friend Function Names(folderPath As String) As String()
        Return Directory.GetFileSystemEntries(folderPath).Select(Function(p) Path.GetFileName(p)).OrderBy(Function(n) n, StringComparer.Ordinal).ToArray()
    End Function

    ''' <summary>Clicks the button and waits until the run, and its TimerLimit pause, are over.</summary>
    Friend Sub Click(button As Button)
        Shown.Clear()
        button.PerformClick()
        Do While Form.IsRunning
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Application.DoEvents()
    End Sub

    Friend Function LogText() As String
        Return System.IO.File.ReadAllText(Path.Combine(Folder, "log", DateTime.Now.ToString("yyyyMMdd") & ".log"))
    End Function

    Private Sub AnswerBoxes(sender As Object, e As EventArgs) Handles answerTimer.Tick
        For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
            If box.GetType().Name <> "MessageBoxForm" OrElse Not answered.Add(box) Then Continue For
            Dim field As Func(Of String, Object) = Function(name) box.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
            Shown.Add(CStr(field("msgbox_text")))
            box.DialogResult = If(CType(field("msgbox_buttons"), MessageBoxButtons) = MessageBoxButtons.YesNo, Answer, DialogResult.OK)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Form.IsDisposed Then Form.Close()
        answerTimer.Dispose()
        Directory.Delete(Folder, True)
    End Sub
End Class
