<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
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
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtConnectionStringRozliczenia = New System.Windows.Forms.TextBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtConnectionStringOutputOptima = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.CheckBoxTelegramSendFirstInfo = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtTelegramToken = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBoxChatGptApiKey = New System.Windows.Forms.TextBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Panel6.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.White
        Me.Label22.ForeColor = System.Drawing.Color.Gray
        Me.Label22.Location = New System.Drawing.Point(3, 8)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(280, 13)
        Me.Label22.TabIndex = 24
        Me.Label22.Text = "Parametry połączonie z bazą danych rozliczen kierowcow"
        '
        'txtConnectionStringRozliczenia
        '
        Me.txtConnectionStringRozliczenia.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtConnectionStringRozliczenia.Location = New System.Drawing.Point(6, 24)
        Me.txtConnectionStringRozliczenia.Name = "txtConnectionStringRozliczenia"
        Me.txtConnectionStringRozliczenia.PasswordChar = Global.Microsoft.VisualBasic.ChrW(35)
        Me.txtConnectionStringRozliczenia.Size = New System.Drawing.Size(548, 20)
        Me.txtConnectionStringRozliczenia.TabIndex = 25
        Me.txtConnectionStringRozliczenia.Text = "Data Source=baza_serwer;Initial Catalog=baza;User Id=sa;Password=sa_haslo;Max Poo" &
    "l Size=10000;Connection Reset=true;Connect Timeout=10;"
        '
        'Button4
        '
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button4.Location = New System.Drawing.Point(560, 24)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(64, 21)
        Me.Button4.TabIndex = 26
        Me.Button4.Text = "Wybierz"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.ForeColor = System.Drawing.Color.Gray
        Me.Label2.Location = New System.Drawing.Point(3, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(264, 13)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "Parametry połączonie z bazą danych Comarch Opt!ma"
        '
        'txtConnectionStringOutputOptima
        '
        Me.txtConnectionStringOutputOptima.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtConnectionStringOutputOptima.Location = New System.Drawing.Point(6, 72)
        Me.txtConnectionStringOutputOptima.Name = "txtConnectionStringOutputOptima"
        Me.txtConnectionStringOutputOptima.PasswordChar = Global.Microsoft.VisualBasic.ChrW(35)
        Me.txtConnectionStringOutputOptima.Size = New System.Drawing.Size(548, 20)
        Me.txtConnectionStringOutputOptima.TabIndex = 28
        Me.txtConnectionStringOutputOptima.Text = "Data Source=baza_serwer;Initial Catalog=baza;User Id=sa;Password=sa_haslo;Max Poo" &
    "l Size=10000;Connection Reset=true;Connect Timeout=10;"
        '
        'Button2
        '
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button2.Location = New System.Drawing.Point(560, 72)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(64, 21)
        Me.Button2.TabIndex = 29
        Me.Button2.Text = "Wybierz"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.Panel7)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel6.Location = New System.Drawing.Point(0, 281)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(696, 41)
        Me.Panel6.TabIndex = 30
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.ButtonSave)
        Me.Panel7.Controls.Add(Me.Label1)
        Me.Panel7.Controls.Add(Me.ButtonClose)
        Me.Panel7.Controls.Add(Me.Label3)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel7.Location = New System.Drawing.Point(361, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(335, 41)
        Me.Panel7.TabIndex = 0
        '
        'ButtonSave
        '
        Me.ButtonSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonSave.Location = New System.Drawing.Point(142, 17)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(93, 20)
        Me.ButtonSave.TabIndex = 19
        Me.ButtonSave.Text = "Zapisz"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Calibri Light", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Gray
        Me.Label1.Location = New System.Drawing.Point(141, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "[F10]"
        '
        'ButtonClose
        '
        Me.ButtonClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonClose.Location = New System.Drawing.Point(241, 17)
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
        Me.Label3.Location = New System.Drawing.Point(240, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "[ESC]"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(696, 281)
        Me.TabControl1.TabIndex = 31
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label22)
        Me.TabPage1.Controls.Add(Me.Button4)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.txtConnectionStringRozliczenia)
        Me.TabPage1.Controls.Add(Me.txtConnectionStringOutputOptima)
        Me.TabPage1.Controls.Add(Me.Button2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(688, 255)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Połączenia z bazami danych"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.TextBox1)
        Me.TabPage2.Controls.Add(Me.CheckBoxTelegramSendFirstInfo)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.txtTelegramToken)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(688, 255)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Telegram"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.White
        Me.Label6.ForeColor = System.Drawing.Color.Gray
        Me.Label6.Location = New System.Drawing.Point(6, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(222, 13)
        Me.Label6.TabIndex = 29
        Me.Label6.Text = "Telegram - token Bot-a  (dostawy/handlowcy)"
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(9, 64)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(409, 20)
        Me.TextBox1.TabIndex = 30
        Me.TextBox1.Text = "KLUCZ_API"
        '
        'CheckBoxTelegramSendFirstInfo
        '
        Me.CheckBoxTelegramSendFirstInfo.AutoSize = True
        Me.CheckBoxTelegramSendFirstInfo.Location = New System.Drawing.Point(424, 24)
        Me.CheckBoxTelegramSendFirstInfo.Name = "CheckBoxTelegramSendFirstInfo"
        Me.CheckBoxTelegramSendFirstInfo.Size = New System.Drawing.Size(168, 17)
        Me.CheckBoxTelegramSendFirstInfo.TabIndex = 28
        Me.CheckBoxTelegramSendFirstInfo.Text = "Wysylaj powitanie po restarcie"
        Me.CheckBoxTelegramSendFirstInfo.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.ForeColor = System.Drawing.Color.Gray
        Me.Label4.Location = New System.Drawing.Point(6, 7)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(182, 13)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Telegram - token Bot-a  (zamówienia)"
        '
        'txtTelegramToken
        '
        Me.txtTelegramToken.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTelegramToken.Location = New System.Drawing.Point(9, 23)
        Me.txtTelegramToken.Name = "txtTelegramToken"
        Me.txtTelegramToken.Size = New System.Drawing.Size(409, 20)
        Me.txtTelegramToken.TabIndex = 27
        Me.txtTelegramToken.Text = "KLUCZ_API"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label5)
        Me.TabPage3.Controls.Add(Me.TextBoxChatGptApiKey)
        Me.TabPage3.Controls.Add(Me.CheckBox1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(688, 255)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "ChatGPT"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.White
        Me.Label5.ForeColor = System.Drawing.Color.Gray
        Me.Label5.Location = New System.Drawing.Point(6, 7)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "Klucz API"
        '
        'TextBoxChatGptApiKey
        '
        Me.TextBoxChatGptApiKey.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxChatGptApiKey.Location = New System.Drawing.Point(9, 23)
        Me.TextBoxChatGptApiKey.Name = "TextBoxChatGptApiKey"
        Me.TextBoxChatGptApiKey.Size = New System.Drawing.Size(409, 20)
        Me.TextBoxChatGptApiKey.TabIndex = 29
        Me.TextBoxChatGptApiKey.Text = "KLUCZ_API"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(9, 49)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(211, 17)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "Użyj modelu indywidualnego nauczania"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(696, 322)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel6)
        Me.Name = "frmSettings"
        Me.Text = "Ustawienia"
        Me.Panel6.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label22 As Label
    Friend WithEvents txtConnectionStringRozliczenia As TextBox
    Friend WithEvents Button4 As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents txtConnectionStringOutputOptima As TextBox
    Friend WithEvents Button2 As Button
    Friend WithEvents Panel6 As Panel
    Friend WithEvents Panel7 As Panel
    Friend WithEvents ButtonSave As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents ButtonClose As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents CheckBoxTelegramSendFirstInfo As CheckBox
    Friend WithEvents Label4 As Label
    Friend WithEvents txtTelegramToken As TextBox
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents Label5 As Label
    Friend WithEvents TextBoxChatGptApiKey As TextBox
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents Label6 As Label
    Friend WithEvents TextBox1 As TextBox
End Class
