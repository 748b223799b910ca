' Writes accounting error messages to a daily text log under the application's log directory.
' FilePath builds that day's file path and creates the directory if needed. WriteErrors adds one
' line per message to the file, and AddErrors forwards to it. Failures while writing go to
' LogError instead of being thrown.
Imports System.IO
Imports System.Diagnostics
Imports Braletix.Library.Errors

Namespace DAL.Accounting

Public Class AccountingWrapper

    Public Shared ReadOnly Property FilePath() As String
        Get
            Dim strPath As String = GlobalApp.LogDirectory
            If Not Directory.Exists(strPath) Then Directory.CreateDirectory(strPath)
            ' The ddMMyy stamp gives a six-digit day-month-year name, so each calendar day starts
            ' a new file and later calls that day add to it.
            strPath = Path.Combine(strPath, "AccountingLog_" & Now.ToString("ddMMyy") & ".txt")
            Return strPath
        End Get
    End Property


    Private m_FilePath As String = ""
    Private m_Errors As String() = {}
    Public Property Errors() As String()
        Get
            Return m_Errors
        End Get
        Set(ByVal value As String())
            m_Errors = value
        End Set
    End Property

    Public Sub New()
    End Sub

    Public Shared Sub WriteErrors(ByVal errors As String())
        Dim writer As StreamWriter = Nothing
        Try
            If File.Exists(FilePath) Then
                writer = New StreamWriter(FilePath, True)
            Else
                ' Wrapping the FileStream lets the Close in the Finally block release the new file
                ' as well.
                Dim Stream As FileStream = File.Create(FilePath)
                If Stream IsNot Nothing Then
                    writer = New StreamWriter(Stream)
                End If
            End If

            If errors IsNot Nothing Then
                For Each p_Error As String In errors
                    ' Each line is the message, a tab, then the time in 12-hour form with AM or
                    ' PM.
                    writer.WriteLine(p_Error & vbTab & Now.ToString("hh:mm:ss tt"))
                Next
            End If
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        Finally
            If writer IsNot Nothing Then writer.Close()
        End Try
    End Sub

    Public Shared Sub AddErrors(ByVal errors As String())
        Try
            WriteErrors(errors)
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
    End Sub

End Class
End Namespace
