' Turns an exception and its chain of inner exceptions into text, either as a full report with
' type, message, source and stack trace per level, or as a short list of messages. Both walk
' InnerException until it is Nothing, from outermost to innermost.
Imports System.Text

Public Class Exceptions
    Public Shared Function GetAllErrorDetails(ex As Exception) As String
        ' Typed As Object, so the AppendFormat calls bind late at run time.
        Dim sb As Object = New System.Text.StringBuilder()
        sb.AppendFormat("{0}  was caught{1}", ex.GetType().FullName, Environment.NewLine)
        sb.AppendFormat("  Message= ""{0}""{1}", ex.Message, Environment.NewLine)
        sb.AppendFormat("  Source= ""{0}""{1}", ex.Source, Environment.NewLine)
        sb.AppendFormat("  StackTrace:{0}{1}", Environment.NewLine, ex.StackTrace)

        ex = ex.InnerException
        If ex IsNot Nothing Then
            ' Separates the outer block from the first inner one; the check below adds blank lines
            ' only between inner levels, so none trails the last.
            sb.AppendLine()
            While ex IsNot Nothing
                sb.AppendFormat("InnerException: {0}{1}", ex.GetType().FullName, Environment.NewLine)
                sb.AppendFormat("  Message= ""{0}""{1}", ex.Message, Environment.NewLine)
                sb.AppendFormat("  Source= ""{0}""{1}", ex.Source, Environment.NewLine)
                sb.AppendFormat("  StackTrace:{0}{1}", Environment.NewLine, ex.StackTrace)
                ex = ex.InnerException
                If ex IsNot Nothing Then
                    sb.AppendLine()
                End If
            End While
        End If

        Return sb.ToString()
    End Function

    Public Shared Function GetShortErrorDetails(ex As Exception) As String
        Dim sb As Object = New StringBuilder()

        ' An outer "A" wrapping "B" gives "First Error Message= A", then a new line
        ' "InnerException: B.".
        sb.AppendFormat("First Error Message= {0}", ex.Message)

        ex = ex.InnerException
        If ex IsNot Nothing Then
            While ex IsNot Nothing
                sb.AppendFormat("{0}InnerException: {1}.", Environment.NewLine, ex.Message)
                ex = ex.InnerException
            End While

        End If

        Return sb.ToString()

    End Function
End Class
