' Produces tip SMS and tip email texts covering several bookings by filling configured message
' templates through MultipleBookingTranslation with no rich-edit document. The SMS version can
' show the text in an edit dialog before returning it. The email version translates two templates,
' subject then body, and each call fetches the booking data again.
#Region "Imports declarations"

Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Imports Braletix.Library.DAL
Imports Braletix.Library.SMSUtils

#End Region

Namespace DAL
    Public Class TipUtils

        ''' <summary>
        ''' DumpsiteID defaults to 0 and is passed through to the translation unchanged.
        ''' </summary>
        Public Shared Function GetTipSMSMessageManyBookings(ByVal bookingIDs As String, ByVal userID As Integer, ByVal ShowSMSOnSend As Boolean, Optional ByVal DumpsiteID As Integer = 0) As String
            Try
                Dim bm As BookingMessage = New BookingMessage(SystemSettingsExtended.BookingMessage.TipSMS, 0)
                MultipleBookingTranslation.Translate(bm, userID, bookingIDs, DumpsiteID, Nothing)
                Dim smsBody = bm.Message

                If ShowSMSOnSend Then
                    ' The user's edit replaces the text with the first message's content. Closing
                    ' the dialog any way other than OK returns an empty string instead of the
                    ' translated text.
                    Using frmChangeSMS As New frmChangeSMSMessage("Tip SMS", smsBody, MessageTypeExt.NA, "")
                        If frmChangeSMS.ShowDialog() = DialogResult.OK Then
                            smsBody = frmChangeSMS.Messages(0).Content
                        Else
                            smsBody = ""
                        End If
                    End Using
                End If

                Return smsBody
            Catch ex As Exception
                Throw ex
            End Try

        End Function

        Public Shared Sub GetTipEmailMessagesManyBookings(ByVal BookingIDs As String, ByVal userID As Integer, ByRef EmailContent As String, ByRef EmailSubject As String, Optional ByVal DumpsiteID As Integer = 0)
            Try
                ' The outputs are cleared first. If the body translation throws, EmailSubject
                ' already holds the translated subject when the exception leaves this method.
                EmailContent = ""
                EmailSubject = ""

                Dim bm As BookingMessage = New BookingMessage(SystemSettingsExtended.BookingMessage.TipEmailSubject, 0)
                MultipleBookingTranslation.Translate(bm, userID, BookingIDs, DumpsiteID, Nothing)
                EmailSubject = bm.Message

                ' Each template gets its own BookingMessage, because Translate fills the message
                ' in place and its Message is read after each call.
                bm = New BookingMessage(SystemSettingsExtended.BookingMessage.TipEmail, 0)
                MultipleBookingTranslation.Translate(bm, userID, BookingIDs, DumpsiteID, Nothing)
                EmailContent = bm.Message
            Catch ex As Exception
                Throw ex
            End Try

        End Sub

    End Class
End Namespace
