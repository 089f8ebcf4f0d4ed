Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>What the tests share: they stand where a person would (settings, input, dialogs).</summary>
Public Module Kit

    ''' <summary>A value of the ZaldaTra/Startup registry section, as the parts read it.</summary>
    Public Sub Setting(key As String, value As String)
        SaveSetting("ZaldaTra", "Startup", key, value)
    End Sub

    ''' <summary>An empty folder under the temporary folder.</summary>
    Public Function TempDir(name As String) As String
        Dim d = Path.Combine(Path.GetTempPath(), "suite_tests", name)
        If Directory.Exists(d) Then Directory.Delete(d, True)
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>
    ''' Runs a command through the launcher with a new empty drawing, the host's prompts answered by
    ''' the lines of input; returns what the command printed.
    ''' </summary>
    Public Function RunCommand(plugin As Assembly, command As String, Optional input As String = "") As String
        CadHost.Drawing.Activate(New CadHost.Drawing())
        Dim out As New StringWriter()
        Dim oldOut = Console.Out, oldIn = Console.In
        Console.SetOut(out)
        Console.SetIn(New StringReader(input))
        Try
            Launcher.Program.Invoke(plugin, command)
        Finally
            Console.SetOut(oldOut)
            Console.SetIn(oldIn)
        End Try
        Return out.ToString()
    End Function

    ''' <summary>
    ''' Runs the action; each message box it shows is answered by the next reply (the last reply
    ''' answers the rest). Returns the texts of the message boxes in order.
    ''' </summary>
    Public Function Answering(action As Action, ParamArray replies() As DialogResult) As List(Of String)
        Dim texts As New List(Of String)
        Dim boxType = GetType(Form).Assembly.GetTypes().First(Function(t) t.Name = "MessageBoxForm")
        Dim textField = boxType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                    If f.GetType() Is boxType AndAlso f.Visible AndAlso f.DialogResult = DialogResult.None Then
                        texts.Add(CStr(textField.GetValue(f)))
                        f.DialogResult = If(replies.Length = 0, DialogResult.OK, replies(Math.Min(texts.Count, replies.Length) - 1))
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return texts
    End Function

    ''' <summary>The open form of that type (the first one shown), or Nothing.</summary>
    Public Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault()
    End Function

    ''' <summary>Lets the message loop run for a while, as a person's pause would.</summary>
    Public Sub Pump(Optional ms As Integer = 100)
        Dim until = DateTime.Now.AddMilliseconds(ms)
        While DateTime.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub
End Module
