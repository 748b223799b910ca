Option Strict On
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Namespace DAL
Public Class UserCustomizeFunction
    Public Shared Function SearchAndNew() As DataTable
        ' Only rows whose FunctionGroup is 3 or 4 are returned.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from CustomizeFunction where FunctionGroup in (3,4)").Tables(0)
    End Function
    ''' <summary>
    ''' Has no filter, so its rows include every row that SearchAndNew returns, plus those in any
    ''' other FunctionGroup.
    ''' </summary>
    Public Shared Function allFunctions() As DataTable
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from CustomizeFunction").Tables(0)
    End Function
    ''' <summary>
    ''' SharedWithUserIDs is sent as one string. The procedure alone decides how it is split into
    ''' user IDs.
    ''' </summary>
    Public Shared Sub shareCustomizeFunctions(ByVal SharedWithUserIDs As String, ByVal userId As Integer)
        ' In Visual Basic the bound is the highest index, so parameter(2) gives three slots, 0 to
        ' 2, and all three are filled below.
        Dim parameter(2) As SqlParameter

        ' No size is given, so SqlClient sizes the VarChar from the value at execution.
        parameter(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameter(0).Direction = ParameterDirection.Input
        parameter(0).Value = "SHARE"

        ' In share mode the acting user goes in @Id, and the list of other users goes in @Ids.
        parameter(1) = New SqlParameter("@Id", SqlDbType.Int)
        parameter(1).Direction = ParameterDirection.Input
        parameter(1).Value = userId

        parameter(2) = New SqlParameter("@Ids", SqlDbType.VarChar)
        parameter(2).Direction = ParameterDirection.Input
        parameter(2).Value = SharedWithUserIDs
        ' Nothing is read back from the procedure. A database error surfaces to the caller as an
        ' exception.
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "UserView_CustomizeFunctions", parameter)

    End Sub
    ''' <summary>
    ''' filterFunctions is passed through unchanged. Its format is whatever the procedure expects in
    ''' show mode.
    ''' </summary>
    Public Shared Function getUserCustomizeFunctions(ByVal userid As Integer, ByVal filterFunctions As String) As DataTable
        ' This array has the same three slots, but @id comes first here. That order does not
        ' matter, because SqlClient matches stored procedure parameters by name, not by position.
        Dim parameter(2) As SqlParameter

        parameter(0) = New SqlParameter("@id", SqlDbType.Int)
        parameter(0).Direction = ParameterDirection.Input
        parameter(0).Value = userid

        parameter(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameter(1).Direction = ParameterDirection.Input
        parameter(1).Value = "show"


        parameter(2) = New SqlParameter("@filterFunctions", SqlDbType.VarChar)
        parameter(2).Direction = ParameterDirection.Input
        parameter(2).Value = filterFunctions

        ' Only the first result set is returned. If the procedure returns no result set in show
        ' mode, Tables(0) throws instead of giving an empty table.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "UserView_CustomizeFunctions", parameter).Tables(0)
    End Function


    ''' <summary>
    ''' Returns True whenever the call does not throw. No row count or result is checked.
    ''' </summary>
    Public Shared Function DeleteUserCustomizeFunctions(ByVal userid As Integer) As Boolean
        ' parameter(1) gives two slots, so delete mode sends only the user and the mode, with no
        ' function or filter argument.
        Dim parameter(1) As SqlParameter

        parameter(0) = New SqlParameter("@id", SqlDbType.Int)
        parameter(0).Direction = ParameterDirection.Input
        parameter(0).Value = userid

        parameter(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameter(1).Direction = ParameterDirection.Input
        parameter(1).Value = "delete"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "UserView_CustomizeFunctions", parameter)
        Return True

    End Function

    ''' <summary>
    ''' Saves one function's settings for one user, with seven parameters in slots 0 to 6. To change
    ''' several functions, the caller makes one call per function, and each call opens its own
    ''' connection.
    ''' </summary>
    Public Shared Function SaveUserCustomizeFunctions(ByVal userid As Integer, ByVal functionid As String, ByVal isHidden As Boolean, ByVal DisplayOrd As Integer, ByVal HotKey As Integer,
                                                      ByVal isBeginGroup As Boolean) As Boolean
        Dim parameter(6) As SqlParameter

        parameter(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameter(0).Direction = ParameterDirection.Input
        parameter(0).Value = "save"

        parameter(1) = New SqlParameter("@id", SqlDbType.Int)
        parameter(1).Direction = ParameterDirection.Input
        parameter(1).Value = userid

        parameter(2) = New SqlParameter("@FunctionID", SqlDbType.VarChar)
        parameter(2).Direction = ParameterDirection.Input
        parameter(2).Value = functionid

        ' SqlDbType.Bit carries the Boolean as 1 or 0, so True is sent as 1.
        parameter(3) = New SqlParameter("@isHidden", SqlDbType.Bit)
        parameter(3).Direction = ParameterDirection.Input
        parameter(3).Value = isHidden

        parameter(4) = New SqlParameter("@DisplayOrd", SqlDbType.Int)
        parameter(4).Direction = ParameterDirection.Input
        parameter(4).Value = DisplayOrd

        parameter(5) = New SqlParameter("@HotKey", SqlDbType.Int)
        parameter(5).Direction = ParameterDirection.Input
        parameter(5).Value = HotKey

        parameter(6) = New SqlParameter("@isBeginGroup", SqlDbType.Bit)
        parameter(6).Direction = ParameterDirection.Input
        parameter(6).Value = isBeginGroup

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "UserView_CustomizeFunctions", parameter)
        ' As in the delete method, True only means no exception was thrown. Callers cannot tell
        ' from this value whether a row was written.
        Return True

    End Function
    ''' <summary>
    ''' Unlike the other save, this sends no user ID. It writes the function definition itself in
    ''' mode save_CustomizeFunction. A FunctionGroup of 3 or 4 makes the new row appear in
    ''' SearchAndNew.
    ''' </summary>
    Public Shared Function CreateCustomizeFunctions(ByVal functionid As String, ByVal FunctionName As String, ByVal DisplayOrd As Integer,
                                                      ByVal isBeginGroup As Boolean, ByVal FunctionGroup As Integer) As Boolean
        ' An empty functionid returns False without any database call. A functionid of Nothing
        ' throws here on .Length.
        If functionid.Length = 0 Then Return False
        ' parameter(5) gives six slots: the mode plus the five arguments.
        Dim parameter(5) As SqlParameter

        parameter(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameter(0).Direction = ParameterDirection.Input
        parameter(0).Value = "save_CustomizeFunction"

        parameter(1) = New SqlParameter("@FunctionID", SqlDbType.VarChar)
        parameter(1).Direction = ParameterDirection.Input
        parameter(1).Value = functionid

        parameter(2) = New SqlParameter("@FunctionName", SqlDbType.VarChar)
        parameter(2).Direction = ParameterDirection.Input
        parameter(2).Value = FunctionName

        parameter(3) = New SqlParameter("@DisplayOrd", SqlDbType.Int)
        parameter(3).Direction = ParameterDirection.Input
        parameter(3).Value = DisplayOrd

        parameter(4) = New SqlParameter("@isBeginGroup", SqlDbType.Bit)
        parameter(4).Direction = ParameterDirection.Input
        parameter(4).Value = isBeginGroup

        parameter(5) = New SqlParameter("@FunctionGroup", SqlDbType.Int)
        parameter(5).Direction = ParameterDirection.Input
        parameter(5).Value = FunctionGroup

        ' Reached only when functionid has at least one character, so a True result here means a
        ' call was actually made.
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "UserView_CustomizeFunctions", parameter)
        Return True

    End Function
End Class

''' <summary>
''' Plain holder for one function's settings. FunctionName and FunctionID start as empty strings
''' rather than Nothing, and FunctionGroup starts at 0.
''' </summary>
Public Class UserCustomizeFunctionData
    ''' <summary>
    ''' These backing fields are read and written only through the matching public properties below.
    ''' The type holds no logic of its own.
    ''' </summary>
    Private mFunctionName As String
    ''' <summary>
    ''' mDisplayOrd and misBeginGroup are never set by the constructor, so a new instance holds 0
    ''' and False until they are assigned.
    ''' </summary>
    Private mDisplayOrd As Integer
    Private misBeginGroup As Boolean
    Private mFunctionGroup As Integer
    Private mFunctionID As String = String.Empty


    Public Property FunctionName As String
        Get
            Return mFunctionName
        End Get
        Set
            mFunctionName = Value
        End Set
    End Property

    Public Property DisplayOrd As Integer
        Get
            Return mDisplayOrd
        End Get
        Set
            mDisplayOrd = Value
        End Set
    End Property

    Public Property isBeginGroup As Boolean
        Get
            Return misBeginGroup
        End Get
        Set
            misBeginGroup = Value
        End Set
    End Property

    Public Property FunctionGroup As Integer
        Get
            Return mFunctionGroup
        End Get
        Set
            mFunctionGroup = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting the name here gives FunctionName the same empty starting value that mFunctionID gets
    ''' from its field initializer.
    ''' </summary>
    Public Sub New()
        mFunctionName = String.Empty
        mFunctionGroup = 0
    End Sub
 
    ''' <summary>
    ''' The setter stores whatever it is given, including Nothing. So the empty starting value of
    ''' FunctionID is not kept once a caller assigns to it.
    ''' </summary>
    Public Property FunctionID() As String
        Get
            Return mFunctionID
        End Get
        Set(ByVal Value As String)
            mFunctionID = Value
        End Set
    End Property
End Class

End Namespace
