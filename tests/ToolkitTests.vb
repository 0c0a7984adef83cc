Imports System.IO
Imports SELNENEX

' The main window as the program starts it: its Load joins the Script, Agent and actor Main
' windows, the stage and the engine; scripts load, convert, change and save through it.
Public Class ToolkitTests

    ''' <summary>
    ''' StartToolkit returns the captions of every message box it had to close while the window
    ''' showed and the messages were pumped for 300 ms, so an empty list means the start raised no
    ''' dialog. Child uses Single, so a missing or a second copy of any of the three windows also
    ''' fails.
    ''' </summary>
    <Fact>
    Public Sub StartsWithItsScriptAgentAndMainWindowsAndNoDialog()
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            Assert.Empty(StartToolkit(toolkit))
            Assert.Equal("Universal Character Scripting Helper - [New Script]", toolkit.Text)
            Assert.True(Child(Of ScriptForm)(toolkit).Visible)
            Assert.True(Child(Of Form3Agent)(toolkit).Visible)
            Assert.True(Child(Of Form3)(toolkit).Visible)
        Finally
            ' CloseToolkit closes every open form, not only this window, with any save prompt
            ' answered No. Running it in Finally keeps a failed assert from leaving windows behind
            ' for the next test.
            CloseToolkit(toolkit)
        End Try
    End Sub

    ''' <summary>
    ''' Eleven scripts are opened oldest first. Only the ten newest should stay, newest first:
    ''' script11 down to script2, which is files.Skip(1).Reverse().
    ''' </summary>
    <Fact>
    Public Sub WelcomeWindowsRecentListOpensAScriptAndKeepsTheTenNewestFirst()
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            ' Each file's text names the file itself, so the editor's text shows which script the
            ' list opened.
            Dim files = Enumerable.Range(1, 11).Select(Function(i) Path.Combine(Environment.CurrentDirectory, "script" & i & ".ats")).ToList()
            For Each f In files
                File.WriteAllText(f, "Actor_A.Speak(""" & Path.GetFileName(f) & """)")
                toolkit.OpenRecentScript(f)
            Next
            ' Any welcome window already open is closed, so the menu item opens a fresh one and
            ' Single below finds exactly one.
            Application.OpenForms.OfType(Of StartupWindow)().ToList().ForEach(Sub(w) w.Close())
            Item(toolkit, "WelcomeWindowToolStripMenuItem").PerformClick()

            Dim recent = Find(Of ListView)(Application.OpenForms.OfType(Of StartupWindow)().Single(), "RecentListView")
            Assert.Equal(files.Skip(1).Reverse(), recent.Items.Cast(Of ListViewItem)().Select(Function(i) CStr(i.Tag)))
            ' The list sits on a tab page. That page is brought to the front before the
            ' double-click.
            DirectCast(recent.Parent.Parent, TabControl).SelectedTab = DirectCast(recent.Parent, TabPage)
            ' Index 9 is the last of the ten entries. Newest first, that is script2, as the
            ' asserts below expect.
            recent.Items(9).Selected = True
            DoubleClick(recent)
            Assert.Equal("Actor_A.Speak(""script2.ats"")", Editor(toolkit).Text)
            Assert.Equal("Universal Character Scripting Helper - script2.ats", toolkit.Text)
        Finally
            CloseToolkit(toolkit)
        End Try
    End Sub

    <Fact>
    Public Sub NewAsksToSaveAChangedScriptAndStartsAnEmptyOne()
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            Editor(toolkit).Text = "Actor_A.Show()"
            Dim newItem = Item(toolkit, "NewToolStripMenuItem")
            ' The save prompt, captioned SELNENEX, is closed with Cancel. New must then leave the
            ' changed text in place.
            Assert.Equal({"SELNENEX"}, ClosingDialogs(Sub() newItem.PerformClick(), DialogResult.Cancel))
            Assert.Equal("Actor_A.Show()", Editor(toolkit).Text)

            ' Answered No, the text is dropped unsaved. The editor empties and the title goes back
            ' to New Script.
            Assert.Equal({"SELNENEX"}, ClosingDialogs(Sub() newItem.PerformClick(), DialogResult.No))
            Assert.Equal("", Editor(toolkit).Text)
            Assert.Equal("Universal Character Scripting Helper - [New Script]", toolkit.Text)

            ' The toolbar's New Script button pressed and released with the mouse asks once.
            Editor(toolkit).Text = "Actor_A.Show()"
            ' The point lies 5 pixels right and down from the button's top-left corner, inside the
            ' button. All three mouse events use it.
            Dim at = Item(toolkit, "ToolStripButton10").Bounds.Location + New Size(5, 5)
            Assert.Equal({"SELNENEX"}, ClosingDialogs(Sub()
                                                          For Each handler In {"OnMouseMove", "OnMouseDown", "OnMouseUp"}
                                                              ' The ToolStrip's protected handlers are called
                                                              ' through reflection in the order a real click gives
                                                              ' them. Exactly one caption means New ran once. The
                                                              ' default answer, Cancel, keeps the text.
                                                              GetType(ToolStrip).GetMethod(handler, Flags).Invoke(Find(Of ToolStrip)(toolkit, "ToolStrip"), {New MouseEventArgs(MouseButtons.Left, 1, at.X, at.Y, 0)})
                                                          Next
                                                      End Sub))
        Finally
            CloseToolkit(toolkit)
        End Try
    End Sub

    <Fact>
    Public Sub SaveAsWritesTheScriptToTheChosenFile()
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            Dim ats = Path.Combine(NewTempFolder(), "saved.ats")
            Editor(toolkit).Text = "Actor_A.Show()"
            ' The file dialog is answered with ats. File dialogs are left out of the returned
            ' captions, so Empty means no message box opened.
            Assert.Empty(ClosingDialogs(Sub() Item(toolkit, "SaveAsToolStripMenuItem").PerformClick(), fileName:=ats))

            Assert.Equal("Actor_A.Show()", File.ReadAllText(ats))
            Assert.Equal("Universal Character Scripting Helper - saved.ats", toolkit.Text)
            ' Once the script is saved it counts as unchanged, and ConfirmSaveIfNeeded returns
            ' True.
            Assert.True(toolkit.ConfirmSaveIfNeeded(), "a saved script still asked to be saved")
        Finally
            CloseToolkit(toolkit)
        End Try
    End Sub

    <Fact>
    Public Sub LoadAtsOpensTheChosenScriptWithNothingToUndo()
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            Dim ats = Path.Combine(NewTempFolder(), "loaded.ats")
            File.WriteAllText(ats, "Actor_A.Hide()")
            Editor(toolkit).Text = "Actor_A.Show()"
            ' The save prompt for the changed text is answered No, and then the file dialog picks
            ' ats.
            Assert.Equal({"SELNENEX"}, ClosingDialogs(Sub() Item(toolkit, "LoadToolStripMenuItem").PerformClick(), DialogResult.No, fileName:=ats))

            Assert.Equal("Actor_A.Hide()", Editor(toolkit).Text)
            Assert.Equal("Universal Character Scripting Helper - loaded.ats", toolkit.Text)
            ' Loading must not leave an undo step back to the earlier text, so Undo leaves the
            ' loaded script as it is.
            Editor(toolkit).Undo()
            Assert.Equal("Actor_A.Hide()", Editor(toolkit).Text)
        Finally
            CloseToolkit(toolkit)
        End Try
    End Sub

    <Fact>
    Public Sub LoadMshConvertsTheScriptByTheMashRules()
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            Dim msh = Path.Combine(Environment.CurrentDirectory, "old.msh")
            File.WriteAllLines(msh, {"' a comment", "BGColor ""#ff0000""", "Andy.Width = 50", "Andy.Height = 83",
                                     "Andy.MoveTo 10, 20", "Set Req = Andy.Play ""Wave""", "WaitFor Req",
                                     "Andy.Speak ""She said """"hi""""""", "Dim x", "Andy.Dance"})
            ' A changed script is kept when the save prompt is cancelled.
            Editor(toolkit).Text = "Actor_A.Show()"
            ' With the default Cancel answer to the save prompt, loading stops and the changed
            ' text stays. The second call answers No and converts.
            Assert.Equal({"SELNENEX"}, ClosingDialogs(Sub() Item(toolkit, "LoadMSHToolStripMenuItem").PerformClick(), fileName:=msh))
            Assert.Equal("Actor_A.Show()", Editor(toolkit).Text)
            Assert.Equal({"SELNENEX"}, ClosingDialogs(Sub() Item(toolkit, "LoadMSHToolStripMenuItem").PerformClick(), DialogResult.No, fileName:=msh))

            ' In the expected result, Andy becomes Agent_Andy, the BGColor line becomes a
            ' Background.Color call, and doubled quotes become backslash escapes. The comment, Set
            ' Req, WaitFor, Dim and Andy.Dance lines give no output. The trailing empty string
            ' expects a final line break. CRs are removed so CRLF and LF endings compare alike.
            Assert.Equal(String.Join(vbLf, {"Background.Color(""Red"")", "Agent_Andy.SetSize(66)", "Agent_Andy.MoveTo(10, 20)",
                                            "Agent_Andy.Play(""Wave"")", "Agent_Andy.Speak(""She said \""hi\"""")", ""}),
                         Editor(toolkit).Text.Replace(vbCr, ""))
            ' The converted script takes the .ats name and is marked changed with a star.
            Assert.Equal("Universal Character Scripting Helper - old.ats *", toolkit.Text)
        Finally
            CloseToolkit(toolkit)
        End Try
    End Sub

    <Fact>
    Public Sub AnEditMarksTheScriptChangedAndSaveWritesIt()
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            Dim ats = Path.Combine(Environment.CurrentDirectory, "edit.ats")
            File.WriteAllText(ats, "Actor_A.Show()")
            ' The script is opened straight from its path, so Save below writes back to that path
            ' without a dialog.
            toolkit.OpenRecentScript(ats)
            Assert.True(toolkit.ConfirmSaveIfNeeded(), "an unchanged script asked to be saved")

            Editor(toolkit).Text = "Actor_A.Show()" & vbLf & "Actor_A.Hide()"
            ' For the two-line script the status label is expected to read 1 of 2.
            Assert.Equal("1 of 2", Item(toolkit, "ToolStripStatusLabel2").Text)
            ' The changed script's prompt is closed with Cancel, and ConfirmSaveIfNeeded then
            ' returns False.
            Assert.Equal({"SELNENEX"}, ClosingDialogs(Sub() Assert.False(toolkit.ConfirmSaveIfNeeded())))

            Item(toolkit, "SaveToolStripMenuItem").PerformClick()
            Assert.Equal("Actor_A.Show()" & vbLf & "Actor_A.Hide()", File.ReadAllText(ats).Replace(vbCr, ""))
            Assert.True(toolkit.ConfirmSaveIfNeeded(), "a saved script still asked to be saved")
        Finally
            CloseToolkit(toolkit)
        End Try
    End Sub

    <Fact>
    Public Sub TheScriptWindowClosedAndBroughtBackIsStillTheProgramsEditor()
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            Dim script = Child(Of ScriptForm)(toolkit)
            Dim bounds = script.Bounds
            Dim windows = DirectCast(Item(toolkit, "WindowsMenu"), ToolStripMenuItem)
            Dim byMenu As Action = Sub()
                                       windows.ShowDropDown()
                                       windows.DropDownItems.Cast(Of ToolStripItem)().Single(Function(i) i.Text.EndsWith(" Script")).PerformClick()
                                   End Sub
            Dim byTools As Action = Sub() OpenTool(toolkit, "Script")
            ' Brought back by the Windows menu's entry for it, and by the tools list, each also once the
            ' tools list has brought it back before.
            For Each bringBack In {byMenu, byTools, byMenu, byTools}
                ' Close is expected to keep the window: after Close All it is only minimized, so
                ' the same editor instance survives.
                script.Close()
                Item(toolkit, "CloseAllToolStripMenuItem").PerformClick()
                Assert.Equal(FormWindowState.Minimized, script.WindowState)
                ' Focus is moved away first. Only then does the Focused check prove that bringing
                ' the window back hands focus to the editor.
                Find(Of ListBox)(toolkit, "lstTools").Focus()
                bringBack()
                ' The tuple compares window state, the original bounds and editor focus in one
                ' assert.
                Assert.Equal((FormWindowState.Normal, bounds, True), (script.WindowState, script.Bounds, Editor(toolkit).Focused))
            Next

            ' After the rounds, edits still update the status label and Save As still writes them,
            ' so the window still serves as the program's editor.
            Editor(toolkit).Text = "Actor_A.Show()" & vbLf & "Actor_A.Hide()"
            Assert.Equal("1 of 2", Item(toolkit, "ToolStripStatusLabel2").Text)
            Dim ats = Path.Combine(NewTempFolder(), "kept.ats")
            Assert.Empty(ClosingDialogs(Sub() Item(toolkit, "SaveAsToolStripMenuItem").PerformClick(), fileName:=ats))
            Assert.Equal("Actor_A.Show()" & vbLf & "Actor_A.Hide()", File.ReadAllText(ats).Replace(vbCr, ""))
        Finally
            CloseToolkit(toolkit)
        End Try
    End Sub

    ' Keys reach the editor as a key press does: characters through its window procedure,
    ' shortcuts through its ProcessCmdKey.
    Private Const Flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>The Script window's editor, its window active and the editor focused.</summary>
    Private Shared Function FocusedEditor(toolkit As Actor_Toolkit) As ScintillaNET.Scintilla
        Dim box = Editor(toolkit)
        box.FindForm().Activate()
        box.Focus()
        ' Waits up to 2 seconds, pumping messages, until the main window reports the Script window
        ' active. A timeout fails the assert instead of hanging.
        Assert.True(PumpUntil(Function() toolkit.ActiveMdiChild Is box.FindForm(), 2000))
        Return box
    End Function

    Private Shared Sub Press(box As Control, key As Keys)
        ' The key is sent as WM_KEYDOWN (&H100). wParam holds only the key code, with modifiers
        ' masked off by Keys.KeyCode, and keyData holds the full combination. For Ctrl+Z, wParam
        ' is Keys.Z and keyData is Control Or Z.
        GetType(Control).GetMethod("ProcessCmdKey", Flags).Invoke(box, {Message.Create(box.Handle, &H100, New IntPtr(key And Keys.KeyCode), IntPtr.Zero), key})
    End Sub

    Private Shared Sub TypeChars(box As Control, chars As String)
        For Each c In chars
            ' Each character goes straight to WndProc as WM_CHAR (&H102) with its UTF-16 code in
            ' wParam. A vbCr therefore arrives as Enter would.
            GetType(Control).GetMethod("WndProc", Flags).Invoke(box, {Message.Create(box.Handle, &H102, New IntPtr(AscW(c)), IntPtr.Zero)})
        Next
    End Sub

    <Fact>
    Public Sub TheFirstKeyAfterAScriptOpensFromTheRecentListGoesInAtTheCaret()
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            Dim ats = Path.Combine(NewTempFolder(), "opened.ats")
            File.WriteAllText(ats, "Actor_A.Show()" & vbLf & "Actor_A.Hide()")
            toolkit.OpenRecentScript(ats)
            Dim box = FocusedEditor(toolkit)
            ' The caret is read after focusing. The typed M must land at that offset in the file's
            ' text and nowhere else.
            Dim caret = box.SelectionStart
            TypeChars(box, "M")
            Assert.Equal(File.ReadAllText(ats).Insert(caret, "M"), box.Text)
        Finally
            CloseToolkit(toolkit)
        End Try
    End Sub

    <Fact>
    Public Sub TypingUndoesAndRedoesByKeyAndAReplaceAllUndoesInOneStep()
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            Dim box = FocusedEditor(toolkit)
            ' VB names are case-insensitive, so this local press hides the shared Press. Inside
            ' the lambda the sub is reached as ToolkitTests.Press.
            Dim press = Sub(key As Keys) ToolkitTests.Press(box, key)
            ' CRs are removed so the expectations can use vbLf whatever line ending the typed vbCr
            ' produced.
            Dim shown = Function() box.Text.Replace(vbCr, "")

            TypeChars(box, "Actor_A.Show()" & vbCr & "Actor_A.Hide()")
            ' The first Ctrl+Z removes the second line's text, leaving the line break. The second
            ' removes the break.
            press(Keys.Control Or Keys.Z)
            Assert.Equal("Actor_A.Show()" & vbLf, shown())
            press(Keys.Control Or Keys.Z)
            Assert.Equal("Actor_A.Show()", shown())
            ' The menu's Undo is expected to leave the first line as it stands.
            Item(toolkit, "UndoToolStripMenuItem").PerformClick()
            Assert.Equal("Actor_A.Show()", shown())
            ' Two Ctrl+Y presses redo both steps the undos took back.
            press(Keys.Control Or Keys.Y)
            press(Keys.Control Or Keys.Y)
            Assert.Equal("Actor_A.Show()" & vbLf & "Actor_A.Hide()", shown())

            Item(toolkit, "FindAndReplaceToolStripMenuItem").PerformClick()
            Dim find = Child(Of FindReplaceForm)(toolkit)
            find.Controls.Find("txtFind", True).Single().Text = "Actor_A"
            find.Controls.Find("txtReplace", True).Single().Text = "Actor_B"
            Dim messages As New List(Of String)
            ' Both occurrences of Actor_A are replaced. The report box, captioned Replace All, is
            ' closed with OK and its text is collected in messages.
            Assert.Equal({"Replace All"}, ClosingDialogs(Sub() DirectCast(find.Controls.Find("btnReplaceAll", True).Single(), Button).PerformClick(), DialogResult.OK, messages:=messages))
            Assert.Equal({"2 replacement(s) made."}, messages)
            Assert.Equal("Actor_B.Show()" & vbLf & "Actor_B.Hide()", shown())
            ' One Ctrl+Z must take back both replacements together.
            press(Keys.Control Or Keys.Z)
            Assert.Equal("Actor_A.Show()" & vbLf & "Actor_A.Hide()", shown())
        Finally
            CloseToolkit(toolkit)
        End Try
    End Sub

    <Fact>
    Public Sub CtrlASelectsTheWholeScriptWithTheCaretAfterItsLastLineOrWhereAClickPutIt()
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            Dim box = FocusedEditor(toolkit)
            TypeChars(box, "Actor_A.Show()" & vbCr & "Actor_A.Hide()" & vbCr)
            Press(box, Keys.Control Or Keys.A)
            Assert.Equal(box.Text, box.SelectedText)
            ' A left click on the first line, as the mouse gives it.
            For Each click In {(&H201, 1), (&H202, 0)}
                ' WM_LBUTTONDOWN (&H201) with MK_LBUTTON in wParam, then WM_LBUTTONUP (&H202).
                ' lParam packs y in the high word and x in the low: 5 << 16 Or 20 is x 20, y 5,
                ' which is on the first line.
                GetType(Control).GetMethod("WndProc", Flags).Invoke(box, {Message.Create(box.Handle, click.Item1, New IntPtr(click.Item2), New IntPtr(5 << 16 Or 20))})
            Next
            ' The click must clear the select-all, so the second Ctrl+A below starts from a plain
            ' caret.
            Assert.Equal("", box.SelectedText)
            Press(box, Keys.Control Or Keys.A)
            Assert.Equal(box.Text, box.SelectedText)
        Finally
            CloseToolkit(toolkit)
        End Try
    End Sub

    <Fact>
    Public Sub CopyAndPasteExchangeThePlainTextAtTheCaretAlsoAfterAnUndo()
        Dim toolkit As Actor_Toolkit = Nothing
        Try
            StartToolkit(toolkit)
            Dim box = FocusedEditor(toolkit)
            Dim press = Sub(key As Keys) ToolkitTests.Press(box, key)
            Dim text = "Show" & vbLf & "alpha" & vbLf & "beta" & vbLf
            Dim pasted = text & "alpha" & vbLf & "beta" & vbLf

            box.Text = text
            ' From offset 5, 11 characters cover alpha, a line break, beta and a line break: 5 + 1
            ' + 4 + 1. This is the text that gets copied.
            box.Select(5, 11)
            Item(toolkit, "CopyToolStripMenuItem").PerformClick()
            box.Select(box.TextLength, 0)
            press(Keys.Control Or Keys.V)
            Assert.Equal(pasted, box.Text)
            ' After undoing the key paste, the menu's Paste must insert the same copied text again
            ' at the caret.
            press(Keys.Control Or Keys.Z)
            Item(toolkit, "PasteToolStripMenuItem").PerformClick()
            Assert.Equal(pasted, box.Text)
            press(Keys.Control Or Keys.Z)
            Assert.Equal(text, box.Text)
            ' Several lines pasted over a selection that ends before a line break.
            box.Text = "abcdefghij" & vbLf & "k"
            ' The selection covers abcdefghij but stops before the line break.
            box.Select(0, 10)
            Item(toolkit, "PasteToolStripMenuItem").PerformClick()
            ' The 11 pasted characters replace the 10 selected ones, keeping the old break before
            ' k. The caret ends at 11, just after the pasted text.
            Assert.Equal(("alpha" & vbLf & "beta" & vbLf & vbLf & "k", 11), (box.Text, box.SelectionStart))
        Finally
            CloseToolkit(toolkit)
        End Try
    End Sub
End Class
