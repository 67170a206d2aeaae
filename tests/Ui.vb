Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Threading
Imports DeltaLauncher

''' <summary>
''' Runs the program's own forms for a test, on one UI thread, with games.xml beside the tests'
''' copy of App.exe and a timer that answers the modal dialogs that the test opens.
''' </summary>
Friend Module Ui
    Public ReadOnly Folder As String = Path.GetDirectoryName(GetType(LauncherWindow).Assembly.Location)
    Public ReadOnly ConfigPath As String = Path.Combine(Folder, "games.xml")
    ''' <summary>A program for the list: it records its arguments and folder, then waits for a stop file.</summary>
    Public ReadOnly Game As String = Script("game.sh", "echo ""$@"" > ""$0.args""; pwd >> ""$0.args""; while [ ! -e ""$0.stop"" ]; do sleep 0.1; done")
    ''' <summary>The text of each message box answered in this test.</summary>
    Public Messages As New List(Of String)()
    ''' <summary>What went wrong in a dialog's handler, or a dialog that no handler answered.</summary>
    Private ReadOnly failures As New List(Of String)()
    Private ReadOnly pending As New Queue(Of Action(Of Form))()
    Private ReadOnly opened As New Dictionary(Of Form, Date)()

    Public Function Script(name As String, body As String) As String
        Dim file As String = Path.Combine(Folder, name)
        IO.File.WriteAllText(file, "#!/bin/sh" & vbLf & body & vbLf)
        Process.Start("chmod", "+x " & file).WaitForExit()
        Return file
    End Function

    ''' <summary>Alpha (the game, played 125 minutes) and Beta (never launched).</summary>
    Public Function Sample() As XElement
        Return <LauncherData>
                   <Game><Title>Alpha</Title><Path><%= Game %></Path><Args>-x 1</Args><PlayTime>125</PlayTime></Game>
                   <Game><Title>Beta</Title><Path><%= Game %></Path><Args></Args><PlayTime>-1</PlayTime></Game>
               </LauncherData>
    End Function

    ''' <summary>
    ''' One STA thread with the Windows Forms synchronization context runs every test's forms, as
    ''' the program's own thread does: Mono's context posts to a control of the first such thread.
    ''' </summary>
    Private ReadOnly work As New BlockingCollection(Of Action)()
    Private ReadOnly uiThread As Thread = StartUiThread()

    Private Function StartUiThread() As Thread
        Dim thread As New Thread(
            Sub()
                SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
                For Each item As Action In work.GetConsumingEnumerable()
                    item()
                Next
            End Sub) With {.IsBackground = True}
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        Return thread
    End Function

    ''' <summary>Runs the body on the UI thread, then closes what it left open.</summary>
    Public Sub RunUi(body As Action)
        Dim failure As Exception = Nothing
        Using done As New ManualResetEventSlim()
            work.Add(
                Sub()
                    Messages.Clear()
                    failures.Clear()
                    Dim poll As New System.Windows.Forms.Timer() With {.Interval = 50}
                    AddHandler poll.Tick, AddressOf AnswerDialogs
                    poll.Start()
                    IO.File.Delete(Game & ".stop")
                    IO.File.Delete(Game & ".args")
                    Try
                        body()
                    Catch ex As Exception
                        failure = ex
                    Finally
                        ' A game still running sees this and ends.
                        IO.File.WriteAllText(Game & ".stop", "")
                        Thread.Sleep(300)
                        poll.Dispose()
                        pending.Clear()
                        opened.Clear()
                        For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
                            form.Dispose()
                        Next
                        Global.My.MyProject.Forms.LauncherWindow = Nothing
                        Global.My.MyProject.Forms.About = Nothing
                        done.Set()
                    End Try
                End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then Throw New Exception(failure.ToString(), failure)
        Assert.Empty(failures)
    End Sub

    ''' <summary>Pumps the message loop until the condition holds, or the time is up.</summary>
    Public Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 10) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        Do Until condition()
            If Date.Now > deadline Then Return False
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Writes games.xml anew (Nothing keeps the file there), then shows the program's main window,
    ''' its default instance as My.Application shows it, and waits until its list is loaded.
    ''' </summary>
    Public Function Launcher(xml As XElement) As LauncherWindow
        If xml IsNot Nothing Then
            IO.File.Delete(ConfigPath)
            xml.Save(ConfigPath)
        End If
        Dim window As LauncherWindow = Global.My.MyProject.Forms.LauncherWindow
        ' Application.StartupPath is the test host's folder here, not App.exe's.
        Field(window, "configPath") = ConfigPath
        window.Show()
        WaitLoaded(window)
        Return window
    End Function

    Public Sub WaitLoaded(window As LauncherWindow)
        Dim loader As ComponentModel.BackgroundWorker = Field(window, "_listLoader")
        Assert.True(WaitFor(Function() Not loader.IsBusy), "The list did not load.")
    End Sub

    Public Function Titles(window As LauncherWindow) As String()
        Return window.gamesList.Items.Cast(Of ListViewItem)().Select(Function(item) item.Text).ToArray()
    End Function

    Public Function Saved() As XElement
        Return XElement.Load(ConfigPath)
    End Function

    Public Function SavedTime(title As String) As String
        Return Saved().Elements("Game").Single(Function(g) g.Element("Title").Value = title).Element("PlayTime").Value
    End Function

    Public Sub SelectTitle(window As LauncherWindow, title As String)
        window.gamesList.Items.Cast(Of ListViewItem)().Single(Function(item) item.Text = title).Selected = True
    End Sub

    ''' <summary>A private field, reached where a job has no other way in.</summary>
    Public Property Field(target As Object, name As String) As Object
        Get
            Return target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(target)
        End Get
        Set(value As Object)
            target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(target, value)
        End Set
    End Property

    ''' <summary>Calls a non-public method: a private handler, or a control's OnKeyUp to raise its event.</summary>
    Public Function CallHidden(target As Object, name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, args)
    End Function

    ''' <summary>
    ''' ShowDialog and MessageBox.Show block this thread, so the timer hands the dialogs that the
    ''' next steps open, in order, to these handlers.
    ''' </summary>
    Public Sub Answer(ParamArray handlers() As Action(Of Form))
        Array.ForEach(handlers, AddressOf pending.Enqueue)
    End Sub

    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each form As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso f.Visible).ToList()
            If Not opened.ContainsKey(form) Then
                opened(form) = Date.Now
                If pending.Count > 0 Then
                    Dim handler As Action(Of Form) = pending.Dequeue()
                    ' BeginInvoke lets the timer go on while a handler opens a dialog of its own.
                    form.BeginInvoke(Sub()
                                         Try
                                             handler(form)
                                         Catch ex As Exception
                                             failures.Add(ex.ToString())
                                             form.DialogResult = DialogResult.Cancel
                                         End Try
                                     End Sub)
                End If
            ElseIf Date.Now - opened(form) > TimeSpan.FromSeconds(15) Then
                failures.Add("Left open: " & form.Text & " (" & form.GetType().Name & ")")
                form.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    ''' <summary>Answers a message box with the button, keeping its text in Messages.</summary>
    Public Function Reply(Optional button As DialogResult = DialogResult.OK) As Action(Of Form)
        Return Sub(box)
                   Messages.Add(CStr(box.GetType().GetProperty("UIAMessage", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box)))
                   box.DialogResult = button
               End Sub
    End Function

    ''' <summary>Answers an EditTitle dialog through the body.</summary>
    Public Function Dialog(body As Action(Of EditTitle)) As Action(Of Form)
        Return Sub(form) body(DirectCast(form, EditTitle))
    End Function

    ''' <summary>Answers the program's open-file dialog with the file, as a user types it and clicks Open.</summary>
    Public Function Browse(file As String) As Action(Of Form)
        Return Sub(form)
                   Dim controls As New List(Of Control)()
                   Dim add As Action(Of Control) = Sub(c)
                                                       controls.Add(c)
                                                       For Each child As Control In c.Controls : add(child) : Next
                                                   End Sub
                   add(form)
                   Dim label As Label = controls.OfType(Of Label)().First(Function(l) l.Text = "File name:")
                   controls.OfType(Of ComboBox)().OrderBy(Function(c) Math.Abs(c.Top - label.Top)).First().Text = file
                   controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
               End Sub
    End Function
End Module
