' Builds the lists of tag names that each template mode offers, reading the tag groups from stored
' procedures as delimited strings. getTagsAsList maps a mode string to one or more groups fetched
' through getTags, then unions and sorts them. getTagsAsTable wraps that list in a Name/ord table
' and numbers the rows alphabetically. The invoice-statement and PO-template modes read from
' report-specific procedures instead of only spTagProcessing.
Imports Braletix.Library.DAL
Imports Braletix.Library.SMSUtils
Imports Microsoft.ApplicationBlocks.Data


Namespace DAL

    Public Class TagUtils

        ''' <summary>
        ''' The InvoiceStatementTags mode returns its own table directly, and there the ord column
        ''' is never filled.
        ''' </summary>
        Public Shared Function getTagsAsTable(ByVal mode As String) As DataTable

            If mode = "InvoiceStatementTags" Then
                Return getInvoiceStatementTags()
            End If

            Dim dtTags As New DataTable
            dtTags.Columns.Add(New DataColumn("Name", GetType(String)))
            dtTags.Columns.Add(New DataColumn("ord", GetType(Int16)))

            Dim lst As List(Of String) = getTagsAsList(mode)

            Dim drTag As DataRow
            For Each tag As String In lst
                ' Each name is upper-cased and bracketed if not already, so "customer" becomes
                ' "[CUSTOMER]" and "[DATE]" is left as is. This matters for the fallback mode,
                ' whose getTags call returns bare names.
                Dim tagTemplate = tag.ToUpper()
                If Not tagTemplate.StartsWith("[") Then tagTemplate = "[" & tagTemplate
                If Not tagTemplate.EndsWith("]") Then tagTemplate += "]"

                drTag = dtTags.NewRow
                drTag("Name") = tagTemplate
                dtTags.Rows.Add(drTag)
            Next

            ' Rows are written through the sorted view, so the i-th row by Name gets ord i. Rows
            ' added as "[B]","[A]" end with ord 1 and 0. Changing ord does not touch Name, so the
            ' view order holds during the loop.
            dtTags.DefaultView.Sort = "Name ASC"
            For i As Integer = 0 To dtTags.DefaultView.Count - 1
                dtTags.DefaultView(i).Row("ord") = i
            Next
            ' AcceptChanges marks the rows as unchanged, so the returned table carries no pending
            ' edits.
            dtTags.AcceptChanges()

            Return dtTags

        End Function

        ''' <summary>
        ''' Picks the tag groups by exact comparison with the mode string. Union keeps one copy of a
        ''' name found in more than one group, and most branches then sort the merged list. A mode
        ''' not listed falls to the last branch, which asks spTagProcessing for the mode name itself
        ''' without brackets.
        ''' </summary>
        Public Shared Function getTagsAsList(ByVal mode As String) As List(Of String)
            If mode = "BatchDocket" Then
                Dim lstBookingTags = getTags("BookingTags", True)
                Dim lstBatchDocketTags = getTags("PrintBatchDocket", True)
                ' For example, {"[A]","[B]"} united with {"[B]","[C]"} gives {"[A]","[B]","[C]"}
                ' before the sort.
                Dim ret = lstBookingTags.Union(lstBatchDocketTags).ToList()
                ret.Sort()
                Return ret
            ElseIf mode = "OperatorInvitationTags" Then
                Dim ret = getTags("OperatorInvitationTags", True)
                ret.Sort()
                Return ret
            ElseIf mode = "WebDocketTags" Then
                Dim lstBookingTags = getTags("BookingTags", True)
                Dim lstWebDocketTags = getTags("WebDocketSummary", True)
                Dim ret = lstBookingTags.Union(lstWebDocketTags).ToList()
                ret.Sort()
                Return ret
            ElseIf mode = "SignOffTags" Then
                Dim lstBookingTags = getTags("BookingTags", True)
                Dim lstSignOffTags = getTags("SignOffTags", True)
                Dim ret = lstBookingTags.Union(lstSignOffTags).ToList()
                ret.Sort()
                Return ret
            ElseIf mode = "PreStart" Then
                Dim lstBookingTags = getTags("BookingTags", True)
                Dim lstPreStartTags = getTags("PreStart", True)
                Dim ret = lstBookingTags.Union(lstPreStartTags).ToList()
                ret.Sort()
                Return ret
            ElseIf mode = "JSA" Then
                Dim lstBookingTags = getTags("BookingTags", True)
                Dim lstJSATags = getTags("JSA", True)
                Dim ret = lstBookingTags.Union(lstJSATags).ToList()
                ret.Sort()
                Return ret
            ElseIf mode = "BookingTags" Then
                ' No extra sort here, because getTags already sorts its result.
                Dim lstBookingTags = getTags("BookingTags", True)
                Return lstBookingTags
            ElseIf mode = "JobConfirmation" Then
                Dim lstBookingTags = getTags("BookingTags", True)
                Dim lst = getTags("JobConfirmation", True)
                Dim ret = lstBookingTags.Union(lst).ToList()
                ret.Sort()
                Return ret
            ElseIf mode = "TransportationTags" Then
                Dim lstBookingTags = getTags("BookingTags", True)
                Dim lst = getTags("TransportationTags", True)
                Dim ret = lstBookingTags.Union(lst).ToList()
                ret.Sort()
                Return ret
            ElseIf mode = "TransportDocketEmailTags" Then
                Dim lst = getTags("TransportDocketTags", True)
                lst.Sort()
                Return lst
            ElseIf mode = "TransportationImageTags" Then
                Dim lst = getTags("TransportationImageTags", True)
                lst.Sort()
                Return lst
            ElseIf mode = "TransportOrderEmailTags" Then
                Dim lstBookingTags = getTags("BookingTags", True)
                Dim lstTransportationTags = getTags("TransportationTags", True)
                Dim lst = getTags("TransportOrderTags", True)
                Dim ret = lstBookingTags.Union(lstTransportationTags).Union(lst).ToList()
                ret.Sort()
                Return ret
            ElseIf mode = "SupplierRequestTemplate_Tags" Then
                ' This branch and the OffHireTemplate_Tags branch return the same list as
                ' BookingTags.
                Dim lstBookingTags = getTags("BookingTags", True)
                lstBookingTags.Sort()
                Return lstBookingTags
            ElseIf mode = "OffHireTemplate_Tags" Then
                Dim lstBookingTags = getTags("BookingTags", True)
                lstBookingTags.Sort()
                Return lstBookingTags
            ElseIf mode = "StoodDownTags" Then
                Dim lstBookingTags = getTags("BookingTags", True)
                Dim lst = getTags("StoodDownTags", True)
                Dim lstBookingCustomFields = getTags("BookingCustomField", True)
                Dim ret = lstBookingTags.Union(lst).Union(lstBookingCustomFields).ToList()
                ret.Sort()
                Return ret
            ElseIf mode = "InvoiceCreditTags" Then
                Dim lstBookingTags = getTags("BookingTags", True)
                Dim lst = getTags("ApplyInvoiceCredit", True)
                Dim ret = lstBookingTags.Union(lst).ToList()
                ret.Sort()
                Return ret
            ElseIf mode = "RCTITags" Then
                Dim lst = getTags("RCTI", True)
                lst.Sort()
                Return lst
            ElseIf mode = "SMSTags" Then
                Dim lstBookingTags = getTags("BookingTags", True)
                Dim lstBookingCustomFields = getTags("BookingCustomField", True)
                Dim ret = lstBookingTags.Union(lstBookingCustomFields).ToList()
                ret.Sort()
                Return ret
            ElseIf mode = "QuoteTags" Then
                Dim lst = getTags("QuoteTags", True)
                lst.Sort()
                Return lst
            ElseIf mode = "InvoiceingTags" Then
                Dim lstBookingTags = getTags("BookingTags", True)
                Dim lstBookingCustomFields = getTags("BookingCustomField", True)
                Dim lstInvoiceTags = getTags("InvoiceTags", True)
                Dim ret = lstBookingTags.Union(lstBookingCustomFields).Union(lstInvoiceTags).ToList()
                ret.Sort()
                Return ret
            ElseIf mode = "POTemplateTags" Then
                ' PO template tags come partly from spPOOrders, so this mode is handled by its own
                ' method.
                Return getInventoryPOTemplate_Tags()
            ElseIf mode = "PrintWHSDocumentTags" Then
                ' Unlike PrintWHSTags, this mode merges the WHS document and WHS groups without
                ' the booking tags.
                Dim lst As List(Of String) = getTags("WHSDocumentTags", True)
                Dim lstWHSTags As List(Of String) = getTags("WHSTags", True)
                Dim ret = lst.Union(lstWHSTags).ToList()
                ret.Sort()
                Return ret
            ElseIf mode = "PrintWHSTags" Then
                Dim lstBookingTags = getTags("BookingTags", True)
                Dim lstBookingCustomFields = getTags("BookingCustomField", True)

                Dim lst As List(Of String) = getTags("WHSTags", True)
                Dim ret = lstBookingTags.Union(lstBookingCustomFields).Union(lst).ToList()
                ret.Sort()
                Return ret
            Else
                ' AddBracket is left at False here, so the names come back trimmed and upper-cased
                ' but without brackets.
                Dim lst = getTags(mode)
                lst.Sort()
                Return lst
            End If

        End Function

        Private Shared Function getTags(ByVal tagType As String, Optional AddBracket As Boolean = False) As List(Of String)
            Dim Tags As New List(Of String)
            Dim params(0) As SqlClient.SqlParameter
            params(0) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = tagType

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTagProcessing", params)
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    ' A DBNull value turns into an empty string here, so it yields no tags.
                    Dim strTags = ds.Tables(0).Rows(0)("tags").ToString.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)

                    If AddBracket Then
                        Tags.AddRange(strTags.Select(Function(x) "[" & x.Trim.ToUpper() & "]"))
                    Else
                        Tags.AddRange(strTags.Select(Function(x) x.Trim.ToUpper()))
                    End If

                    Tags.Sort()
                End If
            End If
            Return Tags
        End Function

        ''' <summary>
        ''' Reads the tags from rptInvoiceStatement in "tags" mode. Every row's "tags" value is
        ''' split on semicolons rather than commas, and each part is upper-cased and bracketed but
        ''' not trimmed. Rows keep the order they are found in, and ord is left unset.
        ''' </summary>
        Private Shared Function getInvoiceStatementTags() As DataTable
            Try
                'Get the tags manually for that report
                Dim dtTags As New DataTable
                dtTags.Columns.Add(New DataColumn("Name", GetType(String)))
                dtTags.Columns.Add(New DataColumn("ord", GetType(Int16)))

                Dim params(0) As SqlClient.SqlParameter
                params(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = "tags"

                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptInvoiceStatement", params)
                ' Indexing Tables(0) needs the procedure to return at least one table; with none
                ' it throws before any tags are read.
                ds.Tables(0).TableName = "Tags"

                For Each row As DataRow In ds.Tables(0).Rows

                    'Split the tags
                    Dim tags As String() = row.Item("tags").ToString().Split(";"c)
                    For Each tag In tags
                        Dim tagName As String = String.Format("[{0}]", tag.ToUpper())
                        ' A name is added only if it is not already in the table. Single quotes
                        ' are doubled for the Select filter, so O'NEIL is matched as
                        ' Name='[O''NEIL]'.
                        If dtTags.Select("Name='" & tagName.Replace("'", "''") & "'").Length = 0 Then
                            ' Reusing row only changes the local variable; its tags were already
                            ' split and the outer enumerator still walks the source rows.
                            row = dtTags.NewRow
                            row.Item("Name") = tagName
                            dtTags.Rows.Add(row)
                        End If
                    Next
                Next
                dtTags.AcceptChanges()

                Return dtTags
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Merges the tags from spPOOrders in "tags" mode with the bracketed InventoryPOTags group
        ''' from getTags. The spPOOrders string is split on commas as is, without trimming,
        ''' upper-casing or brackets. So entries merge only when the strings match exactly.
        ''' </summary>
        Private Shared Function getInventoryPOTemplate_Tags() As List(Of String)
            Try
                Dim params(0) As SqlClient.SqlParameter
                params(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = "tags"

                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spPOOrders", params)
                ds.Tables(0).TableName = "Tags"

                Dim Tags As New List(Of String)
                If ds.Tables(0).Rows.Count > 0 Then
                    ' A blank or whitespace-only tags value adds nothing, so splitting never
                    ' yields a single empty entry.
                    If ds.Tables(0).Rows(0)("tags").ToString().Trim().Length > 0 Then
                        Tags.AddRange(ds.Tables(0).Rows(0)("tags").ToString().Split(","c))
                    End If
                End If

                Dim tagsFromTagsProcessing = getTags("InventoryPOTags", True)

                ' Union also drops duplicates within the spPOOrders list itself before the final
                ' sort.
                Tags = Tags.Union(tagsFromTagsProcessing).ToList()
                Tags.Sort()
                Return Tags

            Catch ex As Exception
                Throw ex
            End Try
        End Function


    End Class
End Namespace
