' Keeps one shared DevExpress WaitDialogForm that callers create or show, recaption and hide
' through shared methods, and reuses that form after it is hidden.
Imports DevExpress.Utils

Namespace DAL
Public Class ClsWaitDialog
    Inherits Windows.Forms.Form
    ''' <summary>
    ''' The constructor is private, so the class is used only through its shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    Private Shared dlg As WaitDialogForm = Nothing

    ''' <summary>
    ''' An existing dlg is reused, so a null or empty title leaves its previous title unchanged.
    ''' </summary>
    Public Shared Sub CreateWaitDialog(ByVal caption As String, ByVal title As String)

        If String.IsNullOrEmpty(title) Then
            If IsNothing(dlg) = False Then
                dlg.Caption = caption
                dlg.Show()
            Else
                dlg = New WaitDialogForm(caption)
            End If
        Else
            If IsNothing(dlg) = False Then
                dlg.Caption = caption
                dlg.Text = title
                dlg.Show()
            Else
                dlg = New WaitDialogForm(caption, title)
            End If
        End If
    End Sub

    Public Shared Sub CloseWaitDialog()
        If IsNothing(dlg) = False Then
            ' The form is hidden rather than disposed, so the next CreateWaitDialog shows the same
            ' form again.
            dlg.Hide()
        End If
    End Sub

    Public Shared Sub SetWaitDialogCaption(ByVal fCaption As String)
        If IsNothing(dlg) = False Then
            dlg.Caption = fCaption
        End If
    End Sub

End Class
End Namespace
