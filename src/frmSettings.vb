''' <summary>
''' Lets the user edit five stored settings: two database connection strings, a Telegram bot token,
''' a Telegram first-info flag and a ChatGPT API key. On load, each setting is copied into its
''' control. Edits stay only in the controls until Save writes all five back, persists them and
''' closes the form. Two buttons open a connection dialog that starts from the textbox's current
''' string. Closing without Save leaves the stored settings unchanged.
''' </summary>
Public Class frmSettings
    Private Sub frmSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtConnectionStringOutputOptima.Text = My.Settings.ConnectionStringOptima
        txtConnectionStringRozliczenia.Text = My.Settings.ConnectionStringRozliczenia
        txtTelegramToken.Text = My.Settings.TelegramBotToken
        CheckBoxTelegramSendFirstInfo.Checked = My.Settings.TelegramBotSendFirstInfo
        TextBoxChatGptApiKey.Text = My.Settings.ChatGPT_API
    End Sub

    Private Sub frmSettings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim frm As New xenix.sql.SQLServerConnectionDialog
        frm.ConnectionString = txtConnectionStringRozliczenia.Text
        ' Only an OK result copies the dialog's string back, so cancelling keeps the previous
        ' text.
        If frm.ShowDialog = DialogResult.OK Then
            txtConnectionStringRozliczenia.Text = frm.ConnectionString
        End If

        frm = Nothing
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim frm As New xenix.sql.SQLServerConnectionDialog
        frm.ConnectionString = txtConnectionStringOutputOptima.Text
        If frm.ShowDialog = DialogResult.OK Then
            txtConnectionStringOutputOptima.Text = frm.ConnectionString
        End If

        frm = Nothing
    End Sub

    Private Sub ButtonSave_Click(sender As Object, e As EventArgs) Handles ButtonSave.Click
        My.Settings.ConnectionStringOptima = txtConnectionStringOutputOptima.Text
        My.Settings.ConnectionStringRozliczenia = txtConnectionStringRozliczenia.Text
        My.Settings.TelegramBotToken = txtTelegramToken.Text
        My.Settings.TelegramBotSendFirstInfo = CheckBoxTelegramSendFirstInfo.Checked
        My.Settings.ChatGPT_API = TextBoxChatGptApiKey.Text
        ' Save persists the in-memory values, and Reload then rereads them from storage.
        My.Settings.Save()
        My.Settings.Reload()
        Me.Close()
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub TabPage1_Click(sender As Object, e As EventArgs) Handles TabPage1.Click

    End Sub
End Class
