' Maps supplier availability rows to SupplierAvailability objects and wraps the stored procedures
' that list, fetch, update, delete and insert them through SqlHelper and Utils.ConnectionString.
' Reading follows the DataRow-constructor path, and Description is the only column allowed to be
' DBNull. The select and update methods catch and log exceptions and return Nothing or -1.
' DeleteSupplierAvailability and SaveSupplierAvailability have no handler and let exceptions reach
' the caller. Insertion goes through SaveSupplierAvailability, which sends a date range, a reason
' and a time-sheet flag instead of the single SelectedDate the object holds.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL

Public Class SupplierAvailability
#Region "Member Variables"
    Private m_SupplierAvailabilityID As Int32 = 0
    Private m_SupplierID As Int32 = 0
    Private m_SupplierContactID As Int32 = 0
    ''' <summary>
    ''' Starts as an empty string and stays that way when the Description column is DBNull, so the
    ''' property never returns Nothing after a load from a row.
    ''' </summary>
    Private m_Description As String = ""
    ''' <summary>
    ''' Nothing assigned to a DateTime gives DateTime.MinValue. A default-constructed instance
    ''' carries that value here and in m_LastUpdated until they are set.
    ''' </summary>
    Private m_SelectedDate As DateTime = Nothing
    Private m_IsAvailable As Boolean = False
    Private m_LastUpdated As DateTime = Nothing
    Private m_UpdatedBy As Int32 = 0
    ''' <summary>
    ''' Row version bytes from the UpdateVer column, which the update sends back as an 8-byte
    ''' Timestamp parameter.
    ''' </summary>
    Private m_UpdateVer As Byte() = Nothing
#End Region

    Public Sub New()
    End Sub
    Public Sub New(ByVal SupplierAvailabilityID As Int32, ByVal SupplierID As Int32, ByVal SupplierContactID As Int32, ByVal Description As String, ByVal SelectedDate As DateTime, ByVal IsAvailable As Boolean, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Int32, ByVal UpdateVer As Byte())
        m_SupplierAvailabilityID = SupplierAvailabilityID
        m_SupplierID = SupplierID
        m_SupplierContactID = SupplierContactID
        m_Description = Description
        m_SelectedDate = SelectedDate
        m_IsAvailable = IsAvailable
        m_LastUpdated = LastUpdated
        m_UpdatedBy = UpdatedBy
        m_UpdateVer = UpdateVer
    End Sub
    ''' <summary>
    ''' Only Description is checked for DBNull. Any other column that holds DBNull makes its CType
    ''' throw InvalidCastException, which the select methods catch and turn into Nothing.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        m_SupplierAvailabilityID = CType(Data("SupplierAvailabilityID"), Int32)
        m_SupplierID = CType(Data("SupplierID"), Int32)
        m_SupplierContactID = CType(Data("SupplierContactID"), Int32)
        If Not TypeOf Data("Description") Is DBNull Then m_Description = CType(Data("Description"), String)
        m_SelectedDate = CType(Data("SelectedDate"), DateTime)
        m_IsAvailable = CType(Data("IsAvailable"), Boolean)
        m_LastUpdated = CType(Data("LastUpdated"), DateTime)
        m_UpdatedBy = CType(Data("UpdatedBy"), Int32)
        m_UpdateVer = CType(Data("UpdateVer"), Byte())
    End Sub
    ''' <summary>
    ''' Returns the procedure's DataSet unchanged, possibly with zero rows. Nothing means an
    ''' exception was logged.
    ''' </summary>
    Public Shared Function SelectAllSupplierAvailability() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierAvailability_SelectAll")
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' An empty result gives an empty list. A Nothing DataSet, or a row that fails to convert,
    ''' falls into the catch, so the caller gets Nothing rather than a partial list.
    ''' </summary>
    Public Shared Function SelectAllAsListSupplierAvailability() As List(Of SupplierAvailability)
        Dim lst As New List(Of SupplierAvailability)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierAvailability_SelectAll")
            For Each dr As DataRow In ds.Tables(0).Rows
                lst.Add(New SupplierAvailability(dr))
            Next
            Return lst
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Uses only the first row. No DataSet, no table or no rows return Nothing, exactly as a logged
    ''' exception does.
    ''' </summary>
    Public Shared Function SelectSupplierAvailability(ByVal SupplierAvailabilityID As Int32) As SupplierAvailability
        Dim args(0) As SqlParameter
        args(0) = New SqlParameter("@SupplierAvailabilityID", SqlDbType.Int, 0)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = SupplierAvailabilityID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierAvailability_Select", args)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return New SupplierAvailability(ds.Tables(0).Rows(0))
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Pushes all nine fields, including the row version last read into UpdateVer. It returns 0
    ''' when the procedure ran without an exception and -1 after one was logged. The procedure's
    ''' scalar result is discarded, so 0 does not confirm that a row matched.
    ''' </summary>
    Public Shared Function UpdateSupplierAvailability(ByVal SupplierAvailabilityID As Int32, ByVal SupplierID As Int32, ByVal SupplierContactID As Int32, ByVal Description As String, ByVal SelectedDate As DateTime, ByVal IsAvailable As Boolean, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Int32, ByVal UpdateVer As Byte()) As Int32
        Dim args(8) As SqlParameter
        args(0) = New SqlParameter("@SupplierAvailabilityID", SqlDbType.Int, 0)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = SupplierAvailabilityID
        args(1) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
        args(1).Direction = ParameterDirection.Input
        args(1).Value = SupplierID
        args(2) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
        args(2).Direction = ParameterDirection.Input
        args(2).Value = SupplierContactID
        ' Declared as NVarChar with size 255, which limits the text sent for Description.
        args(3) = New SqlParameter("@Description", SqlDbType.NVarChar, 255)
        args(3).Direction = ParameterDirection.Input
        args(3).Value = Description
        args(4) = New SqlParameter("@SelectedDate", SqlDbType.DateTime, 0)
        args(4).Direction = ParameterDirection.Input
        args(4).Value = SelectedDate
        args(5) = New SqlParameter("@IsAvailable", SqlDbType.Bit, 0)
        args(5).Direction = ParameterDirection.Input
        args(5).Value = IsAvailable
        args(6) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        args(6).Direction = ParameterDirection.Input
        args(6).Value = LastUpdated
        args(7) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        args(7).Direction = ParameterDirection.Input
        args(7).Value = UpdatedBy
        args(8) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        args(8).Direction = ParameterDirection.Input
        args(8).Value = UpdateVer

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierAvailability_Update", args)
            Return 0
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return -1
    End Function
    ''' <summary>
    ''' Has no Try block, so any database error propagates to the caller, and nothing is returned to
    ''' show whether a row was removed. Unlike the update, no row version is passed, so the delete
    ''' matches on the key alone.
    ''' </summary>
    Public Shared Sub DeleteSupplierAvailability(ByVal SupplierAvailabilityID As Int32)
        Dim args(1) As SqlParameter
        args(0) = New SqlParameter("@SupplierAvailabilityID", SqlDbType.Int, 0)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = SupplierAvailabilityID

        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierAvailability_Delete", args)
    End Sub

    ''' <summary>
    ''' Inserts through SupplierAvailability_Insert with a start date, an end date, a reason id and
    ''' AddTimeSheetEntry (False unless given), none of which are fields of this class.
    ''' SelectedDate, LastUpdated and UpdateVer are not sent. UpdatedBy and userId travel as two
    ''' separate parameters.
    ''' </summary>
    Public Shared Sub SaveSupplierAvailability(ByVal SupplierID As Int32, ByVal SupplierContactID As Int32, ByVal Description As String, ByVal IsAvailable As Boolean, ByVal UpdatedBy As Int32, ByRef SupplierAvailabilityID As Int32, ByVal reasonId As Integer, ByVal startDate As Date, ByVal EndDate As Date, ByVal userId As Integer, Optional ByVal AddTimeSheetEntry As Boolean = False)
        Dim args(10) As SqlParameter
        args(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
        args(0).Direction = ParameterDirection.Input
        args(0).Value = SupplierID
        args(1) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
        args(1).Direction = ParameterDirection.Input
        args(1).Value = SupplierContactID
        args(2) = New SqlParameter("@Description", SqlDbType.NVarChar, 255)
        args(2).Direction = ParameterDirection.Input
        args(2).Value = Description
        args(3) = New SqlParameter("@IsAvailable", SqlDbType.Bit, 0)
        args(3).Direction = ParameterDirection.Input
        args(3).Value = IsAvailable
        args(4) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        args(4).Direction = ParameterDirection.Input
        args(4).Value = UpdatedBy
        ' InputOutput, so the caller's value goes in and the procedure can return the key that is
        ' read back after execution.
        args(5) = New SqlParameter("@SupplierAvailabilityID", SqlDbType.Int, 0)
        args(5).Direction = ParameterDirection.InputOutput
        args(5).Value = SupplierAvailabilityID

        args(6) = New SqlParameter("@ReasonId", SqlDbType.Int, 0)
        args(6).Direction = ParameterDirection.Input
        args(6).Value = reasonId

        ' DateTime parameters need no size, so none is given here or for @EndDate.
        args(7) = New SqlParameter("@startDate", SqlDbType.DateTime)
        args(7).Direction = ParameterDirection.Input
        args(7).Value = startDate
        args(8) = New SqlParameter("@EndDate", SqlDbType.DateTime)
        args(8).Direction = ParameterDirection.Input
        args(8).Value = EndDate
        args(9) = New SqlParameter("@AddTimeSheetEntry", SqlDbType.Bit)
        args(9).Direction = ParameterDirection.Input
        args(9).Value = AddTimeSheetEntry


        args(10) = New SqlParameter("@userId", SqlDbType.Int)
        args(10).Direction = ParameterDirection.Input
        args(10).Value = userId

        ' Has no handler, so if the call throws, the exception reaches the caller and the ByRef
        ' SupplierAvailabilityID keeps the value passed in.
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierAvailability_Insert", args)
        ' Read only after execution, once the output value is in place. CType throws
        ' InvalidCastException if the procedure leaves it DBNull.
        SupplierAvailabilityID = CType(args(5).Value, Int32)
    End Sub


#Region " Properties "
    Public Property SupplierAvailabilityID() As Int32
        Get
            Return m_SupplierAvailabilityID
        End Get
        Set(ByVal Value As Int32)
            m_SupplierAvailabilityID = Value
        End Set
    End Property
    Public Property SupplierID() As Int32
        Get
            Return m_SupplierID
        End Get
        Set(ByVal Value As Int32)
            m_SupplierID = Value
        End Set
    End Property
    Public Property SupplierContactID() As Int32
        Get
            Return m_SupplierContactID
        End Get
        Set(ByVal Value As Int32)
            m_SupplierContactID = Value
        End Set
    End Property
    Public Property Description() As String
        Get
            Return m_Description
        End Get
        Set(ByVal Value As String)
            m_Description = Value
        End Set
    End Property
    Public Property SelectedDate() As DateTime
        Get
            Return m_SelectedDate
        End Get
        Set(ByVal Value As DateTime)
            m_SelectedDate = Value
        End Set
    End Property
    Public Property IsAvailable() As Boolean
        Get
            Return m_IsAvailable
        End Get
        Set(ByVal Value As Boolean)
            m_IsAvailable = Value
        End Set
    End Property
    Public Property LastUpdated() As DateTime
        Get
            Return m_LastUpdated
        End Get
        Set(ByVal Value As DateTime)
            m_LastUpdated = Value
        End Set
    End Property
    Public Property UpdatedBy() As Int32
        Get
            Return m_UpdatedBy
        End Get
        Set(ByVal Value As Int32)
            m_UpdatedBy = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the stored array itself, so changes made to its bytes by a caller show up in this
    ''' instance.
    ''' </summary>
    Public Property UpdateVer() As Byte()
        Get
            Return m_UpdateVer
        End Get
        Set(ByVal Value As Byte())
            m_UpdateVer = Value
        End Set
    End Property
#End Region

End Class
End Namespace
