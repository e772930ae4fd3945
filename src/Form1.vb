''' <summary>
''' Takes one drive letter and runs elevated, hidden command prompts against that drive. They clear
''' hidden, read-only and system attributes throughout it, then recursively delete .lnk, .vbs and
''' .inf files. Control passes in a chain: validation, display, Write, Read, clean, remove, kill,
''' with each step calling the next. Read checks the first line of attrib output captured in
''' test.txt to decide whether the drive exists. The prompts list collects the started prompts so
''' cmdclose can wait for them.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Set to 1 only when validation accepts the text; display runs its command only in that case.
    ''' </summary>
    Dim count = 0
    ''' <summary>
    ''' Read sets this to 1 when the drive is found and to 0 when it is not.
    ''' </summary>
    Dim eval = 0
    ''' <summary>
    ''' display, Write, clean, remove and kill add each prompt they start; cmdclose waits on all of
    ''' them, then empties the list.
    ''' </summary>
    Dim prompts As New List(Of Process)
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        TextBox1.Focus()
    End Sub
    ''' <summary>
    ''' Enter takes the same path as clicking Button1.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            validation()
        End If
    End Sub
    Function validation()
        ' Like "[A-Za-z]" matches exactly one ASCII letter, so "e" passes while "", "ef" or "3"
        ' fail. The KeyPress filter below already keeps digits and symbols out.
        If TextBox1.Text.Length > 1 Or TextBox1.Text = "" Or Not (TextBox1.Text Like "[A-Za-z]") Then
            MessageBox.Show("Please Enter Drive Letter", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TextBox1.Text = ""
            TextBox1.Focus()
            count = 0
        Else
            count = 1
            display()
        End If
        Return 0
    End Function
    Function display()
        If count = 1 Then
            ' /c ends each hidden prompt when its command ends; cmdclose waits for them.
            Dim stri As String = "/c attrib -h -r -s /s /d " + Char.ToUpper(TextBox1.Text) + ":\*.*"
            Try
                Dim info As New ProcessStartInfo("cmd", stri)
                info.UseShellExecute = True
                info.WorkingDirectory = ""
                ' runas with UseShellExecute asks for elevation; a refused or failed start lands
                ' in the Catch, which still goes on to clean.
                info.Verb = "runas"
                info.WindowStyle = ProcessWindowStyle.Hidden
                prompts.Add(Process.Start(info))
                Write()
            Catch ex As Exception
                clean()
            End Try
        End If
        Return 0
    End Function
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        validation()
    End Sub
    Sub Write()
        Threading.Thread.Sleep(300)
        ' The same attrib run again, with its output redirected to the relative file test.txt,
        ' which Read opens by the same name.
        Dim str As String = "/c attrib -h -r -s /s /d " + Char.ToUpper(TextBox1.Text) + ":\*.*" + " >test.txt"
        Try
            Dim info As New ProcessStartInfo("cmd", str)
            info.UseShellExecute = True
            info.WorkingDirectory = ""
            info.Verb = "runas"
            info.WindowStyle = ProcessWindowStyle.Hidden
            prompts.Add(Process.Start(info))
            Threading.Thread.Sleep(300)
            Read()
        Catch ex As Exception
        End Try
    End Sub
    Sub Read()
        ' The file is opened after this fixed pause plus Write's 300 ms; Read does not wait on the
        ' prompt itself.
        Threading.Thread.Sleep(500)
        Try
            Dim sr As New System.IO.StreamReader("test.txt")

            Dim s As New List(Of String)
            Do While Not sr.EndOfStream
                s.Add(sr.ReadLine())
            Loop
            sr.Close()
            ' Takes the first captured line; if test.txt is empty the index throws and the Catch
            ' still calls clean.
            Dim line As String = ReadLine(1, s)

            ' Only an exact match such as "Path not found - E:\" stops the chain; any other first
            ' line counts as a found drive.
            If line = "Path not found - " + Char.ToUpper(TextBox1.Text) + ":\" Then
                MessageBox.Show("Removable Device Not Found", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Error)
                eval = 0
                TextBox1.Clear()
                TextBox1.Focus()
            Else
                eval = 1
                clean()
            End If
        Catch Ex As Exception
            clean()
        End Try
    End Sub
    ''' <summary>
    ''' lineNumber is 1-based, so 1 returns lines(0).
    ''' </summary>
    Function ReadLine(ByVal lineNumber As Integer, ByVal lines As List(Of String)) As String
        Return lines(lineNumber - 1)
    End Function

    Sub clean()
        ' clean, remove and kill each delete one pattern with del /S, in the order .lnk, .vbs,
        ' .inf. Each starts the next only if its own start succeeds.
        Dim str As String = "/c del /S " + Char.ToUpper(TextBox1.Text) + ":\*.lnk"
        Try
            Dim info As New ProcessStartInfo("cmd", str)
            info.UseShellExecute = True
            info.WorkingDirectory = ""
            info.Verb = "runas"
            info.WindowStyle = ProcessWindowStyle.Hidden
            prompts.Add(Process.Start(info))
            remove()
        Catch ex As Exception
        End Try
    End Sub
    Sub remove()
        Dim str As String = "/c del /S " + Char.ToUpper(TextBox1.Text) + ":\*.vbs"
        Try
            Dim info As New ProcessStartInfo("cmd", str)
            info.UseShellExecute = True
            info.WorkingDirectory = ""
            info.Verb = "runas"
            info.WindowStyle = ProcessWindowStyle.Hidden
            prompts.Add(Process.Start(info))
            kill()
        Catch ex As Exception
        End Try
    End Sub
    Sub kill()
        Dim str As String = "/c del /S " + Char.ToUpper(TextBox1.Text) + ":\*.inf"
        Try
            Dim info As New ProcessStartInfo("cmd", str)
            info.UseShellExecute = True
            info.WorkingDirectory = ""
            info.Verb = "runas"
            info.WindowStyle = ProcessWindowStyle.Hidden
            prompts.Add(Process.Start(info))
            ' Shown as soon as the last prompt has started; the waiting happens afterward in
            ' cmdclose.
            MessageBox.Show("Virus Removed Succesfully", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Dim opendrive As String = Char.ToUpper(TextBox1.Text) + ":\"
            ' Passing "E:\" to Process.Start opens the drive root in the shell; this process is
            ' not added to prompts.
            Process.Start(opendrive)
            cmdclose()
            ' Runs after cmdclose returns, so the form stays blocked until every collected prompt
            ' has ended.
            TextBox1.Clear()
            TextBox1.Focus()
        Catch ex As Exception
        End Try
    End Sub
    Sub cmdclose()
        ' The hidden /c prompts started above end with their commands; this waits for them and
        ' ends no cmd.exe.
        For Each prompt In prompts
            prompt.WaitForExit()
        Next
        prompts.Clear()
    End Sub
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        ' 97-122 and 65-90 are a-z and A-Z.
        If (Not (e.KeyChar = ControlChars.Back)) Then
            If (Not ((Asc(e.KeyChar) >= 97 And Asc(e.KeyChar) <= 122) Or (Asc(e.KeyChar) >= 65 And Asc(e.KeyChar) <= 90))) Then
                ' Any key except Backspace and a letter is replaced by ChrW(0) and marked handled,
                ' so it never reaches the box.
                e.KeyChar = ChrW(0)
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Process.Start("http://www.dalnerio.example")
    End Sub
    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub
    Private Sub Label2_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.MouseHover
        ' Hovering and leaving swap LinkLabel1 between two fixed texts; Label2 gets the same text
        ' both times.
        LinkLabel1.Text = "SyneRia"
        Label2.Text = "Developed by"
    End Sub
    Private Sub Label2_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.MouseLeave
        LinkLabel1.Text = "DalneRio"
        Label2.Text = "Developed by"
    End Sub
End Class
