Namespace DeltaLauncher
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditTitle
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
        Me.components = New System.ComponentModel.Container
        Me.PathLabel = New System.Windows.Forms.Label
        Me.ArgsLabel = New System.Windows.Forms.Label
        Me.TitleBox = New System.Windows.Forms.TextBox
        Me.ArgsBox = New System.Windows.Forms.TextBox
        Me.PathBox = New System.Windows.Forms.TextBox
        Me.OKButton = New System.Windows.Forms.Button
        Me.GeneralIconBox = New System.Windows.Forms.PictureBox
        Me.EditTabControl = New System.Windows.Forms.TabControl
        Me.GeneralPage = New System.Windows.Forms.TabPage
        Me.PlaytimeValue = New System.Windows.Forms.Label
        Me.GeneralTitle = New System.Windows.Forms.Label
        Me.DetailsPage = New System.Windows.Forms.TabPage
        Me.DetailsIconBox = New System.Windows.Forms.PictureBox
        Me.AdvancedPage = New System.Windows.Forms.TabPage
        Me.AdvPlaceholder = New System.Windows.Forms.Label
        Me.CancelButton = New System.Windows.Forms.Button
        Me.tmrDebounce = New System.Windows.Forms.Timer(Me.components)
        CType(Me.GeneralIconBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EditTabControl.SuspendLayout()
        Me.GeneralPage.SuspendLayout()
        Me.DetailsPage.SuspendLayout()
        CType(Me.DetailsIconBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AdvancedPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'PathLabel
        '
        Me.PathLabel.AutoSize = True
        Me.PathLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.PathLabel.Location = New System.Drawing.Point(15, 74)
        Me.PathLabel.Name = "PathLabel"
        Me.PathLabel.Size = New System.Drawing.Size(32, 13)
        Me.PathLabel.TabIndex = 3
        Me.PathLabel.Text = "Path:"
        '
        'ArgsLabel
        '
        Me.ArgsLabel.AutoSize = True
        Me.ArgsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ArgsLabel.Location = New System.Drawing.Point(15, 103)
        Me.ArgsLabel.Name = "ArgsLabel"
        Me.ArgsLabel.Size = New System.Drawing.Size(60, 13)
        Me.ArgsLabel.TabIndex = 4
        Me.ArgsLabel.Text = "Arguments:"
        '
        'TitleBox
        '
        Me.TitleBox.Location = New System.Drawing.Point(81, 25)
        Me.TitleBox.Name = "TitleBox"
        Me.TitleBox.Size = New System.Drawing.Size(185, 20)
        Me.TitleBox.TabIndex = 0
        '
        'ArgsBox
        '
        Me.ArgsBox.Location = New System.Drawing.Point(81, 100)
        Me.ArgsBox.Name = "ArgsBox"
        Me.ArgsBox.Size = New System.Drawing.Size(185, 20)
        Me.ArgsBox.TabIndex = 2
        '
        'PathBox
        '
        Me.PathBox.Location = New System.Drawing.Point(81, 71)
        Me.PathBox.Name = "PathBox"
        Me.PathBox.Size = New System.Drawing.Size(185, 20)
        Me.PathBox.TabIndex = 1
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(148, 287)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'GeneralIconBox
        '
        Me.GeneralIconBox.Location = New System.Drawing.Point(18, 18)
        Me.GeneralIconBox.Name = "GeneralIconBox"
        Me.GeneralIconBox.Size = New System.Drawing.Size(32, 32)
        Me.GeneralIconBox.TabIndex = 8
        Me.GeneralIconBox.TabStop = False
        '
        'EditTabControl
        '
        Me.EditTabControl.Controls.Add(Me.GeneralPage)
        Me.EditTabControl.Controls.Add(Me.DetailsPage)
        Me.EditTabControl.Controls.Add(Me.AdvancedPage)
        Me.EditTabControl.Location = New System.Drawing.Point(12, 12)
        Me.EditTabControl.Name = "EditTabControl"
        Me.EditTabControl.SelectedIndex = 0
        Me.EditTabControl.Size = New System.Drawing.Size(292, 269)
        Me.EditTabControl.TabIndex = 0
        '
        'GeneralPage
        '
        Me.GeneralPage.Controls.Add(Me.PlaytimeValue)
        Me.GeneralPage.Controls.Add(Me.GeneralTitle)
        Me.GeneralPage.Controls.Add(Me.GeneralIconBox)
        Me.GeneralPage.Location = New System.Drawing.Point(4, 22)
        Me.GeneralPage.Name = "GeneralPage"
        Me.GeneralPage.Padding = New System.Windows.Forms.Padding(3)
        Me.GeneralPage.Size = New System.Drawing.Size(284, 243)
        Me.GeneralPage.TabIndex = 0
        Me.GeneralPage.Text = "General"
        Me.GeneralPage.UseVisualStyleBackColor = True
        '
        'PlaytimeValue
        '
        Me.PlaytimeValue.AutoSize = True
        Me.PlaytimeValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.PlaytimeValue.Location = New System.Drawing.Point(66, 37)
        Me.PlaytimeValue.Name = "PlaytimeValue"
        Me.PlaytimeValue.Size = New System.Drawing.Size(102, 13)
        Me.PlaytimeValue.TabIndex = 10
        Me.PlaytimeValue.Text = "Played for 0 minutes"
        '
        'GeneralTitle
        '
        Me.GeneralTitle.AutoSize = True
        Me.GeneralTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.GeneralTitle.Location = New System.Drawing.Point(66, 20)
        Me.GeneralTitle.Name = "GeneralTitle"
        Me.GeneralTitle.Size = New System.Drawing.Size(27, 13)
        Me.GeneralTitle.TabIndex = 9
        Me.GeneralTitle.Text = "Title"
        '
        'DetailsPage
        '
        Me.DetailsPage.Controls.Add(Me.DetailsIconBox)
        Me.DetailsPage.Controls.Add(Me.TitleBox)
        Me.DetailsPage.Controls.Add(Me.PathBox)
        Me.DetailsPage.Controls.Add(Me.ArgsBox)
        Me.DetailsPage.Controls.Add(Me.PathLabel)
        Me.DetailsPage.Controls.Add(Me.ArgsLabel)
        Me.DetailsPage.Location = New System.Drawing.Point(4, 22)
        Me.DetailsPage.Name = "DetailsPage"
        Me.DetailsPage.Padding = New System.Windows.Forms.Padding(3)
        Me.DetailsPage.Size = New System.Drawing.Size(284, 243)
        Me.DetailsPage.TabIndex = 1
        Me.DetailsPage.Text = "Details"
        Me.DetailsPage.UseVisualStyleBackColor = True
        '
        'DetailsIconBox
        '
        Me.DetailsIconBox.Location = New System.Drawing.Point(18, 18)
        Me.DetailsIconBox.Name = "DetailsIconBox"
        Me.DetailsIconBox.Size = New System.Drawing.Size(32, 32)
        Me.DetailsIconBox.TabIndex = 10
        Me.DetailsIconBox.TabStop = False
        '
        'AdvancedPage
        '
        Me.AdvancedPage.Controls.Add(Me.AdvPlaceholder)
        Me.AdvancedPage.Location = New System.Drawing.Point(4, 22)
        Me.AdvancedPage.Name = "AdvancedPage"
        Me.AdvancedPage.Size = New System.Drawing.Size(284, 243)
        Me.AdvancedPage.TabIndex = 2
        Me.AdvancedPage.Text = "Advanced"
        Me.AdvancedPage.UseVisualStyleBackColor = True
        '
        'AdvPlaceholder
        '
        Me.AdvPlaceholder.AutoSize = True
        Me.AdvPlaceholder.Font = New System.Drawing.Font("Comic Sans MS", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AdvPlaceholder.ForeColor = System.Drawing.Color.Fuchsia
        Me.AdvPlaceholder.Location = New System.Drawing.Point(37, 78)
        Me.AdvPlaceholder.Name = "AdvPlaceholder"
        Me.AdvPlaceholder.Size = New System.Drawing.Size(144, 33)
        Me.AdvPlaceholder.TabIndex = 0
        Me.AdvPlaceholder.Text = "Placeholder"
        '
        'CancelButton
        '
        Me.CancelButton.Location = New System.Drawing.Point(229, 287)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelButton.TabIndex = 1
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'EditTitle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(312, 318)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.EditTabControl)
        Me.Controls.Add(Me.OKButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EditTitle"
        Me.Text = "s"
        CType(Me.GeneralIconBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EditTabControl.ResumeLayout(False)
        Me.GeneralPage.ResumeLayout(False)
        Me.GeneralPage.PerformLayout()
        Me.DetailsPage.ResumeLayout(False)
        Me.DetailsPage.PerformLayout()
        CType(Me.DetailsIconBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AdvancedPage.ResumeLayout(False)
        Me.AdvancedPage.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PathLabel As System.Windows.Forms.Label
    Friend WithEvents ArgsLabel As System.Windows.Forms.Label
    Friend WithEvents TitleBox As System.Windows.Forms.TextBox
    Friend WithEvents ArgsBox As System.Windows.Forms.TextBox
    Friend WithEvents PathBox As System.Windows.Forms.TextBox
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents GeneralIconBox As System.Windows.Forms.PictureBox
    Friend WithEvents EditTabControl As System.Windows.Forms.TabControl
    Friend WithEvents GeneralPage As System.Windows.Forms.TabPage
    Friend WithEvents DetailsPage As System.Windows.Forms.TabPage
    Friend WithEvents GeneralTitle As System.Windows.Forms.Label
    Friend WithEvents DetailsIconBox As System.Windows.Forms.PictureBox
    Friend WithEvents AdvancedPage As System.Windows.Forms.TabPage
    Friend WithEvents PlaytimeValue As System.Windows.Forms.Label
    Friend WithEvents AdvPlaceholder As System.Windows.Forms.Label
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents tmrDebounce As System.Windows.Forms.Timer
End Class
End Namespace
