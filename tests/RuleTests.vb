Imports DeltaLauncher

''' <summary>The rules, branches and error paths that the jobs rest on.</summary>
<Collection("UI")>
Public Class RuleTests

    ''' <summary>
    ''' Stored minutes read as hours and minutes, dropping a zero minute part and using singular
    ''' forms for 1; -1 means never played, and 3000000000, above Int32's largest value 2147483647,
    ''' gets a message of its own.
    ''' </summary>
    <Theory>
    <InlineData("0", "Played for 0 minutes.")>
    <InlineData("1", "Played for 1 minute.")>
    <InlineData("59", "Played for 59 minutes.")>
    <InlineData("60", "Played for 1 hour.")>
    <InlineData("61", "Played for 1 hour 1 minute.")>
    <InlineData("75", "Played for 1 hour 15 minutes.")>
    <InlineData("120", "Played for 2 hours.")>
    <InlineData("121", "Played for 2 hours 1 minute.")>
    <InlineData("-1", "Not yet played.")>
    <InlineData("3000000000", "Played for... what the hell are you doing?")>
    Public Sub PlaytimeWording(stored As String, expected As String)
        RunUi(Sub()
                  ' GetPlaytime reads the default instance's playtime dictionary, so setting the
                  ' entry there is enough and the window is never shown.
                  Global.My.MyProject.Forms.LauncherWindow.playtime("Alpha") = stored
                  Assert.Equal(expected, GetPlaytimeMod.GetPlaytime("Alpha"))
              End Sub)
    End Sub

    <Fact>
    Public Sub SavePlayTimeRoundsToEvenMinutesAndCountsTextAsZero()
        RunUi(Sub()
                  Dim window As LauncherWindow = Launcher(
                      <LauncherData>
                          <Game><Title>Alpha</Title><Path><%= Game %></Path><PlayTime>10</PlayTime></Game>
                          <Game><Title>Beta</Title><Path><%= Game %></Path><PlayTime>lots</PlayTime></Game>
                      </LauncherData>)
                  ' Added minutes round half to even: 90 s is 1.5 minutes and adds 2 (10 → 12),
                  ' while 150 s is 2.5 minutes and also adds 2 (12 → 14).
                  CallHidden(window, "SavePlayTime", "Alpha", TimeSpan.FromSeconds(90))
                  Assert.Equal("12", SavedTime("Alpha"))
                  CallHidden(window, "SavePlayTime", "Alpha", TimeSpan.FromSeconds(150))
                  Assert.Equal("14", SavedTime("Alpha"))
                  ' A PlayTime of lots counts as 0, so three minutes save as 3.
                  CallHidden(window, "SavePlayTime", "Beta", TimeSpan.FromMinutes(3))
                  Assert.Equal("3", SavedTime("Beta"))
              End Sub)
    End Sub

    <Fact>
    Public Sub LoadReplacesABadListAndFillsMissingFields()
        RunUi(Sub()
                  ' A file that does not parse, or one with a different root element, gives an
                  ' empty list and is rewritten as an empty LauncherData; Launcher(Nothing) leaves
                  ' the file as written.
                  For Each bad As String In {"<LauncherData><Game>", "<Games />"}
                      IO.File.WriteAllText(ConfigPath, bad)
                      Assert.Empty(Titles(Launcher(Nothing)))
                      Assert.Equal("<LauncherData></LauncherData>", Saved().ToString(SaveOptions.DisableFormatting))
                      ' Clearing the default instance makes the next Launcher build a fresh
                      ' window.
                      Global.My.MyProject.Forms.LauncherWindow = Nothing
                  Next

                  ' A game without Path and a game without Title both load, the missing title as
                  ' an empty string.
                  Dim window As LauncherWindow = Launcher(<LauncherData><Game><Title>Bare</Title></Game><Game><Path><%= Game %></Path></Game></LauncherData>)
                  Assert.Equal({"Bare", ""}, Titles(window))
                  Ui.SelectTitle(window, "")
                  Answer(Reply(DialogResult.Yes))
                  ' Removing the untitled entry saves the other with every field present: empty
                  ' Path and Args, and a PlayTime of 0.
                  window.RemoveToolStripMenuItem.PerformClick()
                  WaitLoaded(window)
                  Assert.Equal(<LauncherData><Game><Title>Bare</Title><Path></Path><Args></Args><PlayTime>0</PlayTime></Game></LauncherData>.ToString(),
                               Saved().ToString())
              End Sub)
    End Sub

    <Fact>
    Public Sub EditTitleChecksItsFields()
        RunUi(Sub()
                  ' In AddEntry mode, OK is enabled only once both TitleBox and PathBox hold text.
                  Using dialog As New EditTitle() With {.CurrentMode = EditTitle.FormMode.AddEntry}
                      dialog.Show()
                      dialog.TitleBox.Text = "Name"
                      Assert.False(dialog.OKButton.Enabled)
                      dialog.PathBox.Text = "/nowhere/game"
                      Assert.True(dialog.OKButton.Enabled)
                      ' Three replies, in order, for a path that does not exist, the program's own
                      ' executable as the path, and the blank title.
                      Answer(Reply(), Reply(), Reply())
                      dialog.OKButton.PerformClick()
                      dialog.PathBox.Text = Application.ExecutablePath
                      dialog.OKButton.PerformClick()
                      dialog.TitleBox.Text = " "
                      Assert.False(dialog.OKButton.Enabled)
                      ' The disabled button's handler still refuses a blank field.
                      CallHidden(dialog, "OKButton_Click", dialog.OKButton, EventArgs.Empty)
                      Assert.Equal({"The specified path does not exist.", "You think you're real cute, don't you?", "Title and/or Path cannot be blank."}, Messages)
                      ' DialogResult stays None, so none of these refusals closes the dialog.
                      Assert.Equal(DialogResult.None, dialog.DialogResult)

                      ' Browsing renames a title that is still the old file name, and keeps a typed one.
                      dialog.PathBox.Text = Game
                      dialog.TitleBox.Text = "game"
                      ' The first browse picks games.xml while the title still equals game, the
                      ' name of game.sh without its extension, so the title becomes games; after
                      ' Mine is typed, the second browse changes only the path.
                      Answer(Browse(ConfigPath), Browse(Game))
                      CallHidden(dialog.PathBox, "OnDoubleClick", EventArgs.Empty)
                      Assert.Equal("games", dialog.TitleBox.Text)
                      dialog.TitleBox.Text = "Mine"
                      CallHidden(dialog.PathBox, "OnDoubleClick", EventArgs.Empty)
                      Assert.Equal({"Mine", Game}, {dialog.TitleBox.Text, dialog.PathBox.Text})
                  End Using

                  ' Outside AddEntry mode, fields filled before Show count as the starting values:
                  ' OK stays off until ArgsBox changes and turns off again once ArgsBox is back to
                  ' empty.
                  Using dialog As New EditTitle()
                      dialog.TitleBox.Text = "Alpha"
                      dialog.PathBox.Text = Game
                      dialog.Show()
                      Assert.False(dialog.OKButton.Enabled)
                      dialog.ArgsBox.Text = "-y"
                      Assert.True(dialog.OKButton.Enabled)
                      dialog.ArgsBox.Text = ""
                      Assert.False(dialog.OKButton.Enabled)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub LaunchOfAMissingProgramIsReported()
        RunUi(Sub()
                  ' Each launch of a missing file reports the failure; the second attempt gets the
                  ' same message rather than already running, so a failed launch leaves nothing
                  ' marked as running.
                  Dim window As LauncherWindow = Launcher(<LauncherData><Game><Title>Gone</Title><Path>/nowhere/game</Path><PlayTime>-1</PlayTime></Game></LauncherData>)
                  Ui.SelectTitle(window, "Gone")
                  Answer(Reply(), Reply())
                  CallHidden(window.gamesList, "OnDoubleClick", EventArgs.Empty)
                  CallHidden(window.gamesList, "OnDoubleClick", EventArgs.Empty)
                  Assert.Equal(2, Messages.Count)
                  Assert.All(Messages, Sub(message) Assert.StartsWith("Could not launch title: ", message))
              End Sub)
    End Sub

    <Fact>
    Public Sub RemoveWithNothingSelectedAnswersRetryAndIgnore()
        RunUi(Sub()
                  Dim window As LauncherWindow = Launcher(Sample())
                  ' Retry and Ignore on the refusal each bring a follow-up message, answered by
                  ' the plain Reply queued after it, and unlike Abort they leave the window open.
                  Answer(Reply(DialogResult.Retry), Reply(), Reply(DialogResult.Ignore), Reply())
                  window.RemoveToolStripMenuItem.PerformClick()
                  window.RemoveToolStripMenuItem.PerformClick()
                  Dim refusal As String = "You haven't even selected something to delete!"
                  Assert.Equal({refusal, "Did you really think retrying will do something different? You aren't the brightest.",
                                refusal, "Well, to the surprise of absolutely no one, ignoring the problem solved nothing. Select something next time."}, Messages)
                  Assert.False(window.IsDisposed)
              End Sub)
    End Sub
End Class
