Imports System.Threading

''' <summary>
''' Runs the program's windows inside a test: pumps their messages and answers the message boxes
''' they show.
''' </summary>
Public Module Ui

    ''' <summary>Pumps window messages for the given time.</summary>
    Public Sub Pump(Optional milliseconds As Integer = 200)
        Dim until As Date = Date.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Thread.Sleep(10)
        Loop While Date.Now < until
    End Sub

    ''' <summary>Pumps until the condition holds or the time is up; returns the condition.</summary>
    Public Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 20) As Boolean
        Dim until As Date = Date.Now.AddSeconds(seconds)
        While Not condition() AndAlso Date.Now < until
            Pump(50)
        End While
        Return condition()
    End Function

    ''' <summary>
    ''' Runs the action; every modal window it opens (message box or dialog) is handed to the
    ''' answer, which closes it. Returns the texts of the message boxes shown.
    ''' </summary>
    Public Function Answering(action As Action, answer As Action(Of Form)) As List(Of String)
        Dim shown As New List(Of String)
        Dim known As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If Not known.Contains(f) AndAlso f.Visible Then
                        known.Add(f)
                        ' Mono draws a message box's text itself: it is read from the box.
                        Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                        shown.Add(If(text Is Nothing, f.Text, CStr(text.GetValue(f))))
                        answer(f)
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return shown
    End Function

    ''' <summary>Closes a message box with the button whose text starts with the given text.</summary>
    Public Function Press(buttonText As String) As Action(Of Form)
        Return Sub(f)
                   Dim b = AllControls(f).OfType(Of Button)().FirstOrDefault(Function(x) x.Text.Replace("&", "").StartsWith(buttonText))
                   If b IsNot Nothing Then b.PerformClick() Else f.Close()
               End Sub
    End Function

    Public Function AllControls(root As Control) As IEnumerable(Of Control)
        Return root.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function
End Module
