' Holds a link between a bulk job and a booking as three Long keys, built empty, from values, or
' from a DataRow. The shared insert method passes both keys and the caller's Id to the
' BulkJobBooking_Insert stored procedure and returns the resulting Id through its ByRef argument.
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class BulkJobBooking


    Private m_Id As Long = 0
    Private m_BulkJobID As Long
    Private m_BookingID As Long


#Region " Constructors "

    Public Sub New()

    End Sub


    Public Sub New(ByVal Id As Long, ByVal BulkJobID As Long, ByVal BookingID As Long)

        m_Id = Id
        m_BulkJobID = BulkJobID
        m_BookingID = BookingID
    End Sub

    Public Sub New(ByVal Data As DataRow)
        ' Each column must hold a value CLng can convert, so a DBNull in ID, BulkJobID or
        ' BookingID makes this constructor throw.
        m_Id = CLng(Data("ID"))
        m_BulkJobID = CLng(Data("BulkJobID"))
        m_BookingID = CLng(Data("BookingID"))
    End Sub

#End Region


    ''' <summary>
    ''' Returns 0 on success and -1 if any exception is thrown, in which case Id keeps the value the
    ''' caller passed in.
    ''' </summary>
    Public Shared Function InsertBulkJobBooking(ByVal BulkJobID As Long, ByVal BookingID As Long, ByRef Id As Long) As Integer

        Dim Params(3) As SqlClient.SqlParameter

        Params(0) = New SqlClient.SqlParameter("@BulkJobID", SqlDbType.BigInt, 255)
        Params(0).Direction = ParameterDirection.Input
        Params(0).Value = BulkJobID

        Params(1) = New SqlClient.SqlParameter("@BookingID", SqlDbType.BigInt, 255)
        Params(1).Direction = ParameterDirection.Input
        Params(1).Value = BookingID

        Params(2) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt, 8)
        Params(2).Direction = ParameterDirection.InputOutput
        Params(2).Value = Id

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "BulkJobBooking_Insert", Params)

            ' The @Id parameter's output value is read after execution, so the key set by the
            ' procedure reaches the caller through the ByRef Id.
            Id = CType(Params(2).Value, Long)

            Return 0
        Catch ex As Exception
        End Try

        Return -1

    End Function

#Region " Properties "

    Public Property Id() As Long
        Set(ByVal Value As Long)
            m_Id = Value
        End Set
        Get
            Return m_Id
        End Get
    End Property

    Public Property BulkJobID() As Long
        Set(ByVal Value As Long)
            m_BulkJobID = Value
        End Set
        Get
            Return m_BulkJobID
        End Get
    End Property

    Public Property BookingID() As Long
        Set(ByVal Value As Long)
            m_BookingID = Value
        End Set
        Get
            Return m_BookingID
        End Get
    End Property

#End Region


 End Class
End Namespace
