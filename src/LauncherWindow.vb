' A Windows Forms launcher keeps a list of programs with their paths, launch arguments and minutes
' played in games.xml beside the executable. The file is read by a background worker, and its
' results come back to the UI thread to fill the list view, its image list and three title-keyed
' dictionaries. The add, edit and remove commands change those dictionaries, rewrite the whole XML
' file from them, then reload the list from disk. Each launch records its process under the title
' until it exits. Exit adds the session's rounded minutes to the stored total and saves again.
Imports System.ComponentModel
Imports System.IO
Imports System.Media
Imports System.Xml.Linq

Namespace DeltaLauncher
Public Class LauncherWindow

    ''' <summary>
    ''' Maps each title to its executable path, and is the key set that decides which games get
    ''' written to the XML file. Keys use the default ordinal, case-sensitive comparison.
    ''' </summary>
    Private gamePaths As New Dictionary(Of String, String)()
    ''' <summary>
    ''' Launch arguments per title; it is filled whenever gamePaths is, and missing entries are
    ''' saved as an empty string.
    ''' </summary>
    Private gameArgs As New Dictionary(Of String, String)()
    ''' <summary>
    ''' Minutes played per title, stored as text. The add command stores "-1" to mark a title that
    ''' has never been launched.
    ''' </summary>
    Public playtime As New Dictionary(Of String, String)()
    ''' <summary>
    ''' Processes started by this window that have not exited yet, keyed by title; while it is
    ''' non-empty the window refuses to close.
    ''' </summary>
    Private activeProcs As New Dictionary(Of String, Process)()
    Private configPath As String = Path.Combine(Application.StartupPath, "games.xml")
    ''' <summary>
    ''' Title to reselect when the next reload completes; empty means no reselection.
    ''' </summary>
    Private lastSelected As String = String.Empty

    ''' <summary>
    ''' Shown only when a reload runs longer than the timer delay, and disposed by the completion
    ''' handler.
    ''' </summary>
    Private loadScreen As LoadingWindow = Nothing

    Private WithEvents listLoader As New System.ComponentModel.BackgroundWorker()
    Private WithEvents loadDelayTimer As New Timer()


    ''' <summary>
    ''' Makes sure a usable games.xml exists before the first load, then starts that load.
    ''' </summary>
    Private Sub LauncherWindow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.DeltaIcon
        ' The empty skeleton has only the LauncherData root, which is the root name the check
        ' below expects.
        Dim defaultXml As String = "<?xml version=" + ControlChars.Quote + "1.0" + ControlChars.Quote + " encoding=" + ControlChars.Quote + "utf-8" + ControlChars.Quote + "?>" + Environment.NewLine +
        "<LauncherData>" + Environment.NewLine +
        "</LauncherData>"
        Dim shouldCreate As Boolean = False

        ' A missing file, a file that fails to parse, or a file with any other root is replaced by
        ' the skeleton, so the previous contents of a malformed file are lost.
        If Not File.Exists(configPath) Then
            shouldCreate = True
        Else
            Try
                Dim doc = XDocument.Load(configPath)
                If doc.Root Is Nothing OrElse doc.Root.Name.LocalName <> "LauncherData" Then
                    shouldCreate = True
                End If
            Catch ex As Exception
                shouldCreate = True
            End Try
        End If

        ' If the file cannot be written the app shuts down, since every later step depends on it.
        Try
            If shouldCreate Then
                File.WriteAllText(configPath, defaultXml)
            End If
        Catch
            SystemSounds.Beep.Play()
            MessageBox.Show("Could not create games list. Make sure you have permission to write to the file.", "Damn!")
            Application.Exit()
        End Try

        ' Edit stays disabled until the selection handler sees a selected item.
        EditToolStripMenuItem.Enabled = False

        GetGamesList()

    End Sub

    ''' <summary>
    ''' Starts an asynchronous reload. It clears the list, the icons and all three data dictionaries
    ''' at once, and they stay empty until RunWorkerCompleted refills them from the file.
    ''' </summary>
    Private Sub GetGamesList()
        If gamesList.Columns.Count > 0 Then
            ' The single column is stretched to the control's width so titles are not cut off.
            gamesList.Columns(0).Width = gamesList.ClientSize.Width
        End If

        gamesList.Items.Clear()
        IconList.Images.Clear()
        gamePaths.Clear()
        gameArgs.Clear()
        playtime.Clear()

        If File.Exists(configPath) Then
            If Not listLoader.IsBusy Then
                listLoader.RunWorkerAsync()
            End If
            ' The loading window is delayed by 200 ms, so a fast reload finishes and stops the
            ' timer before the window ever appears.
            loadDelayTimer.Interval = 200
            loadDelayTimer.Start()
        Else
            SystemSounds.Beep.Play()
            MessageBox.Show("Games list not found in application directory.", "Damn!")
            Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' Fires once. If the worker is still running it disables this form and shows the loading
    ''' window owned by it; Refresh paints the window at once, since the UI thread may be busy.
    ''' </summary>
    Private Sub loadDelayTimer_Tick(sender As Object, e As EventArgs) Handles loadDelayTimer.Tick
        loadDelayTimer.Stop()
        If listLoader.IsBusy Then
            Me.Enabled = False
            loadScreen = New LoadingWindow()
            loadScreen.Show(Me)
            loadScreen.Refresh()
        End If
    End Sub

    ' Worker: reads and parses, builds list of details; IconList is UI control loading on UI thread in RunWorkerCompleted
    Private Sub listLoader_DoWork(sender As Object, e As DoWorkEventArgs) Handles listLoader.DoWork
        ' Runs off the UI thread and only reads the file and builds data. Each Game element found
        ' at any depth becomes an array of title, path, args, playtime and an optional bitmap. Any
        ' exception is passed back as the result instead of being thrown, so the completion
        ' handler can check for it.
        Try
            Dim doc As XDocument = XDocument.Load(configPath)
            Dim result As New List(Of Object())()
            For Each gameNode As XElement In doc.Descendants("Game")
                Dim title As String = If(gameNode.Element("Title") IsNot Nothing, gameNode.Element("Title").Value, "")
                Dim gamePath As String = If(gameNode.Element("Path") IsNot Nothing, gameNode.Element("Path").Value, "")
                Dim args As String = If(gameNode.Element("Args") IsNot Nothing, gameNode.Element("Args").Value, "")
                ' Missing Title, Path or Args elements become empty strings, and a missing
                ' PlayTime becomes "0".
                Dim pt As String = If(gameNode.Element("PlayTime") IsNot Nothing, gameNode.Element("PlayTime").Value, "0")

                Dim bmp As Bitmap = Nothing
                ' An icon is only tried when both title and path are non-empty; extraction
                ' failures, such as a missing file, leave the row without an image.
                If Not String.IsNullOrEmpty(title) AndAlso Not String.IsNullOrEmpty(gamePath) Then
                    Try
                        Using ico As Icon = Icon.ExtractAssociatedIcon(gamePath)
                            ' The 24x24 icon is drawn into the left of a 28x24 bitmap, leaving a
                            ' 4-pixel blank strip on the right.
                            bmp = New Bitmap(28, 24)
                            Using g As Graphics = Graphics.FromImage(bmp)
                                g.DrawIcon(ico, New Rectangle(0, 0, 24, 24))
                            End Using
                        End Using
                    Catch
                        bmp = Nothing
                    End Try
                End If
                result.Add(New Object() {title, gamePath, args, pt, bmp})
            Next
            e.Result = result
        Catch ex As Exception
            e.Result = ex
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. It either ends the app on a parse error or rebuilds the dictionaries
    ''' and list items from the worker's arrays.
    ''' </summary>
    Private Sub listLoader_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles listLoader.RunWorkerCompleted
        loadDelayTimer.Stop()

        If TypeOf e.Result Is Exception Then
            SystemSounds.Beep.Play()
            Dim ex As Exception = DirectCast(e.Result, Exception)
            MessageBox.Show("Error parsing games list: " & ex.Message & _
                            Environment.NewLine & "Make sure titles and paths are populated and syntax is correct.", "Damn!")
            Application.Exit()
            Return
        End If

        ' With duplicate titles, the later entry's path, args and playtime overwrite the earlier
        ' one in the dictionaries, but both rows still appear in the list.
        Dim result As List(Of Object()) = DirectCast(e.Result, List(Of Object()))
        Dim newItems As New List(Of ListViewItem)
        gamesList.BeginUpdate()
        For Each arr As Object() In result
            Dim title As String = CType(arr(0), String)
            Dim gamePath As String = CType(arr(1), String)
            Dim args As String = CType(arr(2), String)
            Dim playTimeValue As String = CType(arr(3), String)
            Dim bmp As Bitmap = TryCast(arr(4), Bitmap)

            gamePaths(title) = gamePath
            gameArgs(title) = args
            playtime(title) = playTimeValue

            If bmp IsNot Nothing Then
                ' The title is used both as the image key and as the item's image key, so only
                ' items with a bitmap show an icon.
                IconList.Images.Add(title, bmp)
                newItems.Add(New ListViewItem(title, title))
            Else
                newItems.Add(New ListViewItem(title))
            End If
        Next
        ' Items are added in one batch between BeginUpdate and EndUpdate so the list is redrawn
        ' once.
        gamesList.Items.AddRange(newItems.ToArray())
        gamesList.EndUpdate()

        If Not String.IsNullOrEmpty(lastSelected) Then
            ' The item whose text is exactly lastSelected is chosen.
            Dim foundItem As ListViewItem = gamesList.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(item) item.Text = lastSelected)
            If foundItem IsNot Nothing Then
                gamesList.Focus()
                foundItem.Selected = True
                foundItem.Focused = True
                foundItem.EnsureVisible()
            Else
                SystemSounds.Beep.Play()
                MessageBox.Show("File not found... wait what? " & _
                                "How did you manage that, it had to be there when you opened DeltaLauncher!", "Damn!")
            End If
        End If

        ' The form is re-enabled whether or not the loading window was shown.
        Me.Enabled = True
        If loadScreen IsNot Nothing Then
            loadScreen.Close()
            loadScreen.Dispose()
            loadScreen = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Edit is available only while a row is selected, and the status bar shows that title's
    ''' playtime text.
    ''' </summary>
    Private Sub gamesList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles gamesList.SelectedIndexChanged
        If gamesList.SelectedItems.Count > 0 Then
            Dim title As String = gamesList.SelectedItems(0).Text
            EditToolStripMenuItem.Enabled = True
            PlaytimeStatusLabel.Text = GetPlaytimeMod.GetPlaytime(title)
        Else
            PlaytimeStatusLabel.Text = "Ready."
            EditToolStripMenuItem.Enabled = False
        End If
    End Sub

    'Creates new XML data
    Private Sub SaveLauncherDataToXml()
        ' Rebuilds the whole file from gamePaths, in its key order, and overwrites configPath.
        ' Titles present only in gameArgs or playtime are not written. Errors are reported here
        ' and not rethrown.
        Try
            Dim doc As New XDocument(
                New XElement("LauncherData",
                    From title As String In gamePaths.Keys
                    Select New XElement("Game",
                        New XElement("Title", title),
                        New XElement("Path", gamePaths(title)),
                        New XElement("Args", If(gameArgs.ContainsKey(title), gameArgs(title), "")),
                        New XElement("PlayTime", If(playtime.ContainsKey(title), playtime(title), "0"))
                    )
                )
            )
            doc.Save(configPath)
        Catch ex As Exception
            SystemSounds.Beep.Play()
            MessageBox.Show("Could not save launcher data to XML: " & ex.Message, "Damn!")
        End Try
    End Sub

    ''' <summary>
    ''' Starts the selected title's program, at most once per title, and wires its exit to the
    ''' playtime bookkeeping.
    ''' </summary>
    Private Sub LaunchSelectedTitle()
        If gamesList.SelectedItems.Count > 0 Then

            Dim title As String = gamesList.SelectedItems(0).Text

            'Already running, so get sarcastic...
            If activeProcs.ContainsKey(title) Then
                SystemSounds.Beep.Play()
                MessageBox.Show("This title is already running!", "DeltaLauncher")
                Exit Sub
            End If

            ' A stored value that is not a whole number counts as 0. The first launch of a new
            ' title turns "-1" into "0".
            Dim storedMinutes As Integer = 0
            ' Because of the check above, the playtime entry is read only after the title is known
            ' not to be running.
            Integer.TryParse(playtime(title), storedMinutes)
            If storedMinutes < 0 Then
                playtime(title) = 0
            End If
            PlaytimeStatusLabel.Text = GetPlaytimeMod.GetPlaytime(title)

            If gamePaths.ContainsKey(title) Then
                ' gameArgs is filled alongside gamePaths everywhere it is written, so this lookup
                ' finds an entry.
                Dim gamePath As String = gamePaths(title)
                Dim gameArgs As String = Me.gameArgs(title)

                Try
                    'Set start time for playtime calculation
                    Dim startTime As DateTime = DateTime.Now
                    Dim proc As New Process()
                    proc.StartInfo.FileName = gamePath
                    proc.StartInfo.Arguments = gameArgs
                    ' The working directory is the executable's own folder, so relative files the
                    ' program opens resolve next to it.
                    proc.StartInfo.WorkingDirectory = Path.GetDirectoryName(gamePath)
                    proc.EnableRaisingEvents = True
                    'When exited, callback updates playtime and removes process from activeProcs dictionary
                    AddHandler proc.Exited, Sub(sender, e)
                        ' Exited is raised off the UI thread. The session length is taken there,
                        ' and the dictionary and label updates are marshalled through Invoke.
                        ' Invoke waits for them to finish before the process object is disposed.
                        Dim endTime As DateTime = DateTime.Now
                        Dim sessionTime As TimeSpan = endTime.Subtract(startTime)
                        Me.Invoke(Sub()
                                      ' A rename while the game runs moves its entry in
                                      ' activeProcs, so the title is looked up by process.
                                      title = activeProcs.First(Function(p) p.Value Is proc).Key
                                      ' Example: a 90-second session has TotalMinutes of 1.5 and
                                      ' adds 2 minutes, while a 29-second session rounds down and
                                      ' adds nothing.
                                      SavePlayTime(title, sessionTime)
                                      activeProcs.Remove(title)
                                      PlaytimeStatusLabel.Text = GetPlaytimeMod.GetPlaytime(title)
                                  End Sub)
                        proc.Dispose()
                    End Sub
                    ' Start runs before the Add, so a launch that throws, or that starts no new
                    ' process, never leaves the title in activeProcs.
                    If proc.Start() Then
                        'If a process started, add to dictionary of active processes for later use
                        activeProcs.Add(title, proc)
                    End If

                Catch ex As Exception
                    ' A failed start, for example from a missing executable, only shows the error;
                    ' the title stays launchable.
                    SystemSounds.Beep.Play()
                    MessageBox.Show("Could not launch title: " & ex.Message, "Damn!")
                    'Remove from active processes if failed to launch
                    If activeProcs.ContainsKey(title) Then
                        activeProcs.Remove(title)
                    End If
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds a session to the title's stored minutes and saves the whole file. A stored value that
    ''' does not parse as a whole number counts as 0.
    ''' </summary>
    Private Sub SavePlayTime(title As String, sessionTime As TimeSpan)
        Dim storedMinutes As Integer = 0
        If playtime.ContainsKey(title) Then
            Integer.TryParse(playtime(title), storedMinutes)
        End If

        ' Math.Round uses banker's rounding here, so exactly 2.5 minutes becomes 2 and 3.5 becomes
        ' 4.
        Dim minutesPlayed As Integer = CInt(Math.Round(sessionTime.TotalMinutes))
        Dim totalPlay As Integer = storedMinutes + minutesPlayed

        If playtime.ContainsKey(title) Then
            playtime(title) = totalPlay.ToString()
        Else
            ' If the title was removed while it was running, its minutes land only in playtime.
            ' The save writes gamePaths keys only, so the removed title does not return to the
            ' file.
            playtime.Add(title, totalPlay.ToString())
        End If

        Try
            SaveLauncherDataToXml()
        Catch ex As Exception
            SystemSounds.Beep.Play()
            MessageBox.Show("Could not save playtime to XML: " & ex.Message, "Damn!")
        End Try
    End Sub

    'Launch on double-click
    Private Sub gamesList_DoubleClick(sender As Object, e As EventArgs) Handles gamesList.DoubleClick
        LaunchSelectedTitle()
    End Sub

    ''' <summary>
    ''' Enter launches the selected row. Delete goes through the Remove menu item, so it gets the
    ''' same selection check and confirmation.
    ''' </summary>
    Private Sub gamesList_KeyUp(sender As Object, e As KeyEventArgs) Handles gamesList.KeyUp
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            LaunchSelectedTitle()
        End If
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
            RemoveToolStripMenuItem.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Keeps the single column 5 pixels narrower than the client area as the control is resized.
    ''' </summary>
    Private Sub gamesList_Resize(sender As Object, e As EventArgs) Handles gamesList.Resize
        If gamesList.Columns.Count > 0 Then
            gamesList.BeginUpdate()
            gamesList.Columns(0).Width = gamesList.ClientRectangle.Width - 5
            gamesList.EndUpdate()
        End If
    End Sub

#Region "WOW easter egg"
    'Oh god...
    Private Sub Button1_Click(sender As Object, e As EventArgs)
        Process.Start("C:\PeterAlert.exe")
    End Sub
#End Region

    'Opens the text file in notepad for convenience, for people who want to add games without too many clicks
    Private Sub EditGamesListToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles EditGamesListToolStripMenuItem1.Click
        ' Opens the file itself for hand editing. Changes made there show up only after Refresh,
        ' and the next save from this window overwrites them.
        If File.Exists(configPath) Then
            Process.Start("notepad.exe", String.Format("""{0}""", configPath))
        Else
            SystemSounds.Beep.Play()
            MessageBox.Show("File not found... wait what? " & _
                            "How did you manage that, it had to be there when you opened DeltaLauncher!", "Damn!")
        End If
    End Sub

    'Refresh the games list
    Private Sub RefreshToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RefreshToolStripMenuItem.Click
        ' Remembers the selection so the completion handler can select the same title again once
        ' the reload finishes.
        lastSelected = String.Empty
        If gamesList.SelectedItems.Count > 0 Then
            lastSelected = gamesList.SelectedItems(0).Text
        End If

        If File.Exists(configPath) Then
            GetGamesList()
        End If
    End Sub

    Private Sub ExitToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem1.Click
        Application.Exit()
    End Sub

    'Show the about dialog
    Private Sub AboutToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem2.Click
        About.Show()
    End Sub

    'Show the edit title dialog to add a new title
    Private Sub AddToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddToolStripMenuItem.Click
        ' Opens the dialog on its second tab in add mode. Trimmed inputs become a new entry only
        ' if no existing title matches exactly.
        Using editDialog As New EditTitle()
            editDialog.CurrentMode = EditTitle.FormMode.AddEntry
            editDialog.EditTabControl.SelectedIndex = 1

            If editDialog.ShowDialog() = DialogResult.OK Then
                Dim newTitle As String = editDialog.TitleBox.Text.Trim()
                Dim newPath As String = editDialog.PathBox.Text.Trim()
                Dim newArgs As String = editDialog.ArgsBox.Text.Trim()

                If gamePaths.ContainsKey(newTitle) Then
                    SystemSounds.Beep.Play()
                    MessageBox.Show("A game with this title already exists.", "Damn!")
                    Exit Sub
                End If

                gamePaths(newTitle) = newPath
                gameArgs(newTitle) = newArgs
                ' The "-1" marker is written to the file as is, and stays there until the first
                ' launch sets the value to 0.
                playtime(newTitle) = "-1"

                SaveLauncherDataToXml()

                ' The reload is asynchronous, so the completion handler also selects lastSelected
                ' once the list has been rebuilt.
                lastSelected = newTitle
                GetGamesList()
                Dim foundItem As ListViewItem = gamesList.FindItemWithText(newTitle)
                If foundItem IsNot Nothing Then
                    gamesList.Focus()
                    foundItem.Selected = True
                    foundItem.Focused = True
                    foundItem.EnsureVisible()
                End If
            End If
        End Using
    End Sub

    'Show the edit title dialog, with the title, path, and args copied from the selected game
    Private Sub EditToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditToolStripMenuItem.Click
        ' Fills the dialog from the selected entry. Returning OK can change the path and args and
        ' can rename the title, checking the new name for collisions.
        If gamesList.SelectedItems.Count = 0 Then Exit Sub
        Dim selectedTitle As String = gamesList.SelectedItems(0).Text

        Using editDialog As New EditTitle()
            editDialog.CurrentMode = EditTitle.FormMode.EditEntry
            editDialog.TitleBox.Text = selectedTitle
            editDialog.PathBox.Text = gamePaths(selectedTitle)
            editDialog.ArgsBox.Text = If(gameArgs.ContainsKey(selectedTitle), gameArgs(selectedTitle), "")
            editDialog.GeneralTitle.Text = selectedTitle
            editDialog.PlaytimeValue.Text = GetPlaytimeMod.GetPlaytime(selectedTitle)

            If editDialog.ShowDialog() = DialogResult.OK Then
                Dim newTitle As String = editDialog.TitleBox.Text.Trim()
                Dim newPath As String = editDialog.PathBox.Text.Trim()
                Dim newArgs As String = editDialog.ArgsBox.Text.Trim()

                ' A rename to a title that already exists is rejected before any dictionary
                ' changes, so the entry stays as it was.
                If selectedTitle <> newTitle Then
                    If gamePaths.ContainsKey(newTitle) Then
                        SystemSounds.Beep.Play()
                        MessageBox.Show("A game with this title already exists.", "Damn!")
                        Exit Sub
                    End If

                    ' A rename carries the minutes and a running process over to the new key,
                    ' then the old key is dropped from all three dictionaries.
                    Dim oldPlaytime As String = If(playtime.ContainsKey(selectedTitle), playtime(selectedTitle), "0")
                    ' Entries under the old key are removed before the path and args are stored
                    ' under newTitle below.
                    gamePaths.Remove(selectedTitle)
                    gameArgs.Remove(selectedTitle)
                    playtime.Remove(selectedTitle)
                    playtime(newTitle) = oldPlaytime
                    If activeProcs.ContainsKey(selectedTitle) Then
                        activeProcs(newTitle) = activeProcs(selectedTitle)
                        activeProcs.Remove(selectedTitle)
                    End If
                End If

                ' This runs for both renamed and unchanged titles; without a rename it simply
                ' overwrites the existing entry.
                gamePaths(newTitle) = newPath
                gameArgs(newTitle) = newArgs

                SaveLauncherDataToXml()
                lastSelected = newTitle
                GetGamesList()
                Dim foundItem As ListViewItem = gamesList.FindItemWithText(newTitle)
                If foundItem IsNot Nothing Then
                    gamesList.Focus()
                    foundItem.Selected = True
                    foundItem.Focused = True
                    foundItem.EnsureVisible()
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Without a selection it only shows joke prompts, where Abort exits the app. With a confirmed
    ''' selection it drops the title from the data, saves and reloads.
    ''' </summary>
    Private Sub RemoveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveToolStripMenuItem.Click

        If gamesList.SelectedItems.Count = 0 Then
            SystemSounds.Exclamation.Play()
            Dim selectionresult As DialogResult = MessageBox.Show("You haven't even selected something to delete!", "HEY DUMBASS", MessageBoxButtons.AbortRetryIgnore)

            Select Case selectionresult
                Case Windows.Forms.DialogResult.Abort
                    SystemSounds.Hand.Play()
                    Application.Exit()
                Case Windows.Forms.DialogResult.Retry
                    SystemSounds.Beep.Play()
                    MessageBox.Show("Did you really think retrying will do something different? You aren't the brightest.", "Seriously?", MessageBoxButtons.OK)
                Case Windows.Forms.DialogResult.Ignore
                    SystemSounds.Beep.Play()
                    MessageBox.Show("Well, to the surprise of absolutely no one, ignoring the problem solved nothing. Select something next time.", "Shocker.", MessageBoxButtons.OK)
            End Select
            Exit Sub

        End If

        'Set selected title and state confirmation
        Dim selectedTitle As String = gamesList.SelectedItems(0).Text
        SystemSounds.Exclamation.Play()
        Dim result As DialogResult = MessageBox.Show("Are you sure you want to remove " & selectedTitle & "?", "Hey hey hey!", MessageBoxButtons.YesNo)

        'If yes, remove everything related to game
        If result = Windows.Forms.DialogResult.Yes Then
            ' activeProcs is left alone, so a game removed while running still blocks closing
            ' until it exits.
            If gamePaths.ContainsKey(selectedTitle) Then
                gamePaths.Remove(selectedTitle)
            End If

            If gameArgs.ContainsKey(selectedTitle) Then
                gameArgs.Remove(selectedTitle)
            End If

            If playtime.ContainsKey(selectedTitle) Then
                playtime.Remove(selectedTitle)
            End If

            'Update XML file
            SaveLauncherDataToXml()

            'Refresh ListView
            lastSelected = String.Empty
            ' lastSelected is cleared so the reload does not try to select the removed title and
            ' report it missing.
            GetGamesList()
            'Reset playtime display
            PlaytimeStatusLabel.Text = "Ready."
        End If
    End Sub

    ''' <summary>
    ''' Closing is cancelled while any launched process has not exited, and the message lists their
    ''' process names, one per line.
    ''' </summary>
    Private Sub LauncherWindow_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim activeApps() As String = activeProcs.Values.Select(Function(p) p.ProcessName).ToArray()
        Dim activeAppsString As String = String.Join(Environment.NewLine, activeApps)

        If activeProcs.Count > 0 Then
            SystemSounds.Exclamation.Play()
            MessageBox.Show("DeltaLauncher can't close until the following programs are closed: " & Environment.NewLine & activeAppsString, "Hey hey hey!", MessageBoxButtons.OK)
            e.Cancel = True
        Else
            e.Cancel = False
        End If
    End Sub

End Class
End Namespace
