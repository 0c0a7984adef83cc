Imports System.IO
Imports System.Reflection
Imports SELNENEX

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Helpers shared by the tests: every wait is bounded.
Public Module TestSupport

    ''' <summary>Pumps the UI thread's messages until the condition holds or the time is up.</summary>
    Public Function PumpUntil(condition As Func(Of Boolean), timeoutMs As Integer) As Boolean
        Dim sw = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(10)
        Loop While sw.ElapsedMilliseconds < timeoutMs
        Return condition()
    End Function

    Public Function NewTempFolder() As String
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "selnenex-test-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function

    Public Function Find(Of T As Control)(parent As Control, name As String) As T
        Return DirectCast(parent.Controls.Find(name, True).Single(), T)
    End Function
End Module

Public Module DialogGuard

    ''' <summary>
    ''' Runs the action while any modal dialog that opens is answered at once, so a test fails
    ''' instead of hanging: a file dialog picks fileName (when given) with its Open or Save button,
    ''' any other dialog (a message box) is closed with the given result. Returns the captions of
    ''' the dialogs it closed, file dialogs left out; messages, when given, gets their texts.
    ''' </summary>
    Public Function ClosingDialogs(action As Action, Optional answer As DialogResult = DialogResult.Cancel, Optional fileName As String = Nothing,
                                   Optional messages As List(Of String) = Nothing) As List(Of String)
        Dim closed As New List(Of String)
        Dim picked As New HashSet(Of Form)
        Using t As New Timer() With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso Not picked.Contains(x)).ToList()
                                       Dim owner = TryCast(f.GetType().GetField("owner", BindingFlags.Instance Or BindingFlags.NonPublic)?.GetValue(f), FileDialog)
                                       If owner IsNot Nothing AndAlso fileName IsNot Nothing Then
                                           ' Mono's file dialog: the name typed into its box, then its Open/Save button.
                                           picked.Add(f)
                                           Dim field = Function(name As String) GetType(FileDialog).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(owner)
                                           DirectCast(field("fileNameComboBox"), ComboBox).Text = fileName
                                           f.BeginInvoke(New Action(AddressOf DirectCast(field("openSaveButton"), Button).PerformClick))
                                       Else
                                           closed.Add(f.Text)
                                           messages?.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)?.GetValue(f)))
                                           f.DialogResult = answer
                                       End If
                                   Next
                               End Sub
            t.Start()
            action()
        End Using
        Return closed
    End Function
End Module

' The main window as the program starts it, in a folder prepared as the README's start prepares it.
Public Module ToolkitSupport

    ''' <summary>
    ''' Shows a new main window in a new current folder holding the msagent folders, with the
    ''' update checker beside the program; returns the dialogs it met.
    ''' </summary>
    Public Function StartToolkit(ByRef toolkit As Actor_Toolkit) As List(Of String)
        Environment.CurrentDirectory = NewTempFolder()
        Directory.CreateDirectory("msagent")
        Directory.CreateDirectory(Path.Combine("C:\Windows\msagent", "chars"))
        CopyBesideProgram("updatechecker.exe")
        ' The program's main window is the default instance (My.Forms.Actor_Toolkit), which the
        ' welcome window calls.
        Dim forms = GetType(Actor_Toolkit).Assembly.GetType("SELNENEX.My.MyProject").GetProperty("Forms", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
        Dim shown = DirectCast(forms.GetType().GetProperty("Actor_Toolkit").GetValue(forms), Actor_Toolkit)
        toolkit = shown
        Return ClosingDialogs(Sub()
                                  shown.Show()
                                  PumpUntil(Function() False, 300)
                              End Sub)
    End Function

    ''' <summary>
    ''' Copies a file of the program's build output (or a file named by its whole path) beside the
    ''' program (the test host's folder), under target when given, when it is missing there; True
    ''' when it copied it.
    ''' </summary>
    Public Function CopyBesideProgram(name As String, Optional target As String = Nothing) As Boolean
        target = Path.Combine(Application.StartupPath, If(target, name))
        If File.Exists(target) Then Return False
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name), target)
        Return True
    End Function

    ''' <summary>
    ''' The processes that one of parents started from that file beside the program (under Mono
    ''' named after the runtime, so found by their command lines), each with its arguments.
    ''' </summary>
    Public Function Runs(program As String, parents As IEnumerable(Of Integer)) As Dictionary(Of Integer, String)
        Dim exe = Path.Combine(Application.StartupPath, program)
        Dim found As New Dictionary(Of Integer, String)
        For Each proc In Directory.GetDirectories("/proc")
            Try
                Dim stat = File.ReadAllText(Path.Combine(proc, "stat"))
                Dim args = File.ReadAllText(Path.Combine(proc, "cmdline")).TrimEnd(ChrW(0)).Split(ChrW(0)).ToList()
                Dim at = args.IndexOf(exe)
                If at >= 0 AndAlso parents.Contains(CInt(stat.Substring(stat.LastIndexOf(")"c) + 2).Split(" "c)(1))) Then
                    found(CInt(Path.GetFileName(proc))) = String.Join(" ", args.Skip(at + 1))
                End If
            Catch
            End Try
        Next
        Return found
    End Function

    ''' <summary>The processes that this process started from that file beside the program.</summary>
    Public Function OwnRuns(program As String) As Dictionary(Of Integer, String)
        Return Runs(program, {Process.GetCurrentProcess().Id})
    End Function

    ''' <summary>
    ''' A copy of mono named CylaLia: under Mono a process is named after its runtime binary, so
    ''' CylaLia run by it is found by that name, as -clearbackground and Stop Script find it.
    ''' </summary>
    Public Function CylaLiaRuntime() As String
        Dim runtime = Path.Combine(Path.GetTempPath(), "cylalia-runtime", "CylaLia")
        If Not File.Exists(runtime) Then
            Directory.CreateDirectory(Path.GetDirectoryName(runtime))
            Dim which = Process.Start(New ProcessStartInfo("sh", "-c ""command -v mono-sgen""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            File.Copy(which.StandardOutput.ReadToEnd().Trim(), runtime)
            Process.Start("chmod", "+x """ & runtime & """").WaitForExit(5000)
        End If
        Return runtime
    End Function

    Public Function Child(Of T As Form)(toolkit As Actor_Toolkit) As T
        Return toolkit.MdiChildren.OfType(Of T)().Single()
    End Function

    Public Function Editor(toolkit As Actor_Toolkit) As ScintillaNET.Scintilla
        Return Find(Of ScintillaNET.Scintilla)(Child(Of ScriptForm)(toolkit), "TextBox1")
    End Function

    ''' <summary>The main window's menu or toolbar item of that name.</summary>
    Public Function Item(toolkit As Actor_Toolkit, name As String) As ToolStripItem
        Dim all As Func(Of ToolStripItemCollection, IEnumerable(Of ToolStripItem)) =
            Function(items) items.Cast(Of ToolStripItem)().SelectMany(
                Function(i) {i}.Concat(If(TypeOf i Is ToolStripDropDownItem, all(DirectCast(i, ToolStripDropDownItem).DropDownItems), {})))
        Return toolkit.Controls.OfType(Of ToolStrip)().SelectMany(Function(s) all(s.Items)).Single(Function(i) i.Name = name)
    End Function

    ''' <summary>Opens an item of the tools list as a double-click on it does.</summary>
    Public Sub OpenTool(toolkit As Actor_Toolkit, text As String)
        Dim tools = Find(Of ListBox)(toolkit, "lstTools")
        tools.SelectedItem = tools.Items.Cast(Of String)().Single(Function(s) s.Trim() = text)
        DoubleClick(tools)
    End Sub

    ''' <summary>Raises a control's DoubleClick as a double-click on its selected item does.</summary>
    Public Sub DoubleClick(control As Control)
        control.Focus()
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, {EventArgs.Empty})
    End Sub

    Public Sub CloseToolkit(toolkit As Actor_Toolkit)
        ' A changed script is not saved: the save prompt is answered No.
        ClosingDialogs(Sub()
                           For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                               f.Close()
                           Next
                       End Sub, DialogResult.No)
    End Sub

    ''' <summary>The program's settings (My.Settings), read and set by name.</summary>
    Public Function ProgramSettings() As Configuration.ApplicationSettingsBase
        Return DirectCast(GetType(Actor_Toolkit).Assembly.GetType("SELNENEX.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
    End Function
End Module
