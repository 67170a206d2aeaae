Namespace DeltaLauncher
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class About
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ProjName = New System.Windows.Forms.Label()
        Me.Version = New System.Windows.Forms.Label()
        Me.BuildTime = New System.Windows.Forms.Label()
        Me.AboutText = New System.Windows.Forms.Label()
        Me.UhButton = New System.Windows.Forms.Button()
        Me.AboutLogo = New System.Windows.Forms.PictureBox()
        CType(Me.AboutLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ProjName
        '
        Me.ProjName.AutoSize = True
        Me.ProjName.Font = New System.Drawing.Font("Segoe UI Semibold", 15.75!)
        Me.ProjName.Location = New System.Drawing.Point(82, 8)
        Me.ProjName.Name = "ProjName"
        Me.ProjName.Size = New System.Drawing.Size(149, 30)
        Me.ProjName.TabIndex = 1
        Me.ProjName.Text = "DeltaLauncher"
        '
        'Version
        '
        Me.Version.AutoSize = True
        Me.Version.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Version.Location = New System.Drawing.Point(85, 34)
        Me.Version.Name = "Version"
        Me.Version.Size = New System.Drawing.Size(101, 13)
        Me.Version.TabIndex = 2
        Me.Version.Text = "Developer Version"
        '
        'BuildTime
        '
        Me.BuildTime.AutoSize = True
        Me.BuildTime.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.BuildTime.Location = New System.Drawing.Point(85, 59)
        Me.BuildTime.Name = "BuildTime"
        Me.BuildTime.Size = New System.Drawing.Size(48, 13)
        Me.BuildTime.TabIndex = 3
        Me.BuildTime.Text = "Built on"
        '
        'AboutText
        '
        Me.AboutText.AutoSize = True
        Me.AboutText.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.AboutText.Location = New System.Drawing.Point(12, 87)
        Me.AboutText.Name = "AboutText"
        Me.AboutText.Size = New System.Drawing.Size(244, 52)
        Me.AboutText.TabIndex = 4
        Me.AboutText.Text = "DeltaLauncher is a project by Jordan Vale." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "They made it specifically for their use, how d" & _
            "id" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "you even get your hands on it?"
        '
        'UhButton
        '
        Me.UhButton.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.UhButton.Location = New System.Drawing.Point(202, 139)
        Me.UhButton.Name = "UhButton"
        Me.UhButton.Size = New System.Drawing.Size(70, 23)
        Me.UhButton.TabIndex = 5
        Me.UhButton.Text = "Uhhhh..."
        Me.UhButton.UseVisualStyleBackColor = True
        '
        'AboutLogo
        '
        Me.AboutLogo.BackgroundImage = Global.My.Resources.Resources.Delta64
        Me.AboutLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.AboutLogo.InitialImage = Nothing
        Me.AboutLogo.Location = New System.Drawing.Point(12, 12)
        Me.AboutLogo.Name = "AboutLogo"
        Me.AboutLogo.Size = New System.Drawing.Size(64, 64)
        Me.AboutLogo.TabIndex = 0
        Me.AboutLogo.TabStop = False
        '
        'About
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 174)
        Me.Controls.Add(Me.UhButton)
        Me.Controls.Add(Me.AboutText)
        Me.Controls.Add(Me.BuildTime)
        Me.Controls.Add(Me.Version)
        Me.Controls.Add(Me.ProjName)
        Me.Controls.Add(Me.AboutLogo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "About"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About"
        CType(Me.AboutLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents AboutLogo As System.Windows.Forms.PictureBox
    Friend WithEvents ProjName As System.Windows.Forms.Label
    Friend WithEvents Version As System.Windows.Forms.Label
    Friend WithEvents BuildTime As System.Windows.Forms.Label
    Friend WithEvents AboutText As System.Windows.Forms.Label
    Friend WithEvents UhButton As System.Windows.Forms.Button
End Class
End Namespace
