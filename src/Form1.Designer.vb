<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TimeGrid = New System.Windows.Forms.DataGridView()
        Me.TimeText = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Monday = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Tuesday = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Wednesday = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Thursday = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Friday = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Saturday = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Sunday = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Save = New System.Windows.Forms.Button()
        Me.ShowAbout = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SettingTSM = New System.Windows.Forms.ToolStripMenuItem()
        Me.LaunchSkypeTSM = New System.Windows.Forms.ToolStripMenuItem()
        Me.KillSkypeTSM = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitTSM = New System.Windows.Forms.ToolStripMenuItem()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.Help = New System.Windows.Forms.Button()
        Me.CloseSkype = New System.Windows.Forms.Button()
        Me.RunSkype = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.TimeGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'TimeGrid
        '
        Me.TimeGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.TimeGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.TimeText, Me.Monday, Me.Tuesday, Me.Wednesday, Me.Thursday, Me.Friday, Me.Saturday, Me.Sunday})
        Me.TimeGrid.Location = New System.Drawing.Point(35, 14)
        Me.TimeGrid.Name = "TimeGrid"
        Me.TimeGrid.ReadOnly = True
        Me.TimeGrid.RowHeadersVisible = False
        Me.TimeGrid.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.TimeGrid.Size = New System.Drawing.Size(289, 400)
        Me.TimeGrid.TabIndex = 0
        '
        'TimeText
        '
        Me.TimeText.Frozen = True
        Me.TimeText.HeaderText = "Time"
        Me.TimeText.Name = "TimeText"
        Me.TimeText.ReadOnly = True
        Me.TimeText.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TimeText.Width = 40
        '
        'Monday
        '
        Me.Monday.Frozen = True
        Me.Monday.HeaderText = "Mon"
        Me.Monday.Name = "Monday"
        Me.Monday.ReadOnly = True
        Me.Monday.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Monday.Width = 35
        '
        'Tuesday
        '
        Me.Tuesday.Frozen = True
        Me.Tuesday.HeaderText = "Tue"
        Me.Tuesday.Name = "Tuesday"
        Me.Tuesday.ReadOnly = True
        Me.Tuesday.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Tuesday.Width = 35
        '
        'Wednesday
        '
        Me.Wednesday.Frozen = True
        Me.Wednesday.HeaderText = "Wed"
        Me.Wednesday.Name = "Wednesday"
        Me.Wednesday.ReadOnly = True
        Me.Wednesday.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Wednesday.Width = 35
        '
        'Thursday
        '
        Me.Thursday.Frozen = True
        Me.Thursday.HeaderText = "Thu"
        Me.Thursday.Name = "Thursday"
        Me.Thursday.ReadOnly = True
        Me.Thursday.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Thursday.Width = 35
        '
        'Friday
        '
        Me.Friday.Frozen = True
        Me.Friday.HeaderText = "Fri"
        Me.Friday.Name = "Friday"
        Me.Friday.ReadOnly = True
        Me.Friday.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Friday.Width = 35
        '
        'Saturday
        '
        Me.Saturday.Frozen = True
        Me.Saturday.HeaderText = "Sat"
        Me.Saturday.Name = "Saturday"
        Me.Saturday.ReadOnly = True
        Me.Saturday.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Saturday.Width = 35
        '
        'Sunday
        '
        Me.Sunday.Frozen = True
        Me.Sunday.HeaderText = "Sun"
        Me.Sunday.Name = "Sunday"
        Me.Sunday.ReadOnly = True
        Me.Sunday.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Sunday.Width = 35
        '
        'Save
        '
        Me.Save.Location = New System.Drawing.Point(35, 420)
        Me.Save.Name = "Save"
        Me.Save.Size = New System.Drawing.Size(100, 23)
        Me.Save.TabIndex = 1
        Me.Save.Text = "&Save and close"
        Me.Save.UseVisualStyleBackColor = True
        '
        'ShowAbout
        '
        Me.ShowAbout.Location = New System.Drawing.Point(141, 420)
        Me.ShowAbout.Name = "ShowAbout"
        Me.ShowAbout.Size = New System.Drawing.Size(100, 23)
        Me.ShowAbout.TabIndex = 6
        Me.ShowAbout.Text = "&About"
        Me.ShowAbout.UseVisualStyleBackColor = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingTSM, Me.LaunchSkypeTSM, Me.KillSkypeTSM, Me.ExitTSM})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(148, 92)
        '
        'SettingTSM
        '
        Me.SettingTSM.Name = "SettingTSM"
        Me.SettingTSM.Size = New System.Drawing.Size(147, 22)
        Me.SettingTSM.Text = "Settings"
        '
        'LaunchSkypeTSM
        '
        Me.LaunchSkypeTSM.Name = "LaunchSkypeTSM"
        Me.LaunchSkypeTSM.Size = New System.Drawing.Size(147, 22)
        Me.LaunchSkypeTSM.Text = "Launch Skype"
        '
        'KillSkypeTSM
        '
        Me.KillSkypeTSM.Name = "KillSkypeTSM"
        Me.KillSkypeTSM.Size = New System.Drawing.Size(147, 22)
        Me.KillSkypeTSM.Text = "Close Skype"
        '
        'ExitTSM
        '
        Me.ExitTSM.Name = "ExitTSM"
        Me.ExitTSM.Size = New System.Drawing.Size(147, 22)
        Me.ExitTSM.Text = "Exit"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "SkypeAndDown 1.0 by Sam Porter (TRIAL)"
        Me.NotifyIcon1.Visible = True
        '
        'Help
        '
        Me.Help.Location = New System.Drawing.Point(247, 420)
        Me.Help.Name = "Help"
        Me.Help.Size = New System.Drawing.Size(77, 23)
        Me.Help.TabIndex = 7
        Me.Help.Text = "&Help"
        Me.Help.UseVisualStyleBackColor = True
        '
        'CloseSkype
        '
        Me.CloseSkype.Location = New System.Drawing.Point(35, 449)
        Me.CloseSkype.Name = "CloseSkype"
        Me.CloseSkype.Size = New System.Drawing.Size(100, 23)
        Me.CloseSkype.TabIndex = 8
        Me.CloseSkype.Text = "&Close Skype"
        Me.CloseSkype.UseVisualStyleBackColor = True
        '
        'RunSkype
        '
        Me.RunSkype.Location = New System.Drawing.Point(141, 449)
        Me.RunSkype.Name = "RunSkype"
        Me.RunSkype.Size = New System.Drawing.Size(100, 23)
        Me.RunSkype.TabIndex = 9
        Me.RunSkype.Text = "&Launch Skype"
        Me.RunSkype.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(247, 449)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(77, 23)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "&Buy"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 50.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label1.Location = New System.Drawing.Point(78, 475)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(223, 76)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "TRIAL"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(360, 548)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.RunSkype)
        Me.Controls.Add(Me.CloseSkype)
        Me.Controls.Add(Me.Help)
        Me.Controls.Add(Me.TimeGrid)
        Me.Controls.Add(Me.ShowAbout)
        Me.Controls.Add(Me.Save)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "SkypeAndDown 1.0 by Sam Porter (TRIAL)"
        CType(Me.TimeGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TimeGrid As System.Windows.Forms.DataGridView
    Friend WithEvents TimeText As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Monday As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Tuesday As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Wednesday As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Thursday As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Friday As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Saturday As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Sunday As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Save As System.Windows.Forms.Button
    Friend WithEvents ShowAbout As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SettingTSM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LaunchSkypeTSM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitTSM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents Help As System.Windows.Forms.Button
    Friend WithEvents CloseSkype As System.Windows.Forms.Button
    Friend WithEvents RunSkype As System.Windows.Forms.Button
    Friend WithEvents KillSkypeTSM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
