Partial Class ReminderSettings
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lvwReminders = New System.Windows.Forms.ListView
        Me.colTime = New System.Windows.Forms.ColumnHeader
        Me.colFile = New System.Windows.Forms.ColumnHeader
        Me.dtpTime = New System.Windows.Forms.DateTimePicker
        Me.tbxFile = New System.Windows.Forms.TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnRemove = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lvwReminders
        '
        Me.lvwReminders.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colTime, Me.colFile})
        Me.lvwReminders.FullRowSelect = True
        Me.lvwReminders.HideSelection = False
        Me.lvwReminders.Location = New System.Drawing.Point(12, 12)
        Me.lvwReminders.MultiSelect = False
        Me.lvwReminders.Name = "lvwReminders"
        Me.lvwReminders.Size = New System.Drawing.Size(416, 160)
        Me.lvwReminders.View = System.Windows.Forms.View.Details
        '
        'colTime
        '
        Me.colTime.Text = "Time"
        Me.colTime.Width = 130
        '
        'colFile
        '
        Me.colFile.Text = "File"
        Me.colFile.Width = 270
        '
        'dtpTime
        '
        Me.dtpTime.CustomFormat = "yyyy-MM-dd HH:mm"
        Me.dtpTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTime.Location = New System.Drawing.Point(12, 182)
        Me.dtpTime.Name = "dtpTime"
        Me.dtpTime.Size = New System.Drawing.Size(130, 20)
        '
        'tbxFile
        '
        Me.tbxFile.Location = New System.Drawing.Point(148, 182)
        Me.tbxFile.Name = "tbxFile"
        Me.tbxFile.Size = New System.Drawing.Size(194, 20)
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(348, 180)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(80, 24)
        Me.btnBrowse.Text = "Browse..."
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(176, 216)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(80, 26)
        Me.btnAdd.Text = "Add"
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(262, 216)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(80, 26)
        Me.btnRemove.Text = "Remove"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.Location = New System.Drawing.Point(348, 216)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 26)
        Me.btnClose.Text = "Close"
        '
        'ReminderSettings
        '
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(440, 254)
        Me.Controls.Add(Me.lvwReminders)
        Me.Controls.Add(Me.dtpTime)
        Me.Controls.Add(Me.tbxFile)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ReminderSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Reminders"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lvwReminders As System.Windows.Forms.ListView
    Friend WithEvents colTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents colFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents dtpTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents tbxFile As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
