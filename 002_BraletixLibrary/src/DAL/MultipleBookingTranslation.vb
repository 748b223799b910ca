' Fills booking placeholders for a set of bookings into a message and, when one is given, a
' rich-edit document. It fetches one table for the booking IDs, works out a travel-zone value from
' the first row's suburbs and writes it into both targets. It then passes the table, message and
' document to the shared tag translator.
Imports Braletix.Library.DAL
Imports DevExpress.XtraRichEdit.API.Native

Namespace DAL

    Public Class MultipleBookingTranslation
        Public Shared Sub Translate(ByVal message As BookingMessage, ByVal userID As Integer, ByVal BookingIDs As String, ByVal dumpsiteID As Integer, ByRef RTFDocument As Document)
            Dim dt As DataTable = BookingSMSExtended.translateManyBookings(BookingIDs, userID, dumpsiteID)
            Dim dr As DataRow = Nothing
            ' Only the first row is used for the travel zone; on an empty table dr stays Nothing
            ' and the travel-zone step is skipped.
            If dt.Rows.Count > 0 Then dr = dt.Rows(0)

            'Get travel zone
            If dr IsNot Nothing AndAlso dt.Columns.Contains("TRAVELZONE") Then
                If Not DBNull.Value.Equals(dr("SUBURB")) AndAlso dr("SUBURB").ToString.Length > 0 Then
                    ' The suburb text is split on commas, so "A,B" is looked up as {"A","B"} and
                    ' one zone string is returned for them.
                    Dim zone As String = TravelZones.LookupPricesBySuburbAsString(dr("SUBURB").ToString().Split(","c))
                    message?.TranslateField_New("TRAVELZONE", zone)
                    'replace in RTF Doc
                    If RTFDocument IsNot Nothing Then BookingTagsTranslation.replaceATagInRFTDocument("TRAVELZONE", zone, RTFDocument, True)
                End If
            End If

            ' The single message is wrapped in a one-element list; if message is Nothing, that
            ' list holds a Nothing entry.
            BookingTagsTranslation.TranslateFromDataTable(dt, New List(Of BookingMessage) From {message}, RTFDocument, New String() {"TRAVELZONE"})

        End Sub

    End Class

End Namespace
