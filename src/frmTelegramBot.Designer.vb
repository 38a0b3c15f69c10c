<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTelegramBot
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTelegramBot))
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.ButtonReloadData = New System.Windows.Forms.Button()
        Me.ButtonUstawienia = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.ButtonRunTelegram = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BackgroundWorkerTelegram = New System.ComponentModel.BackgroundWorker()
        Me.txtTgLog = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ButtonTelegramSend = New System.Windows.Forms.Button()
        Me.TextBoxTelegramMsg = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.DataGridViewTelegramUsers = New System.Windows.Forms.DataGridView()
        Me.DataGridViewComboBoxColumn3 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewComboBoxColumn4 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.NowyToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ZapiszToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.SyncOptimaToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonRemoveUser = New System.Windows.Forms.ToolStripButton()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.DataGridViewTelegramData = New System.Windows.Forms.DataGridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonNewFormDataSell = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.BackgroundWorkerRefreshData = New System.ComponentModel.BackgroundWorker()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Panel6.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DataGridViewTelegramUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.DataGridViewTelegramData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.ButtonReloadData)
        Me.Panel6.Controls.Add(Me.ButtonUstawienia)
        Me.Panel6.Controls.Add(Me.Label2)
        Me.Panel6.Controls.Add(Me.Panel7)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel6.Location = New System.Drawing.Point(0, 409)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(800, 41)
        Me.Panel6.TabIndex = 31
        '
        'ButtonReloadData
        '
        Me.ButtonReloadData.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonReloadData.Location = New System.Drawing.Point(106, 17)
        Me.ButtonReloadData.Name = "ButtonReloadData"
        Me.ButtonReloadData.Size = New System.Drawing.Size(93, 20)
        Me.ButtonReloadData.TabIndex = 22
        Me.ButtonReloadData.Text = "Odśwież dane"
        Me.ButtonReloadData.UseVisualStyleBackColor = True
        '
        'ButtonUstawienia
        '
        Me.ButtonUstawienia.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonUstawienia.Location = New System.Drawing.Point(7, 17)
        Me.ButtonUstawienia.Name = "ButtonUstawienia"
        Me.ButtonUstawienia.Size = New System.Drawing.Size(93, 20)
        Me.ButtonUstawienia.TabIndex = 21
        Me.ButtonUstawienia.Text = "Ustawienia"
        Me.ButtonUstawienia.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Calibri Light", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Gray
        Me.Label2.Location = New System.Drawing.Point(6, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "[F10]"
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.ButtonRunTelegram)
        Me.Panel7.Controls.Add(Me.Label1)
        Me.Panel7.Controls.Add(Me.ButtonClose)
        Me.Panel7.Controls.Add(Me.Label3)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel7.Location = New System.Drawing.Point(465, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(335, 41)
        Me.Panel7.TabIndex = 0
        '
        'ButtonRunTelegram
        '
        Me.ButtonRunTelegram.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonRunTelegram.Location = New System.Drawing.Point(141, 17)
        Me.ButtonRunTelegram.Name = "ButtonRunTelegram"
        Me.ButtonRunTelegram.Size = New System.Drawing.Size(93, 20)
        Me.ButtonRunTelegram.TabIndex = 19
        Me.ButtonRunTelegram.Text = "Uruchom"
        Me.ButtonRunTelegram.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Calibri Light", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Gray
        Me.Label1.Location = New System.Drawing.Point(140, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "[F10]"
        '
        'ButtonClose
        '
        Me.ButtonClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonClose.Location = New System.Drawing.Point(238, 17)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(93, 20)
        Me.ButtonClose.TabIndex = 17
        Me.ButtonClose.Text = "Zamknij"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Calibri Light", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Gray
        Me.Label3.Location = New System.Drawing.Point(237, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "[ESC]"
        '
        'BackgroundWorkerTelegram
        '
        Me.BackgroundWorkerTelegram.WorkerReportsProgress = True
        Me.BackgroundWorkerTelegram.WorkerSupportsCancellation = True
        '
        'txtTgLog
        '
        Me.txtTgLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTgLog.Location = New System.Drawing.Point(3, 3)
        Me.txtTgLog.Multiline = True
        Me.txtTgLog.Name = "txtTgLog"
        Me.txtTgLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTgLog.Size = New System.Drawing.Size(786, 339)
        Me.txtTgLog.TabIndex = 32
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(800, 409)
        Me.TabControl1.TabIndex = 33
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.txtTgLog)
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(792, 383)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Logi"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ButtonTelegramSend)
        Me.Panel1.Controls.Add(Me.TextBoxTelegramMsg)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(3, 342)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(786, 38)
        Me.Panel1.TabIndex = 33
        '
        'ButtonTelegramSend
        '
        Me.ButtonTelegramSend.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonTelegramSend.Location = New System.Drawing.Point(661, 7)
        Me.ButtonTelegramSend.Name = "ButtonTelegramSend"
        Me.ButtonTelegramSend.Size = New System.Drawing.Size(120, 20)
        Me.ButtonTelegramSend.TabIndex = 20
        Me.ButtonTelegramSend.Text = "Wyślij"
        Me.ButtonTelegramSend.UseVisualStyleBackColor = True
        '
        'TextBoxTelegramMsg
        '
        Me.TextBoxTelegramMsg.Location = New System.Drawing.Point(1, 7)
        Me.TextBoxTelegramMsg.Name = "TextBoxTelegramMsg"
        Me.TextBoxTelegramMsg.Size = New System.Drawing.Size(650, 20)
        Me.TextBoxTelegramMsg.TabIndex = 1
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.DataGridViewTelegramUsers)
        Me.TabPage2.Controls.Add(Me.ToolStrip2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(792, 383)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Użytkownicy"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'DataGridViewTelegramUsers
        '
        Me.DataGridViewTelegramUsers.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridViewTelegramUsers.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DataGridViewTelegramUsers.BackgroundColor = System.Drawing.Color.White
        Me.DataGridViewTelegramUsers.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridViewTelegramUsers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewTelegramUsers.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewComboBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewComboBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6})
        Me.DataGridViewTelegramUsers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewTelegramUsers.Location = New System.Drawing.Point(3, 33)
        Me.DataGridViewTelegramUsers.Name = "DataGridViewTelegramUsers"
        Me.DataGridViewTelegramUsers.ShowCellErrors = False
        Me.DataGridViewTelegramUsers.ShowRowErrors = False
        Me.DataGridViewTelegramUsers.Size = New System.Drawing.Size(786, 347)
        Me.DataGridViewTelegramUsers.TabIndex = 17
        '
        'DataGridViewComboBoxColumn3
        '
        Me.DataGridViewComboBoxColumn3.HeaderText = "Kierowca"
        Me.DataGridViewComboBoxColumn3.Name = "DataGridViewComboBoxColumn3"
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "ChatId"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        '
        'DataGridViewComboBoxColumn4
        '
        Me.DataGridViewComboBoxColumn4.HeaderText = "Grupa"
        Me.DataGridViewComboBoxColumn4.Name = "DataGridViewComboBoxColumn4"
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "TowarId"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.Visible = False
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.FillWeight = 200.0!
        Me.DataGridViewTextBoxColumn6.HeaderText = "Uwagi"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.AutoSize = False
        Me.ToolStrip2.BackColor = System.Drawing.Color.White
        Me.ToolStrip2.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NowyToolStripButton, Me.ZapiszToolStripButton, Me.toolStripSeparator, Me.SyncOptimaToolStripButton, Me.ToolStripSeparator2, Me.ToolStripButtonRemoveUser})
        Me.ToolStrip2.Location = New System.Drawing.Point(3, 3)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip2.Size = New System.Drawing.Size(786, 30)
        Me.ToolStrip2.TabIndex = 18
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'NowyToolStripButton
        '
        Me.NowyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NowyToolStripButton.Image = CType(resources.GetObject("NowyToolStripButton.Image"), System.Drawing.Image)
        Me.NowyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NowyToolStripButton.Name = "NowyToolStripButton"
        Me.NowyToolStripButton.Size = New System.Drawing.Size(23, 27)
        Me.NowyToolStripButton.Text = "&Nowy"
        '
        'ZapiszToolStripButton
        '
        Me.ZapiszToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ZapiszToolStripButton.Image = CType(resources.GetObject("ZapiszToolStripButton.Image"), System.Drawing.Image)
        Me.ZapiszToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ZapiszToolStripButton.Name = "ZapiszToolStripButton"
        Me.ZapiszToolStripButton.Size = New System.Drawing.Size(23, 27)
        Me.ZapiszToolStripButton.Text = "&Zapisz"
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 30)
        '
        'SyncOptimaToolStripButton
        '
        Me.SyncOptimaToolStripButton.Image = My.Resources.Resources.table_refresh
        Me.SyncOptimaToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SyncOptimaToolStripButton.Name = "SyncOptimaToolStripButton"
        Me.SyncOptimaToolStripButton.Size = New System.Drawing.Size(238, 27)
        Me.SyncOptimaToolStripButton.Text = "Synchronizuj (pobierz nowych z Opt!my)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripButtonRemoveUser
        '
        Me.ToolStripButtonRemoveUser.Image = My.Resources.Resources.application_form_delete
        Me.ToolStripButtonRemoveUser.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonRemoveUser.Name = "ToolStripButtonRemoveUser"
        Me.ToolStripButtonRemoveUser.Size = New System.Drawing.Size(118, 27)
        Me.ToolStripButtonRemoveUser.Text = "Usun zaznaczony"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.DataGridViewTelegramData)
        Me.TabPage3.Controls.Add(Me.ToolStrip1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(792, 383)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Bufor dostaw"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'DataGridViewTelegramData
        '
        Me.DataGridViewTelegramData.AllowUserToAddRows = False
        Me.DataGridViewTelegramData.AllowUserToResizeRows = False
        Me.DataGridViewTelegramData.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridViewTelegramData.BackgroundColor = System.Drawing.Color.White
        Me.DataGridViewTelegramData.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridViewTelegramData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewTelegramData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewTelegramData.Location = New System.Drawing.Point(3, 33)
        Me.DataGridViewTelegramData.Name = "DataGridViewTelegramData"
        Me.DataGridViewTelegramData.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridViewTelegramData.ShowCellErrors = False
        Me.DataGridViewTelegramData.ShowRowErrors = False
        Me.DataGridViewTelegramData.Size = New System.Drawing.Size(786, 347)
        Me.DataGridViewTelegramData.TabIndex = 13
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        Me.ToolStrip1.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonNewFormDataSell, Me.ToolStripButton2, Me.ToolStripSeparator1, Me.ToolStripButton3})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 3)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(786, 30)
        Me.ToolStrip1.TabIndex = 19
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButtonNewFormDataSell
        '
        Me.ToolStripButtonNewFormDataSell.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonNewFormDataSell.Image = CType(resources.GetObject("ToolStripButtonNewFormDataSell.Image"), System.Drawing.Image)
        Me.ToolStripButtonNewFormDataSell.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonNewFormDataSell.Name = "ToolStripButtonNewFormDataSell"
        Me.ToolStripButtonNewFormDataSell.Size = New System.Drawing.Size(23, 27)
        Me.ToolStripButtonNewFormDataSell.Text = "&Nowy"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(23, 27)
        Me.ToolStripButton2.Text = "&Zapisz"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.Image = My.Resources.Resources._1425308463_sinchronize
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(86, 27)
        Me.ToolStripButton3.Text = "Odswierz..."
        '
        'BackgroundWorkerRefreshData
        '
        Me.BackgroundWorkerRefreshData.WorkerReportsProgress = True
        Me.BackgroundWorkerRefreshData.WorkerSupportsCancellation = True
        '
        'TabPage4
        '
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(792, 383)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Bufor ewentow"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'frmTelegramBot
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel6)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTelegramBot"
        Me.Text = "TelegramBot"
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.DataGridViewTelegramUsers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.DataGridViewTelegramData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel6 As Panel
    Friend WithEvents Panel7 As Panel
    Friend WithEvents ButtonRunTelegram As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents ButtonClose As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents BackgroundWorkerTelegram As System.ComponentModel.BackgroundWorker
    Friend WithEvents txtTgLog As TextBox
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents DataGridViewTelegramUsers As DataGridView
    Friend WithEvents DataGridViewComboBoxColumn3 As DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewComboBoxColumn4 As DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As DataGridViewTextBoxColumn
    Friend WithEvents BackgroundWorkerRefreshData As System.ComponentModel.BackgroundWorker
    Friend WithEvents ButtonUstawienia As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents ButtonReloadData As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents ButtonTelegramSend As Button
    Friend WithEvents TextBoxTelegramMsg As TextBox
    Friend WithEvents ToolStrip2 As ToolStrip
    Friend WithEvents NowyToolStripButton As ToolStripButton
    Friend WithEvents ZapiszToolStripButton As ToolStripButton
    Friend WithEvents toolStripSeparator As ToolStripSeparator
    Friend WithEvents SyncOptimaToolStripButton As ToolStripButton
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents DataGridViewTelegramData As DataGridView
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents ToolStripButtonNewFormDataSell As ToolStripButton
    Friend WithEvents ToolStripButton2 As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripButton3 As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripButtonRemoveUser As ToolStripButton
    Friend WithEvents TabPage4 As TabPage
End Class
