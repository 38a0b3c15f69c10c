Imports ElneTec

''' <summary>The settings window and its connection dialog.</summary>
Public Class SettingsTests

    ''' <summary>
    ''' The tests read and write the shared default settings that the program itself saves, so a
    ''' test that changes a value writes its earlier value back afterwards.
    ''' </summary>
    Private Shared ReadOnly Settings As ElneTec.My.MySettings = ElneTec.My.MySettings.Default

    <Fact>
    Public Sub SaveStoresTheValuesAndCloseDiscardsEdits()
        ' The current token is kept so the Finally block can restore it, because Save below
        ' persists the edited value to the stored settings.
        Dim before As String = Settings.TelegramBotToken
        Try
            Dim window As New frmSettings
            window.Show()
            Assert.Equal(Settings.ConnectionStringOptima, window.txtConnectionStringOutputOptima.Text)
            window.txtTelegramToken.Text = "12345:zapisany"
            window.CheckBoxTelegramSendFirstInfo.Checked = True
            window.ButtonSave.PerformClick()
            ' Reload rereads the persisted values, so the asserts check what the window's Save
            ' wrote and not only what is held in memory.
            Settings.Reload()
            Assert.Equal("12345:zapisany", Settings.TelegramBotToken)
            Assert.True(Settings.TelegramBotSendFirstInfo)

            ' A fresh window loads its fields from the settings, so the saved token reappears in
            ' the text box.
            window = New frmSettings
            window.Show()
            Assert.Equal("12345:zapisany", window.txtTelegramToken.Text)
            window.txtTelegramToken.Text = "porzucony"
            ' Closing without Save must leave the stored token as it was; the Reload below proves
            ' that the edit was discarded.
            window.ButtonClose.PerformClick()
            Settings.Reload()
            Assert.Equal("12345:zapisany", Settings.TelegramBotToken)
        Finally
            Settings.TelegramBotToken = before
            ' The flag goes back to False rather than to its value before the test.
            Settings.TelegramBotSendFirstInfo = False
            Settings.Save()
        End Try
    End Sub

    <Fact>
    Public Sub ChooseButtonEditsTheConnectionOnlyOnOK()
        Using window As New frmSettings
        window.Show()
        ' The dialog opened next splits this string into separate text boxes.
        window.txtConnectionStringOutputOptima.Text = "Data Source=127.0.0.1,5432;Initial Catalog=optima;User Id=postgres"
        Ui.Answering(Sub() window.Button2.PerformClick(),
                     Sub(dialog)
                         ' The second text box holds the catalog name. Editing it and pressing OK
                         ' rewrites only the Initial Catalog part of the string.
                         Dim boxes = Ui.AllControls(dialog).OfType(Of TextBox)().ToList()
                         Assert.Equal("optima", boxes(1).Text)
                         boxes(1).Text = "optima2"
                         Ui.Press("OK")(dialog)
                     End Sub)
        ' The data source and user id come back unchanged, and only the catalog reads optima2.
        Assert.Equal("Data Source=127.0.0.1,5432;Initial Catalog=optima2;User Id=postgres", window.txtConnectionStringOutputOptima.Text)

        window.txtConnectionStringRozliczenia.Text = "Data Source=127.0.0.1,5432;Initial Catalog=rozliczenia"
        Ui.Answering(Sub() window.Button4.PerformClick(),
                     Sub(dialog)
                         ' The dialog's box is edited, but Anuluj is pressed, so the window's
                         ' connection string must stay as it was.
                         Ui.AllControls(dialog).OfType(Of TextBox)()(1).Text = "inna"
                         Ui.Press("Anuluj")(dialog)
                     End Sub)
        Assert.Equal("Data Source=127.0.0.1,5432;Initial Catalog=rozliczenia", window.txtConnectionStringRozliczenia.Text)
        End Using
    End Sub
End Class
