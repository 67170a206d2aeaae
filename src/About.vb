' Fills an About form's labels when it loads, including a build time read from the header of the
' running assembly's own file, and closes the form when its button is clicked. The load handler is
' the only caller of GetLinkerBuildDate and supplies fixed fallback text if reading or parsing
' throws.
Namespace DeltaLauncher
Public Class About
    Public Function GetLinkerBuildDate() As DateTime
        Dim FilePath As String = System.Reflection.Assembly.GetExecutingAssembly().Location
        Dim Data(2047) As Byte

        Using FS As New System.IO.FileStream(FilePath, IO.FileMode.Open, IO.FileAccess.Read)
            FS.Read(Data, 0, 2048)
        End Using

        ' Offset 60 of a PE file holds the position of the PE signature, and the TimeDateStamp
        ' field sits 8 bytes past it.
        Dim Header As Int32 = System.BitConverter.ToInt32(Data, 60)
        Dim SecondsSince1970 As Int32 = System.BitConverter.ToInt32(Data, Header + 8)

        Dim Epoch As New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)
        ' The stamp counts seconds from the Unix epoch, so 86400 gives 1970-01-02 00:00:00 UTC.
        Return Epoch.AddSeconds(SecondsSince1970)
    End Function
    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Version.Text = "Insider Preview"
        AboutText.Text = "DeltaLauncher is a project by Jordan Vale." & Environment.NewLine & Environment.NewLine & "They made it specifically for their use, but you" & Environment.NewLine & "can use this build I guess..."
        UhButton.Text = "Thanks?"
        Try
            Dim linkTime As DateTime = GetLinkerBuildDate()
            ' The UTC value is formatted as it is, without conversion to local time.
            BuildTime.Text = "Built on " & linkTime.ToString("yyyy-MM-dd HH:mm:ss")
        Catch ex As Exception
            BuildTime.Text = "Built on 1969-04-20 13:37:00"
        End Try
    End Sub

    Private Sub UhButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UhButton.Click
        Me.Close()
    End Sub
End Class
End Namespace
