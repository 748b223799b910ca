''' <summary>
''' Exposes a phone label and an SMS text editor as plain properties, so callers set recipients,
''' message text and length limit without touching the controls.
''' </summary>
Public Class ctrSMS
    Public Property Phones As String
        Get
            Return Me.lblPhone.Text
        End Get
        Set(value As String)
            Me.lblPhone.Text = value
            ' A blank or whitespace-only value hides the label, but the getter still returns it
            ' untrimmed.
            If Me.lblPhone.Text.Trim <> "" Then
                Me.lblPhone.Visible = True
            Else
                Me.lblPhone.Visible = False
            End If
        End Set
    End Property

    Public Property Content As String
        Get
            Return Me.txtSMS.Text
        End Get
        Set(value As String)
            Me.txtSMS.Text = value
        End Set
    End Property

    Public Property MaxText As Integer
        Get
            Return Me.txtSMS.Properties.MaxLength
        End Get
        Set(value As Integer)
            ' The limit is stored only on the editor.
            Me.txtSMS.Properties.MaxLength = value
        End Set
    End Property

End Class
