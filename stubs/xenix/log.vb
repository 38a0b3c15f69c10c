' Stand-in for the maker's xenix.log library (not available): appends dated lines to a log file.
Namespace xenix.log

    Public Class logi

        Public Enum LogTyp
            LogFile
            LogDebug
            LogBoth
        End Enum

        Private ReadOnly _file As String

        Public Sub New(directory As String, name As String)
            Me.New(directory, name, LogTyp.LogBoth, 0L)
        End Sub

        ''' <summary>The log file is named after <paramref name="name"/> in <paramref name="directory"/>.</summary>
        Public Sub New(directory As String, name As String, typ As LogTyp, maxSize As Long)
            _file = System.IO.Path.Combine(directory, name & ".log")
        End Sub

        Public Sub dodaj(text As String)
            System.IO.File.AppendAllText(_file, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & text & Environment.NewLine)
        End Sub

        Public Sub dodaj(ex As Exception)
            dodaj(ex.Message)
        End Sub
    End Class

End Namespace
