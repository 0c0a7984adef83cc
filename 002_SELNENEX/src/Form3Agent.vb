' Drives desktop agent characters, loaded from .acs files through the AgentObjects control, from
' form buttons and from script lines, and writes each user action as an Agent_<id>.Call(...) line
' while the script form records. EnsureLoadedById loads characters on demand into the loaded
' dictionary. curId/curChar name the one the buttons act on, and id-keyed sets track which are
' visible, spawned but unrecorded, placed or already shown in the script. Each agent call returns
' a request that WaitForRequest pumps messages on until its RequestComplete arrives or Stop
' cancels it, so actions run one after another. PlayScript parses recorded lines back into the
' same calls.
Imports System.Reflection
Imports FrontierTipService
Imports System.Text
Imports System.Text.RegularExpressions

Public Class Form3Agent
    ''' <summary>
    ''' True while either tour (all characters or all animations) is running. The loops check it
    ''' between steps, and Stop clears it to end them early. Both tours reset it in their Finally
    ''' blocks.
    ''' </summary>
    Private _showTellRunning As Boolean = False
    ''' <summary>
    ''' Set in Load and cleared in FormClosed only when it still points at this form, so other code
    ''' can reach the live form through it.
    ''' </summary>
    Public Shared Property Instance As Form3Agent
    Public Property ScriptUI As ScriptForm
    Private ReadOnly msAgentRoot As String = "C:\Windows\msagent"
    ''' <summary>
    ''' The chars subfolder of msAgentRoot, set in the constructor. Character files are listed from
    ''' it, and it is also the last place EnsureLoadedById looks for "&lt;id&gt;.acs".
    ''' </summary>
    Private ReadOnly charsDir As String
    ''' <summary>
    ''' Declared WithEvents, so the Click, DragStart, DragComplete and RequestComplete handlers
    ''' below hook up when it is assigned. It is created lazily by EnsureAgentConnected and set back
    ''' to Nothing by CleanupAgent.
    ''' </summary>
    Private WithEvents MyAgent As AgentObjects.Agent = Nothing
    ''' <summary>
    ''' Characters loaded on the server, keyed case-insensitively by the id passed to
    ''' Characters.Load. An entry is removed whenever its character is unloaded, so a key here means
    ''' the COM object is still in use.
    ''' </summary>
    Private ReadOnly loaded As New Dictionary(Of String, AgentObjects.IAgentCtlCharacterEx)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Maps a file name without extension to its full .acs path. It is rebuilt by
    ''' PopulateCharCombo_NoAutoSelect and searched by EnsureLoadedById, both directly and through
    ''' MakeSafeAlias.
    ''' </summary>
    Private ReadOnly _nameToPath As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' The character the buttons act on. A new combo selection sets curId but clears curChar, so
    ''' the next EnsureLoadedById fills it from the new id. GetCurrentAgent can therefore return
    ''' Nothing while curId is set.
    ''' </summary>
    Private curChar As AgentObjects.IAgentCtlCharacterEx = Nothing
    Private curId As String = ""
    ''' <summary>
    ''' Set around code-driven changes to CharComboBox so its SelectedIndexChanged handler does not
    ''' reset curId/curChar or clear the animation list.
    ''' </summary>
    Private _suppressCharComboEvent As Boolean = False
    ''' <summary>
    ''' Ids shown at the spawn point by Button1 whose Show has not yet been written to the script.
    ''' The first drag (OnCharacterMoved) or recorded action (EnsureShownForUserAction) writes the
    ''' lines and removes the id.
    ''' </summary>
    Private ReadOnly _spawnPending As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Ids that have been moved or dragged to a position. Button1 uses it to re-show a character
    ''' where it is instead of respawning it at the panel.
    ''' </summary>
    Private ReadOnly _hasPlaced As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' The last position written as a MoveTo for each id, so a repeated report of the same point
    ''' writes nothing.
    ''' </summary>
    Private ReadOnly _lastLoggedPos As New Dictionary(Of String, Point)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Used with the tick dictionary below to filter duplicate DragComplete events. A new event
    ''' counts only after 300 ms or when the position changes by more than one pixel.
    ''' </summary>
    Private ReadOnly _lastDragCompletePos As New Dictionary(Of String, Point)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _lastDragCompleteTick As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Ids whose Show() line already exists in the script, so later actions do not write it again.
    ''' </summary>
    Private ReadOnly _introducedToScript As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Ids this form believes are on screen. It is updated next to every Show and Hide call and is
    ''' never read back from the server.
    ''' </summary>
    Private ReadOnly _visible As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' The request WaitForRequest is blocked on. RequestComplete compares incoming requests to it
    ''' by reference and sets _waitingDone on a match. _cancelWait makes the wait return without a
    ''' completion.
    ''' </summary>
    Private _waitingReq As Object = Nothing
    Private _waitingDone As Boolean = False
    Private _cancelWait As Boolean = False
    ''' <summary>
    ''' The default of 15 twips per pixel is 1440/96, the value InitTwipsPerPixel computes at 96
    ''' DPI. The constructor replaces it with the form's real DPI.
    ''' </summary>
    Private _twipsPerPixelX As Double = 15.0R
    Private _twipsPerPixelY As Double = 15.0R

    ''' <summary>
    ''' Recorded on MouseDown of each control wired by AttachSharedContextMenu, so What's This knows
    ''' which control was right-clicked.
    ''' </summary>
    Private _lastClickedControl As Control = Nothing

    ''' <summary>
    ''' Set while code fills or selects the animation list, so that
    ''' AnimationComboBox_SelectedIndexChanged does not start a preview. _previewingAnimation blocks
    ''' a second preview while one is waiting.
    ''' </summary>
    Private _suppressAnimationComboEvent As Boolean = False
    Private _previewingAnimation As Boolean = False


    ''' <summary>
    ''' A blank character combo runs the tour of every character. Otherwise it runs the animation
    ''' tour of the chosen character, speaking each animation's name. ShowTellBtn_Click uses the
    ''' same rule.
    ''' </summary>
    Public Sub RunCharacterIntroFromParent()
        ' Called by Form1 when the user selects the agent's context menu intro
        If CharComboBox Is Nothing Then Exit Sub

        If String.IsNullOrWhiteSpace(CharComboBox.Text) Then
            ShowAndTellChars()
        Else
            ' If a specific character is already chosen, run that character's intro
            RunShowAndTell(speakAnimationName:=True)
        End If
    End Sub

    ''' <summary>
    ''' Walks the character list from the selected entry, or from the first, to the end. Each
    ''' character is loaded, moved to the spawn point, shown and made to speak its own id, then
    ''' unloaded with all its tracking removed. Nothing is written to the script. Every step is
    ''' waited on, so Stop ends the tour at the next check.
    ''' </summary>
    Public Sub ShowAndTellChars()
        ' Iterate through all agent characters.
        ' Show each one while reading their name.
        If _showTellRunning Then Exit Sub
        If CharComboBox.Items.Count = 0 Then Exit Sub

        _showTellRunning = True
        ' Cleared first so a cancel left over from an earlier Stop does not make the first wait
        ' return at once.
        _cancelWait = False

        Dim startIndex As Integer = CharComboBox.SelectedIndex
        If startIndex < 0 Then startIndex = 0

        Try
            ' Combo items are never removed during the tour, so the indexes stay valid while
            ' characters are unloaded one by one.
            For i As Integer = startIndex To CharComboBox.Items.Count - 1
                If Not _showTellRunning Then Exit Sub

                Dim id As String = TryCast(CharComboBox.Items(i), String)
                If String.IsNullOrWhiteSpace(id) Then Continue For

                ' Update UI selection to follow playback
                _suppressCharComboEvent = True
                Try
                    CharComboBox.SelectedIndex = i
                Finally
                    _suppressCharComboEvent = False
                End Try

                ' Set current selection + clear animation list so it won't spam events
                curId = id
                curChar = Nothing
                AnimationComboBox.Items.Clear()

                Dim ch = EnsureLoadedById(id)
                If ch Is Nothing Then Continue For

                ' Make this the "current agent" for the rest of the app
                SetActiveFromAgentEvent(id, refreshAnimList:=False)
                ApplyAgentBehaviorSettings(ch)

                Try
                    ' Spawn near the SELNENEX Speaker panel (TopLeft + (10,10))
                    Dim spawn As Point = GetDefaultSpawnPoint()
                    Try
                        Dim reqMove = ch.MoveTo(CShort(spawn.X), CShort(spawn.Y), 0) ' ssFast
                        WaitForRequest(reqMove)
                    Catch
                        ' If the MoveTo with speed 0 throws, it is retried with Type.Missing so
                        ' the control's own speed is used. A second failure leaves the character
                        ' where it is.
                        Try
                            Dim reqMove2 = ch.MoveTo(CShort(spawn.X), CShort(spawn.Y), Type.Missing) ' use current speed
                            WaitForRequest(reqMove2)
                        Catch
                        End Try
                    End Try
                    ApplyAgentBehaviorSettings(ch)

                    Dim reqShow = ch.Show(False) ' no fast-show
                    WaitForRequest(reqShow)

                    ' Marked visible only after the Show wait. It is removed again before the
                    ' unload, so _visible never keeps an unloaded id.
                    _visible.Add(id)

                    If Not _showTellRunning Then Exit Sub

                    ' Speaks the id, which is the file name, as the character's introduction.
                    Dim reqSpeak = ch.Speak(id, Nothing)
                    WaitForRequest(reqSpeak)

                    If Not _showTellRunning Then Exit Sub

                    ' -----------------------------------------
                    ' Vanish the agent completely
                    ' -----------------------------------------

                    _visible.Remove(id)
                    ' Remove from SELNENEX’s internal list so nothing interacts with it
                    Try
                        If MyAgent IsNot Nothing Then
                            MyAgent.Characters.Unload(id)
                        End If
                    Catch
                    End Try
                    ' The entry is dropped after the server unload, so a later EnsureLoadedById
                    ' loads the file again instead of reusing the released object.
                    loaded.Remove(id)
                    ' Prevent future spawn/placement references
                    _spawnPending.Remove(id)
                    _hasPlaced.Remove(id)
                    _introducedToScript.Remove(id)

                    ' Clear tracking entries
                    _lastLoggedPos.Remove(id)
                    _lastDragCompletePos.Remove(id)
                    _lastDragCompleteTick.Remove(id)

                    ' Clear SELNENEX's current-agent pointers
                    curChar = Nothing
                    curId = ""

                Catch
                    Try
                        ' On any failure the id is dropped from loaded and _visible so the next
                        ' character starts clean. The server unload may not have happened in that
                        ' case.
                        _visible.Remove(id)
                        loaded.Remove(id)
                    Catch
                    End Try
                End Try

                ' Pumps messages between characters so Stop clicks and repaints are handled even
                ' when a step returned without waiting.
                Application.DoEvents()
            Next

        Finally
            ' Finally also runs on the Exit Sub paths. The flags, the wait state and the
            ' current-agent pointers are therefore always reset after a tour, leaving no character
            ' current.
            _showTellRunning = False
            _waitingReq = Nothing
            _waitingDone = False
            _cancelWait = False
            curChar = Nothing
            curId = ""
            AnimationComboBox.Items.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Fills both coordinate pairs with the named screen-edge tokens ResolveMashCoordinate accepts,
    ''' plus one literal integer it parses as a number. The combos still accept free text, and each
    ''' axis's item array is shared by its Move and Gesture boxes.
    ''' </summary>
    Private Sub PopulateMashCoordinateCombos()
        Dim xItems = New Object() {"LeftX", "CenterX", "RightX", "-128"}
        Dim yItems = New Object() {"TopY", "CenterY", "BottomY", "-128"}

        MoveXComboBox.Items.Clear()
        GestureXComboBox.Items.Clear()
        MoveYComboBox.Items.Clear()
        GestureYComboBox.Items.Clear()

        MoveXComboBox.Items.AddRange(xItems)
        GestureXComboBox.Items.AddRange(xItems)
        MoveYComboBox.Items.AddRange(yItems)
        GestureYComboBox.Items.AddRange(yItems)

    End Sub

    ''' <summary>
    ''' Normalises a coordinate token before it is parsed and before it is written to the script.
    ''' Quotes and all spaces are removed, so ' "Left X" ' becomes LeftX and " 1 2 " becomes 12.
    ''' </summary>
    Private Shared Function CleanCoordToken(value As String) As String
        If value Is Nothing Then Return ""
        Return value.Trim().Replace("""", "").Replace("'", "").Replace(" ", "")
    End Function

    ''' <summary>
    ''' An integer is used as is. Otherwise a name is resolved against
    ''' SystemInformation.VirtualScreen, which spans all monitors. With a virtual screen at Left
    ''' -1920 and Width 3840, CenterX gives -1920 + 1920 = 0 and RightX gives 1920, one past the
    ''' last column. Unknown names and blank input return False with result 0.
    ''' </summary>
    Private Shared Function ResolveMashCoordinate(value As String, isX As Boolean, ByRef result As Integer) As Boolean
        result = 0

        Dim clean As String = CleanCoordToken(value)
        If clean.Length = 0 Then Return False

        If Integer.TryParse(clean, result) Then Return True

        Dim vs As Rectangle = SystemInformation.VirtualScreen

        ' The X branch returns in every case, so the Y table below is reached only when isX is
        ' False. CENTER/CENTRE therefore means the horizontal or the vertical middle, depending on
        ' the axis.
        If isX Then
            Select Case clean.ToUpperInvariant()
                Case "LEFTX", "LEFT"
                    result = vs.Left
                    Return True

                Case "CENTERX", "CENTREX", "CENTER", "CENTRE"
                    result = vs.Left + (vs.Width \ 2)
                    Return True

                Case "RIGHTX", "RIGHT"
                    result = vs.Right
                    Return True

                Case Else
                    Return False
            End Select
        End If

        Select Case clean.ToUpperInvariant()
            Case "TOPY", "TOP"
                result = vs.Top
                Return True

            Case "CENTERY", "CENTREY", "CENTER", "CENTRE"
                result = vs.Top + (vs.Height \ 2)
                Return True

            Case "BOTTOMY", "BOTTOM"
                result = vs.Bottom
                Return True

            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Accepts exactly two comma-separated tokens between the first "(" and the last ")".
    ''' GestureAt(CenterX, 200) gives the virtual screen's middle column and 200. A missing bracket,
    ''' any other count or an unresolvable token returns False.
    ''' </summary>
    Private Shared Function TryParseCoordPair(callText As String,
                                              ByRef x As Integer,
                                              ByRef y As Integer) As Boolean
        x = 0
        y = 0

        Dim openParen As Integer = callText.IndexOf("("c)
        Dim closeParen As Integer = callText.LastIndexOf(")"c)

        If openParen < 0 OrElse closeParen <= openParen Then Return False

        Dim inside As String = callText.Substring(openParen + 1, closeParen - openParen - 1).Trim()
        Dim parts() As String = inside.Split(","c)

        If parts.Length <> 2 Then Return False

        Return ResolveMashCoordinate(parts(0), True, x) AndAlso
               ResolveMashCoordinate(parts(1), False, y)
    End Function

    ''' <summary>
    ''' Works like TryParseCoordPair with an optional third integer for speed. MoveTo(LeftX, TopY,
    ''' 1) sets speed to 1, while MoveTo(10, 20) leaves it Nothing so the caller passes
    ''' Type.Missing. More than three parts, or a speed that is not an integer, fails the whole
    ''' call.
    ''' </summary>
    Private Shared Function TryParseMoveArgsMash(callText As String,
                                                 ByRef x As Integer,
                                                 ByRef y As Integer,
                                                 ByRef speed As Integer?) As Boolean
        x = 0
        y = 0
        speed = Nothing

        Dim openParen As Integer = callText.IndexOf("("c)
        Dim closeParen As Integer = callText.LastIndexOf(")"c)

        If openParen < 0 OrElse closeParen <= openParen Then Return False

        Dim inside As String = callText.Substring(openParen + 1, closeParen - openParen - 1).Trim()
        Dim parts() As String = inside.Split(","c)

        If parts.Length < 2 OrElse parts.Length > 3 Then Return False

        If Not ResolveMashCoordinate(parts(0), True, x) Then Return False
        If Not ResolveMashCoordinate(parts(1), False, y) Then Return False

        If parts.Length = 3 Then
            Dim s As Integer
            If Not Integer.TryParse(parts(2).Trim(), s) Then Return False
            speed = s
        End If

        Return True
    End Function

    Private Sub InsertAtTopOfScript(line As String)
        If Not AutoAddEnabled() Then Exit Sub
        If String.IsNullOrWhiteSpace(line) Then Exit Sub

        Try
            Dim sf = Me.ScriptUI
            If sf Is Nothing OrElse sf.IsDisposed Then Exit Sub

            ' Insert logical line at TOP (no automatic trailing newline)
            sf.TextBox1.Text = line & Environment.NewLine & sf.TextBox1.Text
            sf.TextBox1.GotoPosition(sf.TextBox1.TextLength)
            sf.TextBox1.ScrollCaret()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Public entry point for other forms. It goes through AppendToScript, so it writes only while
    ''' recording is on and ignores blank lines.
    ''' </summary>
    Public Sub AppendAgentLineToScript(line As String)
        AppendToScript(line)
    End Sub

    ''' <summary>
    ''' Lets other code block on an agent request with the same message-pumping wait, cancel rules
    ''' and script-state notice as this form's own calls.
    ''' </summary>
    Public Sub WaitForAgentRequestPublic(req As Object)
        WaitForRequest(req)
    End Sub

    ''' <summary>
    ''' InitTwipsPerPixel calls CreateGraphics, which needs the form's handle, so it runs after
    ''' InitializeComponent. charsDir is ReadOnly and can only be set here.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        InitTwipsPerPixel()
        charsDir = IO.Path.Combine(msAgentRoot, "chars")
    End Sub

    ''' <summary>
    ''' Builds a script line for the current character: body "Show()" with curId "Helper" gives
    ''' Agent_Helper.Show(). With no current character the prefix is "Agent_." and the line names no
    ''' character.
    ''' </summary>
    Public Function MakeAgentLine(ByVal body As String) As String
        Return AgentLine(curId, body)
    End Function

    ''' <summary>
    ''' Puts the line above the existing script text instead of at the end as AppendToScript does,
    ''' with the same recording and blank-line checks. The caret then moves to the end of the text,
    ''' and errors from a closing script form are swallowed.
    ''' </summary>
    Public Sub InsertAgentLineAtTop(line As String)
        If Not AutoAddEnabled() Then Exit Sub
        If String.IsNullOrWhiteSpace(line) Then Exit Sub

        Try
            Dim sf = Me.ScriptUI
            If sf Is Nothing OrElse sf.IsDisposed Then Exit Sub

            sf.TextBox1.Text = line & Environment.NewLine & sf.TextBox1.Text
            sf.TextBox1.GotoPosition(sf.TextBox1.TextLength)
        Catch
        End Try
    End Sub

    Private Sub ApplyIdleSetting(ch As AgentObjects.IAgentCtlCharacterEx)
        If ch Is Nothing Then Exit Sub
        Try
            ch.IdleOn = My.Settings.IdleOn
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns curChar without loading anything, so it is Nothing after a new combo selection until
    ''' something loads that character. GetActiveAgent loads it instead.
    ''' </summary>
    Public Function GetCurrentAgent() As AgentObjects.IAgentCtlCharacterEx
        Return curChar
    End Function

    ''' <summary>
    ''' On Error Resume Next lets each setup step run even if an earlier one fails.
    ''' SetupShowTellMenu must run before AttachSharedContextMenu, so the Show and Tell menu already
    ''' exists and gets What's This appended instead of being replaced.
    ''' </summary>
    Private Sub Form3Agent_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error Resume Next
        Instance = Me
        PopulateCharCombo_NoAutoSelect()
        PopulateMashCoordinateCombos()
        SetupShowTellMenu()
        AttachSharedContextMenu()
        TextBox1.Text = My.Settings.SpeakboxDefaultText

    End Sub

    ''' <summary>
    ''' Pushes the flag to each loaded character, skipping any whose COM call fails. My.Settings is
    ''' not changed, so characters loaded later take My.Settings.SoundEffectsOnAgent through
    ''' ApplyAgentBehaviorSettings instead.
    ''' </summary>
    Public Sub SetAllActiveAgentsSoundEffectsOn(soundEffectsOn As Boolean)
        Try
            For Each id As String In loaded.Keys
                Try
                    Dim ch = loaded(id)
                    If ch IsNot Nothing Then
                        ch.SoundEffectsOn = soundEffectsOn
                    End If
                Catch
                    Continue For
                End Try
            Next
        Catch
            Exit Sub
        End Try
    End Sub


    ' WHAT'S THIS (shared helpers)

    Private Sub AttachSharedContextMenu()
        ' Wires every listed control so What's This can name it. The MouseDown handler is removed
        ' before it is added, so calling this again does not attach a second one. A control with
        ' its own menu gets a What's This item appended, text boxes get the full edit menu, and
        ' other controls get a menu holding only What's This.
        Dim targets As Control() = {
            Button1, Button2, SpeakBtn, PlayBtn,
            Button3, Button4, Button5, ThinkBtn,
            WhisperBtn, MonotoneBtn, ShowTellBtn, RefreshCharComboBtn,
            CharComboBox, AnimationComboBox, TextBox1, MoveXComboBox, MoveYComboBox,
            GestureXComboBox, GestureYComboBox,
            Panel1
        }

        For Each c In targets
            If c Is Nothing Then Continue For
            RemoveHandler c.MouseDown, AddressOf AnyControl_MouseDown
            AddHandler c.MouseDown, AddressOf AnyControl_MouseDown
            If c.ContextMenuStrip IsNot Nothing Then
                EnsureSingleWhatsThisItem(c.ContextMenuStrip)
            ElseIf ControlHasTip(c) Then
                If TypeOf c Is TextBoxBase Then
                    c.ContextMenuStrip = BuildTextBoxMenuWithWhatsThis(CType(c, TextBoxBase))
                Else
                    c.ContextMenuStrip = BuildSimpleWhatsThisOnlyMenu()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Matches by the control's Name, not by reference. The names are the same set wired in
    ''' AttachSharedContextMenu, so each of those controls receives a menu.
    ''' </summary>
    Private Function ControlHasTip(c As Control) As Boolean
        If c Is Nothing Then Return False
        Select Case c.Name
            Case "Button1", "Button2", "SpeakBtn", "PlayBtn",
                 "Button3", "Button4", "Button5",
                 "WhisperBtn", "MonotoneBtn", "ThinkBtn", "ShowTellBtn", "RefreshCharComboBtn",
                 "CharComboBox", "AnimationComboBox", "TextBox1", "MoveXComboBox", "MoveYComboBox",
                 "GestureXComboBox", "GestureYComboBox",
                 "Panel1"
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Picks the title, text, anchor control and balloon style by src.Name. A name not listed falls
    ''' to the generic tip, which shows that Name. Each pair of Move or Gesture coordinate boxes
    ''' shares one tip, anchored to whichever box was clicked.
    ''' </summary>
    Private Sub ShowTipForControl(src As Control)
        Select Case src.Name
            Case "CharComboBox"
                FrontierTip.Show("Agent selector",
                    "Pick which Microsoft Agent character you want to control.",
                    CharComboBox,
                    BalloonStyle.Rounded, timeoutMs:=0, closeButton:=False, topMost:=True)
            Case "AnimationComboBox"
                FrontierTip.Show("Animation selector",
                    "Select an animation, then press Play to run it.",
                    AnimationComboBox,
                    BalloonStyle.Rounded, timeoutMs:=0, closeButton:=False, topMost:=True)
            Case "ThinkBtn"
                FrontierTip.Show("Think",
                    "Makes the selected agent think the text in the speak box.",
                    ThinkBtn,
                    BalloonStyle.Square, timeoutMs:=0, closeButton:=False, topMost:=True)
            Case "TextBox1"
                FrontierTip.Show("Speak box",
                    "Type what you want the agent to say, then press Speak, Whisper, Think, or Monotone.",
                    TextBox1,
                    BalloonStyle.Thought, timeoutMs:=0, closeButton:=False, topMost:=True)
            Case "Button1"
                FrontierTip.Show("Show agent",
                    "Loads and shows the selected Microsoft Agent character.",
                    Button1,
                    BalloonStyle.Square, timeoutMs:=0, closeButton:=False, topMost:=True)
            Case "Button2"
                FrontierTip.Show("Hide agent",
                    "Hides the current agent and records a Hide line if recording is enabled.",
                    Button2,
                    BalloonStyle.Square, timeoutMs:=0, closeButton:=False, topMost:=True)
            Case "SpeakBtn"
                FrontierTip.Show("Speak",
                    "Makes the selected agent speak the text in the speak box.",
                    SpeakBtn,
                    BalloonStyle.Square, timeoutMs:=0, closeButton:=False, topMost:=True)
            Case "PlayBtn"
                FrontierTip.Show("Play animation",
                    "Plays the selected animation from the animation list.",
                    PlayBtn,
                    BalloonStyle.Square, timeoutMs:=0, closeButton:=False, topMost:=True)
            Case "Button5"
                FrontierTip.Show("Stop",
                    "Stops the current agent action, speech, or Show and Tell playback.",
                    Button5,
                    BalloonStyle.Square, timeoutMs:=0, closeButton:=False, topMost:=True)
            Case "WhisperBtn"
                FrontierTip.Show("Whisper",
                    "Makes the agent speak using the Microsoft Agent whisper tag.",
                    WhisperBtn,
                    BalloonStyle.Square, timeoutMs:=0, closeButton:=False, topMost:=True)
            Case "MonotoneBtn"
                FrontierTip.Show("Monotone",
                    "Makes the agent speak using the Microsoft Agent monotone tag.",
                    MonotoneBtn,
                    BalloonStyle.Square, timeoutMs:=0, closeButton:=False, topMost:=True)
            Case "ShowTellBtn"
                FrontierTip.Show("Show and Tell",
                    "Runs through the agent's animations. Right-click it for silent mode.",
                    ShowTellBtn,
                    BalloonStyle.Square, timeoutMs:=0, closeButton:=False, topMost:=True)
            Case "RefreshCharComboBtn"
                FrontierTip.Show("Refresh agents",
                    "Reloads the list of .ACS characters from the Microsoft Agent chars folder.",
                    RefreshCharComboBtn,
                    BalloonStyle.Square, timeoutMs:=0, closeButton:=False, topMost:=True)
            Case "Button4"
                FrontierTip.Show("MoveTo",
                    "Moves the selected agent to the X and Y coordinates.",
                    Button4,
                    BalloonStyle.Square, timeoutMs:=0, closeButton:=False, topMost:=True)
            Case "Button3"
                FrontierTip.Show("GestureAt",
                    "Makes the selected agent gesture toward the X and Y coordinates.",
                    Button3,
                    BalloonStyle.Square, timeoutMs:=0, closeButton:=False, topMost:=True)
            Case "MoveXComboBox", "MoveYComboBox"
                FrontierTip.Show("Move coordinates",
                    "Enter the screen X and Y position for MoveTo.",
                    src,
                    BalloonStyle.Rounded, timeoutMs:=0, closeButton:=False, topMost:=True)
            Case "GestureXComboBox", "GestureYComboBox"
                FrontierTip.Show("Gesture coordinates",
                    "Enter the screen X and Y position for GestureAt.",
                    src,
                    BalloonStyle.Rounded, timeoutMs:=0, closeButton:=False, topMost:=True)
            Case "Panel1"
                FrontierTip.Show("Spawn panel",
                    "Agents initially appear near this area before you drag them elsewhere.",
                    Panel1,
                    BalloonStyle.Tilted, timeoutMs:=0, closeButton:=False, topMost:=True)
            Case Else
                FrontierTip.Show("Agent tip",
                    "No specific tip has been written for: " & src.Name,
                    src,
                    BalloonStyle.Cloud, timeoutMs:=0, closeButton:=False, topMost:=True)
        End Select
    End Sub

    ''' <summary>
    ''' Walks backwards so RemoveAt does not skip the next item, dropping any earlier What's This
    ''' found by name or by either spelling of its text. It then adds one fresh item. A separator
    ''' goes in first only when the last remaining item is not already one, so repeated calls leave
    ''' one item and one separator.
    ''' </summary>
    Private Sub EnsureSingleWhatsThisItem(cms As ContextMenuStrip)
        If cms Is Nothing Then Exit Sub
        For i As Integer = cms.Items.Count - 1 To 0 Step -1
            Dim it = cms.Items(i)
            If it Is Nothing Then Continue For
            If String.Equals(it.Name, "miWhatsThis", StringComparison.OrdinalIgnoreCase) OrElse
               String.Equals(it.Text.Trim(), "What's This?", StringComparison.OrdinalIgnoreCase) OrElse
               String.Equals(it.Text.Trim(), "Whats This?", StringComparison.OrdinalIgnoreCase) Then
                cms.Items.RemoveAt(i)
            End If
        Next
        If cms.Items.Count > 0 AndAlso Not TypeOf cms.Items(cms.Items.Count - 1) Is ToolStripSeparator Then
            cms.Items.Add(New ToolStripSeparator() With {.Name = "miWhatsThis_sep"})
        End If
        Dim miWhatsThis As New ToolStripMenuItem("What's This?") With {.Name = "miWhatsThis"}
        AddHandler miWhatsThis.Click, AddressOf WhatsThis_Click
        cms.Items.Add(miWhatsThis)
    End Sub

    ''' <summary>
    ''' Used for controls that have a tip but no menu of their own.
    ''' </summary>
    Private Function BuildSimpleWhatsThisOnlyMenu() As ContextMenuStrip
        Dim cms As New ContextMenuStrip()
        Dim miWhatsThis As New ToolStripMenuItem("What's This?") With {.Name = "miWhatsThis"}
        AddHandler miWhatsThis.Click, AddressOf WhatsThis_Click
        cms.Items.Add(miWhatsThis)
        Return cms
    End Function
    ''' <summary>
    ''' Builds a standard edit menu for tb, plus speech-tag inserts, SELNENEX snippet inserts and What's
    ''' This. Every handler captures tb, so each text box needs its own menu.
    ''' </summary>
    Private Function BuildTextBoxMenuWithWhatsThis(tb As TextBoxBase) As ContextMenuStrip
        Dim cms As New ContextMenuStrip()
        Dim miUndo As New ToolStripMenuItem("Undo")
        AddHandler miUndo.Click, Sub() If tb.CanUndo Then tb.Undo()
        Dim miCut As New ToolStripMenuItem("Cut")
        AddHandler miCut.Click, Sub() tb.Cut()
        Dim miCopy As New ToolStripMenuItem("Copy")
        AddHandler miCopy.Click, Sub() tb.Copy()
        Dim miPaste As New ToolStripMenuItem("Paste")
        AddHandler miPaste.Click, Sub() tb.Paste()
        Dim miDelete As New ToolStripMenuItem("Delete")
        AddHandler miDelete.Click, Sub()
                                       If tb.SelectionLength > 0 Then tb.SelectedText = ""
                                   End Sub
        Dim miSelectAll As New ToolStripMenuItem("Select All")
        AddHandler miSelectAll.Click, Sub() tb.SelectAll()
        cms.Items.Add(miUndo)
        cms.Items.Add(New ToolStripSeparator())
        cms.Items.Add(miCut)
        cms.Items.Add(miCopy)
        cms.Items.Add(miPaste)
        cms.Items.Add(miDelete)
        cms.Items.Add(New ToolStripSeparator())
        cms.Items.Add(miSelectAll)
        cms.Items.Add(New ToolStripSeparator())

        ' - Agent Tags (Insert Speech Tag > Add Emphasis)
        Dim miInsertSpeechTag As New ToolStripMenuItem("Insert Speech Tag")
        Dim miAddEmphasisTag As New ToolStripMenuItem("Add Emphasis")
        AddHandler miAddEmphasisTag.Click, Sub() InsertTagBeforeSelectionOrCaret(tb, "\Emp\")
        Dim miAddPause As New ToolStripMenuItem("Add 1-second pause")
        AddHandler miAddPause.Click, Sub() InsertTagBeforeSelectionOrCaret(tb, "\Pau=1000\")
        miInsertSpeechTag.DropDownItems.Add(miAddEmphasisTag)
        miInsertSpeechTag.DropDownItems.Add(miAddPause)
        cms.Items.Add(miInsertSpeechTag)

        ' - Agent Functions (Insert SELNENEX Function)
        ' Example-only (does not execute), inserts a ready-to-run SELNENEX.* snippet.
        Dim miInsertSelnenexFunction As New ToolStripMenuItem("Insert SELNENEX Function")
        AddFunctionInsertItem(miInsertSelnenexFunction, tb, "Random Number", "SELNENEX.Random(1,10)")
        AddFunctionInsertItem(miInsertSelnenexFunction, tb, "Random Choice", "SELNENEX.Choose(""Hello!"",""Hi!"",""Howdy!"")")
        AddFunctionInsertItem(miInsertSelnenexFunction, tb, "Variable", "SELNENEX.GetVar(""name"")")
        AddFunctionInsertItem(miInsertSelnenexFunction, tb, "Number Variable", "SELNENEX.GetVarNum(""score"")")
        AddFunctionInsertItem(miInsertSelnenexFunction, tb, "Time of Day", "SELNENEX.TimeOfDay()")
        AddFunctionInsertItem(miInsertSelnenexFunction, tb, "Windows Username", "SELNENEX.Username()")
        AddFunctionInsertItem(miInsertSelnenexFunction, tb, "Computer Name", "SELNENEX.MachineName()")
        AddFunctionInsertItem(miInsertSelnenexFunction, tb, "Math", "SELNENEX.Math(5+3*2)")
        AddFunctionInsertItem(miInsertSelnenexFunction, tb, "If / Condition", "SELNENEX.If(SELNENEX.GetVarNum(""score"") >= 60, ""Passed!"", ""Failed!"")")
        AddFunctionInsertItem(miInsertSelnenexFunction, tb, "Read File", "SELNENEX.FileRead(""C:\test.txt"")")
        miInsertSelnenexFunction.DropDownItems.Add(New ToolStripSeparator())
        AddFunctionInsertItem(miInsertSelnenexFunction, tb, "Agent Property", "SELNENEX.AgentProp(""Name"")")
        AddFunctionInsertItem(miInsertSelnenexFunction, tb, "Actor Property", "SELNENEX.ActorProp(""Name"")")
        cms.Items.Add(miInsertSelnenexFunction)
        cms.Items.Add(New ToolStripSeparator())

        Dim miWhatsThis As New ToolStripMenuItem("What's This?") With {.Name = "miWhatsThis"}
        AddHandler miWhatsThis.Click, AddressOf WhatsThis_Click
        cms.Items.Add(miWhatsThis)

        ' Runs each time the menu opens, so item states follow the box's current selection, undo
        ' buffer, clipboard and ReadOnly flag. The speech-tag submenu stays enabled, but
        ' InsertTagBeforeSelectionOrCaret does nothing on a read-only box.
        AddHandler cms.Opening, Sub(s, e)
                                    miUndo.Enabled = tb.CanUndo
                                    miCut.Enabled = (tb.SelectionLength > 0) AndAlso Not tb.ReadOnly
                                    miCopy.Enabled = (tb.SelectionLength > 0)
                                    miPaste.Enabled = Clipboard.ContainsText() AndAlso Not tb.ReadOnly
                                    miDelete.Enabled = (tb.SelectionLength > 0) AndAlso Not tb.ReadOnly
                                    miSelectAll.Enabled = (tb.TextLength > 0)
                                    miInsertSelnenexFunction.Enabled = Not tb.ReadOnly
                                End Sub

        Return cms
    End Function

    ''' <summary>
    ''' Each item captures tb and insertText, so a click inserts that snippet into the box whose
    ''' menu it belongs to.
    ''' </summary>
    Private Sub AddFunctionInsertItem(parent As ToolStripMenuItem, tb As TextBoxBase, title As String, insertText As String)
        Dim item As New ToolStripMenuItem(title)
        AddHandler item.Click, Sub() InsertTextAtCaret(tb, insertText)
        parent.DropDownItems.Add(item)
    End Sub

    ''' <summary>
    ''' Inserts the tag at the start of the selection and keeps the same text selected. With "hello
    ''' world" and "world" selected (start 6, length 5), the tag \Emp\ gives "hello \Emp\world" with
    ''' the selection at start 11, length 5. With no selection the caret ends just after the tag.
    ''' </summary>
    Private Sub InsertTagBeforeSelectionOrCaret(tb As TextBoxBase, tagText As String)
        If tb Is Nothing OrElse tb.ReadOnly Then Exit Sub
        If String.IsNullOrEmpty(tagText) Then Exit Sub

        ' Preserve selection length
        Dim origStart As Integer = tb.SelectionStart
        Dim origLen As Integer = tb.SelectionLength

        If origLen > 0 Then
            ' Insert at the beginning of the selection
            tb.SelectionStart = origStart
            tb.SelectionLength = 0
            tb.SelectedText = tagText
            ' Keep the original selection (shifted right by tag length)
            tb.SelectionStart = origStart + tagText.Length
            tb.SelectionLength = origLen
        Else
            ' Simple caret insert
            tb.SelectedText = tagText
            tb.SelectionStart = origStart + tagText.Length
            tb.SelectionLength = 0
        End If

        tb.Focus()
    End Sub

    ''' <summary>
    ''' Replaces the selection with insertText, or inserts at the caret. With no selection, a space
    ''' is added first when the preceding character is not whitespace. For example, "Hi" with the
    ''' caret at 2 becomes "Hi SELNENEX.Random(1,10)".
    ''' </summary>
    Private Sub InsertTextAtCaret(tb As TextBoxBase, insertText As String)
        If tb Is Nothing OrElse tb.ReadOnly Then Exit Sub

        Dim prefix As String = ""
        If tb.SelectionStart > 0 AndAlso tb.SelectionLength = 0 Then
            Dim prev As Char = tb.Text(tb.SelectionStart - 1)
            If Not Char.IsWhiteSpace(prev) Then prefix = " "
        End If

        tb.SelectedText = prefix & insertText
        tb.Focus()
        tb.SelectionStart = tb.SelectionStart
    End Sub

    ''' <summary>
    ''' Prefers the control last pressed with the mouse. When none has been recorded, it falls back
    ''' to the menu's SourceControl, which covers a menu opened from the keyboard.
    ''' </summary>
    Private Sub WhatsThis_Click(sender As Object, e As EventArgs)
        Dim src As Control = _lastClickedControl

        If src Is Nothing Then
            Dim it = TryCast(sender, ToolStripItem)
            Dim cms = TryCast(If(it Is Nothing, Nothing, it.Owner), ContextMenuStrip)
            If cms IsNot Nothing Then src = cms.SourceControl
        End If

        If src IsNot Nothing Then ShowTipForControl(src)
    End Sub
    Private Sub AnyControl_MouseDown(sender As Object, e As MouseEventArgs)
        _lastClickedControl = TryCast(sender, Control)
    End Sub


    ''' <summary>
    ''' Connects first so the sheet can be shown before any character is loaded. The Page string
    ''' picks the tab, and PropertySheetSettings does the same with another page.
    ''' </summary>
    Public Sub PropertySheet()
        EnsureAgentConnected()
        If MyAgent IsNot Nothing AndAlso MyAgent.PropertySheet IsNot Nothing Then
            MyAgent.PropertySheet.Page = "Copyright"
            MyAgent.PropertySheet.Visible = True
        End If
    End Sub
    Public Sub PropertySheetSettings()
        EnsureAgentConnected()
        If MyAgent IsNot Nothing AndAlso MyAgent.PropertySheet IsNot Nothing Then
            MyAgent.PropertySheet.Page = "Output"
            MyAgent.PropertySheet.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' A right-click on ShowTellBtn offers the silent tour, which plays each animation without
    ''' speaking its name.
    ''' </summary>
    Private Sub SetupShowTellMenu()
        Dim ctx As New ContextMenuStrip()
        Dim itemSilent As New ToolStripMenuItem("Show and Tell silently")
        AddHandler itemSilent.Click, AddressOf ShowTellSilentMenu_Click
        ctx.Items.Add(itemSilent)
        ShowTellBtn.ContextMenuStrip = ctx
    End Sub
    Private Sub ShowTellSilentMenu_Click(sender As Object, e As EventArgs)
        RunShowAndTell(speakAnimationName:=False)
    End Sub

    ''' <summary>
    ''' Instance is cleared only when it still points at this form, so an older form closing does
    ''' not clear a newer one.
    ''' </summary>
    Private Sub Form3Agent_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If Object.ReferenceEquals(Instance, Me) Then
            Instance = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Puts the combo text, with spaces turned into underscores, after "Agent_": "My Char" gives
    ''' Agent_My_Char. No selection or a blank item gives Agent_AGENT. Unlike MakeSafeAlias, every
    ''' other character is kept.
    ''' </summary>
    Public Function GetSelectedAgentScriptName() As String
        If CharComboBox.SelectedItem Is Nothing Then Return "Agent_AGENT"

        Dim raw As String = CharComboBox.SelectedItem.ToString().Trim()
        If raw = "" Then Return "Agent_AGENT"

        Dim safe As String = raw.Replace(" ", "_")

        Return "Agent_" & safe
    End Function

    ''' <summary>
    ''' Hides and unloads every loaded character and writes nothing to the script. When nothing is
    ''' loaded, only the pointers and the animation list are reset, and the character combo keeps
    ''' its selection.
    ''' </summary>
    Public Sub UnloadAllAgentsNoRecord()
        Try
            ' Collect IDs first so we’re not modifying the dictionary while iterating.
            If loaded Is Nothing OrElse loaded.Count = 0 Then
                ' Still reset UI even if nothing is loaded
                curChar = Nothing
                curId = ""
                AnimationComboBox.Items.Clear()
                Exit Sub
            End If

            Dim ids As New List(Of String)()
            For Each k In loaded.Keys
                ids.Add(k)
            Next

            ' Best-effort hide/unload of actual Microsoft Agent objects
            For Each id As String In ids
                Try
                    ' If this ID is currently loaded on the agent server, hide it
                    If loaded.ContainsKey(id) Then
                        Try
                            loaded(id).Hide(False)
                        Catch
                        End Try
                    End If

                    ' Also remove from SELNENEX’s character collection if present
                    If MyAgent IsNot Nothing Then
                        Try
                            MyAgent.Characters.Unload(id)
                        Catch
                        End Try
                    End If
                Catch
                    Continue For
                End Try
            Next

            ' Clear all the character tracking / pending state
            loaded.Clear()
            _visible.Clear()
            _introducedToScript.Clear()
            _spawnPending.Clear()
            _hasPlaced.Clear()
            _lastLoggedPos.Clear()
            _lastDragCompletePos.Clear()
            _lastDragCompleteTick.Clear()
            curChar = Nothing
            curId = ""
            ' Reset UI so animation list is no longer from the unloaded agent
            AnimationComboBox.Items.Clear()

            ' Also reset char combo back to "no selection"
            _suppressCharComboEvent = True
            Try
                ' CharComboBox.Text is blanked as well, so the next Show and Tell click takes the
                ' all-characters path.
                CharComboBox.SelectedIndex = -1
                CharComboBox.Text = ""
            Finally
                _suppressCharComboEvent = False
            End Try
        Catch
            ' Silent no-op on errors
        End Try
    End Sub

    ''' <summary>
    ''' Hides each loaded character but keeps it loaded, so a later Show reuses the object. The id
    ''' leaves _visible even when Hide throws, and nothing is written to the script.
    ''' </summary>
    Public Sub HideAllAgentsNoRecord()
        Try
            For Each kvp In loaded
                Try
                    kvp.Value.Hide(True)
                Catch
                End Try
                _visible.Remove(kvp.Key)
            Next
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Unlike TryStopCharacter, which stops at the first call that works, this gives every loaded
    ''' character all three stop calls, each in its own Try. The flags end a running wait the same
    ''' way Stop does, but _showTellRunning is left as it is.
    ''' </summary>
    Public Sub StopAllAgentsNoRecord()
        Try
            _cancelWait = _waitingReq IsNot Nothing
            _waitingDone = True
            _waitingReq = Nothing
            For Each kvp In loaded
                Dim ch = kvp.Value
                Try
                    ' CallByName binds by name at run time, so a member the object lacks just
                    ' throws and is skipped.
                    Try : CallByName(ch, "StopAll", CallType.Method) : Catch : End Try
                    Try : CallByName(ch, "Stop", CallType.Method) : Catch : End Try
                    Try : ch.Interrupt(0) : Catch : End Try
                Catch
                End Try
            Next

        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Strips one leading "Agent_", ignoring case, plus the surrounding spaces: " agent_Helper "
    ''' gives "Helper". Substring(6) skips the length of that prefix.
    ''' </summary>
    Private Shared Function NormalizeId(id As String) As String
        If id Is Nothing Then Return ""
        Dim s As String = id.Trim()
        If s.StartsWith("Agent_", StringComparison.OrdinalIgnoreCase) Then
            s = s.Substring(6)
        End If
        Return s.Trim()
    End Function
    ''' <summary>
    ''' Turns a file name into an identifier-style alias. Every character outside A–Z, a–z, 0–9 and
    ''' underscore becomes an underscore, and a leading digit gets one more underscore in front. "My
    ''' Char-2" gives My_Char_2, "3D" gives _3D, and Nothing or blank gives Agent. EnsureLoadedById
    ''' accepts these aliases as ids.
    ''' </summary>
    Private Shared Function MakeSafeAlias(rawName As String) As String
        If rawName Is Nothing Then Return "Agent"
        Dim s As String = rawName.Trim()
        s = System.Text.RegularExpressions.Regex.Replace(s, "[^A-Za-z0-9_]", "_")
        If s.Length = 0 Then s = "Agent"
        If Char.IsDigit(s(0)) Then s = "_" & s
        Return s
    End Function
    ''' <summary>
    ''' Joins the prefix, id and body with no escaping, so callers double the quotes in any text
    ''' with EscapeQuotes first.
    ''' </summary>
    Private Shared Function AgentLine(id As String, body As String) As String
        Return "Agent_" & id & "." & body
    End Function
    ''' <summary>
    ''' A twip is 1/1440 inch, so twips per pixel is 1440 divided by the DPI: 96 DPI gives 15 and
    ''' 144 DPI gives 10.
    ''' </summary>
    Private Sub InitTwipsPerPixel()
        Using g = Me.CreateGraphics()
            _twipsPerPixelX = 1440.0R / g.DpiX
            _twipsPerPixelY = 1440.0R / g.DpiY
        End Using
    End Sub
    ''' <summary>
    ''' CInt rounds to the nearest integer, with halves going to even. For example, 15360 twips at
    ''' 15 per pixel gives 1024.
    ''' </summary>
    Private Function TwipsToPixelsX(tw As Integer) As Integer
        Return CInt(tw / _twipsPerPixelX)
    End Function

    Private Function TwipsToPixelsY(tw As Integer) As Integer
        Return CInt(tw / _twipsPerPixelY)
    End Function

    ''' <summary>
    ''' Reads Left and Top late-bound, and a read that fails leaves 0. If either value is more than
    ''' twice the virtual screen's width or height in absolute size, both are treated as twips and
    ''' converted. On a 1920 by 1080 virtual screen at 96 DPI, Left 15360 exceeds 3840 and becomes
    ''' 1024.
    ''' </summary>
    Private Function GetCharLeftTopPixels(ch As AgentObjects.IAgentCtlCharacterEx) As Point
        Dim lX As Integer = 0
        Dim tY As Integer = 0

        Try
            lX = Convert.ToInt32(CallByName(ch, "Left", CallType.Get))
        Catch
        End Try

        Try
            tY = Convert.ToInt32(CallByName(ch, "Top", CallType.Get))
        Catch
        End Try

        ' If values look like twips (big numbers), convert them.
        ' Use Virtual screen bounds so negative coordinates / multi-monitor setups behave.
        Dim vs As Rectangle = SystemInformation.VirtualScreen
        Dim screenW As Integer = Math.Max(1, vs.Width)
        Dim screenH As Integer = Math.Max(1, vs.Height)

        ' Heuristic: twips values are typically much larger than pixels (e.g., 15360 etc.)
        ' so convert only if values exceed screen dimension by a big margin.
        Dim px As Integer = lX
        Dim py As Integer = tY

        If Math.Abs(lX) > (screenW * 2) OrElse Math.Abs(tY) > (screenH * 2) Then
            px = TwipsToPixelsX(lX)
            py = TwipsToPixelsY(tY)
        End If

        Return New Point(px, py)
    End Function

    ''' <summary>
    ''' Clamps a top-left point into the virtual screen. Right and Bottom are exclusive, so the
    ''' largest allowed x is Right - 1: with bounds 0 to 1920, x 5000 becomes 1919 and x -50 becomes
    ''' 0.
    ''' </summary>
    Private Function ClampToScreenTopLeft(x As Integer, y As Integer) As Point
        Dim vs As Rectangle = SystemInformation.VirtualScreen
        ' clamp inside bounds (and allow them to be placed at/near the left/top edges)
        If x < vs.Left Then x = vs.Left
        If y < vs.Top Then y = vs.Top
        If x > vs.Right - 1 Then x = vs.Right - 1
        If y > vs.Bottom - 1 Then y = vs.Bottom - 1
        Return New Point(x, y)
    End Function

    ''' <summary>
    ''' Returns the screen point 10 pixels right of and below Panel1's top-left corner, clamped. If
    ''' mapping the panel throws, the virtual screen's top-left corner is used.
    ''' </summary>
    Private Function GetDefaultSpawnPoint() As Point
        Try
            Dim p As Point = Panel1.PointToScreen(New Point(0, 0))
            p.Offset(10, 10)
            Return ClampToScreenTopLeft(p.X, p.Y)
        Catch
            Return ClampToScreenTopLeft(0, 0)
        End Try
    End Function
    ''' <summary>
    ''' Creates and connects the Agent object on first use, and assigning it to the WithEvents field
    ''' hooks the handlers below. Every path that touches MyAgent.Characters or the property sheet
    ''' calls this first.
    ''' </summary>
    Private Sub EnsureAgentConnected()
        If MyAgent Is Nothing Then
            MyAgent = New AgentObjects.Agent
            MyAgent.Connected = True
        End If
    End Sub
    ''' <summary>
    ''' Recording counts as on only while the script form exists, is not disposed and reports
    ''' RecordEnabled. Any exception reads as off.
    ''' </summary>
    Private Function AutoAddEnabled() As Boolean
        Try
            Dim sf = Me.ScriptUI
            If sf Is Nothing OrElse sf.IsDisposed Then Return False
            Return sf.RecordEnabled
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Every recorded line passes through this one gate. Blank lines, and lines sent while
    ''' recording is off, are dropped, and errors from the script form are swallowed.
    ''' </summary>
    Public Sub AppendToScript(line As String)
        If Not AutoAddEnabled() Then Exit Sub
        If String.IsNullOrWhiteSpace(line) Then Exit Sub
        Try
            Dim sf = Me.ScriptUI
            If sf Is Nothing OrElse sf.IsDisposed Then Exit Sub
            sf.AppendLine(line)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Lists every .acs file in charsDir by file name and maps each name to its path. A missing
    ''' folder leaves the combo empty and disabled. Characters already in loaded stay loaded; only
    ''' the selection, the current pointers and the animation list are reset.
    ''' </summary>
    Friend Sub PopulateCharCombo_NoAutoSelect()
        ' Load available .acs names into the combo, but do NOT select anything.
        _nameToPath.Clear()
        CharComboBox.Items.Clear()

        If IO.Directory.Exists(charsDir) Then
            For Each acs In IO.Directory.GetFiles(charsDir, "*.acs")
                Dim charName As String = IO.Path.GetFileNameWithoutExtension(acs)
                _nameToPath(charName) = acs
                CharComboBox.Items.Add(charName)
            Next
        End If

        CharComboBox.Enabled = (CharComboBox.Items.Count > 0)

        ' Force no selection (and avoid the SelectedIndexChanged event while we do it)
        _suppressCharComboEvent = True
        Try
            CharComboBox.SelectedIndex = -1
            CharComboBox.Text = ""
        Finally
            _suppressCharComboEvent = False
        End Try

        curChar = Nothing
        curId = ""
        AnimationComboBox.Items.Clear()
    End Sub

    Private Sub CharComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CharComboBox.SelectedIndexChanged
        If _suppressCharComboEvent Then Exit Sub

        Dim id As String = TryCast(CharComboBox.SelectedItem, String)
        If String.IsNullOrWhiteSpace(id) Then Exit Sub

        ' User changed selection:
        ' - Track the current ID immediately
        ' - Drop the old object reference so the NEXT Show will load the NEW character
        ' - Clear animation list until a new character is loaded
        curId = id
        curChar = Nothing
        AnimationComboBox.Items.Clear()
    End Sub
    ''' <summary>
    ''' Returns the character for id, loading it on first use, and always makes it current
    ''' (curId/curChar). Lookup order: already loaded; exact file name; a file whose MakeSafeAlias
    ''' equals id; then charsDir\id.acs. Blank ids, missing files and characters that fail to load
    ''' return Nothing. Under On Error Resume Next, a failing step does not stop the later ones.
    ''' </summary>
    Private Function EnsureLoadedById(id As String) As AgentObjects.IAgentCtlCharacterEx
        On Error Resume Next
        If String.IsNullOrWhiteSpace(id) Then Return Nothing
        EnsureAgentConnected()
        ' An id that is already loaded returns the existing object and becomes current, without
        ' looking at the file lists.
        If loaded.ContainsKey(id) Then
            curId = id
            curChar = loaded(id)
            EnsureLoadedById = curChar
            Exit Function
        End If
        Dim acsPath As String = Nothing
        If Not _nameToPath.TryGetValue(id, acsPath) Then
            For Each kv In _nameToPath
                If MakeSafeAlias(kv.Key).Equals(id, StringComparison.OrdinalIgnoreCase) Then
                    acsPath = kv.Value
                    ' The matched file name replaces the alias, so the character is loaded and
                    ' stored under its real name and curId holds that name. For example, the alias
                    ' My_Char resolves to the file "My Char", which becomes the key.
                    id = kv.Key
                    Exit For
                End If
            Next
        End If
        If String.IsNullOrWhiteSpace(acsPath) Then
            ' As a last resort the path charsDir\<id>.acs is built directly, which also finds a
            ' file added after the list was built. Nothing is loaded when that file does not
            ' exist.
            acsPath = IO.Path.Combine(charsDir, id & ".acs")
            If Not IO.File.Exists(acsPath) Then Return Nothing
        End If
        Dim varID As Object = id
        MyAgent.Characters.Load(varID, acsPath)
        Dim ch = MyAgent.Characters(varID)
        ' A character that failed to load is not kept, so a later call loads it again.
        If ch Is Nothing Then Return Nothing
        ch.LanguageID = 1033
        ' A newly loaded character takes the saved idle and sound-effect settings before its first
        ' use.
        ApplyAgentBehaviorSettings(ch)
        loaded(id) = ch
        curId = id
        curChar = ch
        EnsureLoadedById = ch
        Exit Function
    End Function


    ''' <summary>
    ''' Follows the same pattern as the sound-effects setter: failures are skipped and My.Settings
    ''' is unchanged, so characters loaded later take My.Settings.IdleOn.
    ''' </summary>
    Public Sub SetAllActiveAgentsIdleOn(idleOn As Boolean)
        Try
            For Each id As String In loaded.Keys
                Try
                    Dim ch = loaded(id)
                    If ch IsNot Nothing Then
                        ch.IdleOn = idleOn
                    End If
                Catch
                    Continue For
                End Try
            Next
        Catch
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Applies the saved idle and sound-effect settings to ch, each in its own Try so one failing
    ''' property does not stop the other. It is called after loading and again around moves and
    ''' shows.
    ''' </summary>
    Private Sub ApplyAgentBehaviorSettings(ch As AgentObjects.IAgentCtlCharacterEx)
        If ch Is Nothing Then Exit Sub

        Try
            ch.IdleOn = My.Settings.IdleOn
        Catch
        End Try

        Try
            ch.SoundEffectsOn = My.Settings.SoundEffectsOnAgent
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the list only from a character that is already loaded, sorts it case-insensitively
    ''' and selects the first entry. The suppress flag, cleared in Finally, stops that selection
    ''' from starting a preview. An unknown or blank id leaves the list empty.
    ''' </summary>
    Private Sub PopulateAnimationsIfLoaded(id As String)
        _suppressAnimationComboEvent = True
        Try
            AnimationComboBox.Items.Clear()

            If String.IsNullOrWhiteSpace(id) Then Exit Sub
            If Not loaded.ContainsKey(id) Then Exit Sub

            Dim ch = loaded(id)
            Dim list As New List(Of String)()

            For Each n In ch.AnimationNames
                list.Add(n.ToString())
            Next

            list.Sort(StringComparer.OrdinalIgnoreCase)
            AnimationComboBox.Items.AddRange(list.ToArray())

            If AnimationComboBox.Items.Count > 0 Then
                AnimationComboBox.SelectedIndex = 0
            End If

        Catch
        Finally
            _suppressAnimationComboEvent = False
        End Try
    End Sub


    ''' <summary>
    ''' Makes an already loaded character current and selects its combo entry without running the
    ''' combo handler, which would clear curChar. Ids not in loaded are ignored, and an id missing
    ''' from the combo leaves the selection unchanged. With refreshAnimList False the current
    ''' animation list is kept.
    ''' </summary>
    Private Sub SetActiveFromAgentEvent(id As String, Optional refreshAnimList As Boolean = True)
        If String.IsNullOrWhiteSpace(id) Then Exit Sub

        ' Only act if we actually have this character loaded
        If Not loaded.ContainsKey(id) Then Exit Sub

        ' Make this the current character for the rest of the app
        curId = id
        curChar = loaded(id)

        ' Suppress the ComboBox's own SelectedIndexChanged handler
        _suppressCharComboEvent = True
        Try
            For i As Integer = 0 To CharComboBox.Items.Count - 1
                Dim s As String = TryCast(CharComboBox.Items(i), String)
                If s IsNot Nothing AndAlso s.Equals(id, StringComparison.OrdinalIgnoreCase) Then
                    CharComboBox.SelectedIndex = i
                    Exit For
                End If
            Next
        Finally
            _suppressCharComboEvent = False
        End Try

        ' Now safely rebuild the animation list for this character
        If refreshAnimList Then
            PopulateAnimationsIfLoaded(id)
        End If
    End Sub
    ''' <summary>
    ''' A click on a character makes it current and rebuilds its animation list.
    ''' </summary>
    Private Sub MyAgent_Click(CharacterID As Object, Button As Short, Shift As Short, X As Integer, Y As Integer) Handles MyAgent.Click
        Dim id As String = CStr(CharacterID)
        SetActiveFromAgentEvent(id, True)
    End Sub

    ''' <summary>
    ''' A drag start makes the character current but keeps the list; the list is rebuilt when the
    ''' drag completes.
    ''' </summary>
    Private Sub MyAgent_DragStart(CharacterID As Object, Button As Short, Shift As Short, X As Integer, Y As Integer) Handles MyAgent.DragStart
        Dim id As String = CStr(CharacterID)
        SetActiveFromAgentEvent(id, False)
    End Sub
    ''' <summary>
    ''' Records where a dragged character ended up. Messages are pumped twice around a 5 ms sleep
    ''' before Left and Top are read. Events for the same id within 300 ms at a position no more
    ''' than one pixel away are dropped: after a drop at (200, 300) at tick 10000, one at (201, 300)
    ''' at tick 10100 is ignored, but one at (205, 300) is logged.
    ''' </summary>
    Private Sub MyAgent_DragComplete(CharacterID As Object, Button As Short, Shift As Short, X As Integer, Y As Integer) Handles MyAgent.DragComplete
        Dim id As String = CStr(CharacterID)
        If Not loaded.ContainsKey(id) Then Exit Sub
        SetActiveFromAgentEvent(id, refreshAnimList:=True)

        Application.DoEvents()
        System.Threading.Thread.Sleep(5)
        Application.DoEvents()
        Dim pTL As Point = GetCharLeftTopPixels(loaded(id))
        pTL = ClampToScreenTopLeft(pTL.X, pTL.Y)
        Dim nowTick As Integer = System.Environment.TickCount
        Dim lastTick As Integer = 0
        Dim lastPos As Point = New Point(Integer.MinValue, Integer.MinValue)
        ' TryGetValue leaves lastTick at 0 when there is no entry, so a character's first drop
        ' passes the time test.
        _lastDragCompleteTick.TryGetValue(id, lastTick)
        _lastDragCompletePos.TryGetValue(id, lastPos)
        If nowTick - lastTick >= 300 OrElse
           Math.Abs(lastPos.X - pTL.X) > 1 OrElse
           Math.Abs(lastPos.Y - pTL.Y) > 1 Then
            _lastDragCompleteTick(id) = nowTick
            _lastDragCompletePos(id) = pTL
            OnCharacterMoved(id, pTL.X, pTL.Y)
        End If
    End Sub
    ''' <summary>
    ''' RequestComplete arrives for every request. Only the one WaitForRequest is holding counts,
    ''' matched by reference.
    ''' </summary>
    Private Sub MyAgent_RequestComplete(Request As Object) Handles MyAgent.RequestComplete
        If _waitingReq IsNot Nothing AndAlso Object.ReferenceEquals(Request, _waitingReq) Then
            _waitingDone = True
        End If
    End Sub
    ''' <summary>
    ''' Returns at once for Nothing. Otherwise it pumps messages with a 1 ms sleep until
    ''' RequestComplete matches the request or Stop sets _cancelWait. Because messages are pumped,
    ''' clicks and other handlers can run during the wait. The Finally resets _cancelWait, so a
    ''' cancel ends only this wait.
    ''' </summary>
    Private Sub WaitForRequest(req As Object)
        If req Is Nothing Then Exit Sub

        ' Tell the SELNENEX scripting layer that this specific COM request
        ' is the currently active agent action and let it watch for Completed.
        AgentScriptState.SetActiveAgentReq(req)
        Try
            _waitingReq = req
            _waitingDone = False

            Do While Not _waitingDone AndAlso Not _cancelWait
                Application.DoEvents()
                Threading.Thread.Sleep(1)
            Loop

            _waitingReq = Nothing
        Finally
            AgentScriptState.ClearActiveAgentReq(Nothing)
            _cancelWait = False
        End Try
    End Sub

    ''' <summary>
    ''' Writes the script lines for a drag, and a position equal to the last one logged writes
    ''' nothing. For a spawn-pending character the first drop writes MoveTo and then Show, for
    ''' example Agent_Helper.MoveTo(400, 250) and Agent_Helper.Show(), so playback places the
    ''' character before showing it. Later drops write only MoveTo.
    ''' </summary>
    Private Sub OnCharacterMoved(id As String, x As Integer, y As Integer)
        If String.IsNullOrWhiteSpace(id) Then Exit Sub
        _hasPlaced.Add(id)

        Dim pt As New Point(x, y)
        Dim last As Point
        If _lastLoggedPos.TryGetValue(id, last) Then
            If last.Equals(pt) Then Exit Sub
        End If
        _lastLoggedPos(id) = pt

        ' If spawn-pending, remember the position and add: MoveTo + Show
        If _spawnPending.Contains(id) Then
            Dim mv = AgentLine(id, $"MoveTo({x}, {y})")
            Dim sh = AgentLine(id, "Show()")

            ' Remember direction initialization BEFORE writing to script
            AgentScriptState.Remember(mv)
            AgentScriptState.Remember(sh)

            AppendToScript(mv)
            AppendToScript(sh)

            _introducedToScript.Add(id)
            _visible.Add(id)
            _spawnPending.Remove(id)
            Exit Sub
        End If

        ' Otherwise treat it as a normal drag-to-new-location movement
        Dim line = AgentLine(id, $"MoveTo({x}, {y})")
        AgentScriptState.Remember(line)
        AppendToScript(line.Trim())
    End Sub

    ''' <summary>
    ''' Runs before each recorded user action so the script shows the character before the action
    ''' line. Both branches write the same Show() line; after the first one the id is in
    ''' _introducedToScript, so the second writes nothing. The character is then shown on screen if
    ''' it is not marked visible.
    ''' </summary>
    Private Sub EnsureShownForUserAction(id As String)
        If String.IsNullOrWhiteSpace(id) Then Exit Sub

        Dim ch = EnsureLoadedById(id)
        If ch Is Nothing Then Exit Sub

        ' If we previously spawned this agent but haven't logged its state yet,
        ' or never introduced it to the script for any reason, log Show() now.
        If _spawnPending.Contains(id) Then
            Dim shNow = AgentLine(id, "Show()")
            AgentScriptState.Remember(shNow)
            AppendToScript(shNow)

            _introducedToScript.Add(id)
            _spawnPending.Remove(id)
        End If
        If Not _introducedToScript.Contains(id) Then
            Dim shNow = AgentLine(id, "Show()")
            AgentScriptState.Remember(shNow)
            AppendToScript(shNow)
            _introducedToScript.Add(id)
        End If

        If Not _visible.Contains(id) Then
            Try
                Dim req = ch.Show(False)
                WaitForRequest(req)
            Catch
            End Try
            _visible.Add(id)
        End If
    End Sub

    ''' <summary>
    ''' The playback counterpart: it shows a character that is not marked visible and writes nothing
    ''' to the script.
    ''' </summary>
    Private Sub EnsureVisibleForPlaybackIfNeeded(id As String)
        If String.IsNullOrWhiteSpace(id) Then Exit Sub
        If _visible.Contains(id) Then Exit Sub

        Dim ch = EnsureLoadedById(id)
        If ch Is Nothing Then Exit Sub

        Try
            Dim req = ch.Show(False)
            WaitForRequest(req)
        Catch
        End Try

        _visible.Add(id)
    End Sub
    ''' <summary>
    ''' Splits on CRLF or LF, with CRLF listed first so it is taken as one break, then trims each
    ''' line and runs the lines in order. Each line waits for its agent request, so one line
    ''' finishes before the next starts.
    ''' </summary>
    Public Sub PlayScript(scriptText As String)
        If String.IsNullOrWhiteSpace(scriptText) Then Exit Sub
        Dim lines = scriptText.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        For Each raw In lines
            Dim s = raw.Trim()
            If s.Length = 0 Then Continue For
            ExecuteScriptLineWait(s)
        Next
    End Sub
    ''' <summary>
    ''' Returns True only when the line is an agent call this form can run and its character can be
    ''' loaded; the line is then run and waited on. A missing id, an unknown call or a character
    ''' with no file returns False without running anything. Agent_Helper.Speak("Hi") is checked as
    ''' id Helper and call Speak("Hi").
    ''' </summary>
    Public Function TryExecuteScriptLineWait(line As String) As Boolean
        If String.IsNullOrWhiteSpace(line) Then Return False

        If line.StartsWith("Agent_", StringComparison.OrdinalIgnoreCase) Then
            line = line.Substring(6).TrimStart()
        End If

        Dim firstDot = FindAgentMethodDot(line)
        If firstDot <= 0 Then Return False

        Dim id As String = line.Substring(0, firstDot).Trim()
        Dim callText As String = line.Substring(firstDot + 1).Trim()

        If id.Length = 0 OrElse callText.Length = 0 Then Return False

        ' Only these calls are accepted. Show, Hide and Stop may appear with or without empty
        ' brackets, TTSModeID needs no bracket, and every other call must be followed by "(".
        If Not (callText.Equals("Show", StringComparison.OrdinalIgnoreCase) OrElse
                callText.Equals("Show()", StringComparison.OrdinalIgnoreCase) OrElse
                callText.Equals("Hide", StringComparison.OrdinalIgnoreCase) OrElse
                callText.Equals("Hide()", StringComparison.OrdinalIgnoreCase) OrElse
                callText.Equals("Stop", StringComparison.OrdinalIgnoreCase) OrElse
                callText.Equals("Stop()", StringComparison.OrdinalIgnoreCase) OrElse
                callText.StartsWith("Play(", StringComparison.OrdinalIgnoreCase) OrElse
                callText.StartsWith("Action(", StringComparison.OrdinalIgnoreCase) OrElse
                callText.StartsWith("Speak(", StringComparison.OrdinalIgnoreCase) OrElse
                callText.StartsWith("Think(", StringComparison.OrdinalIgnoreCase) OrElse
                callText.StartsWith("Whisper(", StringComparison.OrdinalIgnoreCase) OrElse
                callText.StartsWith("MoveTo(", StringComparison.OrdinalIgnoreCase) OrElse
                callText.StartsWith("SetSize(", StringComparison.OrdinalIgnoreCase) OrElse
                callText.StartsWith("TTSModeID", StringComparison.OrdinalIgnoreCase) OrElse
                callText.StartsWith("GestureAt(", StringComparison.OrdinalIgnoreCase)) Then
            Return False
        End If

        Dim acsPath = IO.Path.Combine(charsDir, id & ".acs")
        ' An id counts as known if it is already loaded, exists as charsDir\<id>.acs or is listed
        ' in the combo. Aliases from MakeSafeAlias are not accepted at this step.
        If Not (loaded.ContainsKey(id) OrElse IO.File.Exists(acsPath) OrElse _nameToPath.ContainsKey(id)) Then
            Return False
        End If

        If EnsureLoadedById(id) Is Nothing Then Return False

        ExecuteScriptLineWait(line)
        Return True
    End Function

    ''' <summary>
    ''' Parses the single integer between the first "(" and the last ")". SetSize(150) gives 150,
    ''' while SetSize(x) and SetSize() fail.
    ''' </summary>
    Private Shared Function TryParseOneInt(callText As String, ByRef a As Integer) As Boolean
        a = 0
        Dim p1 = callText.IndexOf("("c)
        Dim p2 = callText.LastIndexOf(")"c)
        If p1 < 0 OrElse p2 <= p1 Then Return False
        Return Integer.TryParse(callText.Substring(p1 + 1, p2 - p1 - 1).Trim(), a)
    End Function


    ''' <summary>
    ''' Returns the index of the dot before a known call. Of the tokens found, the leftmost wins, so
    ''' a call named inside the quoted text does not split the line. Index 0 is rejected, so the id
    ''' can never be empty.
    ''' </summary>
    Private Shared Function FindAgentMethodDot(line As String) As Integer
        Dim tokens() As String = {
            ".Show", ".Hide", ".Stop",
            ".Play(", ".Action(", ".Speak(", ".Think(", ".Whisper(",
            ".MoveTo(", ".SetSize(", ".TTSModeID", ".GestureAt("
        }

        Dim best As Integer = -1
        For Each t In tokens
            Dim idx = line.IndexOf(t, StringComparison.OrdinalIgnoreCase)
            If idx > 0 AndAlso (best < 0 OrElse idx < best) Then best = idx
        Next

        Return best
    End Function

    ''' <summary>
    ''' Runs one script line and blocks until its agent request completes. The call text is matched
    ''' in a fixed order. A line naming an unloadable character, or an unknown call, does nothing,
    ''' and any exception during the call is swallowed.
    ''' </summary>
    Public Sub ExecuteScriptLineWait(line As String)
        ' Lines accepted by SelnenexRuntime.TryHandleCommandLine are not treated as agent calls.
        If SelnenexRuntime.TryHandleCommandLine(line) Then Exit Sub

        Dim firstDot = FindAgentMethodDot(line)
        If firstDot <= 0 Then Exit Sub

        ' NormalizeId removes any "Agent_" prefix, so Agent_Helper.Show() and Helper.Show() reach
        ' the same character.
        Dim id As String = NormalizeId(line.Substring(0, firstDot).Trim())
        Dim callText As String = line.Substring(firstDot + 1).Trim()
        callText = SelnenexRuntime.ExpandFunctions(callText, Nothing, Nothing, Nothing)

        Dim ch = EnsureLoadedById(id)
        If ch Is Nothing Then Exit Sub
        ' Makes the target current without rebuilding the animation list. This also makes SetSize
        ' act on this character, since ApplyAgentSize works on the current agent.
        SetActiveFromAgentEvent(id, refreshAnimList:=False)

        Try
            If callText.Equals("Show", StringComparison.OrdinalIgnoreCase) OrElse callText.Equals("Show()", StringComparison.OrdinalIgnoreCase) Then
                Dim req = ch.Show(False)
                WaitForRequest(req)
                ApplyAgentBehaviorSettings(ch)
                _visible.Add(id)
                Exit Sub
            End If
            ' The text between the first and last quote is taken as the engine id. A value the
            ' character rejects is reported in a message box, and playback continues.
            If callText.StartsWith("TTSModeID", StringComparison.OrdinalIgnoreCase) Then
                Dim q1 = callText.IndexOf(""""c)
                Dim q2 = callText.LastIndexOf(""""c)
                If q1 >= 0 AndAlso q2 > q1 Then
                    Dim wantedID As String = callText.Substring(q1 + 1, q2 - q1 - 1)
                    Try
                        ch.TTSModeID = wantedID
                    Catch
                        MessageBox.Show(Me, "TTS engine not installed or unavailable:" & Environment.NewLine & wantedID)
                    End Try
                End If
                Exit Sub
            End If

            If callText.Equals("Hide", StringComparison.OrdinalIgnoreCase) OrElse callText.Equals("Hide()", StringComparison.OrdinalIgnoreCase) Then
                Dim req = ch.Hide(False)
                WaitForRequest(req)
                _visible.Remove(id)
                Exit Sub
            End If

            If callText.StartsWith("MoveTo(", StringComparison.OrdinalIgnoreCase) Then
                Dim moveX As Integer, moveY As Integer
                Dim speed As Integer? = Nothing
                If TryParseMoveArgsMash(callText, moveX, moveY, speed) Then
                    ' Recorded coordinates may be tokens such as CenterX. They are resolved
                    ' against this machine's virtual screen and then clamped, so a recorded RightX
                    ' lands on the last visible column.
                    Dim pC As Point = ClampToScreenTopLeft(moveX, moveY)
                    moveX = pC.X : moveY = pC.Y

                    _hasPlaced.Add(id)

                    Dim req As Object
                    If speed.HasValue Then
                        req = ch.MoveTo(CShort(moveX), CShort(moveY), speed.Value)
                    Else
                        req = ch.MoveTo(CShort(moveX), CShort(moveY), Type.Missing)
                    End If
                    WaitForRequest(req)
                End If
                Exit Sub
            End If

            ' Ensure visible before Play/Speak/Think/GestureAt (IDE fields may assume agent is on-camera)
            If callText.StartsWith("Play(", StringComparison.OrdinalIgnoreCase) OrElse
               callText.StartsWith("Speak(", StringComparison.OrdinalIgnoreCase) OrElse
               callText.StartsWith("Think(", StringComparison.OrdinalIgnoreCase) OrElse
               callText.StartsWith("Whisper(", StringComparison.OrdinalIgnoreCase) OrElse
               callText.StartsWith("GestureAt(", StringComparison.OrdinalIgnoreCase) Then
                ' These calls show the character first when it is not marked visible. Show, Hide,
                ' MoveTo, TTSModeID, Stop and SetSize never show it.
                EnsureVisibleForPlaybackIfNeeded(id)
            End If

            If callText.StartsWith("Play(", StringComparison.OrdinalIgnoreCase) Then
                Dim animName = ExtractQuotedArg(callText)
                If animName IsNot Nothing Then
                    Dim req = ch.Play(animName)
                    WaitForRequest(req)
                End If
                Exit Sub
            End If

            ' One quoted argument is spoken as given. Two arguments are passed as Speak's first
            ' and second parameters. A Speak( with no quoted argument does nothing. Each argument
            ' is expanded again with SelnenexRuntime.ExpandFunctions, after the whole call text
            ' was already expanded.
            If callText.StartsWith("Speak(", StringComparison.OrdinalIgnoreCase) Then
                Dim args = ExtractQuotedArgs(callText)
                If args.Count = 1 Then
                    Dim txt = SelnenexRuntime.ExpandFunctions(args(0), Nothing, Nothing, Nothing)
                    Dim req = ch.Speak(txt, Nothing)
                    WaitForRequest(req)
                ElseIf args.Count >= 2 Then
                    ' Handles Speak("spoken", "written") for captions so overlay matches spoken
                    Dim spokenText As String = SelnenexRuntime.ExpandFunctions(args(0), Nothing, Nothing, Nothing)
                    Dim writtenText As String = SelnenexRuntime.ExpandFunctions(args(1), Nothing, Nothing, Nothing)
                    Dim req = ch.Speak(spokenText, writtenText)
                    WaitForRequest(req)
                End If
                Exit Sub
            End If

            If callText.StartsWith("Whisper(", StringComparison.OrdinalIgnoreCase) Then
                Dim t = ExtractQuotedArg(callText)
                If t IsNot Nothing Then
                    ' Puts the whisper tag in front of the text, the same form WhisperBtn records.
                    Dim req = ch.Speak("\Chr=""Whisper""\" & t)
                    WaitForRequest(req)
                End If
                Exit Sub
            End If

            If callText.StartsWith("Think(", StringComparison.OrdinalIgnoreCase) Then
                Dim t = ExtractQuotedArg(callText)
                If t IsNot Nothing Then
                    Dim req = ch.Think(t)
                    WaitForRequest(req)
                End If
                Exit Sub
            End If

            If callText.StartsWith("GestureAt(", StringComparison.OrdinalIgnoreCase) Then
                Dim gx As Integer, gy As Integer
                ' Unlike MoveTo, the point is not clamped, so RightX or BottomY, one past the last
                ' pixel, reach the character exactly as they resolve.
                If TryParseCoordPair(callText, gx, gy) Then
                    Dim req = ch.GestureAt(CShort(gx), CShort(gy))
                    WaitForRequest(req)
                End If
                Exit Sub
            End If

            If callText.Equals("Stop", StringComparison.OrdinalIgnoreCase) OrElse callText.Equals("Stop()", StringComparison.OrdinalIgnoreCase) Then
                TryStopCharacter(ch)
                Exit Sub
            End If

            ' The size is applied to the current agent, which the SetActiveFromAgentEvent call
            ' above has made this line's character.
            If callText.StartsWith("SetSize(", StringComparison.OrdinalIgnoreCase) Then
                Dim sizePercent As Integer
                If TryParseOneInt(callText, sizePercent) Then
                    ApplyAgentSize(sizePercent)
                End If
                Exit Sub
            End If

        Catch
        End Try
    End Sub

    Private Shared Function TryParseTwoInts(callText As String, ByRef a As Integer, ByRef b As Integer) As Boolean
        a = 0 : b = 0
        Dim p1 = callText.IndexOf("("c), p2 = callText.LastIndexOf(")"c)
        If p1 < 0 OrElse p2 <= p1 Then Return False
        Dim inside = callText.Substring(p1 + 1, p2 - p1 - 1).Trim()
        Dim parts = inside.Split(","c)
        If parts.Length <> 2 Then Return False
        Return Integer.TryParse(parts(0).Trim(), a) AndAlso Integer.TryParse(parts(1).Trim(), b)
    End Function
    Private Shared Function TryParseMoveArgs(callText As String, ByRef a As Integer, ByRef b As Integer, ByRef speed As Integer?) As Boolean
        a = 0
        b = 0
        speed = Nothing
        Dim p1 As Integer = callText.IndexOf("("c)
        Dim p2 As Integer = callText.LastIndexOf(")"c)
        If p1 < 0 OrElse p2 <= p1 Then Return False
        Dim inside As String = callText.Substring(p1 + 1, p2 - p1 - 1).Trim()
        Dim parts() As String = inside.Split(","c)
        If parts.Length < 2 OrElse parts.Length > 3 Then Return False
        If Not Integer.TryParse(parts(0).Trim(), a) Then Return False
        If Not Integer.TryParse(parts(1).Trim(), b) Then Return False
        If parts.Length = 3 Then
            Dim s As Integer
            If Not Integer.TryParse(parts(2).Trim(), s) Then Return False
            speed = s
        End If
        Return True
    End Function
    ''' <summary>
    ''' Collects every double-quoted string, turning "" inside one into a single quote and ignoring
    ''' text outside quotes. Speak("Say ""yes""", "x") gives the list [Say "yes", x]. An unclosed
    ''' final quote drops its partial text, and a call with no quotes gives an empty list.
    ''' </summary>
    Private Shared Function ExtractQuotedArgs(callText As String) As List(Of String)
        Dim results As New List(Of String)()
        Dim inQuotes As Boolean = False
        Dim current As String = ""

        For i As Integer = 0 To callText.Length - 1
            Dim ch As Char = callText(i)

            If ch = """"c Then
                ' Handle escaped quotes inside quoted strings (two consecutive quotes)
                If inQuotes AndAlso i + 1 < callText.Length AndAlso callText(i + 1) = """"c Then
                    current &= """"
                    i += 1
                Else
                    inQuotes = Not inQuotes
                    If Not inQuotes Then
                        results.Add(current)
                        current = ""
                    End If
                End If
            ElseIf inQuotes Then
                current &= ch
            End If
        Next

        Return results
    End Function

    ''' <summary>
    ''' Returns everything between the first and the last quote, with "" turned into ". Play("Wave")
    ''' gives Wave; no quote, or a single one, gives Nothing.
    ''' </summary>
    Private Shared Function ExtractQuotedArg(callText As String) As String
        Dim first = callText.IndexOf(""""c)
        If first < 0 Then Return Nothing
        Dim last = callText.LastIndexOf(""""c)
        If last <= first Then Return Nothing
        Return callText.Substring(first + 1, last - first - 1).Replace("""""", """")
    End Function

    ''' <summary>
    ''' Doubles each quote, so text containing quotes survives inside a recorded line and is
    ''' restored by ExtractQuotedArg or ExtractQuotedArgs on playback.
    ''' </summary>
    Private Shared Function EscapeQuotes(s As String) As String
        Return s.Replace("""", """""")
    End Function
    ''' <summary>
    ''' Tries StopAll, then Stop, then Interrupt(0), and returns after the first one that does not
    ''' throw.
    ''' </summary>
    Private Sub TryStopCharacter(ch As AgentObjects.IAgentCtlCharacterEx)
        If ch Is Nothing Then Exit Sub
        Try
            Try
                CallByName(ch, "StopAll", CallType.Method)
                Return
            Catch
            End Try
            Try
                CallByName(ch, "Stop", CallType.Method)
                Return
            Catch
            End Try
            Try
                ch.Interrupt(0)
                Return
            Catch
            End Try
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Shows the current or selected character. If it is already placed and not spawn-pending,
    ''' Show() is written and it reappears where it was. Otherwise it moves to the spawn point near
    ''' Panel1 and is shown with nothing written yet, marked spawn-pending so its first drag or
    ''' action writes the lines.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim id As String = If(Not String.IsNullOrWhiteSpace(curId), curId, TryCast(CharComboBox.SelectedItem, String))
        If String.IsNullOrWhiteSpace(id) Then Exit Sub

        Dim ch = EnsureLoadedById(id)
        If ch Is Nothing Then Exit Sub

        SetActiveFromAgentEvent(id, False)
        ' The animation list is always rebuilt here, because SetActiveFromAgentEvent was told not
        ' to do it.
        PopulateAnimationsIfLoaded(id)

        Try
            Dim spawn As Point

            ' If this agent has already been involved with the current script,
            ' treat it as "continue moving" rather than re-spawning from the intro.
            If _hasPlaced.Contains(id) AndAlso Not _spawnPending.Contains(id) Then
                ' Make sure the script knows it's visible at its last position
                Dim showLine As String = AgentLine(id, "Show()")
                AgentScriptState.Remember(showLine)
                AppendToScript(showLine.Trim())
                _introducedToScript.Add(id)

                Dim showReq = ch.Show(False)
                ch.IdleOn = My.Settings.IdleOn
                WaitForRequest(showReq)
                _visible.Add(id)
                Exit Sub
            End If

            spawn = GetDefaultSpawnPoint()

            ' Fresh placement / never seen yet (or previously hidden):
            ' use the SELNENEX Speaker panel as the spawn reference.
            ' Point is in screen pixels and geometry matches embedded AgentCtl.
            Try
                Dim reqMove = ch.MoveTo(CShort(spawn.X), CShort(spawn.Y), 0) ' ssFast
                ApplyAgentBehaviorSettings(ch)
                WaitForRequest(reqMove)
            Catch
                Try
                    Dim reqMove2 = ch.MoveTo(CShort(spawn.X), CShort(spawn.Y), Type.Missing) ' use existing speed
                    ApplyAgentBehaviorSettings(ch)
                    WaitForRequest(reqMove2)
                Catch
                    ' ignore
                End Try
            End Try

            _spawnPending.Add(id) 'So Show logs on the next user action line

            Dim reqShow = ch.Show(False)
            ApplyAgentBehaviorSettings(ch)
            WaitForRequest(reqShow)
            _visible.Add(id)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Hides the current character. One that was spawned and never placed has no Show in the
    ''' script, so no Hide is written and it stops being spawn-pending. Otherwise Hide() is written
    ''' before the hide runs.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If String.IsNullOrWhiteSpace(curId) Then Exit Sub
        Dim ch = EnsureLoadedById(curId)
        If ch Is Nothing Then Exit Sub
        Try
            Dim hadSpawnPending As Boolean = _spawnPending.Contains(curId) AndAlso Not _hasPlaced.Contains(curId)
            If Not hadSpawnPending Then
                Dim hideLine As String = AgentLine(curId, "Hide()")
                AgentScriptState.Remember(hideLine)
                AppendToScript(hideLine.Trim())
            End If

            Dim r = ch.Hide(False)
            WaitForRequest(r)
            _visible.Remove(curId)
            If hadSpawnPending Then
                _spawnPending.Remove(curId)
            End If
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Speaks TextBox1 with optional pitch, speed, pause and context tags in front. The agent gets
    ''' the text with SELNENEX functions expanded. The script gets the tags plus the unexpanded text, so
    ''' the functions are evaluated again on playback.
    ''' </summary>
    Private Sub SpeakBtn_Click(sender As Object, e As EventArgs) Handles SpeakBtn.Click
        Dim id As String = If(Not String.IsNullOrWhiteSpace(curId), curId, TryCast(CharComboBox.SelectedItem, String))
        If String.IsNullOrWhiteSpace(id) Then Exit Sub

        ' Shows the character, and records its Show if needed, before the Speak line is written,
        ' so the script reads Show and then Speak.
        EnsureShownForUserAction(id)

        Dim ch = EnsureLoadedById(id)
        If ch Is Nothing Then Exit Sub
        SetActiveFromAgentEvent(id, refreshAnimList:=False)
        Dim baseText As String = TextBox1.Text
        Dim selnenexExpanded As String = SelnenexRuntime.ExpandFunctions(baseText, Nothing, Nothing, Nothing)

        Try
            Dim prefix As String = ""
            ' Tags are added in a fixed order: pitch, speed, pause, context. With pitch 150
            ' checked and the text "Hi", the agent gets \Pit=150\Hi and the script gets
            ' Agent_Helper.Speak("\Pit=150\Hi").
            If PitchCheckbox.Checked Then prefix &= "\Pit=" & PitchTrackBar.Value & "\"
            If SpeedCheckbox.Checked Then prefix &= "\Spd=" & SpeedTrackbar.Value & "\"
            If PauseCheckbox.Checked Then
                Dim pausePrefix As String = FrontierEditControl1.Text.Trim
                If Not String.IsNullOrWhiteSpace(pausePrefix) Then
                    prefix &= "\Pau=" & pausePrefix & "\"
                End If
            End If
            ' Context tag (E-mail / Address) insertion
            If ContextCheckbox.Checked Then
                Dim ctxRaw As String = ContextComboBox.Text.Trim()
                If Not String.IsNullOrWhiteSpace(ctxRaw) Then
                    Dim ctxMode As String = ctxRaw
                    ' Both e-mail spellings map to the tag value Email, and address maps to
                    ' Address. Any other text is passed as typed.
                    Select Case ctxRaw.ToUpperInvariant()
                        Case "E-MAIL", "EMAIL"
                            ctxMode = "Email"
                        Case "ADDRESS"
                            ctxMode = "Address"
                    End Select
                    prefix &= "\Ctx=""" & ctxMode & """\"
                End If
            End If
            Dim spokenArg As String = prefix & selnenexExpanded
            Dim scriptSpeakText As String = EscapeQuotes(prefix & baseText)
            Dim line = AgentLine(id, "Speak(""" & scriptSpeakText & """)")
            AgentScriptState.Remember(line)
            AppendToScript(line.Trim())
            Dim r = ch.Speak(spokenArg, Nothing)
            WaitForRequest(r)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Records and plays the selected animation. The list is rebuilt if it is empty, and the
    ''' character is shown only once an animation is known, so no Show is recorded when there is
    ''' nothing to play.
    ''' </summary>
    Private Sub PlayBtn_Click(sender As Object, e As EventArgs) Handles PlayBtn.Click
        Dim id As String = If(Not String.IsNullOrWhiteSpace(curId), curId, TryCast(CharComboBox.SelectedItem, String))
        If String.IsNullOrWhiteSpace(id) Then Exit Sub
        Dim ch = EnsureLoadedById(id)
        If ch Is Nothing Then Exit Sub

        SetActiveFromAgentEvent(id, refreshAnimList:=False)
        If AnimationComboBox.Items.Count = 0 Then
            PopulateAnimationsIfLoaded(id)
        End If

        Dim anim As String = TryCast(AnimationComboBox.SelectedItem, String)
        If String.IsNullOrWhiteSpace(anim) Then Exit Sub

        EnsureShownForUserAction(id)
        Try
            Dim line = AgentLine(id, "Play(""" & EscapeQuotes(anim) & """)")
            AgentScriptState.Remember(line)
            AppendToScript(line.Trim())
            Dim r = ch.Play(anim)
            WaitForRequest(r)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Moves to the Move boxes' coordinates. The script keeps the cleaned tokens, so
    ''' Agent_Helper.MoveTo(CenterX, TopY) is resolved again on the playing machine, while the
    ''' character moves to the resolved, clamped pixels. _lastLoggedPos gets those pixels, so a drag
    ''' report at the same point writes nothing more.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim id As String = If(Not String.IsNullOrWhiteSpace(curId), curId, TryCast(CharComboBox.SelectedItem, String))
        If String.IsNullOrWhiteSpace(id) Then Exit Sub

        EnsureShownForUserAction(id)

        Dim ch = EnsureLoadedById(id)
        If ch Is Nothing Then Exit Sub
        SetActiveFromAgentEvent(id, refreshAnimList:=False)

        Dim x As Integer
        Dim y As Integer
        If Not ResolveMashCoordinate(MoveXComboBox.Text, True, x) Then Exit Sub
        If Not ResolveMashCoordinate(MoveYComboBox.Text, False, y) Then Exit Sub

        Dim p As Point = ClampToScreenTopLeft(x, y)
        x = p.X : y = p.Y
        Try
            Dim scriptX As String = CleanCoordToken(MoveXComboBox.Text)
            Dim scriptY As String = CleanCoordToken(MoveYComboBox.Text)

            Dim line = AgentLine(id, "MoveTo(" & scriptX & ", " & scriptY & ")")
            AgentScriptState.Remember(line)
            AppendToScript(line.Trim())
            _hasPlaced.Add(id)
            _lastLoggedPos(id) = New Point(x, y)

            Dim r = ch.MoveTo(CShort(x), CShort(y), Type.Missing)
            WaitForRequest(r)

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Gestures toward the Gesture boxes' point, which is not clamped. Like MoveTo, the script
    ''' keeps the cleaned tokens.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim id As String = If(Not String.IsNullOrWhiteSpace(curId), curId, TryCast(CharComboBox.SelectedItem, String))
        If String.IsNullOrWhiteSpace(id) Then Exit Sub

        EnsureShownForUserAction(id)

        Dim ch = EnsureLoadedById(id)
        If ch Is Nothing Then Exit Sub
        SetActiveFromAgentEvent(id, refreshAnimList:=False)

        Dim x As Integer
        Dim y As Integer
        If Not ResolveMashCoordinate(GestureXComboBox.Text, True, x) Then Exit Sub
        If Not ResolveMashCoordinate(GestureYComboBox.Text, False, y) Then Exit Sub
        Try
            Dim scriptX As String = CleanCoordToken(GestureXComboBox.Text)
            Dim scriptY As String = CleanCoordToken(GestureYComboBox.Text)

            Dim line = AgentLine(id, "GestureAt(" & scriptX & ", " & scriptY & ")")
            AgentScriptState.Remember(line)
            AppendToScript(line)
            Dim r = ch.GestureAt(CShort(x), CShort(y))
            WaitForRequest(r)
        Catch
        End Try
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' Ends either tour at its next check; the current character's action is stopped only after
        ' the flags are set.
        _showTellRunning = False
        ' Only a running wait is cancelled, so no later wait is cut short.
        _cancelWait = _waitingReq IsNot Nothing
        _waitingDone = True
        If Not String.IsNullOrWhiteSpace(curId) Then
            Dim ch = EnsureLoadedById(curId)
            If ch IsNot Nothing Then TryStopCharacter(ch)
        End If
    End Sub

    ''' <summary>
    ''' Same tags as SpeakBtn, with \Chr="Whisper"\ first. Here the text is spoken and written
    ''' without expanding SELNENEX functions.
    ''' </summary>
    Private Sub WhisperBtn_Click(sender As Object, e As EventArgs) Handles WhisperBtn.Click
        Dim id As String = If(Not String.IsNullOrWhiteSpace(curId), curId, TryCast(CharComboBox.SelectedItem, String))
        If String.IsNullOrWhiteSpace(id) Then Exit Sub
        EnsureShownForUserAction(id)

        Dim ch = EnsureLoadedById(id)
        If ch Is Nothing Then Exit Sub
        SetActiveFromAgentEvent(id, refreshAnimList:=False)

        Dim baseText As String = TextBox1.Text

        Try
            Dim prefix As String = "\Chr=""Whisper""\"
            If PitchCheckbox.Checked Then prefix &= "\Pit=" & PitchTrackBar.Value & "\"
            If SpeedCheckbox.Checked Then prefix &= "\Spd=" & SpeedTrackbar.Value & "\"
            If PauseCheckbox.Checked Then
                Dim pausePrefix As String = FrontierEditControl1.Text.Trim
                If Not String.IsNullOrWhiteSpace(pausePrefix) Then
                    prefix &= "\Pau=" & pausePrefix & "\"
                End If
            End If
            ' Context tag (E-mail / Address)
            If ContextCheckbox.Checked Then
                Dim ctxRaw As String = ContextComboBox.Text.Trim()
                If Not String.IsNullOrWhiteSpace(ctxRaw) Then
                    Dim ctxMode As String = ctxRaw
                    Select Case ctxRaw.ToUpperInvariant()
                        Case "E-MAIL", "EMAIL"
                            ctxMode = "Email"
                        Case "ADDRESS"
                            ctxMode = "Address"
                    End Select
                    prefix &= "\Ctx=""" & ctxMode & """\"
                End If
            End If
            ' 1) Text that actually goes to the agent
            Dim spokenArg As String = prefix & baseText

            ' 2) Text that gets logged
            Dim scriptSpeakText As String = EscapeQuotes(prefix & baseText)

            Dim line = AgentLine(id, "Speak(""" & scriptSpeakText & """)")
            AgentScriptState.Remember(line)
            AppendToScript(line)

            Dim r = ch.Speak(spokenArg, Nothing)
            WaitForRequest(r)
        Catch
        End Try
    End Sub

    Private Sub ThinkBtn_Click(sender As Object, e As EventArgs) Handles ThinkBtn.Click
        Dim id As String = If(Not String.IsNullOrWhiteSpace(curId), curId, TryCast(CharComboBox.SelectedItem, String))
        If String.IsNullOrWhiteSpace(id) Then Exit Sub
        EnsureShownForUserAction(id)
        Dim ch = EnsureLoadedById(id)
        If ch Is Nothing Then Exit Sub

        SetActiveFromAgentEvent(id, refreshAnimList:=False)

        Dim t As String = TextBox1.Text

        Try
            Dim line = AgentLine(id, "Think(""" & EscapeQuotes(t) & """)")
            AgentScriptState.Remember(line)
            AppendToScript(line)
            Dim r = ch.Think(t)
            WaitForRequest(r)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same tag order as the whisper button, with the monotone tag first. The script
    ''' stores exactly the text sent to the agent, with its quotes doubled.
    ''' </summary>
    Private Sub MonotoneBtn_Click(sender As Object, e As EventArgs) Handles MonotoneBtn.Click
        Dim id As String = If(Not String.IsNullOrWhiteSpace(curId), curId, TryCast(CharComboBox.SelectedItem, String))
        If String.IsNullOrWhiteSpace(id) Then Exit Sub
        EnsureShownForUserAction(id)
        Dim ch = EnsureLoadedById(id)
        If ch Is Nothing Then Exit Sub

        SetActiveFromAgentEvent(id, refreshAnimList:=False)

        Dim baseText As String = TextBox1.Text

        Try
            Dim prefix As String = "\Chr=""Monotone""\"
            If PitchCheckbox.Checked Then prefix &= "\Pit=" & PitchTrackBar.Value & "\"
            If SpeedCheckbox.Checked Then prefix &= "\Spd=" & SpeedTrackbar.Value & "\"
            If PauseCheckbox.Checked Then
                Dim pausePrefix As String = FrontierEditControl1.Text.Trim
                If Not String.IsNullOrWhiteSpace(pausePrefix) Then
                    prefix &= "\Pau=" & pausePrefix & "\"
                End If
            End If
            ' Context tag (E-mail / Address)
            If ContextCheckbox.Checked Then
                Dim ctxRaw As String = ContextComboBox.Text.Trim()
                If Not String.IsNullOrWhiteSpace(ctxRaw) Then
                    Dim ctxMode As String = ctxRaw
                    Select Case ctxRaw.ToUpperInvariant()
                        Case "E-MAIL", "EMAIL"
                            ctxMode = "Email"
                        Case "ADDRESS"
                            ctxMode = "Address"
                    End Select
                    prefix &= "\Ctx=""" & ctxMode & """\"
                End If
            End If
            ' 1) Spoken text
            Dim spokenArg As String = prefix & baseText

            ' 2) Scripted text - store tags and the SELNENEX function call (unexpanded)
            Dim scriptSpeakText As String = EscapeQuotes(spokenArg)

            Dim line = AgentLine(id, "Speak(""" & scriptSpeakText & """)")
            AgentScriptState.Remember(line)
            AppendToScript(line)

            Dim r = ch.Speak(spokenArg, Nothing)
            WaitForRequest(r)

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The label shows the value that SpeakBtn, WhisperBtn and MonotoneBtn put into their \Pit=
    ''' tag.
    ''' </summary>
    Private Sub PitchTrackBar_Scroll(sender As Object, e As EventArgs) Handles PitchTrackBar.Scroll
        PitchLabel.Text = PitchTrackBar.Value.ToString & " Hz"
    End Sub

    ''' <summary>
    ''' The label shows the value those buttons put into their \Spd= tag.
    ''' </summary>
    Private Sub SpeedTrackbar_Scroll(sender As Object, e As EventArgs) Handles SpeedTrackbar.Scroll
        SpeedLabel.Text = SpeedTrackbar.Value.ToString & " WPM"
    End Sub

    ''' <summary>
    ''' The form only really closes, and runs CleanupAgent, on app exit, MDI parent close, Task
    ''' Manager or Windows shutdown. Any other close, such as the user's, is cancelled and the form
    ''' is minimized, so its characters and state stay alive.
    ''' </summary>
    Private Sub Form3Agent_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.MdiFormClosing OrElse
           e.CloseReason = CloseReason.ApplicationExitCall OrElse
           e.CloseReason = CloseReason.TaskManagerClosing OrElse
           e.CloseReason = CloseReason.WindowsShutDown Then
            CleanupAgent()
        Else
            e.Cancel = True
            Me.WindowState = FormWindowState.Minimized
        End If
    End Sub

    ''' <summary>
    ''' Makes the same choice as RunCharacterIntroFromParent. On Error Resume Next keeps an error in
    ''' either tour from escaping the click.
    ''' </summary>
    Private Sub ShowTellBtn_Click(sender As Object, e As EventArgs) Handles ShowTellBtn.Click
        On Error Resume Next
        If String.IsNullOrWhiteSpace(CharComboBox.Text) Then
            ShowAndTellChars()
        Else
            RunShowAndTell(speakAnimationName:=True)
        End If
    End Sub

    ''' <summary>
    ''' Plays every animation of the current character in list order, waiting for each, and with
    ''' speakAnimationName also speaks each name. Nothing is written to the script. The character is
    ''' shown first if it is not marked visible, Stop ends the loop at its next check, and Finally
    ''' clears the flag even on Exit Sub.
    ''' </summary>
    Private Sub RunShowAndTell(speakAnimationName As Boolean)
        Dim id As String = If(Not String.IsNullOrWhiteSpace(curId), curId, TryCast(CharComboBox.SelectedItem, String))
        If String.IsNullOrWhiteSpace(id) Then Exit Sub

        Dim ch = EnsureLoadedById(id)
        If ch Is Nothing Then Exit Sub

        SetActiveFromAgentEvent(id, refreshAnimList:=False)

        ' IMPORTANT: populate the animation list up front
        If AnimationComboBox.Items.Count = 0 Then
            PopulateAnimationsIfLoaded(id)
        End If
        ' A character with no animations stops here, before it would be shown.
        If AnimationComboBox.Items.Count = 0 Then Exit Sub

        If Not _visible.Contains(id) Then
            Dim req As Object = ch.Show(False)
            WaitForRequest(req)
            _visible.Add(id)
        End If

        _showTellRunning = True
        Try
            ' A copy of the list, as a character picked during the tour clears the list.
            For Each itm As Object In New ArrayList(AnimationComboBox.Items)
                If Not _showTellRunning Then Exit Sub

                Dim animName As String = TryCast(itm, String)
                If String.IsNullOrWhiteSpace(animName) Then Continue For

                Try
                    ' Keeps the visible selection on the animation being played, with no preview.
                    _suppressAnimationComboEvent = True
                    AnimationComboBox.SelectedItem = animName
                    _suppressAnimationComboEvent = False

                    Dim pr As Object = ch.Play(animName)
                    WaitForRequest(pr)

                    If speakAnimationName AndAlso _showTellRunning Then
                        Dim sp As Object = ch.Speak(animName, Nothing)
                        WaitForRequest(sp)
                    End If
                Catch
                    ' Continue with next animation
                End Try

                Application.DoEvents()
            Next
        Finally
            _showTellRunning = False
        End Try
    End Sub
    Private Sub RefreshCharComboBtn_Click(sender As Object, e As EventArgs) Handles RefreshCharComboBtn.Click
        ' Rebuild the agent .acs list
        Try
            PopulateCharCombo_NoAutoSelect()
        Catch
        End Try
    End Sub

    Public Function GetActiveAgentId() As String
        ' Current ID string as used in your "Agent_<ID>.…" lines
        Return curId
    End Function

    Public Function GetActiveAgent() As AgentObjects.IAgentCtlCharacterEx
        ' Return the live IAgentCtlCharacterEx
        ' Returns Nothing if no current agent has been loaded.
        If String.IsNullOrWhiteSpace(curId) Then Return Nothing
        Return EnsureLoadedById(curId)
    End Function

    ''' <summary>
    ''' Scales from the character's original size, with the percent clamped to 10–1000: an
    ''' OriginalWidth of 128 at 150 gives 192. It acts on the current agent, loading it if needed,
    ''' and any error, such as a result too large for a Short, is swallowed.
    ''' </summary>
    Public Sub ApplyAgentSize(percent As Integer)
        Dim ch = GetActiveAgent()
        If ch Is Nothing Then Exit Sub
        If percent < 10 Then percent = 10   ' sanity clamp
        If percent > 1000 Then percent = 1000
        Try
            ch.Width = CShort(ch.OriginalWidth * (percent / 100.0))
            ch.Height = CShort(ch.OriginalHeight * (percent / 100.0))
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Compares the width to OriginalWidth and rounds: 192 of 128 gives 150. No current agent, a
    ''' zero original width or an error gives 100.
    ''' </summary>
    Public Function GetAgentCurrentSizePercent() As Integer
        Dim ch = GetActiveAgent()
        If ch Is Nothing Then Return 100
        Try
            If ch.OriginalWidth <= 0 Then Return 100
            Return CInt((CDbl(ch.Width) / CDbl(ch.OriginalWidth)) * 100.0)
        Catch
            Return 100
        End Try
    End Function

    ''' <summary>
    ''' Writes the SetSize line only; the character itself is not resized here.
    ''' </summary>
    Public Sub RecordAgentSize(percent As Integer)
        If String.IsNullOrWhiteSpace(curId) Then Exit Sub
        Dim line = AgentLine(curId, "SetSize(" & percent & ")")
        AgentScriptState.Remember(line)
        AppendToScript(line)
    End Sub
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged

    End Sub

#Region "SELNENEX runtime functions"
    ''' <summary>
    ''' A single generator shared by every expansion, so calls in quick succession draw different
    ''' values instead of repeating a seed.
    ''' </summary>
    Private Shared ReadOnly _selnenexRandom As New Random()
    ''' <summary>
    ''' A process-wide store for SetVar and GetVar, with names matched case-insensitively.
    ''' </summary>
    Private Shared ReadOnly _selnenexVars As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' Expands SELNENEX.Random, SELNENEX.GetVar, SELNENEX.TimeOfDay, SELNENEX.Username, SELNENEX.MachineName and
    ''' SELNENEX.Choose in that order, case-insensitively. Other SELNENEX.* calls stay as text. Null or
    ''' empty input is returned as is.
    ''' </summary>
    Friend Shared Function ExpandSelnenexFunctions(text As String) As String
        If String.IsNullOrEmpty(text) Then Return text

        ' SELNENEX.Random(a,b)
        text = Regex.Replace(
            text,
            "SELNENEX\.Random\(\s*(-?\d+)\s*,\s*(-?\d+)\s*\)",
            Function(m)
                ' The bounds may come in either order and both are included: Random(10, 1) is
                ' swapped to 1 to 10 and drawn with Next(1, 11).
                Dim min As Integer = Integer.Parse(m.Groups(1).Value)
                Dim max As Integer = Integer.Parse(m.Groups(2).Value)
                If max < min Then
                    Dim tmp = min
                    min = max
                    max = tmp
                End If
                Return _selnenexRandom.Next(min, max + 1).ToString()
            End Function,
            RegexOptions.IgnoreCase)

        ' SELNENEX.GetVar("name")
        text = Regex.Replace(
            text,
            "SELNENEX\.GetVar\(\s*""([^""]+)""\s*\)",
            Function(m)
                ' A name that was never set expands to empty text.
                Dim varName = m.Groups(1).Value
                If _selnenexVars.ContainsKey(varName) Then
                    Return _selnenexVars(varName)
                End If
                Return ""
            End Function,
            RegexOptions.IgnoreCase)

        ' SELNENEX.TimeOfDay(), SELNENEX.Username(), SELNENEX.MachineName()
        text = Regex.Replace(text, "SELNENEX\.TimeOfDay\(\s*\)", GetTimeOfDayText(), RegexOptions.IgnoreCase)
        text = Regex.Replace(text, "SELNENEX\.Username\(\s*\)", Environment.UserName, RegexOptions.IgnoreCase)
        text = Regex.Replace(text, "SELNENEX\.MachineName\(\s*\)", Environment.MachineName, RegexOptions.IgnoreCase)

        ' SELNENEX.Choose("a","b","c", ...)
        text = Regex.Replace(
            text,
            "SELNENEX\.Choose\((?!\s*""""(?!\s*(?:,\s*""|\))))(.*?)\)",
            Function(m)
                ' Picks uniformly among the quoted arguments. The lazy pattern ends at the first
                ' ")". With no quoted argument, the call expands to empty.
                ' A call whose quotes are still doubled, inside a line's quoted argument, is left
                ' for the pass over that argument's text; a "" before ")", or before "," and a quote,
                ' is an empty option.
                Dim args = ExtractQuotedArgs(m.Value)
                If args.Count = 0 Then Return ""
                Return args(_selnenexRandom.Next(0, args.Count))
            End Function,
            RegexOptions.IgnoreCase)

        Return text
    End Function

    ''' <summary>
    ''' Maps the local hour to a word: 5–11 gives morning, 12–16 afternoon, 17–20 evening, and 21–4
    ''' night. At 21:30 it returns night.
    ''' </summary>
    Private Shared Function GetTimeOfDayText() As String
        Dim h = DateTime.Now.Hour
        If h >= 5 AndAlso h < 12 Then Return "morning"
        If h >= 12 AndAlso h < 17 Then Return "afternoon"
        If h >= 17 AndAlso h < 21 Then Return "evening"
        Return "night"
    End Function

    ''' <summary>
    ''' Handles whole-line SELNENEX commands. A SetVar or StartProcess line returns True even when its
    ''' arguments are missing, so the line counts as handled.
    ''' </summary>
    Friend Shared Function TryHandleSelnenexCommandLine(line As String) As Boolean
        ' Only lines starting with these prefixes are handled; any other line returns False, so it
        ' is treated as an ordinary line.
        If String.IsNullOrWhiteSpace(line) Then Return False

        ' SELNENEX.SetVar("name", "value")
        If line.StartsWith("SELNENEX.SetVar(", StringComparison.OrdinalIgnoreCase) Then
            Dim args = ExtractQuotedArgs(line)
            If args.Count >= 2 Then
                ' The value is expanded once, when it is set, and GetVar later returns the stored
                ' result. For example, SetVar("n", "SELNENEX.Random(1,6)") fixes a single roll.
                _selnenexVars(args(0)) = ExpandSelnenexFunctions(args(1))
            End If
            Return True
        End If

        ' SELNENEX.StartProcess("path.exe")
        If line.StartsWith("SELNENEX.StartProcess(", StringComparison.OrdinalIgnoreCase) Then
            Dim args = ExtractQuotedArgs(line)
            If args.Count >= 1 Then
                Try
                    ' Process.Start receives the quoted argument as given. A failure is shown to
                    ' the user in a message box instead of being thrown.
                    Process.Start(args(0))
                Catch ex As Exception
                    MessageBox.Show("Could not start process:" & Environment.NewLine & args(0) & Environment.NewLine & Environment.NewLine & ex.Message)
                End Try
            End If
            Return True
        End If

        Return False
    End Function

    Private Sub Button6_Click(sender As Object, e As EventArgs)
        ShowAndTellChars()
    End Sub

    ''' <summary>
    ''' Runs only on a real shutdown from FormClosing. It ends any tour and wait, hides and unloads
    ''' every loaded character, clears the tracking sets and current pointers, and disconnects the
    ''' Agent object. Setting MyAgent to Nothing means a later EnsureAgentConnected would create a
    ''' new one.
    ''' </summary>
    Private Sub CleanupAgent()
        Try
            _showTellRunning = False
            _cancelWait = True
            _waitingDone = True
            _waitingReq = Nothing

            ' Collect loaded IDs; we must not modify the dictionary while iterating.
            Dim ids As New List(Of String)()
            For Each k In loaded.Keys
                ids.Add(k)
            Next

            ' Ask every Merlin (or other) agent to hide and unload from the agent server.
            For Each id As String In ids
                Try
                    ' Hide if we currently have a COM object for this character
                    If loaded.ContainsKey(id) Then
                        Try
                            loaded(id).Hide(False)
                        Catch
                        End Try
                    End If

                    ' Also remove from SELNENEX’s character collection if it's onscreen
                    Try
                        If MyAgent IsNot Nothing Then
                            MyAgent.Characters.Unload(id)
                        End If
                    Catch
                    End Try
                Catch
                    ' best-effort per id
                    Continue For
                End Try
            Next

            ' Clear all internal COM / tracking references
            loaded.Clear()
            _visible.Clear()
            _spawnPending.Clear()
            _introducedToScript.Clear()
            _hasPlaced.Clear()
            curChar = Nothing
            curId = ""

            ' Disconnect the Agent server from SELNENEX
            If MyAgent IsNot Nothing Then
                Try
                    MyAgent.Connected = False
                Catch
                End Try
                MyAgent = Nothing
            End If

        Catch
            ' we don’t want SELNENEX to crash while it’s in its death throes.
        End Try
    End Sub


    ''' <summary>
    ''' Previews an animation the user picked: the current action is stopped, then the animation
    ''' plays and is waited on, with nothing written to the script. While the wait pumps messages,
    ''' _previewingAnimation makes further selection changes return at once. Selections made by code
    ''' are skipped through the suppress flag.
    ''' </summary>
    Private Sub AnimationComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles AnimationComboBox.SelectedIndexChanged
        If _suppressAnimationComboEvent Then Exit Sub
        If _previewingAnimation Then Exit Sub

        Dim anim As String = TryCast(AnimationComboBox.SelectedItem, String)
        If String.IsNullOrWhiteSpace(anim) Then Exit Sub

        Dim id As String = If(Not String.IsNullOrWhiteSpace(curId), curId, TryCast(CharComboBox.SelectedItem, String))
        If String.IsNullOrWhiteSpace(id) Then Exit Sub

        Dim ch = EnsureLoadedById(id)
        If ch Is Nothing Then Exit Sub

        SetActiveFromAgentEvent(id, refreshAnimList:=False)

        _previewingAnimation = True
        Try
            TryStopCharacter(ch)
            Dim pr As Object = ch.Play(anim)
            WaitForRequest(pr)
        Catch
        Finally
            _previewingAnimation = False
        End Try
    End Sub

    Private Sub ContextCheckbox_CheckedChanged(sender As Object, e As EventArgs) Handles ContextCheckbox.CheckedChanged

    End Sub

    Private Sub ContextComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ContextComboBox.SelectedIndexChanged

    End Sub
#End Region
End Class
