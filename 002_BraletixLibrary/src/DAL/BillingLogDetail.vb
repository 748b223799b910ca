' Wraps one row of billing log detail data, pairing a detail ID with a booking ID, and offers
' shared methods that call stored procedures through SqlHelper to list, fetch, insert, update and
' delete such rows. Read methods build instances from DataRows through the DataRow constructor;
' write methods take plain values rather than an instance. Every database call sits in a Try
' block, so an exception is logged through LogError.Write and becomes a sentinel: Nothing for
' reads, and -1 for writes, where 0 means success.
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Errors

Namespace DAL
Public Class BillingLogDetail
    Private m_BillingLogDetailID As Int32 = 0
    Private m_BookingID As Int32 = 0

    Sub New()

    End Sub

    Public Sub New( _
                BillingLogDetailID As Int32, _
                BookingID As Int32 _
            )

        m_BillingLogDetailID = BillingLogDetailID
        m_BookingID = BookingID

    End Sub

    ''' <summary>
    ''' Both columns are converted without a DBNull check, so the row must hold non-null
    ''' BillingLogDetailID and BookingID values or the conversion throws; the callers below catch
    ''' that and log it.
    ''' </summary>
    Sub New(Data As DataRow)
        m_BillingLogDetailID = Data("BillingLogDetailID")
        m_BookingID = Data("BookingID")
    End Sub

    Shared Function SelectAllBillingLogDetail() As DataSet
        Try
            ' Returns the raw DataSet; if the call throws, the caller gets Nothing rather than an
            ' empty set.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BillingLogDetail_SelectAll", Nothing)
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    Shared Function SelectAllAsListBillingLogDetail() As List(Of BillingLogDetail)

        Dim olist As New List(Of BillingLogDetail)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BillingLogDetail_SelectAll", Nothing)
            ' If ExecuteDataset returns Nothing or no tables, this access throws inside the Try
            ' and the method returns Nothing; a query that succeeds with no rows returns an empty
            ' list instead, so callers can tell failure from emptiness.
            For Each row As DataRow In ds.Tables(0).Rows
                olist.Add(New BillingLogDetail(row))
            Next
            Return olist
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    Shared Function SelectBillingLogDetail( _
            ByVal BillingLogDetailID As Int32 _
            ) As BillingLogDetail

        Dim params() As SqlClient.SqlParameter = New SqlClient.SqlParameter(0) { _
                New SqlClient.SqlParameter("@BillingLogDetailID", SqlDbType.Int, 4) _
            }
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BillingLogDetailID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "BillingLogDetail_Select", params)

            ' Three separate guards turn a missing dataset, table or row into Nothing; when the
            ' procedure returns several rows, only the first becomes the result.
            If IsNothing(ds) Then
                Return Nothing
            Else
                If ds.Tables.Count < 1 Then
                    Return Nothing
                Else
                    If ds.Tables(0).Rows.Count < 1 Then
                        Return Nothing
                    Else
                        Return New BillingLogDetail(ds.Tables(0).Rows(0))
                    End If
                End If
            End If
        Catch ex As Exception
            LogError.Write(ex)
        End Try

        Return Nothing

    End Function

    Shared Function UpdateBillingLogDetail( _
            ByVal BillingLogDetailID As Int32, _
            ByVal BookingID As Int32 _
            ) As Integer

        Dim params() As SqlClient.SqlParameter = New SqlClient.SqlParameter(1) { _
                New SqlClient.SqlParameter("@BillingLogDetailID", SqlDbType.Int, 4), _
                New SqlClient.SqlParameter("@BookingID", SqlDbType.Int, 4) _
            }
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BillingLogDetailID
        params(1).Direction = ParameterDirection.Input
        params(1).Value = BookingID

        Try
            ' The scalar result is ignored; the return code only reports whether an exception
            ' occurred, so 0 does not show that a row was matched.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BillingLogDetail_Update", params)
            Return 0
        Catch ex As Exception
            LogError.Write(ex)
        End Try

        Return -1

    End Function

    Shared Function DeleteBillingLogDetail( _
            ByVal BillingLogDetailID As Int32 _
            ) As Integer

        Dim params() As SqlClient.SqlParameter = New SqlClient.SqlParameter(0) { _
                New SqlClient.SqlParameter("@BillingLogDetailID", SqlDbType.Int, 4) _
            }
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BillingLogDetailID

        Try
            ' 0 only means that no exception reached this method; whether a row with this ID
            ' existed is not checked here.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BillingLogDetail_Delete", params)
            Return 0
        Catch ex As Exception
            LogError.Write(ex)
        End Try

        Return -1

    End Function

    Shared Function InsertBillingLogDetail( _
            ByVal BookingID As Int32, _
            ByRef BillingLogDetailID As Int32 _
            ) As Integer

        Dim params() As SqlClient.SqlParameter = New SqlClient.SqlParameter(1) { _
                New SqlClient.SqlParameter("@BookingID", SqlDbType.Int, 4), _
                New SqlClient.SqlParameter("@BillingLogDetailID", SqlDbType.Int, 4) _
            }
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID
        ' The ID is sent as InputOutput so the procedure can write the new key back; the value the
        ' caller passes in is sent as its starting value.
        params(1).Direction = ParameterDirection.InputOutput
        params(1).Value = BillingLogDetailID

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BillingLogDetail_Insert", params)
            ' This line runs only after the call succeeds; if the returned value is DBNull, the
            ' conversion throws, the method returns -1 and the caller's variable keeps its old
            ' value.
            BillingLogDetailID = params(1).Value
            Return 0
        Catch ex As Exception
            LogError.Write(ex)
        End Try

        Return -1

    End Function

    Public Property BillingLogDetailID() As Int32
        Get
            Return m_BillingLogDetailID
        End Get
        Set(ByVal Value As Int32)
            m_BillingLogDetailID = Value
        End Set
    End Property
    Public Property BookingID() As Int32
        Get
            Return m_BookingID
        End Get
        Set(ByVal Value As Int32)
            m_BookingID = Value
        End Set
    End Property

End Class
End Namespace
