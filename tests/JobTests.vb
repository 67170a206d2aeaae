Imports DeltaLauncher

''' <summary>One test for each job of the launcher, through its menus, list and dialogs.</summary>
<Collection("UI")>
Public Class JobTests

    ''' <summary>
    ''' Runs App.exe under mono as a separate process with Folder, the folder that holds ConfigPath,
    ''' as its working directory.
    ''' </summary>
    Private Shared Function StartApp() As Process
        Return Process.Start(New ProcessStartInfo("mono", "App.exe") With {.WorkingDirectory = Folder, .UseShellExecute = False})
    End Function

    <Fact>
    Public Sub Start()
        ' Removing games.xml first means the file checked below can only have been written by the
        ' program starting up.
        IO.File.Delete(ConfigPath)
        Dim first As Process = StartApp()
        Try
            ' Waits up to 30 seconds for both the file and its closing root tag, so Saved never
            ' parses a half-written file; the new list must hold no games.
            Assert.True(WaitFor(Function() IO.File.Exists(ConfigPath) AndAlso IO.File.ReadAllText(ConfigPath).Contains("</LauncherData>"), 30))
            Assert.Empty(Saved().Elements())
            ' While the first instance runs, a second start must exit by itself within 30 seconds
            ' and leave the first one alive.
            Using second As Process = StartApp()
                Assert.True(second.WaitForExit(30000), "A second start did not exit.")
            End Using
            Assert.False(first.HasExited)
        Finally
            ' Kill sits in Finally so the outside process never outlives a failed assertion.
            first.Kill()
        End Try

        RunUi(Sub()
                  Dim window As LauncherWindow = Launcher(Sample())
                  Assert.Equal("DeltaLauncher", window.Text)
                  Assert.Equal({"Alpha", "Beta"}, Titles(window))
                  ' In-process, each list item's ImageKey is its title, and IconList holds an
                  ' image under that same key.
                  Assert.Equal("Alpha", window.gamesList.Items(0).ImageKey)
                  Assert.True(window.IconList.Images.ContainsKey("Alpha"))
              End Sub)
    End Sub

    <Fact>
    Public Sub SelectTitle()
        ' Alpha's stored 125 minutes reads as 2 hours 5 minutes (125 = 2 × 60 + 5) and Beta's -1
        ' as never played; clearing the selection puts the status back to Ready. and disables
        ' Edit.
        RunUi(Sub()
                  Dim window As LauncherWindow = Launcher(Sample())
                  Ui.SelectTitle(window, "Alpha")
                  Assert.Equal("Played for 2 hours 5 minutes.", window.PlaytimeStatusLabel.Text)
                  Assert.True(window.EditToolStripMenuItem.Enabled)
                  Ui.SelectTitle(window, "Beta")
                  Assert.Equal("Not yet played.", window.PlaytimeStatusLabel.Text)
                  window.gamesList.SelectedItems.Clear()
                  Assert.Equal("Ready.", window.PlaytimeStatusLabel.Text)
                  Assert.False(window.EditToolStripMenuItem.Enabled)
              End Sub)
    End Sub

    <Fact>
    Public Sub Launch()
        RunUi(Sub()
                  ' Alpha starts at -1 and has arguments; Blank has an empty PlayTime and no Args
                  ' element at all.
                  Dim window As LauncherWindow = Launcher(<LauncherData><Game><Title>Alpha</Title><Path><%= Game %></Path><Args>-x 1</Args><PlayTime>-1</PlayTime></Game>
                                                              <Game><Title>Blank</Title><Path><%= Game %></Path><PlayTime></PlayTime></Game></LauncherData>)
                  Ui.SelectTitle(window, "Alpha")
                  ' A double-click launches the selected title; the status shows 0 minutes at
                  ' once, while the saved value stays -1 until the game ends.
                  CallHidden(window.gamesList, "OnDoubleClick", EventArgs.Empty)
                  Assert.Equal("Played for 0 minutes.", window.PlaytimeStatusLabel.Text)
                  ' The script writes its arguments and then its working directory on separate
                  ' lines, so the wait is for both lines before they are compared.
                  Assert.True(WaitFor(Function() IO.File.Exists(Game & ".args") AndAlso IO.File.ReadAllLines(Game & ".args").Length = 2))
                  ' Args arrive as one string, and the game runs in Folder, which holds both the
                  ' script and App.exe.
                  Assert.Equal({"-x 1", Folder}, IO.File.ReadAllLines(Game & ".args"))
                  ' Enter on the list is a second launch of a title that is still running; it is
                  ' refused with a message box, which this Reply answers.
                  Answer(Reply())
                  CallHidden(window.gamesList, "OnKeyUp", New KeyEventArgs(Keys.Enter))
                  Assert.Equal({"This title is already running!"}, Messages)
                  Assert.Equal("-1", SavedTime("Alpha"))
                  ' The stop file ends the script's wait loop; once the process exits, the saved
                  ' playtime turns from -1 into 0 for a run well under a minute.
                  IO.File.WriteAllText(Game & ".stop", "")
                  Assert.True(WaitFor(Function() SavedTime("Alpha") = "0"))

                  ' A playtime that is not a number counts as 0.
                  Ui.SelectTitle(window, "Blank")
                  ' The stop file from Alpha's run is still there, so this run ends at once and
                  ' only the saved value is checked.
                  CallHidden(window.gamesList, "OnDoubleClick", EventArgs.Empty)
                  Assert.True(WaitFor(Function() SavedTime("Blank") = "0"))
              End Sub)
    End Sub

    <Fact>
    Public Sub AddEntry()
        RunUi(Sub()
                  Dim window As LauncherWindow = Launcher(Sample())
                  Dim tabs As String() = Nothing
                  ' Handlers are taken in the order the dialogs open: first the EditTitle dialog,
                  ' then the open-file dialog that its PathBox double-click brings up, which
                  ' Browse fills with Game.
                  Answer(Dialog(Sub(d)
                                    tabs = d.EditTabControl.TabPages.Cast(Of TabPage)().Select(Function(p) p.Text).ToArray()
                                    CallHidden(d.PathBox, "OnDoubleClick", EventArgs.Empty)
                                    d.OKButton.PerformClick()
                                End Sub), Browse(Game))
                  ' PerformClick blocks in the modal dialog until the timer's handler presses OK.
                  window.AddToolStripMenuItem.PerformClick()
                  ' Adding reloads the list on the background worker, so the list is checked only
                  ' after the worker finishes.
                  WaitLoaded(window)
                  Assert.Equal({"Details", "Advanced"}, tabs)
                  ' With no title typed, the title comes from the chosen file's name without its
                  ' extension: game.sh gives game.
                  Assert.Equal({"Alpha", "Beta", "game"}, Titles(window))
                  Assert.Equal("game", window.gamesList.SelectedItems(0).Text)
                  ' A new entry is stored as never played, -1.
                  Assert.Equal("-1", SavedTime("game"))

                  ' Adding a second Alpha is refused with a message, and games.xml keeps its three
                  ' entries.
                  Answer(Dialog(Sub(d)
                                    d.TitleBox.Text = "Alpha"
                                    d.PathBox.Text = Game
                                    d.OKButton.PerformClick()
                                End Sub), Reply())
                  window.AddToolStripMenuItem.PerformClick()
                  Assert.Equal({"A game with this title already exists."}, Messages)
                  Assert.Equal(3, Saved().Elements().Count())
              End Sub)
    End Sub

    <Fact>
    Public Sub Properties()
        RunUi(Sub()
                  Dim window As LauncherWindow = Launcher(Sample())
                  Ui.SelectTitle(window, "Alpha")
                  Dim general As Object() = Nothing
                  ' The Edit dialog shows the title, the same playtime wording as the status bar,
                  ' and an icon other than the default placeholder.
                  Answer(Dialog(Sub(d)
                                    general = {d.GeneralTitle.Text, d.PlaytimeValue.Text, d.GeneralIconBox.Image Is UIHelpersMod.DefaultFilePlaceholder}
                                    ' Renaming Alpha to Beta clashes with an existing title and is
                                    ' refused.
                                    d.TitleBox.Text = "Beta"
                                    d.OKButton.PerformClick()
                                End Sub), Reply())
                  window.EditToolStripMenuItem.PerformClick()
                  Assert.Equal({"Alpha", "Played for 2 hours 5 minutes.", False}, general)
                  Assert.Equal({"A game with this title already exists."}, Messages)

                  ' A rename to a free title keeps the 125 minutes under the new name and keeps
                  ' the renamed item selected; order is not asserted, so the titles are sorted
                  ' first.
                  Answer(Dialog(Sub(d)
                                    d.TitleBox.Text = "Gamma"
                                    d.OKButton.PerformClick()
                                End Sub))
                  window.EditToolStripMenuItem.PerformClick()
                  WaitLoaded(window)
                  Assert.Equal({"Beta", "Gamma"}, Titles(window).OrderBy(Function(t) t))
                  Assert.Equal("125", SavedTime("Gamma"))
                  Assert.Equal("Gamma", window.gamesList.SelectedItems(0).Text)

                  ' A rename while the game runs keeps it running under the new title.
                  CallHidden(window.gamesList, "OnDoubleClick", EventArgs.Empty)
                  Answer(Dialog(Sub(d)
                                    d.TitleBox.Text = "Delta"
                                    d.OKButton.PerformClick()
                                End Sub), Reply())
                  window.EditToolStripMenuItem.PerformClick()
                  WaitLoaded(window)
                  ' Enter under the new title is refused as already running, so the running
                  ' process follows the rename.
                  CallHidden(window.gamesList, "OnKeyUp", New KeyEventArgs(Keys.Enter))
                  Assert.Equal("This title is already running!", Messages.Last())
                  IO.File.WriteAllText(Game & ".stop", "")
                  ' activeProcs is private; once it is empty the game has ended and its time has
                  ' been saved.
                  Assert.True(WaitFor(Function() DirectCast(Field(window, "activeProcs"), IDictionary).Count = 0))
                  ' The playtime dictionary keeps no key for the old title Gamma, and the short
                  ' run adds nothing to 125.
                  Assert.Equal({"Beta", "Delta"}, window.playtime.Keys.OrderBy(Function(t) t))
                  Assert.Equal("125", SavedTime("Delta"))
              End Sub)
    End Sub

    <Fact>
    Public Sub RemoveEntry()
        RunUi(Sub()
                  Dim window As LauncherWindow = Launcher(Sample())
                  Ui.SelectTitle(window, "Alpha")
                  ' The first prompt is answered No, so both entries stay; the Delete key then
                  ' asks again and Yes removes Alpha.
                  Answer(Reply(DialogResult.No), Reply(DialogResult.Yes))
                  window.RemoveToolStripMenuItem.PerformClick()
                  Assert.Equal(2, Saved().Elements().Count())
                  CallHidden(window.gamesList, "OnKeyUp", New KeyEventArgs(Keys.Delete))
                  WaitLoaded(window)
                  Assert.Equal({"Are you sure you want to remove Alpha?", "Are you sure you want to remove Alpha?"}, Messages)
                  Assert.Equal({"Beta"}, Titles(window))
                  Assert.Equal({"Beta"}, Saved().Elements().Select(Function(g) g.Element("Title").Value))

                  ' With nothing selected, Abort ends the program.
                  Answer(Reply(DialogResult.Abort))
                  window.RemoveToolStripMenuItem.PerformClick()
                  Assert.Equal("You haven't even selected something to delete!", Messages.Last())
                  Assert.True(window.IsDisposed)
              End Sub)
    End Sub

    <Fact>
    Public Sub EditGamesList()
        ' A notepad.exe script records its first argument; Folder goes first on PATH so this
        ' script is the one found, and PATH is restored in Finally for later tests.
        Dim notepad As String = Script("notepad.exe", "echo ""$1"" > ""$0.arg""")
        Dim searchPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", Folder & ":" & searchPath)
        Try
            RunUi(Sub()
                      Dim window As LauncherWindow = Launcher(Sample())
                      ' Deleting the record first and waiting for echo's trailing newline make
                      ' sure the file read is complete and comes from this click.
                      IO.File.Delete(notepad & ".arg")
                      window.EditGamesListToolStripMenuItem1.PerformClick()
                      Assert.True(WaitFor(Function() IO.File.Exists(notepad & ".arg") AndAlso IO.File.ReadAllText(notepad & ".arg").EndsWith(vbLf)))
                      ' The menu item opens games.xml itself, by its full ConfigPath.
                      Assert.Equal(ConfigPath & vbLf, IO.File.ReadAllText(notepad & ".arg"))
                  End Sub)
        Finally
            Environment.SetEnvironmentVariable("PATH", searchPath)
        End Try
    End Sub

    <Fact>
    Public Sub Refresh()
        RunUi(Sub()
                  Dim window As LauncherWindow = Launcher(Sample())
                  Ui.SelectTitle(window, "Beta")
                  ' Gamma is added at the top of the file outside the program; Refresh then shows
                  ' the list in file order and keeps Beta selected by its title.
                  Dim edited As XElement = Sample()
                  edited.AddFirst(<Game><Title>Gamma</Title><Path>/bin/true</Path></Game>)
                  edited.Save(ConfigPath)
                  window.RefreshToolStripMenuItem.PerformClick()
                  WaitLoaded(window)
                  Assert.Equal({"Gamma", "Alpha", "Beta"}, Titles(window))
                  Assert.Equal("Beta", window.gamesList.SelectedItems(0).Text)

                  ' Refreshing from a file that no longer parses shows an error and closes the
                  ' main window, whereas a bad file at startup is replaced, as RuleTests shows.
                  IO.File.WriteAllText(ConfigPath, "<LauncherData><Game>")
                  Answer(Reply())
                  window.RefreshToolStripMenuItem.PerformClick()
                  WaitLoaded(window)
                  Assert.StartsWith("Error parsing games list: ", Messages.Single())
                  Assert.True(window.IsDisposed)
              End Sub)
    End Sub

    <Fact>
    Public Sub About()
        RunUi(Sub()
                  Dim window As LauncherWindow = Launcher(Sample())
                  ' The About box opens without blocking, so it is found among the open forms
                  ' instead of being answered by the timer.
                  window.AboutToolStripMenuItem2.PerformClick()
                  Dim box As About = Application.OpenForms.OfType(Of About)().Single()
                  Assert.Equal("Insider Preview", box.Version.Text)
                  ' The build time shown must lie between an hour before and a minute after the
                  ' assembly file's last write time in UTC.
                  Dim built As Date = Date.ParseExact(box.BuildTime.Text, "'Built on 'yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
                  Dim written As Date = IO.File.GetLastWriteTimeUtc(GetType(About).Assembly.Location)
                  Assert.InRange(built, written.AddHours(-1), written.AddMinutes(1))
                  Assert.StartsWith("DeltaLauncher is a project by", box.AboutText.Text)
                  Assert.NotNull(box.AboutLogo.BackgroundImage)
                  Assert.Equal("Thanks?", box.UhButton.Text)
                  ' Its only button closes the box.
                  box.UhButton.PerformClick()
                  Assert.True(WaitFor(Function() box.IsDisposed))
              End Sub)
    End Sub

    <Fact>
    Public Sub ExitWhileRunning()
        RunUi(Sub()
                  ' /bin/sleep 3 is a title that ends by itself after about three seconds.
                  Dim window As LauncherWindow = Launcher(<LauncherData><Game><Title>Nap</Title><Path>/bin/sleep</Path><Args>3</Args><PlayTime>-1</PlayTime></Game></LauncherData>)
                  Ui.SelectTitle(window, "Nap")
                  CallHidden(window.gamesList, "OnDoubleClick", EventArgs.Empty)
                  Answer(Reply())
                  ' Exiting while a title runs is refused with a message that ends in the process
                  ' name, and the window stays open.
                  window.ExitToolStripMenuItem1.PerformClick()
                  ' Mono names the process "sleep" or "/usr/bin/sleep".
                  Assert.StartsWith("DeltaLauncher can't close until the following programs are closed: " & Environment.NewLine, Messages.Single())
                  Assert.EndsWith("sleep", Messages.Single())
                  Assert.False(window.IsDisposed)
                  ' Once sleep ends, its time is saved as 0, and a second Exit then closes the
                  ' window.
                  Assert.True(WaitFor(Function() SavedTime("Nap") = "0"))
                  window.ExitToolStripMenuItem1.PerformClick()
                  Assert.True(window.IsDisposed)
              End Sub)
    End Sub

    <Fact>
    Public Sub LoadingWindow()
        ' A pipe for games.xml holds the list's load until the test writes the list into it.
        Dim slowList As Action(Of String) = Sub(xml)
                                                ' Writing to a side file and then copying it with cp
                                                ' into the pipe opens the pipe for writing, which
                                                ' releases the load that is blocked reading it.
                                                IO.File.WriteAllText(ConfigPath & ".new", xml)
                                                Process.Start("cp", ConfigPath & ".new " & ConfigPath).WaitForExit()
                                            End Sub
        RunUi(Sub()
                  Dim window As LauncherWindow = Launcher(Sample())
                  IO.File.Delete(ConfigPath)
                  ' games.xml becomes a named pipe, so Refresh's background load blocks until
                  ' something writes into it.
                  Process.Start("mkfifo", ConfigPath).WaitForExit()
                  window.RefreshToolStripMenuItem.PerformClick()
                  ' While the load waits, a LoadingWindow is open and the main window is disabled.
                  Assert.True(WaitFor(Function() Application.OpenForms.OfType(Of LoadingWindow)().Any()))
                  Dim loading As LoadingWindow = Application.OpenForms.OfType(Of LoadingWindow)().Single()
                  Assert.Equal("Loading Games List...", loading.Text)
                  Assert.False(window.Enabled)
                  slowList(Sample().ToString())
                  WaitLoaded(window)
                  Assert.True(window.Enabled)
                  Assert.True(loading.IsDisposed)
                  Assert.Equal({"Alpha", "Beta"}, Titles(window))

                  window.RefreshToolStripMenuItem.PerformClick()
                  Assert.True(WaitFor(Function() Application.OpenForms.OfType(Of LoadingWindow)().Any()))
                  ' NahButton on the loading window disposes the main window while the load is
                  ' still waiting.
                  Application.OpenForms.OfType(Of LoadingWindow)().Single().NahButton.PerformClick()
                  Assert.True(window.IsDisposed)
                  ' The load still waiting on the pipe ends, with nothing left to show its list.
                  Answer(Reply())
                  ' Empty text ends the pending read; WaitLoaded holds the test until the worker
                  ' has finished, and the queued Reply answers the message box that the load
                  ' shows.
                  slowList("")
                  WaitLoaded(window)
              End Sub)
    End Sub
End Class
