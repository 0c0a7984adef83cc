' Lists add-on modules and launches the one the user double-clicks. Each module is a subfolder of
' one of two base folders: the user's AppData\SELNENEX\Modules or Program Files
' (x86)\SELNENEX\MODULES. A module shows up only if its subfolder holds a desc.txt made of "Key:
' Value" lines. On load, SetupListView builds the columns and attaches the image list, then
' LoadModules fills one row per module and stores a ModuleInfo in the row's Tag. The double-click
' handler reads that Tag back. It sends "internal:" locations and .vbs scripts to the
' Actor_Toolkit MDI parent and starts any other launcher through the shell.
Option Strict On
Option Explicit On
Option Infer On

Imports System.IO

Public Class ModuleList

    ''' <summary>
    ''' Carries the module folder and its raw Location value from LoadModules to the double-click
    ''' handler through ListViewItem.Tag.
    ''' </summary>
    Private Class ModuleInfo
        Public Property Folder As String

        ' Either:
        '   - relative path to script (e.g. "Module_Youtube_to_WAV.vbs")
        '   - ".vbs" or some other launcher file in the module folder
        '   - or "internal:..." magic string
        Public Property Location As String
    End Class

    ''' <summary>
    ''' Shared with ListView1 as its SmallImageList, with each icon keyed by its module's folder
    ''' path. LoadModules clears it together with the items, so no row can point at a stale key.
    ''' </summary>
    Private ModuleImageList As New ImageList()

    Private Sub ModuleList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' SetupListView must run first so the columns and the image list exist before LoadModules
        ' adds rows that use them.
        SetupListView()
        LoadModules()
    End Sub

    Private Sub SetupListView()
        ' Clear removes the columns as well as the items, so rerunning this setup does not add a
        ' second set of columns.
        ListView1.Clear()
        ListView1.View = View.Details
        ListView1.FullRowSelect = True
        ListView1.GridLines = True
        ListView1.MultiSelect = False

        ' Define columns (order matters; we add SubItems in the same order)
        ListView1.Columns.Add("Name", 220)         ' item text
        ListView1.Columns.Add("Developer", 100)    ' SubItems(1)
        ListView1.Columns.Add("Version", 70)       ' SubItems(2)
        ListView1.Columns.Add("License", 180)      ' SubItems(3)
        ListView1.Columns.Add("Description", 350) ' SubItems(4)
        ListView1.Columns.Add("Website", 180)      ' SubItems(5)

        ' Every icon added later is stored at 32x32 with 32-bit colour, whatever the size of its
        ' source file.
        ModuleImageList.ImageSize = New Size(32, 32)
        ModuleImageList.ColorDepth = ColorDepth.Depth32Bit

        ListView1.SmallImageList = ModuleImageList
    End Sub

    Private Sub LoadModules()
        ListView1.Items.Clear()
        ModuleImageList.Images.Clear()

        Dim userModulesFolder As String = Path.Combine(
            Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
            "SELNENEX",
            "Modules"
        )

        Dim progModulesFolder As String = Path.Combine(
            Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86),
            "SELNENEX",
            "MODULES"
        )

        ' The user folder is scanned first, so its modules are listed first. A module present in
        ' both folders appears twice, because nothing removes duplicates.
        Dim baseFolders() As String = {userModulesFolder, progModulesFolder}

        For Each baseFolder As String In baseFolders
            ' A missing base folder is created. If creation fails, for example without write
            ' access, that base folder is skipped. A newly created folder is empty, so it adds no
            ' rows.
            If Not Directory.Exists(baseFolder) Then
                Try
                    Directory.CreateDirectory(baseFolder)
                Catch
                    Continue For
                End Try
            End If

            ' Each direct subfolder is a candidate module, and one without desc.txt is silently
            ' left out.
            For Each moduleFolder As String In Directory.GetDirectories(baseFolder)
                Dim descPath As String = Path.Combine(moduleFolder, "desc.txt")
                If Not File.Exists(descPath) Then Continue For

                ' Keys absent from desc.txt come back from GetValue as "", so every column still
                ' receives a string.
                Dim info = ReadModuleDescription(descPath)

                Dim name As String = GetValue(info, "Name")
                Dim dev As String = GetValue(info, "Developer")
                Dim desc As String = GetValue(info, "Description")
                Dim version As String = GetValue(info, "Version")
                Dim license As String = GetValue(info, "License")
                Dim website As String = GetValue(info, "Website")
                Dim iconFile As String = GetValue(info, "Icon")
                Dim location As String = GetValue(info, "Location")

                ' ---- Icon key logic via ImageList ----
                Dim iconKey As String = ""
                If iconFile <> "" Then
                    Dim iconPath As String = Path.Combine(moduleFolder, iconFile)
                    If File.Exists(iconPath) Then
                        Try
                            ' Key can be anything unique; reusing folder path is convenient
                            iconKey = moduleFolder
                            ' The Using block disposes the image loaded from disk, so the list
                            ' receives a clone rather than the loaded image itself.
                            Using bmp = Image.FromFile(iconPath)
                                ModuleImageList.Images.Add(iconKey, CType(bmp.Clone(), Image))
                            End Using
                        Catch
                            ' Any load failure, such as a file that is not an image, resets the
                            ' key so the row is shown without an icon.
                            iconKey = ""
                        End Try
                    End If
                End If
                ' -------------------------------------

                If String.IsNullOrWhiteSpace(name) Then
                    ' With no usable Name, the folder name is shown instead; for example, the
                    ' folder ...\Modules\MyTool is listed as "MyTool".
                    name = Path.GetFileName(moduleFolder)
                End If

                Dim li As New ListViewItem(name)
                If iconKey <> "" Then
                    li.ImageKey = iconKey
                End If
                ' SubItems must be added in column order: Developer, Version, License,
                ' Description, Website.
                li.SubItems.Add(dev)
                li.SubItems.Add(version)
                li.SubItems.Add(license)
                li.SubItems.Add(desc)
                li.SubItems.Add(website)

                ' Store the module's folder + location for when it’s double-clicked
                li.Tag = New ModuleInfo With {
                .Folder = moduleFolder,
                .Location = location
            }

                ListView1.Items.Add(li)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Splits each line at its first colon, so "Description: Note: beta" gives the key
    ''' "Description" and the value "Note: beta". Lines with no colon, or starting with one, are
    ''' skipped. Keys ignore case, and for a repeated key the first occurrence wins.
    ''' </summary>
    Private Function ReadModuleDescription(descPath As String) As Dictionary(Of String, String)
        Dim dict As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        For Each line In File.ReadAllLines(descPath)
            If String.IsNullOrWhiteSpace(line) Then Continue For

            Dim idx = line.IndexOf(":"c)
            If idx <= 0 Then Continue For

            Dim key = line.Substring(0, idx).Trim()
            Dim value = line.Substring(idx + 1).Trim()

            If Not dict.ContainsKey(key) Then
                dict.Add(key, value)
            End If
        Next

        Return dict
    End Function

    ''' <summary>
    ''' Gives "" for a missing key, so callers never receive Nothing.
    ''' </summary>
    Private Function GetValue(info As Dictionary(Of String, String), key As String) As String
        If info.ContainsKey(key) Then
            Return info(key)
        Else
            Return ""
        End If
    End Function

    'Sub to open selected modules when double-clicked.

    Private Sub ListView1_DoubleClick(sender As Object, e As EventArgs) Handles ListView1.DoubleClick
        ' MultiSelect is off, so index 0 is the only possible selection.
        If ListView1.SelectedItems.Count = 0 Then Exit Sub

        Dim li = ListView1.SelectedItems(0)
        Dim info = TryCast(li.Tag, ModuleInfo)

        If info Is Nothing Then
            MessageBox.Show("Module information could not be read.",
                            "Module Error",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim folder As String = info.Folder
        ' Location always holds a string here, because LoadModules fills it from GetValue.
        Dim loc As String = info.Location.Trim

        If String.IsNullOrWhiteSpace(loc) Then
            MessageBox.Show("This module does not have a launch location defined.",
                            "No Location",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
            Exit Sub
        End If

        ' The prefix test ignores case, and the whole string, prefix included, is handed on for
        ' matching.
        If loc.StartsWith("internal:", StringComparison.OrdinalIgnoreCase) Then
            LaunchInternalModule(loc)
        Else

            ' A relative Location resolves inside the module folder; for example, "run.bat" in
            ' folder F becomes F\run.bat.
            Dim fullPath As String = Path.Combine(folder, loc)

            If Not File.Exists(fullPath) Then
                MessageBox.Show("The module launcher could not be found:" & Environment.NewLine & fullPath,
                                "Module Missing",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Lower-casing the extension lets ".VBS" match as well.
            Dim ext As String = Path.GetExtension(fullPath).ToLowerInvariant()

            ' Scripts run through the MDI parent rather than the shell. If this form is not a
            ' child of Actor_Toolkit, the user gets an error instead.
            If ext = ".vbs" Then
                Dim mdiParentForm As Actor_Toolkit = TryCast(Me.MdiParent, Actor_Toolkit)
                If mdiParentForm Is Nothing Then
                    MessageBox.Show("Could not find Actor Toolkit MDI parent.",
                                    "Module Error",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Error)
                    Exit Sub
                End If

                mdiParentForm.RunVbsModule(fullPath)
                Exit Sub
            End If

            ' Shell execution opens the file through its association. The working directory is the
            ' module folder, so relative paths used by the launcher resolve there.
            Try
                Dim psi As New ProcessStartInfo() With {
                .FileName = fullPath,
                .WorkingDirectory = folder,
                .UseShellExecute = True
            }
                Process.Start(psi)
            Catch ex As Exception
                MessageBox.Show("Failed to launch module:" & Environment.NewLine & ex.Message,
                                "Launch Error",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The SettingsUpgraded flag makes the upgrade run once. It is set and saved only after Upgrade
    ''' succeeds, so a failure leads to another attempt the next time this runs.
    ''' </summary>
    Private Sub UpgradeSettingsIfNeeded()
        Try
            If Not My.Settings.SettingsUpgraded Then
                My.Settings.Upgrade()
                My.Settings.SettingsUpgraded = True
                My.Settings.Save()
            End If
        Catch ex As Exception
            MessageBox.Show("SELNENEX could not upgrade your saved settings from the previous version." &
                        Environment.NewLine & Environment.NewLine &
                        ex.Message,
                        "Settings Upgrade",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub LaunchInternalModule(location As String)
        Dim mdiParentForm As Actor_Toolkit = TryCast(Me.MdiParent, Actor_Toolkit)
        If mdiParentForm Is Nothing Then
            MessageBox.Show("Could not find Actor Toolkit MDI parent.",
                            "Module Error",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Lower-casing makes the match ignore case, while the error message still shows the
        ' original text.
        Dim key As String = location.ToLowerInvariant()

        Select Case key
            Case "internal:youtube-to-wav"
                mdiParentForm.OpenChildForm(Of SpeakWavAgent)()
            Case "internal:decompiler"
                mdiParentForm.LaunchDecompilerModule()
            Case Else
                MessageBox.Show("Unknown internal module: " & location,
                                "Module Error",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Error)
        End Select
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Creates the user modules folder if needed, then opens it in Explorer so the user can drop
    ''' new module folders into it.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim userModulesFolder As String = Path.Combine(
        Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
        "SELNENEX",
        "Modules"
    )

        If Not Directory.Exists(userModulesFolder) Then
            Directory.CreateDirectory(userModulesFolder)
        End If

        Process.Start("explorer.exe", userModulesFolder)
    End Sub
End Class
