Imports System.Reflection
Imports Shortcut_Virus_Remover_v1._0

''' <summary>
''' Each job of Form1, made as the program's start makes it and driven through its controls. Cleaning
''' runs through stubs/cmd, with drive E made in a folder of its own.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    Private Shared ReadOnly SystemPath As String = Environment.GetEnvironmentVariable("PATH")
    Private ReadOnly StartFolder As String = Environment.CurrentDirectory
    ''' <summary>
    ''' The name is random, so each test instance gets its own tree; Dispose deletes it.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly DriveE As String = Path.Combine(Folder, "drives", "E")

    Public Sub New()
        Dim stubs As String = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up from the test's base directory until a parent holds a "stubs" folder; if no
        ' ancestor has one, GetDirectoryName finally yields Nothing and Path.Combine throws.
        Do Until Directory.Exists(Path.Combine(stubs, "stubs"))
            stubs = Path.GetDirectoryName(stubs.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        ' The stubs folder goes ahead of the original PATH, so a command found there wins over the
        ' system one; SystemPath is read once, so repeated constructions never stack prefixes.
        Environment.SetEnvironmentVariable("PATH", Path.Combine(stubs, "stubs") & Path.PathSeparator & SystemPath)
        Environment.SetEnvironmentVariable("CMD_DRIVES", Path.Combine(Folder, "drives"))
        Directory.CreateDirectory(Path.Combine(DriveE, "sub"))
        ' Three of these are the files the cleaning test expects gone; photo.jpg must survive.
        For Each name In {"x.lnk", "sub/autorun.inf", "run.vbs", "photo.jpg"}
            File.WriteAllText(Path.Combine(DriveE, name), name)
        Next
        ' Read-only lets the clean test see attributes reset to Normal, and the missing-drive test
        ' see them left alone.
        File.SetAttributes(Path.Combine(DriveE, "photo.jpg"), FileAttributes.ReadOnly)
        Environment.CurrentDirectory = Folder
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The current directory is restored before the delete, since a directory in use as current
        ' may refuse deletion.
        Environment.CurrentDirectory = StartFolder
        Directory.Delete(Folder, True)
    End Sub

    ''' <summary>
    ''' Subclassing reaches the protected OnCreateMainForm, building Form1 as startup does but
    ''' without running a message loop.
    ''' </summary>
    Private Class Start
        Inherits Global.Shortcut_Virus_Remover_v1._0.My.MyApplication

        Public Shared Function MainFormShown() As Form1
            Dim application As New Start()
            application.OnCreateMainForm()
            application.MainForm.Show()
            Return CType(application.MainForm, Form1)
        End Function
    End Class

    Private Shared Sub Raise(control As Control, handler As String, e As EventArgs)
        ' The protected On* methods of Control raise the event as a real key or mouse action
        ' would; they are NonPublic, hence reflection.
        GetType(Control).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, {e})
    End Sub

    ''' <summary>Runs a job while a timer answers each message box; returns the messages shown.</summary>
    Private Shared Function Answered(job As Action) As List(Of String)
        Dim shown As New List(Of String)
        ' Ticks are handled only while a message loop pumps, which is while a modal box opened by
        ' the job is up; each tick closes those boxes so the job can return.
        Using answerer As New Timer With {.Interval = 50}
            AddHandler answerer.Tick,
                Sub()
                    ' ToList copies the boxes first, because closing one changes OpenForms during
                    ' the loop; the text comes from a private field of the box form.
                    For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                        shown.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box)))
                        box.Close()
                    Next
                End Sub
            answerer.Start()
            job()
        End Using
        ' An empty list means the job showed no box.
        Return shown
    End Function

    <Fact>
    Public Sub StartMakesForm1WithItsResources()
        Using form = Start.MainFormShown()
            Assert.Equal("Shortcut Virus Remover v1.0", form.Text)
            Assert.Equal(New Drawing.Size(248, 115), form.BackgroundImage.Size)
            Assert.NotNull(form.Icon)
        End Using
    End Sub

    <Fact>
    Public Sub EnterOnAnEmptyEntryWarnsAndClearsTheBox()
        Using form = Start.MainFormShown()
            form.TextBox1.Text = ""
            Dim shown = Answered(Sub() Raise(form.TextBox1, "OnKeyDown", New KeyEventArgs(Keys.Enter)))
            Assert.Equal({"Please Enter Drive Letter"}, shown)
            Assert.Equal("", form.TextBox1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub KeyFilterPassesLettersAndBackspaceOnly()
        Using form = Start.MainFormShown()
            For Each key In {"5"c, "a"c, "Z"c, ChrW(8)}
                Dim e As New KeyPressEventArgs(key)
                Raise(form.TextBox1, "OnKeyPress", e)
                ' Handled true rejects the key, so of "5", "a", "Z" and backspace (8) only the
                ' digit is blocked.
                Assert.Equal(key = "5"c, e.Handled)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub HoverOnTheCreditShowsTheOtherName()
        Using form = Start.MainFormShown()
            Raise(form.Label2, "OnMouseHover", EventArgs.Empty)
            Assert.Equal("SyneRia", form.LinkLabel1.Text)
            Raise(form.Label2, "OnMouseLeave", EventArgs.Empty)
            Assert.Equal("DalneRio", form.LinkLabel1.Text)
            Assert.Equal("Developed by", form.Label2.Text)
        End Using
    End Sub

    <Fact>
    Public Sub EnterCleansTheDriveOfTheVirusFiles()
        ' Select is lazy, so each use below checks the files afresh.
        Dim virus = {"x.lnk", "sub/autorun.inf", "run.vbs"}.Select(Function(name) Path.Combine(DriveE, name))
        Using form = Start.MainFormShown()
            form.TextBox1.Text = "e"
            Dim shown = Answered(Sub() Raise(form.TextBox1, "OnKeyDown", New KeyEventArgs(Keys.Enter)))
            Assert.Equal({"Virus Removed Succesfully"}, shown)
        End Using
        ' Removal may finish after the message appears, so this polls every 100 ms for up to 10
        ' seconds before asserting.
        Dim bound = DateTime.Now.AddSeconds(10)
        Do While virus.Any(AddressOf File.Exists) AndAlso DateTime.Now < bound
            Threading.Thread.Sleep(100)
        Loop
        Assert.DoesNotContain(virus, AddressOf File.Exists)
        ' Normal shows the read-only flag was cleared while the file itself was kept.
        Assert.Equal(FileAttributes.Normal, File.GetAttributes(Path.Combine(DriveE, "photo.jpg")))
    End Sub

    <Fact>
    Public Sub CleanOnAMissingDriveWarnsAndTouchesNoFile()
        Using form = Start.MainFormShown()
            form.TextBox1.Text = "f"
            Dim shown = Answered(Sub() form.Button1.PerformClick())
            Assert.Equal({"Removable Device Not Found"}, shown)
            Assert.Equal("", form.TextBox1.Text)
        End Using
        ' All four files remain, including sub/autorun.inf, so nothing was deleted.
        Assert.Equal(4, Directory.GetFiles(DriveE, "*", SearchOption.AllDirectories).Length)
        Assert.Equal(FileAttributes.ReadOnly, File.GetAttributes(Path.Combine(DriveE, "photo.jpg")))
    End Sub
End Class
