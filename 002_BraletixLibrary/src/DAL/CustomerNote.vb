' Reads and writes two kinds of customer data in SQL Server through SqlHelper and the connection
' string from Utils. CustomerSendingInvoiceOption loads five invoice-delivery Bit columns of one
' Customer row when it is constructed, and Save writes all five back under the same id, so the
' intended order is construct, change properties, then Save. CustomerNote mirrors one CustomerNote
' row: its shared methods call stored procedures to select, insert, update and delete rows, and
' they turn result rows into instances through the DataRow constructor. All shared CustomerNote
' methods except updateAdd2Job catch exceptions, log them with LogError.Write, and report failure
' as Nothing or -1 instead of throwing. The row's UpdateVer bytes come back from inserts and
' selects and are handed to the update procedure.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports SqlModuleLibrary
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Errors

Namespace DAL
    ''' <summary>
    ''' Every flag starts as False and stays False when the customer row is missing or the column is
    ''' null, so False means either "off" or "unknown".
    ''' </summary>
    Public Class CustomerSendingInvoiceOption
        Public Property NewPurchasePerDocket As Boolean
        Public Property DontSendInvoice As Boolean
        Public Property DontAddSubStatement As Boolean
        Public Property CombineInvoiceAndDockets As Boolean
        Public Property DontAttachDocket As Boolean
        ''' <summary>
        ''' Set only by the constructor and never changed afterwards, so Save always updates the
        ''' customer this instance was loaded for.
        ''' </summary>
        Private mCustomerId As Integer
        ''' <summary>
        ''' The query runs inside the constructor with no Try, so a connection or SQL error reaches
        ''' the caller. An id with no row still builds an object, with all flags False, and a later
        ''' Save then matches no rows.
        ''' </summary>
        Public Sub New(customerid As Integer)
            mCustomerId = customerid
            Dim paramsCustomer(0) As SqlParameter
            paramsCustomer(0) = New SqlParameter("@CustomerId", SqlDbType.Int)
            paramsCustomer(0).Direction = ParameterDirection.Input
            paramsCustomer(0).Value = customerid
            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(
                                    Utils.ConnectionString(),
                                    CommandType.Text,
                                    "select DontSendInvoice, DontAddSubStatement, DontAttachDocket, NewPurchasePerDocket, CombineInvoiceAndDockets" &
                                    " FROM Customer where CustomerId=@CustomerId",
                                    paramsCustomer)
            ' Only the first returned row is read; any further rows are ignored.
            If ds.Tables(0).Rows.Count > 0 Then
                Dim customerRow As DataRow = ds.Tables(0).Rows(0)
                ' Converting DBNull to Boolean would throw an InvalidCastException, so null
                ' columns are skipped and the property keeps its default False.
                If Not DBNull.Value.Equals(customerRow("DontSendInvoice")) Then
                    DontSendInvoice = customerRow("DontSendInvoice")
                End If
                If Not DBNull.Value.Equals(customerRow("DontAddSubStatement")) Then
                    DontAddSubStatement = customerRow("DontAddSubStatement")
                End If
                If Not DBNull.Value.Equals(customerRow("DontAttachDocket")) Then
                    DontAttachDocket = customerRow("DontAttachDocket")
                End If
                If Not DBNull.Value.Equals(customerRow("NewPurchasePerDocket")) Then
                    NewPurchasePerDocket = customerRow("NewPurchasePerDocket")
                End If
                If Not DBNull.Value.Equals(customerRow("CombineInvoiceAndDockets")) Then
                    CombineInvoiceAndDockets = customerRow("CombineInvoiceAndDockets")
                End If
            End If
        End Sub
        ''' <summary>
        ''' Reads the single NewPurchasePerDocket flag without building a full object. It returns
        ''' False for a missing customer, a null column, or any exception, and the exception is
        ''' logged, so a False result does not show which of these happened.
        ''' </summary>
        Public Shared Function isNewPurchasePerDocket(customerID As Integer) As Boolean
            Try
                Dim paramsCustomer(0) As SqlParameter
                paramsCustomer(0) = New SqlParameter("@CustomerId", SqlDbType.Int)
                paramsCustomer(0).Direction = ParameterDirection.Input
                paramsCustomer(0).Value = customerID
                Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(
                                        Utils.ConnectionString(),
                                        CommandType.Text,
                                        "select NewPurchasePerDocket" &
                                        " FROM Customer where CustomerId=@CustomerId",
                                        paramsCustomer)
                If ds.Tables(0).Rows.Count > 0 Then
                    Dim customerRow As DataRow = ds.Tables(0).Rows(0)
                    If Not DBNull.Value.Equals(customerRow("NewPurchasePerDocket")) Then
                        ' The Object from the row is converted implicitly to the Boolean return
                        ' type.
                        Return customerRow("NewPurchasePerDocket")
                    End If
                End If
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return False
        End Function
        ''' <summary>
        ''' Writes all five flags in one UPDATE with no Try, so errors propagate. A column that was
        ''' null when loaded is written back as 0 because its property holds False. Example:
        ''' NewPurchasePerDocket is null, the caller changes only DontSendInvoice, and Save stores 0
        ''' in NewPurchasePerDocket.
        ''' </summary>
        Public Sub Save()
            ' An upper bound of 5 gives six slots, indices 0 to 5, one for the key and one for
            ' each flag.
            Dim params(5) As SqlParameter
            params(0) = New SqlParameter("@CustomerId", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = mCustomerId

            params(1) = New SqlParameter("@DontSendInvoice", SqlDbType.Bit)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = DontSendInvoice

            params(2) = New SqlParameter("@DontAddSubStatement", SqlDbType.Bit)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = DontAddSubStatement

            params(3) = New SqlParameter("@DontAttachDocket", SqlDbType.Bit)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = DontAttachDocket
            params(4) = New SqlParameter("@NewPurchasePerDocket", SqlDbType.Bit)
            params(4).Direction = ParameterDirection.Input
            params(4).Value = NewPurchasePerDocket
            params(5) = New SqlParameter("@CombineInvoiceAndDockets", SqlDbType.Bit)
            params(5).Direction = ParameterDirection.Input
            params(5).Value = CombineInvoiceAndDockets
            Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(
                                    Utils.ConnectionString,
                                    CommandType.Text,
                                    "UPDATE CUSTOMER SET DontSendInvoice=@DontSendInvoice, DontAddSubStatement=@DontAddSubStatement, DontAttachDocket=@DontAttachDocket, NewPurchasePerDocket=@NewPurchasePerDocket, CombineInvoiceAndDockets=@CombineInvoiceAndDockets WHERE CustomerId=@CustomerId",
                                    params)
        End Sub
    End Class
    ''' <summary>
    ''' CustomerNote class.  This class is used to represent rows in the 'CustomerNote' table.
    ''' </summary>
    Public Class CustomerNote

#Region "Member Variables"
        ''' <summary>
        ''' Until a row is loaded or set, the fields keep these initializers. LastUpdated is
        ''' Nothing, which is DateTime.MinValue in VB.
        ''' </summary>
        Private m_CustomerNoteID As Integer = 0
        Private m_CustomerID As Integer = 0
        Private m_Notes As String = ""
        Private m_UpdatedBy As Integer = 0
        Private m_LastUpdated As DateTime = Nothing
        ''' <summary>
        ''' The row-version bytes that InsertCustomerNote returns and UpdateCustomerNote sends as a
        ''' Timestamp parameter.
        ''' </summary>
        Private m_UpdateVer() As Byte = Nothing
        Private m_Add2JobSMS As Boolean
        Private m_Add2JobInternalNote As Boolean

#End Region

#Region "Constructors"

        ''' <summary>
        ''' Leaves every field at its initializer: zero ids, empty Notes, MinValue date, Nothing
        ''' version and both flags False.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Stores each argument as given without validation. The UpdateVer array reference is kept,
        ''' not copied.
        ''' </summary>
        Public Sub New(ByVal CustomerNoteID As Integer, ByVal CustomerID As Integer, ByVal Notes As String, ByVal UpdatedBy As Integer, ByVal LastUpdated As DateTime, ByVal UpdateVer As Byte(), ByVal Add2JobSMS As Boolean, ByVal Add2JobInternalNote As Boolean)
            m_CustomerNoteID = CustomerNoteID
            m_CustomerID = CustomerID
            m_Notes = Notes
            m_UpdatedBy = UpdatedBy
            m_LastUpdated = LastUpdated
            m_UpdateVer = UpdateVer
            m_Add2JobSMS = Add2JobSMS
            m_Add2JobInternalNote = Add2JobInternalNote
        End Sub

        ''' <summary>
        ''' CustomerNoteID, CustomerID, Notes, UpdatedBy, LastUpdated and UpdateVer must all be
        ''' present and non-null, or CType throws. Add2JobSMS must exist as a column but may be
        ''' null. Add2JobInternalNote may be missing entirely.
        ''' </summary>
        Public Sub New(ByVal Data As DataRow)
            m_CustomerNoteID = CType(Data("CustomerNoteID"), Integer)
            m_CustomerID = CType(Data("CustomerID"), Integer)
            m_Notes = CType(Data("Notes"), String)
            m_UpdatedBy = CType(Data("UpdatedBy"), Integer)
            m_LastUpdated = CType(Data("LastUpdated"), DateTime)
            m_UpdateVer = CType(Data("UpdateVer"), Byte())
            If Not DBNull.Value.Equals(Data("Add2JobSMS")) Then
                m_Add2JobSMS = CType(Data("Add2JobSMS"), Boolean)
            Else
                m_Add2JobSMS = False
            End If
            ' The column is checked with Contains before it is indexed, because indexing a column
            ' the table lacks throws. This lets result sets without that column still load.
            If Data.Table.Columns.Contains("Add2JobInternalNote") AndAlso Not DBNull.Value.Equals(Data("Add2JobInternalNote")) Then
                m_Add2JobInternalNote = CType(Data("Add2JobInternalNote"), Boolean)
            Else
                m_Add2JobInternalNote = False
            End If

        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' Select all rows from the CustomerNote.
        ''' </summary>
        Public Shared Function SelectAllCustomerNote() As DataSet
            ' Returns the procedure's raw DataSet, or Nothing after a logged error.
            Try
                Return SqlHelper.ExecuteDataset(
                    Utils.ConnectionString(), CommandType.StoredProcedure,
                    "CustomerNote_SelectAll", Nothing)
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Select all rows from the CustomerNote as a list.
        ''' </summary>
        Public Shared Function SelectAllAsListCustomerNote() As List(Of CustomerNote)
            ' Returns an empty list when there are no rows but Nothing on error, so callers must
            ' treat the two differently. One row that fails the DataRow constructor discards the
            ' whole list rather than returning a partial one.
            Dim items As New List(Of CustomerNote)
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(
                    Utils.ConnectionString(), CommandType.StoredProcedure,
                    "CustomerNote_SelectAll", Nothing)
                For Each dataRow As DataRow In ds.Tables(0).Rows
                    items.Add(New CustomerNote(dataRow))
                Next
                Return items
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Select a single row from the CustomerNote.
        ''' </summary>
        Public Shared Function SelectCustomerNote(ByVal CustomerNoteID As Integer) As CustomerNote
            ' Returns Nothing both when no row matches and when an error is logged, so the two
            ' cases cannot be told apart from the result.
            Dim sqlParams(0) As SqlParameter
            sqlParams(0) = New SqlParameter("@CustomerNoteID", SqlDbType.Int, 0)
            sqlParams(0).Direction = ParameterDirection.Input
            sqlParams(0).Value = CustomerNoteID
            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(
                    Utils.ConnectionString(), CommandType.StoredProcedure,
                    "CustomerNote_Select", sqlParams)
                ' Guards against a missing DataSet, a missing table or an empty result before row
                ' 0 is read.
                If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If
                Return New CustomerNote(ds.Tables(0).Rows(0))
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Updates a record in the CustomerNote.
        ''' </summary>
        Public Shared Function UpdateCustomerNote(ByVal CustomerNoteID As Integer, ByVal CustomerID As Integer, ByVal Notes As String, ByVal UpdatedBy As Integer, ByVal LastUpdated As DateTime,
              ByVal UpdateVer() As Byte, ByVal Add2JobSMS As Boolean, ByVal Add2JobInternalNote As Boolean) As Integer

            ' Sends every column, including the caller's UpdateVer as an eight-byte Timestamp, to
            ' CustomerNote_Update. The scalar result is discarded. The method returns 0 when the
            ' call completes and -1 after a logged exception.
            Dim sqlParams(7) As SqlParameter
            sqlParams(0) = New SqlParameter("@CustomerNoteID", SqlDbType.Int, 0)
            sqlParams(0).Direction = ParameterDirection.Input
            sqlParams(0).Value = CustomerNoteID
            sqlParams(1) = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
            sqlParams(1).Direction = ParameterDirection.Input
            sqlParams(1).Value = CustomerID
            sqlParams(2) = New SqlParameter("@Notes", SqlDbType.NVarChar, 500)
            sqlParams(2).Direction = ParameterDirection.Input
            sqlParams(2).Value = Notes
            sqlParams(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
            sqlParams(3).Direction = ParameterDirection.Input
            sqlParams(3).Value = UpdatedBy
            sqlParams(4) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
            sqlParams(4).Direction = ParameterDirection.Input
            sqlParams(4).Value = LastUpdated
            sqlParams(5) = New SqlParameter("@Add2JobSMS", SqlDbType.Bit)
            sqlParams(5).Direction = ParameterDirection.Input
            sqlParams(5).Value = Add2JobSMS
            sqlParams(6) = New SqlParameter("@Add2JobInternalNote", SqlDbType.Bit)
            sqlParams(6).Direction = ParameterDirection.Input
            sqlParams(6).Value = Add2JobInternalNote
            sqlParams(7) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            sqlParams(7).Direction = ParameterDirection.Input
            sqlParams(7).Value = UpdateVer

            Try
                SqlHelper.ExecuteScalar(
                    Utils.ConnectionString(), CommandType.StoredProcedure,
                    "CustomerNote_Update", sqlParams)
                Return 0
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return -1

        End Function

        ''' <summary>
        ''' Changes only Add2JobSMS with an inline statement whose WHERE uses just the id, not
        ''' UpdateVer. There is no Try, so failures reach the caller instead of being logged.
        ''' </summary>
        Public Shared Sub updateAdd2Job(ByVal CustomerNoteID As Integer, ByVal Add2JobSMS As Boolean)

            Dim sqlParams(1) As SqlParameter
            sqlParams(0) = New SqlParameter("@CustomerNoteID", SqlDbType.Int, 0)
            sqlParams(0).Direction = ParameterDirection.Input
            sqlParams(0).Value = CustomerNoteID
            sqlParams(1) = New SqlParameter("@Add2JobSMS", SqlDbType.Bit)
            sqlParams(1).Direction = ParameterDirection.Input
            sqlParams(1).Value = Add2JobSMS

            SqlHelper.ExecuteScalar(
                Utils.ConnectionString(), CommandType.Text,
                "Update [CustomerNote] set Add2JobSMS=@Add2JobSMS Where CustomerNoteID=@CustomerNoteID ", sqlParams)


        End Sub

        ''' <summary>
        ''' Deletes a row from the CustomerNote.
        ''' </summary>
        Public Shared Function DeleteCustomerNote(ByVal CustomerNoteID As Integer) As Integer
            ' Returns 0 when CustomerNote_Delete completes and -1 after a logged exception. A
            ' completed call does not show whether a row existed.
            Dim sqlParams(1) As SqlParameter
            sqlParams(0) = New SqlParameter("@CustomerNoteID", SqlDbType.Int, 0)
            sqlParams(0).Direction = ParameterDirection.Input
            sqlParams(0).Value = CustomerNoteID
            Try
                SqlHelper.ExecuteScalar(
                    Utils.ConnectionString(), CommandType.StoredProcedure,
                    "CustomerNote_Delete", sqlParams)
                Return 0
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return -1
        End Function

        ''' <summary>
        ''' Inserts a row into the CustomerNote.
        ''' </summary>
        Public Shared Function InsertCustomerNote(ByVal CustomerID As Integer, ByVal Notes As String, ByVal UpdatedBy As Integer, ByVal LastUpdated As DateTime, ByRef UpdateVer() As Byte, ByRef CustomerNoteID As Integer, ByVal Add2JobSMS As Boolean, Add2JobInternalNote As Integer) As Integer

            ' UpdateVer and CustomerNoteID are ByRef and their parameters are InputOutput, so the
            ' procedure's values flow back to the caller. The method returns 0 on success and -1
            ' after a logged exception.
            Dim sqlParams(7) As SqlParameter
            sqlParams(0) = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
            sqlParams(0).Direction = ParameterDirection.Input
            sqlParams(0).Value = CustomerID
            sqlParams(1) = New SqlParameter("@Notes", SqlDbType.NVarChar, 500)
            sqlParams(1).Direction = ParameterDirection.Input
            sqlParams(1).Value = Notes
            sqlParams(2) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
            sqlParams(2).Direction = ParameterDirection.Input
            sqlParams(2).Value = UpdatedBy
            sqlParams(3) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
            sqlParams(3).Direction = ParameterDirection.Input
            sqlParams(3).Value = LastUpdated
            ' InputOutput lets the procedure return the new row's version bytes through this
            ' parameter.
            sqlParams(4) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
            sqlParams(4).Direction = ParameterDirection.InputOutput
            sqlParams(4).Value = UpdateVer
            sqlParams(5) = New SqlParameter("@CustomerNoteID", SqlDbType.Int, 0)
            sqlParams(5).Direction = ParameterDirection.InputOutput
            sqlParams(5).Value = CustomerNoteID
            sqlParams(6) = New SqlParameter("@Add2JobSMS", SqlDbType.Bit)
            sqlParams(6).Direction = ParameterDirection.Input
            sqlParams(6).Value = Add2JobSMS
            sqlParams(7) = New SqlParameter("@Add2JobInternalNote", SqlDbType.Bit)
            sqlParams(7).Direction = ParameterDirection.Input
            sqlParams(7).Value = Add2JobInternalNote

            Try
                SqlHelper.ExecuteScalar(
                    Utils.ConnectionString(), CommandType.StoredProcedure,
                    "CustomerNote_Insert", sqlParams)
                ' Output values are read only after ExecuteScalar has finished. If the call
                ' throws, neither ByRef argument is assigned.
                UpdateVer = CType(sqlParams(4).Value, Byte())
                CustomerNoteID = CType(sqlParams(5).Value, Integer)
                Return 0
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
            Return -1


        End Function


#End Region

#Region "fields"

        ''' <summary>
        ''' Plain accessors over the member fields, with no validation or change tracking. Setting
        ''' CustomerNoteID does not move any stored row.
        ''' </summary>
        Public Property CustomerNoteID() As Integer
            Get
                Return Me.m_CustomerNoteID
            End Get
            Set(ByVal value As Integer)
                Me.m_CustomerNoteID = value
            End Set
        End Property

        Public Property CustomerID() As Integer
            Get
                Return Me.m_CustomerID
            End Get
            Set(ByVal value As Integer)
                Me.m_CustomerID = value
            End Set
        End Property

        Public Property Notes() As String
            Get
                Return Me.m_Notes
            End Get
            Set(ByVal value As String)
                Me.m_Notes = value
            End Set
        End Property

        Public Property Add2JobSMS() As Boolean
            Get
                Return Me.m_Add2JobSMS
            End Get
            Set(ByVal value As Boolean)
                Me.m_Add2JobSMS = value
            End Set
        End Property

        Public Property Add2JobInternalNote() As Boolean
            Get
                Return Me.m_Add2JobInternalNote
            End Get
            Set(ByVal value As Boolean)
                Me.m_Add2JobInternalNote = value
            End Set
        End Property


        Public Property UpdatedBy() As Integer
            Get
                Return Me.m_UpdatedBy
            End Get
            Set(ByVal value As Integer)
                Me.m_UpdatedBy = value
            End Set
        End Property

        Public Property LastUpdated() As DateTime
            Get
                Return Me.m_LastUpdated
            End Get
            Set(ByVal value As DateTime)
                Me.m_LastUpdated = value
            End Set
        End Property

        ''' <summary>
        ''' Returns and accepts the same array reference held in m_UpdateVer, so changing the
        ''' array's contents outside this object also changes what UpdateCustomerNote would send.
        ''' </summary>
        Public Property UpdateVer() As Byte()
            Get
                Return Me.m_UpdateVer
            End Get
            Set(ByVal value As Byte())
                Me.m_UpdateVer = value
            End Set
        End Property

#End Region

    End Class


End Namespace
