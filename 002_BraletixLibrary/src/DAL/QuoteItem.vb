' Represents one line of a quote and reads and writes such lines through stored procedures via
' SqlHelper. Reads return either the raw DataSet or QuoteItem objects built by the DataRow
' constructor, which maps columns to the private fields one to one. Saving does not use an
' instance: save_QuoteItem takes every value as an argument and returns the id the procedure
' reports. These arguments include dates, an account id, a fixed-price flag and an order number
' that the class itself does not hold. The select and delete methods swallow exceptions and signal
' failure through Nothing or -1, while save_QuoteItem lets exceptions reach the caller.
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class QuoteItem
    ''' <summary>
    ''' Each field starts at zero or an empty string, so the parameterless constructor yields a
    ''' blank item whose strings begin empty rather than Nothing.
    ''' </summary>
    Private m_QuoteItemID As Int32 = 0
    Private m_QuoteID As Int32 = 0
    Private m_Type As Int32 = 0
    Private m_TypeDescription As String = ""
    Private m_Description As String = ""
    Private m_Qty As Double = 0
    Private m_Price As Double = 0

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies the seven values unchanged; no check is made on ids, quantity or price.
    ''' </summary>
    Public Sub New(ByVal QuoteItemID As Int32, ByVal QuoteID As Int32, ByVal Type As Int32, ByVal TypeDescription As String, ByVal Description As String, ByVal Qty As Double, ByVal Price As Double)
        m_QuoteItemID = QuoteItemID
        m_QuoteID = QuoteID
        m_Type = Type
        m_TypeDescription = TypeDescription
        m_Description = Description
        m_Qty = Qty
        m_Price = Price

    End Sub

    ''' <summary>
    ''' Expects a row carrying all seven named columns, as returned by the QuoteItem select
    ''' procedures; values are converted implicitly to the field types, so a missing column or a
    ''' null value raises an exception instead of leaving the default.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        m_QuoteItemID = Data("QuoteItemID")
        m_QuoteID = Data("QuoteID")
        m_Type = Data("Type")
        m_TypeDescription = Data("TypeDescription")
        m_Description = Data("Description")
        m_Qty = Data("Qty")
        m_Price = Data("Price")
    End Sub

    ''' <summary>
    ''' Returns the procedure's DataSet as is, or Nothing if the call throws; the exception is
    ''' discarded without logging.
    ''' </summary>
    Public Shared Function SelectAllQuoteItem() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "QuoteItem_SelectAll", Nothing)
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds one QuoteItem per row of the first result table. An empty table gives an empty list,
    ''' whereas any exception, including a result with no tables or a row that fails conversion,
    ''' gives Nothing, so callers must tell the two apart.
    ''' </summary>
    Public Shared Function SelectAllAsListQuoteItem() As List(Of QuoteItem)
        Dim l As New List(Of QuoteItem)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "QuoteItem_SelectAll", Nothing)
            For Each d As DataRow In ds.Tables(0).Rows
                l.Add(New QuoteItem(d))
            Next
            Return l
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Looks up a single item by id and returns Nothing in four cases: a null DataSet, no tables,
    ''' no rows, or an exception; otherwise only the first row is used even if the procedure returns
    ''' more.
    ''' </summary>
    Public Shared Function SelectQuoteItem(ByVal QuoteItemID As Int32) As QuoteItem
        Dim p(0) As SqlClient.SqlParameter
        p(0) = New SqlClient.SqlParameter("@QuoteItemID", SqlDbType.Int, 4)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = QuoteItemID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "QuoteItem_Select", p)
            If ds Is Nothing Then
                Return Nothing
            Else
                If ds.Tables.Count < 1 Then
                    Return Nothing
                Else
                    If ds.Tables(0).Rows.Count < 1 Then
                        Return Nothing
                    Else
                        Return New QuoteItem(ds.Tables(0).Rows(0))
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    Public Shared Function DeleteQuoteItem(ByVal QuoteItemID As Int32) As Int32
        Dim p(0) As SqlClient.SqlParameter
        p(0) = New SqlClient.SqlParameter("@QuoteItemID", SqlDbType.Int, 4)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = QuoteItemID

        Try
            ' The scalar result is ignored, so 0 means only that the call completed without
            ' throwing, not that a row was found and deleted; -1 means it threw.
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "QuoteItem_Delete", p)
            Return 0
        Catch ex As Exception
        End Try

        Return -1
    End Function

    ''' <summary>
    ''' Sends all values, including QuoteItemID, to the save_QuoteItem procedure; what is inserted
    ''' or updated is decided there. There is no Try block, so database errors, a result with no
    ''' rows or a non-numeric Id propagate to the caller.
    ''' </summary>
    Public Shared Function save_QuoteItem(ByVal QuoteItemID As Int32, ByVal QuoteID As Int32, ByVal Type As Int32,
                                ByVal TypeDescription As String, ByVal Description As String, ByVal Qty As Double, ByVal Price As Double,
                                 fromdate As Object, todate As Object,
                                ByVal AccountId As String, isFixedPrice As Boolean, ord As Integer) As Integer

        Dim p(11) As SqlClient.SqlParameter
        p(0) = New SqlClient.SqlParameter("@QuoteID", SqlDbType.Int, 4)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = QuoteID

        p(1) = New SqlClient.SqlParameter("@Type", SqlDbType.Int, 4)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = Type

        p(2) = New SqlClient.SqlParameter("@TypeDescription", SqlDbType.NVarChar, 255)
        p(2).Direction = ParameterDirection.Input
        p(2).Value = TypeDescription

        p(3) = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 255)
        p(3).Direction = ParameterDirection.Input
        p(3).Value = Description

        p(4) = New SqlClient.SqlParameter("@Qty", SqlDbType.Float, 8)
        p(4).Direction = ParameterDirection.Input
        p(4).Value = Qty

        ' Price is sent as Money and Qty as Float, so the two reach the database with different
        ' SQL types.
        p(5) = New SqlClient.SqlParameter("@Price", SqlDbType.Money, 8)
        p(5).Direction = ParameterDirection.Input
        p(5).Value = Price

        p(6) = New SqlClient.SqlParameter("@FromDate", SqlDbType.DateTime, 8)
        p(6).Direction = ParameterDirection.Input
        ' Nothing becomes DBNull so the date is stored as NULL; any other object goes through
        ' CDate, which throws for values such as a non-date string, and that exception is not
        ' caught.
        If fromdate Is Nothing Then
            p(6).Value = DBNull.Value
        Else
            p(6).Value = CDate(fromdate)
        End If

        p(7) = New SqlClient.SqlParameter("@ToDate", SqlDbType.DateTime, 8)
        p(7).Direction = ParameterDirection.Input
        If todate Is Nothing Then
            p(7).Value = DBNull.Value
        Else
            p(7).Value = CDate(todate)
        End If

        p(8) = New SqlClient.SqlParameter("@QuoteItemID", SqlDbType.Int, 4)
        p(8).Direction = ParameterDirection.Input
        p(8).Value = QuoteItemID

        ' No size is given for AccountId, so the parameter takes its size from the value supplied.
        p(9) = New SqlClient.SqlParameter("@AccountId", SqlDbType.VarChar)
        p(9).Direction = ParameterDirection.Input
        p(9).Value = AccountId

        p(10) = New SqlClient.SqlParameter("@isFixedPrice", SqlDbType.Bit)
        p(10).Direction = ParameterDirection.Input
        p(10).Value = isFixedPrice

        p(11) = New SqlClient.SqlParameter("@ord", SqlDbType.Int)
        p(11).Direction = ParameterDirection.Input
        p(11).Value = ord

        ' The result is the Id column of the first row of the first table; for example, a single
        ' returned row whose Id holds 57 makes the function return 57.
        Return CInt(SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "save_QuoteItem", p).Tables(0).Rows(0).Item("Id"))
    End Function

    ''' <summary>
    ''' The properties are plain wrappers over the fields; setting them persists nothing, since
    ''' saving goes through save_QuoteItem arguments.
    ''' </summary>
    Public Property QuoteItemID() As Int32
        Get
            Return m_QuoteItemID
        End Get
        Set(ByVal Value As Int32)
            m_QuoteItemID = Value
        End Set
    End Property

    Public Property QuoteID() As Int32
        Get
            Return m_QuoteID
        End Get
        Set(ByVal Value As Int32)
            m_QuoteID = Value
        End Set
    End Property

    Public Property Type() As Int32
        Get
            Return m_Type
        End Get
        Set(ByVal Value As Int32)
            m_Type = Value
        End Set
    End Property

    Public Property TypeDescription() As String
        Get
            Return m_TypeDescription
        End Get
        Set(ByVal Value As String)
            m_TypeDescription = Value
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

    Public Property Qty() As Double
        Get
            Return m_Qty
        End Get
        Set(ByVal Value As Double)
            m_Qty = Value
        End Set
    End Property

    Public Property Price() As Double
        Get
            Return m_Price
        End Get
        Set(ByVal Value As Double)
            m_Price = Value
        End Set
    End Property

End Class
End Namespace
