' Maps rows of a street reference table to UBDRef objects and wraps the stored procedures that
' read, insert, update and delete them through SqlHelper. UBDRef carries one row's fields, filled
' either field by field or from a DataRow whose column names match those fields. Its shared
' methods return DataSets, lists or single objects, and report writes as 0 for success or -1 for
' failure. UBDRefExtended uses the same ConnectionString to supply street and suburb lookups, both
' as DataSets and as AutoCompleteStringCollection lists for Windows Forms text boxes, plus a
' reflected list of UBDRef's properties. Most methods log exceptions through Errors.LogError and
' return Nothing or an error code, but the thin DataSet wrappers let exceptions reach the caller.
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports System.Data

Namespace DAL
''' <summary>
''' One reference row held in memory, plus shared methods that move such rows to and from the
''' database; the instance and the shared methods share no state beyond ConnectionString.
''' </summary>
Public Class UBDRef

#Region " Private Variables "

    Private m_UBDRefID As Integer = 0
    Private m_StreetName As String = ""
    Private m_StreetType As String = ""
    Private m_Suburb As String = ""
    Private m_Page As String = ""
    Private m_Loc1 As String = ""
    Private m_Loc2 As Integer = 0
    Private m_UpdatedBy As Integer = 0
    ''' <summary>
    ''' DateTime.MinValue marks an instance that was built with the empty constructor and never
    ''' loaded or assigned.
    ''' </summary>
    Private m_DateUpdated As DateTime = DateTime.MinValue
    Private m_UpdateVer As Byte() = Nothing

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Leaves every field at its default; UBDRefExtended.UBDRefFields relies on this constructor to
    ''' get an instance to reflect over.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(UBDRefID As Integer, StreetName As String, StreetType As String, Suburb As String, Page As String, Loc1 As String, Loc2 As Integer, UpdatedBy As Integer, DateUpdated As DateTime, UpdateVer As Byte())

        m_UBDRefID = UBDRefID
        m_StreetName = StreetName
        m_StreetType = StreetType
        m_Suburb = Suburb
        m_Page = Page
        m_Loc1 = Loc1
        m_Loc2 = Loc2
        m_UpdatedBy = UpdatedBy
        m_DateUpdated = DateUpdated
        m_UpdateVer = UpdateVer

    End Sub
    ''' <summary>
    ''' Copies each named column into its field, so the row must contain all ten columns, from
    ''' UBDRefID through UpdateVer; a missing column makes the indexer throw here rather than leave
    ''' a default.
    ''' </summary>
    Public Sub New(Data As DataRow)

        m_UBDRefID = Data("UBDRefID")
        m_StreetName = Data("StreetName")
        m_StreetType = Data("StreetType")
        m_Suburb = Data("Suburb")
        m_Page = Data("Page")
        m_Loc1 = Data("Loc1")
        m_Loc2 = Data("Loc2")
        m_UpdatedBy = Data("UpdatedBy")
        m_DateUpdated = Data("DateUpdated")
        m_UpdateVer = Data("UpdateVer")

    End Sub

#End Region

#Region " Shared Methods "

    ''' <summary>
    ''' Returns the raw DataSet from UBDRef_SelectAll, or Nothing after logging if the call throws,
    ''' so callers must test for Nothing before using Tables.
    ''' </summary>
    Public Shared Function SelectAllUBDRef() As DataSet

        Try

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "UBDRef_SelectAll")

        Catch ex As Exception
            ' Log any error and continue
            Errors.LogError.Write(ex.Message + vbNewLine + ex.StackTrace, ex)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Same query as SelectAllUBDRef, but each row of the first table becomes a UBDRef through the
    ''' DataRow constructor; a result with no rows gives an empty list, while any failure gives
    ''' Nothing.
    ''' </summary>
    Public Shared Function SelectAllAsListUBDRef() As List(Of UBDRef)

        Dim ubdRefList As New List(Of UBDRef)

        Try

            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "UBDRef_SelectAll")

            ' A missing DataSet or table, or a row that the DataRow constructor rejects, throws
            ' here and lands in the Catch, so a partly built list is never returned.
            For Each row As DataRow In ds.Tables(0).Rows
                ubdRefList.Add(New UBDRef(row))
            Next

            Return ubdRefList

        Catch ex As Exception
            ' Log any error and continue
            Errors.LogError.Write(ex.Message + vbNewLine + ex.StackTrace, ex)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Loads one row by key; a missing row and a failed call both return Nothing, so the caller
    ''' cannot tell them apart from the result alone.
    ''' </summary>
    Public Shared Function SelectUBDRef(UBDRefID As Integer) As UBDRef

        ' New SqlParameter(0) {} declares an upper bound of 0, giving a one-element array.
        Dim Parameters() As SqlParameter = New SqlParameter(0) {}
        Parameters(0) = New SqlParameter("@UBDRefID", SqlDbType.Int, 0)
        Parameters(0).Direction = ParameterDirection.Input
        Parameters(0).Value = UBDRefID

        Try

            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "UBDRef_Select", Parameters)

            ' Each guard returns Nothing instead of throwing: for example, if the procedure
            ' returns one table with zero rows for UBDRefID 5, the third check fires and no object
            ' is built.
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing

            Return New UBDRef(ds.Tables(0).Rows(0))

        Catch ex As Exception
            ' Log any error and continue
            Errors.LogError.Write(ex.Message + vbNewLine + ex.StackTrace, ex)

        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Sends every column of the row to UBDRef_Update and returns 0 if the call completes, or -1
    ''' after logging any exception.
    ''' </summary>
    Public Shared Function UpdateUBDRef(UBDRefID As Integer, StreetName As String, StreetType As String, Suburb As String, Page As String, Loc1 As String, Loc2 As Integer, UpdatedBy As Integer, DateUpdated As DateTime, UpdateVer As Byte()) As Integer

        ' Upper bound 9 gives ten parameters, one for each field of UBDRef, in the same order as
        ' the constructor's arguments.
        Dim Parameters() As SqlParameter = New SqlParameter(9) {}
        Parameters(0) = New SqlParameter("@UBDRefID", SqlDbType.Int, 0)
        Parameters(0).Direction = ParameterDirection.Input
        Parameters(0).Value = UBDRefID

        Parameters(1) = New SqlParameter("@StreetName", SqlDbType.NVarChar, 100)
        Parameters(1).Direction = ParameterDirection.Input
        Parameters(1).Value = StreetName

        ' StreetType, Page and Loc1 go out as fixed-length Char parameters of 5, 5 and 2
        ' characters, while the name fields are NVarChar.
        Parameters(2) = New SqlParameter("@StreetType", SqlDbType.Char, 5)
        Parameters(2).Direction = ParameterDirection.Input
        Parameters(2).Value = StreetType

        Parameters(3) = New SqlParameter("@Suburb", SqlDbType.NVarChar, 50)
        Parameters(3).Direction = ParameterDirection.Input
        Parameters(3).Value = Suburb

        Parameters(4) = New SqlParameter("@Page", SqlDbType.Char, 5)
        Parameters(4).Direction = ParameterDirection.Input
        Parameters(4).Value = Page

        Parameters(5) = New SqlParameter("@Loc1", SqlDbType.Char, 2)
        Parameters(5).Direction = ParameterDirection.Input
        Parameters(5).Value = Loc1

        Parameters(6) = New SqlParameter("@Loc2", SqlDbType.Int, 0)
        Parameters(6).Direction = ParameterDirection.Input
        Parameters(6).Value = Loc2

        Parameters(7) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        Parameters(7).Direction = ParameterDirection.Input
        Parameters(7).Value = UpdatedBy

        Parameters(8) = New SqlParameter("@DateUpdated", SqlDbType.DateTime, 0)
        Parameters(8).Direction = ParameterDirection.Input
        Parameters(8).Value = DateUpdated

        ' The version bytes go out as an 8-byte Timestamp input, so callers must pass the
        ' UpdateVer value read with the row.
        Parameters(9) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        Parameters(9).Direction = ParameterDirection.Input
        Parameters(9).Value = UpdateVer

        Try
            ' The scalar result is discarded; success is judged only by the call not throwing, so
            ' a procedure that changes no row still returns 0 here.
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "UBDRef_Update", Parameters)
            Return 0
        Catch ex As Exception
            ' Log any error and return an error result
            Errors.LogError.Write(ex.Message + vbNewLine + ex.StackTrace, ex)
        End Try

        Return -1

    End Function

    ''' <summary>
    ''' Removes one row by key and version, using the same 0 / -1 result convention as UpdateUBDRef.
    ''' </summary>
    Public Shared Function DeleteUBDRef(UBDRefID As Integer, UpdateVer As Byte()) As Integer

        Dim Parameters() As SqlParameter = New SqlParameter(1) {}
        Parameters(0) = New SqlParameter("@UBDRefID", SqlDbType.Int, 0)
        Parameters(0).Direction = ParameterDirection.Input
        Parameters(0).Value = UBDRefID

        Parameters(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        Parameters(1).Direction = ParameterDirection.Input
        Parameters(1).Value = UpdateVer

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "UBDRef_Delete", Parameters)
            Return 0
        Catch ex As Exception
            ' Log any error and return an error result
            Errors.LogError.Write(ex.Message + vbNewLine + ex.StackTrace, ex)
        End Try

        Return -1

    End Function

    ''' <summary>
    ''' Inserts a row and hands two values back through the ByRef arguments; UpdateVer and UBDRefID
    ''' are overwritten only when the call succeeds, so after a -1 result they still hold what the
    ''' caller passed.
    ''' </summary>
    Public Shared Function InsertUBDRef(StreetName As String, StreetType As String, Suburb As String, Page As String, Loc1 As String, Loc2 As Integer, UpdatedBy As Integer, DateUpdated As DateTime, ByRef UpdateVer As Byte(), ByRef UBDRefID As Integer) As Integer

        Dim Parameters() As SqlParameter = New SqlParameter(9) {}
        Parameters(0) = New SqlParameter("@StreetName", SqlDbType.NVarChar, 100)
        Parameters(0).Direction = ParameterDirection.Input
        Parameters(0).Value = StreetName

        Parameters(1) = New SqlParameter("@StreetType", SqlDbType.Char, 5)
        Parameters(1).Direction = ParameterDirection.Input
        Parameters(1).Value = StreetType

        Parameters(2) = New SqlParameter("@Suburb", SqlDbType.NVarChar, 50)
        Parameters(2).Direction = ParameterDirection.Input
        Parameters(2).Value = Suburb

        Parameters(3) = New SqlParameter("@Page", SqlDbType.Char, 5)
        Parameters(3).Direction = ParameterDirection.Input
        Parameters(3).Value = Page

        Parameters(4) = New SqlParameter("@Loc1", SqlDbType.Char, 2)
        Parameters(4).Direction = ParameterDirection.Input
        Parameters(4).Value = Loc1

        Parameters(5) = New SqlParameter("@Loc2", SqlDbType.Int, 0)
        Parameters(5).Direction = ParameterDirection.Input
        Parameters(5).Value = Loc2

        Parameters(6) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        Parameters(6).Direction = ParameterDirection.Input
        Parameters(6).Value = UpdatedBy

        Parameters(7) = New SqlParameter("@DateUpdated", SqlDbType.DateTime, 0)
        Parameters(7).Direction = ParameterDirection.Input
        Parameters(7).Value = DateUpdated

        ' Both @UpdateVer and @UBDRefID are InputOutput, so the procedure can both receive the
        ' caller's values and write new ones that are read back after execution.
        Parameters(8) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        Parameters(8).Direction = ParameterDirection.InputOutput
        Parameters(8).Value = UpdateVer

        Parameters(9) = New SqlParameter("@UBDRefID", SqlDbType.Int, 0)
        Parameters(9).Direction = ParameterDirection.InputOutput
        Parameters(9).Value = UBDRefID

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "UBDRef_Insert", Parameters)
            ' Output values are only filled in once the command has run, so these reads must
            ' follow ExecuteScalar; for example, a caller passing UBDRefID 0 gets back whatever
            ' value the procedure placed in @UBDRefID.
            UpdateVer = Parameters(8).Value
            UBDRefID = Parameters(9).Value
            Return 0

        Catch ex As Exception
            ' Log any error and return an error result
            Errors.LogError.Write(ex.Message + vbNewLine + ex.StackTrace, ex)
        End Try

        Return -1

    End Function

#End Region


#Region " Public Properties "

    Public Property UBDRefID() As Integer
        Get
            Return m_UBDRefID
        End Get
        Set(value As Integer)
            m_UBDRefID = value
        End Set
    End Property

    Public Property StreetName() As String
        Get
            Return m_StreetName
        End Get
        Set(value As String)
            m_StreetName = value
        End Set
    End Property

    Public Property StreetType() As String
        Get
            Return m_StreetType
        End Get
        Set(value As String)
            m_StreetType = value
        End Set
    End Property

    Public Property Suburb() As String
        Get
            Return m_Suburb
        End Get
        Set(value As String)
            m_Suburb = value
        End Set
    End Property

    Public Property Page() As String
        Get
            Return m_Page
        End Get
        Set(value As String)
            m_Page = value
        End Set
    End Property

    Public Property Loc1() As String
        Get
            Return m_Loc1
        End Get
        Set(value As String)
            m_Loc1 = value
        End Set
    End Property

    Public Property Loc2() As Integer
        Get
            Return m_Loc2
        End Get
        Set(value As Integer)
            m_Loc2 = value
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

    Public Property DateUpdated() As DateTime
        Get
            Return m_DateUpdated
        End Get
        Set(value As DateTime)
            m_DateUpdated = value
        End Set
    End Property

    Public Property UpdateVer() As Byte()
        Get
            Return m_UpdateVer
        End Get
        Set(value As Byte())
            m_UpdateVer = value
        End Set
    End Property


#End Region

End Class

''' <summary>
''' Lookup helpers built on the same table, returning street and suburb lists for data binding and
''' auto-complete, plus reflection over UBDRef's properties.
''' </summary>
Public Class UBDRefExtended


#Region " Public Properties "

    ''' <summary>
    ''' Shared cache filled on first access to UBDRefFields and reused by every later call.
    ''' </summary>
    Private Shared m_Properties As List(Of PropertyInfo)
    ''' <summary>
    ''' Returns the cached list typed as Object; after the first successful build every call returns
    ''' the same List(Of PropertyInfo), and if reflection throws the error is swallowed and the
    ''' result may be Nothing.
    ''' </summary>
    Public Shared ReadOnly Property UBDRefFields() As Object
        Get
            Try
                ' The list is built only once; GetProperties with no flags returns the public
                ' properties of UBDRef, which are the ten shown in that class.
                If m_Properties Is Nothing Then
                    Dim ub As New UBDRef
                    Dim objType As Type = ub.[GetType]()
                    Dim props As PropertyInfo() = objType.GetProperties()

                    If Not props Is Nothing Then
                        m_Properties = New List(Of PropertyInfo)()

                        For Each prop As PropertyInfo In props
                            If (prop.MemberType = MemberTypes.[Property]) Then
                                m_Properties.Add(prop)
                            End If
                        Next
                    End If
                End If

            Catch ex As Exception
            End Try
            Return m_Properties
        End Get
    End Property

#End Region

#Region " Public Shared Methods "

    ''' <summary>
    ''' Builds an auto-complete source from the StreetName column of UBDRef_SelectAllStreets; a
    ''' Nothing DataSet gives an empty collection, while an exception is logged and gives Nothing.
    ''' </summary>
    Public Shared Function CreateStreetCustomSource() As AutoCompleteStringCollection

        Try

            Dim ds As DataSet = SelectAllStreets()

            Dim sourceStreet As New AutoCompleteStringCollection

            If ds IsNot Nothing Then
                For Each row As DataRow In ds.Tables(0).Rows
                    ' Concatenating with an empty string turns the column value into a String, so
                    ' a DBNull street name is added as an empty string rather than throwing.
                    sourceStreet.Add(row("StreetName") & "")
                Next
            End If

            Return sourceStreet


        Catch ex As Exception
            Errors.LogError.Write(ex.Message + vbNewLine + ex.StackTrace, ex)
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Same pattern as CreateStreetCustomSource, reading the Suburb column from
    ''' UBDRef_SelectAllSuburbs.
    ''' </summary>
    Public Shared Function CreateSuburbCustomSource() As AutoCompleteStringCollection

        Try

            Dim ds As DataSet = SelectAllSuburbs()

            Dim sourceSuburb As New AutoCompleteStringCollection

            If ds IsNot Nothing Then
                For Each row As DataRow In ds.Tables(0).Rows
                    sourceSuburb.Add(row("Suburb") & "")
                Next
            End If

            Return sourceSuburb


        Catch ex As Exception
            Errors.LogError.Write(ex.Message + vbNewLine + ex.StackTrace, ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Thin pass-through with no Try block, so database exceptions reach the caller instead of
    ''' being logged here.
    ''' </summary>
    Public Shared Function CreateSuburbDataSet() As DataSet

        Return SelectAllSuburbs()

    End Function

    ''' <summary>
    ''' Suburbs for one street name, as an auto-complete list; the error and empty handling match
    ''' CreateSuburbCustomSource.
    ''' </summary>
    Public Shared Function CreateSuburbByStreetNameCustomSource(StreetName As String) As AutoCompleteStringCollection

        Try

            Dim ds As DataSet = SelectAllSuburbsByStreetName(StreetName)

            Dim sourceSuburb As New AutoCompleteStringCollection

            If ds IsNot Nothing Then
                For Each row As DataRow In ds.Tables(0).Rows
                    sourceSuburb.Add(row("Suburb") & "")
                Next
            End If

            Return sourceSuburb


        Catch ex As Exception
            Errors.LogError.Write(ex.Message + vbNewLine + ex.StackTrace, ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' DataSet form of the same lookup, with no error handling of its own.
    ''' </summary>
    Public Shared Function CreateSuburbByStreetNameDataSet(StreetName As String) As DataSet

        Return SelectAllSuburbsByStreetName(StreetName)

    End Function

    ''' <summary>
    ''' Streets within one suburb, reading the StreetName column; a failure is logged and gives
    ''' Nothing.
    ''' </summary>
    Public Shared Function CreateStreetBySuburbNameCustomSource(Suburb As String) As AutoCompleteStringCollection

        Try

            Dim ds As DataSet = SelectAllStreetsBySuburb(Suburb)

            Dim sourceStreets As New AutoCompleteStringCollection

            If ds IsNot Nothing Then
                For Each row As DataRow In ds.Tables(0).Rows
                    sourceStreets.Add(row("StreetName") & "")
                Next
            End If

            Return sourceStreets

        Catch ex As Exception
            Errors.LogError.Write(ex.Message + vbNewLine + ex.StackTrace, ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' DataSet form of the street-by-suburb lookup; exceptions pass through to the caller.
    ''' </summary>
    Public Shared Function CreateStreetBySuburbNameDataSet(Suburb As String) As DataSet

        Return SelectAllStreetsBySuburb(Suburb)

    End Function

    ''' <summary>
    ''' Runs UBDRef_DeleteAll and reports the outcome as a DataLayerResult rather than 0 / -1:
    ''' Success when the call completes, StoredProcFailure after logging any exception.
    ''' </summary>
    Public Shared Function DeleteAllUBDReferenceData() As DataLayerResult

        Try

            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "UBDRef_DeleteAll")

            Return DataLayerResult.Success

        Catch ex As Exception

            Errors.LogError.Write(ex.Message + vbNewLine + ex.StackTrace, ex)
            Return DataLayerResult.StoredProcFailure

        End Try

    End Function

    ''' <summary>
    ''' Executes UBDRef_SelectAllStreets_BySuburb with no Try block; the auto-complete builders
    ''' above depend on their own Catch to handle its failures.
    ''' </summary>
    Public Shared Function SelectAllStreetsBySuburb(Suburb As String) As DataSet

        Dim param(0) As SqlParameter

        ' The suburb filter goes out as VarChar of up to 100 characters, not the NVarChar(50) used
        ' by Update and Insert.
        param(0) = New SqlParameter("@Suburb", SqlDbType.VarChar, 100)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = Suburb

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "UBDRef_SelectAllStreets_BySuburb", param)

    End Function

    ''' <summary>
    ''' Mirror of SelectAllStreetsBySuburb, filtering on street name through
    ''' UBDRef_SelectAllSuburbs_ByStreetName.
    ''' </summary>
    Public Shared Function SelectAllSuburbsByStreetName(StreetName As String) As DataSet

        Dim param(0) As SqlParameter

        param(0) = New SqlParameter("@StreetName", SqlDbType.VarChar, 100)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = StreetName

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "UBDRef_SelectAllSuburbs_ByStreetName", param)

    End Function

    ''' <summary>
    ''' Unfiltered suburb list; any exception reaches the caller.
    ''' </summary>
    Public Shared Function SelectAllSuburbs() As DataSet

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "UBDRef_SelectAllSuburbs")

    End Function

    Public Shared Function SelectAllStreets() As DataSet

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "UBDRef_SelectAllStreets")

    End Function

    ''' <summary>
    ''' Street type list from UBDRef_SelectAll_StreetTypes; no other method in this class calls it.
    ''' </summary>
    Public Shared Function SelectAllStreetTypes() As DataSet

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "UBDRef_SelectAll_StreetTypes")

    End Function

    ''' <summary>
    ''' Looks up rows matching street name, suburb and street type; unlike the thin wrappers it
    ''' returns Nothing, not an empty DataSet, when nothing matches or the call fails.
    ''' </summary>
    Public Shared Function SelectUBDRefByVars(StreetName As String, Suburb As String, StreetType As String) As DataSet

        Dim param(2) As SqlParameter

        param(0) = New SqlParameter("@StreetName", SqlDbType.VarChar, 100)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = StreetName

        param(1) = New SqlParameter("@Suburb", SqlDbType.VarChar, 100)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = Suburb

        param(2) = New SqlParameter("@StreetType", SqlDbType.Char, 5)
        param(2).Direction = ParameterDirection.Input
        param(2).Value = StreetType

        Try

            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "UBDRef_SelectUBDRef_ByVars", param)

            ' These guards mean a non-Nothing result always has at least one row in its first
            ' table, so callers can read Tables(0).Rows(0) without further checks.
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing

            Return ds

        Catch ex As Exception
            ' Log any error and continue
            Errors.LogError.Write(ex.Message + vbNewLine + ex.StackTrace, ex)

        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Street types for a given suburb and street, with the same Nothing-on-empty and
    ''' Nothing-on-error contract as SelectUBDRefByVars.
    ''' </summary>
    Public Shared Function SelectAllStreetTypeBySuburbAndStreet(StreetName As String, Suburb As String) As DataSet

        Dim param(1) As SqlParameter

        ' Parameters are added suburb first and then street name, the reverse of the method's
        ' argument order; SqlHelper binds them by name when calling the procedure.
        param(0) = New SqlParameter("@Suburb", SqlDbType.NVarChar, 100)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = Suburb

        param(1) = New SqlParameter("@StreetName", SqlDbType.NVarChar, 100)
        param(1).Direction = ParameterDirection.Input
        param(1).Value = StreetName

        Try

            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "UBDRef_SelectAllStreetType_BySuburbAndStreet", param)

            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing

            Return ds

        Catch ex As Exception
            ' Log any error and continue
            Errors.LogError.Write(ex.Message + vbNewLine + ex.StackTrace, ex)

        End Try

        Return Nothing

    End Function

#End Region

End Class
End Namespace
