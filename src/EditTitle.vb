' Dialog for adding or editing a launcher entry's title, program path and arguments. Load records
' the trimmed starting values, and ValidateInputs enables OK only when title and path are filled
' and something differs from those values. Edits to the path restart a debounce timer, and its
' tick loads the file's associated icon into both picture boxes. OKButton_Click runs the blocking
' checks and sets DialogResult only when all of them pass, which closes the dialog.
Option Strict On

Imports System.Drawing
Imports System.IO
Imports System.Media

Namespace DeltaLauncher
Public Class EditTitle

    ''' <summary>
    ''' AddEntry removes the GeneralPage tab, titles the window "Add Entry" and lets browsing fill
    ''' in the title from the file name.
    ''' </summary>
    Enum FormMode
        AddEntry
        EditEntry
    End Enum
    Public Property CurrentMode As FormMode = FormMode.EditEntry

    ''' <summary>
    ''' Starting values that ValidateInputs compares against to decide whether anything was edited.
    ''' </summary>
    Dim _origTitle As String = ""
    Dim _origPath As String = ""
    Dim _origArgs As String = ""

    Private Sub EditTitle_Load(sender As Object, e As EventArgs) _
        Handles MyBase.Load

        Me.Icon = My.Resources.DeltaIcon

        _origTitle = TitleBox.Text.Trim
        _origPath = PathBox.Text.Trim
        _origArgs = ArgsBox.Text.Trim

        OKButton.Enabled = False

        If GeneralIconBox.Image IsNot Nothing Then
            GeneralIconBox.Image.Dispose()
        End If
        ' GetIcon is called once per box, so each box owns a separate bitmap and disposing one
        ' never breaks the other.
        Dim genIcon As Image = GetIcon(PathBox.Text)
        GeneralIconBox.Image = If(genIcon IsNot Nothing,
                                  genIcon,
                                  DefaultFilePlaceholder)

        If DetailsIconBox.Image IsNot Nothing Then
            DetailsIconBox.Image.Dispose()
        End If
        Dim detIcon As Image = GetIcon(PathBox.Text)
        DetailsIconBox.Image = If(detIcon IsNot Nothing,
                                  detIcon,
                                  DefaultFilePlaceholder)

        If CurrentMode = FormMode.AddEntry Then
            Me.Text = "Add Entry"
            EditTabControl.TabPages.Remove(GeneralPage)
        Else
            Me.Text = TitleBox.Text & " Properties"
        End If

        SetTextboxPlaceholder(TitleBox, "Title")
        SetTextboxPlaceholder(PathBox, "Double click to browse...")

    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) _
        Handles OKButton.Click
        Dim targetTitle As String = TitleBox.Text.Trim
        Dim targetPath As String = PathBox.Text.Trim

        ' The checks run in order and stop at the first failure. The dialog stays open with a
        ' message unless all of them pass.
        If String.IsNullOrEmpty(targetTitle) OrElse
           String.IsNullOrEmpty(targetPath) Then

            SystemSounds.Beep.Play()
            MessageBox.Show("Title and/or Path cannot be blank.",
                            "Damn!")

        ElseIf Not File.Exists(targetPath) Then
            SystemSounds.Beep.Play()
            MessageBox.Show("The specified path does not exist.",
                            "Damn!")

        ElseIf String.Equals(targetPath,
                             Application.ExecutablePath,
                             StringComparison.OrdinalIgnoreCase) Then
            SystemSounds.Beep.Play()
            MessageBox.Show("You think you're real cute, don't you?",
                            "Nice Try.")
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) _
        Handles CancelButton.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub PathBox_TextChanged(sender As Object, e As EventArgs) _
        Handles PathBox.TextChanged
        ' Stopping and restarting resets the interval, so the tick fires only once typing pauses.
        tmrDebounce.Stop()
        tmrDebounce.Start()
    End Sub
    Private Sub PathBox_DoubleClick(sender As Object, e As EventArgs) _
        Handles PathBox.DoubleClick

        Using openFileDialog As New OpenFileDialog
            With openFileDialog
                .Filter = "Executables (*.exe)|*.exe|All Files (*.*)|*.*"
                .Title = "Select Program"
            End With

            If openFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The old file name is taken before the path is replaced, so the title can follow
                ' the file if it still matched. For example, title "game" with old path
                ' C:\x\game.exe becomes "tool" after picking tool.exe, but a custom title is kept.
                ' A path that can't be parsed leaves this empty.
                Dim oldFilename As String = String.Empty
                If Me.PathBox.Text IsNot Nothing AndAlso Me.PathBox.Text.Trim <> String.Empty Then
                    Try
                        oldFilename = Path.GetFileNameWithoutExtension(Me.PathBox.Text)
                    Catch
                    End Try
                End If

                Me.PathBox.Text = openFileDialog.FileName

                If CurrentMode = FormMode.AddEntry Then
                    Dim currentTitle As String = If(Me.TitleBox.Text, "").Trim
                    If currentTitle = String.Empty OrElse currentTitle = oldFilename Then
                        Me.TitleBox.Text = Path.GetFileNameWithoutExtension(openFileDialog.FileName)
                    End If
                End If
            End If
        End Using
    End Sub

    Private Sub tmrDebounce_Tick(sender As Object, e As EventArgs) _
        Handles tmrDebounce.Tick
        tmrDebounce.Stop()

        ' One pair of surrounding quotes is stripped, so "C:\a.exe" typed with quotes is looked up
        ' as C:\a.exe.
        Dim targetPath As String = PathBox.Text.Trim
        If targetPath.StartsWith(ControlChars.Quote) AndAlso
           targetPath.EndsWith(ControlChars.Quote) Then

            targetPath = targetPath.Substring(1, targetPath.Length - 2)
        End If

        If File.Exists(targetPath) Then
            Try
                Using associatedIcon As Icon = Icon.ExtractAssociatedIcon(targetPath)

                    ' The shared placeholder image is never disposed; only bitmaps this form
                    ' created are released.
                    If DetailsIconBox.Image IsNot DefaultFilePlaceholder AndAlso DetailsIconBox IsNot Nothing Then
                        DetailsIconBox.Image.Dispose()
                    End If

                    If GeneralIconBox.Image IsNot DefaultFilePlaceholder AndAlso GeneralIconBox IsNot Nothing Then
                        GeneralIconBox.Image.Dispose()
                    End If

                    ' The clone gives GeneralIconBox its own copy, because both boxes otherwise
                    ' would hold one bitmap that a later dispose would invalidate for both.
                    Dim iconBitmap As Bitmap = associatedIcon.ToBitmap
                    DetailsIconBox.Image = iconBitmap
                    GeneralIconBox.Image = CType(iconBitmap.Clone,
                                                 Bitmap)
                End Using

            Catch ex As Exception
                ResetToPlaceholderIcon()
            End Try
        Else
            ResetToPlaceholderIcon()
        End If
    End Sub

    Private Sub ResetToPlaceholderIcon()
        ' The current image is disposed before the swap, but only when it is not the shared
        ' placeholder.
        If DetailsIconBox.Image IsNot DefaultFilePlaceholder Then
            If DetailsIconBox.Image IsNot Nothing Then
                DetailsIconBox.Image.Dispose()
            End If
            DetailsIconBox.Image = DefaultFilePlaceholder
        End If
    End Sub

    ''' <summary>
    ''' Also handles PathBox.TextChanged, alongside the debounce handler.
    ''' </summary>
    Private Sub ValidateInputs(sender As Object, e As EventArgs) _
        Handles TitleBox.TextChanged, PathBox.TextChanged, ArgsBox.TextChanged
        Dim targetTitle As String = TitleBox.Text.Trim
        Dim targetPath As String = PathBox.Text.Trim
        Dim targetArgs As String = ArgsBox.Text.Trim

        If String.IsNullOrEmpty(targetTitle) OrElse String.IsNullOrEmpty(targetPath) Then

            OKButton.Enabled = False
            Return
        End If

        ' The path is compared without regard to case, while title and arguments are compared
        ' exactly. Changing "Game" to "game" counts as an edit for the title but not for the path.
        Dim hasChanged As Boolean =
            ((targetTitle <> _origTitle) OrElse
             (Not String.Equals(targetPath, _origPath, StringComparison.OrdinalIgnoreCase)) OrElse
             (targetArgs <> _origArgs))

        OKButton.Enabled = hasChanged
    End Sub

End Class
End Namespace
