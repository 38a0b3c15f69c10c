Imports System.Threading

''' <summary>The program's start: with no argument and with telegram.</summary>
Public Class StartTests

    ''' <summary>Runs the program's own start with the arguments and returns the window it opened.</summary>
    Private Shared Function WindowOpenedBy(ParamArray args As String()) As String
        Dim opened As String = Nothing
        ' Forms open before the run are remembered, so the poll below only picks up a window the
        ' program's start opened.
        Dim known As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim runner As New Thread(
            Sub()
                ' The timer is created on the runner thread, so its ticks are pumped by the
                ' message loop that app.Run starts there.
                Dim timer As New System.Windows.Forms.Timer With {.Interval = 500}
                AddHandler timer.Tick,
                    Sub()
                        Dim f = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Visible AndAlso Not known.Contains(x))
                        If f IsNot Nothing Then
                            timer.Stop()
                            ' Records the result as type name, colon, caption, the format both
                            ' tests assert on.
                            opened = f.GetType().Name & ": " & f.Text
                            ' The test relies on this close letting app.Run return; otherwise Join
                            ' below times out.
                            f.Close()
                        End If
                    End Sub
                timer.Start()
                Dim app As New ElneTec.My.MyApplication
                app.Run(args)
            End Sub)
        ' Windows Forms needs a single-threaded apartment thread.
        runner.SetApartmentState(ApartmentState.STA)
        runner.Start()
        ' False after 60 seconds if the thread is still running.
        Assert.True(runner.Join(TimeSpan.FromSeconds(60)), "the window did not close")
        Return opened
    End Function

    <Fact>
    Public Sub NoArgumentOpensTheSettlementWindow()
        Assert.Equal("frmLorlaroRozliczeniaPaliwa: Rozliczenia kierowców", WindowOpenedBy())
    End Sub

    <Fact>
    Public Sub TelegramArgumentOpensTheBotConsole()
        Assert.StartsWith("frmTelegramBot: TelegramBot Wersja:", WindowOpenedBy("telegram"))
    End Sub
End Class
