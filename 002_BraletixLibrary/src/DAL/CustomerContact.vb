Option Explicit On

Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Errors

Namespace DAL
''' <summary>
''' One customer contact record plus shared methods that run the CustomerContact_* stored procedures
''' through SqlHelper on Utils.ConnectionString. Reads map rows into instances through the DataRow
''' constructor. Writes take loose field values, not an instance.
''' </summary>
Public Class CustomerContact

#Region " Class Members "
    Private m_CustomerContactID As Integer
    Private m_CustomerID As Integer
    Private m_ContactName As String
    Private m_ContactNumber As String
    Private m_LastUpdated As Date
    Private m_UpdatedBy As Integer
    ''' <summary>
    ''' Row version bytes read from the UpdateVer column. They are sent back as the Timestamp
    ''' parameter to the update procedure, and the insert procedure fills them in.
    ''' </summary>
    Private m_UpdateVer() As Byte
    Private m_Email As String
    Private m_Position As String
    ''' <summary>
    ''' The initialisers on these fields are the values kept when the parameterless constructor is
    ''' used or when the row holds DBNull. Email and Position have none, so they stay Nothing in
    ''' those cases.
    ''' </summary>
    Private m_isEnableMobileDocket As Boolean = False
    Private m_UserName As String = ""
    Private m_Password As String = ""
    Private m_isAdministrator As Boolean = False
    Private m_CusContactTags As String = ""
#End Region

#Region " Class Methods "
    ''' <summary>
    ''' Leaves every field at its declared default: False and "" where initialised, 0 for the
    ''' integers, and Nothing for the other strings and the version array.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies each argument into its field as given. It does no checks, so Nothing strings and a
    ''' Nothing version array are kept as they are.
    ''' </summary>
    Public Sub New(ByVal CustomerContactID As Integer, ByVal CustomerID As Integer, ByVal ContactName As String,
                   ByVal ContactNumber As String, ByVal LastUpdated As Date, ByVal UpdatedBy As Integer,
                   ByVal UpdateVer As Byte(), ByVal Email As String, ByVal Position As String, ByVal isEnableMobileDocket As Boolean, ByVal UserName As String, ByVal Password As String, ByVal IsAdministrator As Boolean,
                   ByVal CusContactTags As String)
        m_CustomerContactID = CustomerContactID
        m_CustomerID = CustomerID
        m_ContactName = ContactName
        m_ContactNumber = ContactNumber
        m_LastUpdated = LastUpdated
        m_UpdatedBy = UpdatedBy
        m_UpdateVer = UpdateVer
        m_Email = Email
        m_Position = Position
        m_isEnableMobileDocket = isEnableMobileDocket
        m_UserName = UserName
        m_Password = Password
        m_isAdministrator = IsAdministrator
        m_CusContactTags = CusContactTags
    End Sub

    ''' <summary>
    ''' Builds a contact from a row by column name, so the row must contain every column read here
    ''' or an ArgumentException is thrown. The first seven columns (ID, customer, name, number, last
    ''' updated, updated by, version) are converted directly, so a DBNull in any of them throws
    ''' instead of leaving a default. The remaining columns are checked for DBNull and fall back to
    ''' a default.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        m_CustomerContactID = CInt(Data("CustomerContactID"))
        m_CustomerID = CInt(Data("CustomerID"))
        m_ContactName = CStr(Data("ContactName"))
        m_ContactNumber = CStr(Data("ContactNumber"))
        m_LastUpdated = CDate(Data("LastUpdated"))
        m_UpdatedBy = CInt(Data("UpdatedBy"))
        m_UpdateVer = CType(Data("UpdateVer"), Byte())
        ' When Email or Position is DBNull, the field keeps its Nothing default rather than "".
        If Not TypeOf Data("Email") Is DBNull Then
            m_Email = DirectCast(Data("Email"), String)
        End If
        If Not TypeOf Data("Position") Is DBNull Then
            m_Position = DirectCast(Data("Position"), String)
        End If
        ' A DBNull flag keeps the False initialiser.
        If Not TypeOf Data("isEnableMobileDocket") Is DBNull Then
            m_isEnableMobileDocket = CBool(Data("isEnableMobileDocket"))
        End If
        ' Concatenating with "" turns a DBNull user name or password into "", so these two fields
        ' are never Nothing after loading from a row.
        m_UserName = CStr(Data("UserName") & "")
        m_Password = CStr(Data("Password") & "")
        ' Reset explicitly so a DBNull column yields False.
        m_isAdministrator = False
        If Not TypeOf Data("IsAdministrator") Is DBNull Then
            m_isAdministrator = CBool(Data("IsAdministrator"))
        End If
        ' Tags default to "" and take the value's ToString only when the column is not DBNull.
        m_CusContactTags = ""
        If Not TypeOf Data("CusContactTags") Is DBNull Then
            m_CusContactTags = Data("CusContactTags").ToString()
        End If
    End Sub

    ''' <summary>
    ''' Returns only the first table of the result. Unlike the other readers it has no Try, so
    ''' connection or procedure errors reach the caller instead of being logged.
    ''' </summary>
    Public Shared Function selectAllPhones() As DataTable
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "CustomerContact_SelectAllPhones", Nothing).Tables(0)
    End Function

    ''' <summary>
    ''' On any error the exception is logged and Nothing is returned, so callers must test for
    ''' Nothing before using the DataSet.
    ''' </summary>
    Public Shared Function SelectAllCustomerContact() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "CustomerContact_SelectAll", Nothing)

        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' Runs the same procedure as SelectAllCustomerContact but maps each row through the DataRow
    ''' constructor. An empty table gives an empty list. If any one row fails to convert, the whole
    ''' call logs the error and returns Nothing, never a partial list.
    ''' </summary>
    Public Shared Function SelectAllAsListCustomerContact() As List(Of CustomerContact)

        Dim Data As New List(Of CustomerContact)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "CustomerContact_SelectAll", Nothing)

            For Each row As DataRow In ds.Tables(0).Rows
                Data.Add(New CustomerContact(row))
            Next
            Return Data

        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' Returns the contact built from the first row only, even if several rows come back. A missing
    ''' DataSet, no tables, no rows, or a logged exception all give Nothing, so the caller cannot
    ''' tell "not found" from "failed".
    ''' </summary>
    Public Shared Function SelectCustomerContact(ByVal CustomerContactID As Integer) As CustomerContact
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@CustomerContactID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerContactID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "CustomerContact_Select", params)

            If ds Is Nothing Then
                Return Nothing
            End If

            If ds.Tables.Count < 1 Then
                Return Nothing
            End If

            If ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If

            Return New CustomerContact(ds.Tables(0).Rows(0))
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' Sends every field to CustomerContact_Update and discards the scalar result. It returns 0
    ''' when the call completes and -1 after logging an exception. UpdateVer is input only, so no
    ''' new version is read back and the caller still holds the bytes it passed in.
    ''' </summary>
    Public Shared Function UpdateCustomerContact(ByVal CustomerContactID As Integer, ByVal CustomerID As Integer, ByVal ContactName As String, ByVal ContactNumber As String, ByVal LastUpdated As Date, ByVal UpdatedBy As Integer,
                                                 ByVal UpdateVer As Byte(), ByVal Email As String, ByVal Position As String, ByVal isEnableMobileDocket As Boolean, ByVal UserName As String, ByVal Password As String, ByVal isAdministrator As Boolean,
                                                 ByVal CusContactTags As String) As Integer
        ' Fourteen slots, indices 0 to 13. For a stored procedure command the values are matched
        ' by parameter name, so their order in the array does not matter.
        Dim params(13) As SqlParameter

        params(0) = New SqlParameter("@CustomerContactID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerContactID

        params(1) = New SqlParameter("@CustomerID", SqlDbType.Int, 4)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = CustomerID

        params(2) = New SqlParameter("@ContactName", SqlDbType.NVarChar, 50)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = ContactName

        params(3) = New SqlParameter("@ContactNumber", SqlDbType.VarChar)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = ContactNumber

        params(4) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = LastUpdated

        params(5) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = UpdatedBy

        ' Timestamp is SQL Server's 8-byte rowversion type, which is why the size is 8 and the
        ' value is a Byte array.
        params(6) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = UpdateVer

        params(7) = New SqlParameter("@Email", SqlDbType.NVarChar, 150)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = Email

        params(8) = New SqlParameter("@Position", SqlDbType.NVarChar, 50)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = Position

        params(9) = New SqlParameter("@isEnableMobileDocket", SqlDbType.Bit, 4)
        params(9).Direction = ParameterDirection.Input
        params(9).Value = isEnableMobileDocket

        params(10) = New SqlParameter("@UserName", SqlDbType.VarChar)
        params(10).Direction = ParameterDirection.Input
        params(10).Value = UserName

        params(11) = New SqlParameter("@Password", SqlDbType.VarChar)
        params(11).Direction = ParameterDirection.Input
        params(11).Value = Password

        params(12) = New SqlParameter("@isAdministrator", SqlDbType.Bit)
        params(12).Direction = ParameterDirection.Input
        params(12).Value = isAdministrator

        params(13) = New SqlParameter("@CusContactTags", SqlDbType.VarChar)
        params(13).Direction = ParameterDirection.Input
        params(13).Value = CusContactTags

        Try
            ' The Return 0 below runs only if this call does not throw; any exception skips to the
            ' Catch and ends in -1.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "CustomerContact_Update", params)

            Return 0
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return -1
    End Function


    ''' <summary>
    ''' Has no Try, so a failure in CustomerContact_Delete is not logged here and propagates to the
    ''' caller. Nothing is returned to show whether a row was removed.
    ''' </summary>
    Public Shared Sub DeleteCustomerContact(ByVal CustomerContactID As Integer)
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@CustomerContactID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerContactID

        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "CustomerContact_Delete", params)

    End Sub


    ''' <summary>
    ''' UpdateVer and CustomerContactID are ByRef. Their incoming values are sent to
    ''' CustomerContact_Insert, and after the call they are overwritten with the procedure's output
    ''' values. It returns 0 on success and -1 after logging an exception.
    ''' </summary>
    Public Shared Function InsertCustomerContact(ByVal CustomerID As Integer, ByVal ContactName As String, ByVal ContactNumber As String,
                                                 ByVal LastUpdated As Date, ByVal UpdatedBy As Integer, ByRef UpdateVer As Byte(), ByRef CustomerContactID As Integer,
                                                 ByVal Email As String, ByVal Position As String,
                                                 ByVal isEnableMobileDocket As Boolean, ByVal UserName As String, ByVal Password As String, ByVal isAdministrator As Boolean, ByVal CusContactTags As String) As Integer

        Dim params(13) As SqlParameter

        params(0) = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerID

        params(1) = New SqlParameter("@ContactName", SqlDbType.NVarChar, 50)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ContactName

        params(2) = New SqlParameter("@ContactNumber", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = ContactNumber

        params(3) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = LastUpdated

        params(4) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = UpdatedBy

        params(5) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        ' InputOutput, so the value the procedure assigns to @UpdateVer can be read from params(5)
        ' after execution.
        params(5).Direction = ParameterDirection.InputOutput
        params(5).Value = UpdateVer

        params(6) = New SqlParameter("@CustomerContactID", SqlDbType.Int, 0)
        ' InputOutput, so the ID the procedure hands back is readable from params(6) once the call
        ' returns.
        params(6).Direction = ParameterDirection.InputOutput
        params(6).Value = CustomerContactID

        params(7) = New SqlParameter("@Email", SqlDbType.NVarChar, 150)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = Email

        params(8) = New SqlParameter("@Position", SqlDbType.NVarChar, 50)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = Position

        params(9) = New SqlParameter("@isEnableMobileDocket", SqlDbType.Bit, 4)
        params(9).Direction = ParameterDirection.Input
        params(9).Value = isEnableMobileDocket

        params(10) = New SqlParameter("@UserName", SqlDbType.VarChar)
        params(10).Direction = ParameterDirection.Input
        params(10).Value = UserName

        params(11) = New SqlParameter("@Password", SqlDbType.VarChar)
        params(11).Direction = ParameterDirection.Input
        params(11).Value = Password

        params(12) = New SqlParameter("@isAdministrator", SqlDbType.Bit)
        params(12).Direction = ParameterDirection.Input
        params(12).Value = isAdministrator

        params(13) = New SqlParameter("@CusContactTags", SqlDbType.VarChar)
        params(13).Direction = ParameterDirection.Input
        params(13).Value = CusContactTags

        Try

            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "CustomerContact_Insert", params)
            ' The output values are read only after ExecuteScalar returns. If the call throws,
            ' both ByRef arguments keep what the caller passed. If the version is read but CInt on
            ' the ID fails, for example on DBNull, UpdateVer is already overwritten when the error
            ' is logged and -1 is returned.
            UpdateVer = CType(params(5).Value, Byte())
            CustomerContactID = CInt(params(6).Value)

            Return 0
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return -1
    End Function

#End Region

#Region " Class Properties "
    ''' <summary>
    ''' The properties are plain get/set wrappers over the fields above. They do no validation or
    ''' change tracking, and nothing is saved until one of the shared Update or Insert methods is
    ''' called with the values.
    ''' </summary>
    Public Property CustomerContactID() As Integer
        Get
            Return m_CustomerContactID
        End Get
        Set(value As Integer)
            m_CustomerContactID = value
        End Set
    End Property

    Public Property isAdministrator() As Boolean
        Get
            Return m_isAdministrator
        End Get
        Set(value As Boolean)
            m_isAdministrator = value
        End Set
    End Property

    Public Property CustomerID() As Integer
        Get
            Return m_CustomerID
        End Get
        Set(value As Integer)
            m_CustomerID = value
        End Set
    End Property


    Public Property ContactName() As String
        Get
            Return m_ContactName
        End Get
        Set(value As String)
            m_ContactName = value
        End Set
    End Property

    Public Property ContactNumber() As String
        Get
            Return m_ContactNumber
        End Get
        Set(value As String)
            m_ContactNumber = value
        End Set
    End Property

    Public Property LastUpdated() As Date
        Get
            Return m_LastUpdated
        End Get
        Set(value As Date)
            m_LastUpdated = value
        End Set

    End Property


    Public Property UpdatedBy() As Integer
        Get
            Return m_UpdatedBy
        End Get
        Set(value As Integer)
            m_UpdatedBy = value
        End Set
    End Property


    ''' <summary>
    ''' Returns and stores the array reference itself, so changing the bytes of the returned array
    ''' changes this object's version.
    ''' </summary>
    Public Property UpdateVer() As Byte()
        Get
            Return m_UpdateVer
        End Get
        Set(value As Byte())
            m_UpdateVer = value
        End Set
    End Property

    Public Property Email() As String
        Get
            Return m_Email
        End Get
        Set(value As String)
            m_Email = value
        End Set
    End Property


    Public Property Position() As String
        Get
            Return m_Position
        End Get
        Set(value As String)
            m_Position = value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return m_UserName
        End Get
        Set(value As String)
            m_UserName = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return m_Password
        End Get
        Set(value As String)
            m_Password = value
        End Set
    End Property

    Public Property CusContactTags() As String
        Get
            Return m_CusContactTags
        End Get
        Set(value As String)
            m_CusContactTags = value
        End Set
    End Property
    Public Property isEnableMobileDocket() As Boolean
        Get
            Return m_isEnableMobileDocket
        End Get
        Set(value As Boolean)
            m_isEnableMobileDocket = value
        End Set
    End Property
#End Region

End Class
End Namespace
