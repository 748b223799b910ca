Namespace Errors
''' <summary>
''' Tells the user about a handled error: what happened, how the user is affected, what the user
''' can do, and the error's own message.
''' </summary>
Public Class HandledExceptionManager

    Public Enum UserErrorDefaultButton
        [Default]
    End Enum

    Public Shared Function ShowDialog(ByVal strWhatHappened As String, ByVal strHowUserAffected As String, ByVal strWhatUserCanDo As String, ByVal exceptionCaught As Exception, ByVal Buttons As MessageBoxButtons, ByVal Icon As MessageBoxIcon, ByVal DefaultButton As UserErrorDefaultButton) As DialogResult
        Dim text As String = strWhatHappened & vbCrLf & vbCrLf & strHowUserAffected & vbCrLf & vbCrLf & strWhatUserCanDo
        If exceptionCaught IsNot Nothing Then
            text &= vbCrLf & vbCrLf & exceptionCaught.Message
        End If
        ' Default makes the first button the default one.
        Return MessageBox.Show(text, Application.ProductName, Buttons, Icon, MessageBoxDefaultButton.Button1)
    End Function

End Class
End Namespace
