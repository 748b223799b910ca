Namespace Global.Braletix.OAuth

    ''' <summary>
    ''' Shows the sign-in page at the given address and waits for the redirect that carries the
    ''' authorization code (?code=...): the code becomes AuthenticationCode and the dialog closes
    ''' with OK. A redirect that carries an error closes it with Cancel.
    ''' </summary>
    Public Class frmAuthenticate
        Inherits DevExpress.XtraEditors.XtraForm

        Private WithEvents wbLogin As New WebBrowser()
        Private mUrl As String
        Public Property AuthenticationCode As String = ""

        Public Sub New(ByVal url As String, ByVal caption As String)
            mUrl = url
            Text = caption
            StartPosition = FormStartPosition.CenterScreen
            wbLogin.Dock = DockStyle.Fill
            Controls.Add(wbLogin)
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            wbLogin.Navigate(mUrl)
        End Sub

        Private Sub wbLogin_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles wbLogin.Navigating
            Dim query = System.Web.HttpUtility.ParseQueryString(e.Url.Query)
            If Not String.IsNullOrEmpty(query("code")) Then
                e.Cancel = True
                AuthenticationCode = query("code")
                DialogResult = DialogResult.OK
            ElseIf Not String.IsNullOrEmpty(query("error")) Then
                e.Cancel = True
                DialogResult = DialogResult.Cancel
            End If
        End Sub

    End Class

End Namespace
