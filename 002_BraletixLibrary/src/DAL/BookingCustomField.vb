Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Errors

Namespace DAL
''' <summary>
''' The ten free-text custom fields of a booking (columns CustomField1 to CustomField10).
''' </summary>
Public Class BookingCustomField
    ''' <summary>
    ''' Starts empty, so a field whose column is absent reads as an empty string, not Nothing.
    ''' </summary>
    Public Property CustomField1 As String = ""
    Public Property CustomField2 As String = ""
    Public Property CustomField3 As String = ""
    Public Property CustomField4 As String = ""
    Public Property CustomField5 As String = ""
    Public Property CustomField6 As String = ""
    Public Property CustomField7 As String = ""
    Public Property CustomField8 As String = ""
    Public Property CustomField9 As String = ""
    Public Property CustomField10 As String = ""

    ''' <summary>
    ''' A DBNull column leaves the field empty.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        ' Loops over the ten column names. A column the table lacks is skipped the same as DBNull,
        ' and any other value is stored as its ToString text.
        For i As Integer = 1 To 10
            Dim name As String = "CustomField" & i
            If Data.Table.Columns.Contains(name) AndAlso Not TypeOf Data(name) Is DBNull Then
                ' Reflection looks up the property named like the column. Renaming a CustomFieldN
                ' property makes GetProperty return Nothing, and this line then throws.
                GetType(BookingCustomField).GetProperty(name).SetValue(Me, Data(name).ToString)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Unlike Save, this has no Try, so procedure and connection errors reach the caller.
    ''' </summary>
    Public Shared Function SelectAllBookingCustomField_By_BookingID(ByVal BookingID As Integer) As DataSet
        Dim args(0) As SqlParameter
        args(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = BookingID
        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "BookingCustomField_SelectAll_By_BookingID", args)
    End Function

    ''' <summary>
    ''' Inserts or updates the booking's custom fields. Errors are logged and give False.
    ''' </summary>
    Public Shared Function Save(ByVal BookingID As Integer, ByVal CustomField1 As String, ByVal CustomField2 As String, ByVal CustomField3 As String, ByVal CustomField4 As String, ByVal CustomField5 As String,
                                ByVal CustomField6 As String, ByVal CustomField7 As String, ByVal CustomField8 As String, ByVal CustomField9 As String, ByVal CustomField10 As String) As Boolean
        Dim values() As String = {CustomField1, CustomField2, CustomField3, CustomField4, CustomField5, CustomField6, CustomField7, CustomField8, CustomField9, CustomField10}
        ' Eleven slots, args(0) To args(10): the key first, then CustomFieldN at index N, e.g.
        ' CustomField3 at args(3) from values(2).
        Dim args(10) As SqlParameter
        args(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = BookingID
        For i As Integer = 1 To 10
            args(i) = New SqlParameter("@CustomField" & i, SqlDbType.NVarChar)
            args(i).Direction = ParameterDirection.Input
            ' CObj makes If() test the string for Nothing, so Nothing goes as DBNull while an
            ' empty string is sent as an empty string.
            args(i).Value = If(CObj(values(i - 1)), DBNull.Value)
        Next
        Try
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "BookingCustomField_Save", args)
            Return True
        Catch ex As Exception
            ' The error is logged, not rethrown; the caller learns of it only through False.
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return False
    End Function
End Class
End Namespace
