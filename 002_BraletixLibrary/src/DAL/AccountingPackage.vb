' Reads and writes accounting package records, each made of an ID, a package name and a DLL file
' name. Static methods run stored procedures or inline SQL through SqlHelper with the shared
' connection string, and the row-based constructor maps a result row into an instance. Lookups by
' supplier or customer go through the booking-screen procedure, which picks its query from a mode
' string. Most methods absorb database errors and report them as Nothing or -1, but the two
' package-ID lookups and SelectShowPackages let exceptions reach the caller.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Public Class AccountingPackage


    Private m_AccountingPackageID As Integer = 0
    Private m_PackageName As String = ""
    Private m_DLLFileName As String = ""


    ''' <summary>
    ''' Returns the package ID from the first row for the supplier, or 0 when the procedure returns
    ''' no rows; the column value is converted implicitly to Integer.
    ''' </summary>
    Public Shared Function getSupplierAccountingPackageId(supplierId As Integer) As Integer
        ' The array holds two parameters; the mode string tells spBookingScreen which query to
        ' run.
        Dim SQLParams(1) As SqlParameter
        SQLParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = "supplier_accounting_packageId"
        SQLParams(1) = New SqlParameter("@Id", SqlDbType.Int)
        SQLParams(1).Direction = ParameterDirection.Input
        SQLParams(1).Value = supplierId
        Dim objDS As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure,
                        "spBookingScreen", SQLParams)
        If objDS.Tables(0).Rows.Count > 0 Then
            Return objDS.Tables(0).Rows(0)("accountingPackageId")
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Works like the supplier lookup but with a different mode and parameter name; 0 again means
    ''' no row was found.
    ''' </summary>
    Public Shared Function getCustomerAccountingPackageId(customerId As Integer) As Integer
        Dim SQLParams(1) As SqlParameter
        SQLParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = "customer_accounting_packageId"
        SQLParams(1) = New SqlParameter("@customerId", SqlDbType.Int)
        SQLParams(1).Direction = ParameterDirection.Input
        SQLParams(1).Value = customerId
        Dim objDS As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure,
                        "spBookingScreen", SQLParams)
        If objDS.Tables(0).Rows.Count > 0 Then
            Return objDS.Tables(0).Rows(0)("accountingPackageId")
        Else
            Return 0
        End If
    End Function

    ' Grabs all the data from the AccountingPackage table and returns it in a DataSet
    Public Shared Function SelectAllAccountingPackage() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "AccountingPackage_SelectAll")
        Catch
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns Nothing on any failure but an empty list when the query succeeds with no rows, so
    ''' callers can tell the two cases apart.
    ''' </summary>
    Public Shared Function SelectAllAsListAccountingPackage() As List(Of AccountingPackage)
        Dim m_AccountingPackages = New List(Of AccountingPackage)
        Try
            Dim objDs As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "AccountingPackage_SelectAll")
            For Each objDr As DataRow In objDs.Tables(0).Rows
                m_AccountingPackages.Add(New AccountingPackage(objDr))
            Next
            Return m_AccountingPackages
        Catch
        End Try
        Return Nothing
    End Function

    Public Shared Function SelectShowPackages() As DataTable
        ' Only packages flagged isShow=1 are returned, sorted by name, with the columns renamed to
        ' id and name.
        Dim resDS = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select AccountingPackageId as id, PackageName as name from AccountingPackage where isShow=1 order by PackageName")
        Return resDS.Tables(0)
    End Function

    ' Returns a single class object from the AccountingPackage table
    Public Shared Function SelectAccountingPackage(ByVal AccountingPackageID As Integer) As AccountingPackage
        Dim SQLParams(0) As SqlParameter
        SQLParams(0) = New SqlParameter("@AccountingPackageID", SqlDbType.Int, 4)
        SQLParams(0).Direction = ParameterDirection.Input
        SQLParams(0).Value = AccountingPackageID
        Try
            Dim objDS As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure,
                            "AccountingPackage_Select", SQLParams)
            ' Each guard returns Nothing, so a missing package and a failed query look the same to
            ' the caller.
            If objDS Is Nothing Then Return Nothing
            If objDS.Tables.Count < 1 Then Return Nothing
            If objDS.Tables(0).Rows.Count < 1 Then Return Nothing
            Return New AccountingPackage(objDS.Tables(0).Rows(0))
        Catch
        End Try
        Return Nothing
    End Function


    Public Shared Function UpdateAccountingPackage(ByVal AccountingPackageID As Integer,
                          ByVal PackageName As String, ByVal DLLFileName As String) As Integer

        Dim sqlParams(2) As SqlParameter
        sqlParams(0) = New SqlParameter("@AccountingPackageID", SqlDbType.Int, 4)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = AccountingPackageID
        ' Both text parameters are declared with a maximum length of 50.
        sqlParams(1) = New SqlParameter("@PackageName", SqlDbType.NVarChar, 50)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = PackageName
        sqlParams(2) = New SqlParameter("@DLLFileName", SqlDbType.NVarChar, 50)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = DLLFileName

        Try
            ' The scalar result is discarded. A return of 0 only means the procedure ran without
            ' an exception, not that a row changed; -1 means it threw.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "AccountingPackage_Update",
                                  sqlParams)
            Return 0
        Catch
        End Try
        Return -1
    End Function


    Public Shared Function DeleteAccountingPackage(ByVal AccountingPackageID As Integer) As Integer

        Dim sqlParams(0) As SqlParameter
        sqlParams(0) = New SqlParameter("@AccountingPackageID", SqlDbType.Int, 4)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = AccountingPackageID

        Try
            ' As with the update, 0 reports that the call completed and -1 that it threw.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "AccountingPackage_Delete",
                                  sqlParams)
            Return 0
        Catch
        End Try
        Return -1
    End Function


    ' Inserts an object into the AccountingPackage table
    Public Shared Function InsertAccountingPackage(ByVal PackageName As String,
              ByVal DLLFileName As String, ByRef AccountingPackageID As Integer) As Integer

        Dim sqlParams(2) As SqlParameter
        sqlParams(0) = New SqlParameter("@PackageName", SqlDbType.NVarChar, 50)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = PackageName
        sqlParams(1) = New SqlParameter("@DLLFileName", SqlDbType.NVarChar, 50)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = DLLFileName
        sqlParams(2) = New SqlParameter("@AccountingPackageID", SqlDbType.Int, 4)
        sqlParams(2).Direction = ParameterDirection.InputOutput
        ' InputOutput sends the caller's value in and lets the procedure write the new ID back
        ' into this parameter.
        sqlParams(2).Value = AccountingPackageID

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "AccountingPackage_Insert", sqlParams)
            ' This line runs only on success, so on failure the ByRef argument keeps the value the
            ' caller passed in.
            AccountingPackageID = sqlParams(2).Value
            Return 0
        Catch
        End Try
        Return -1
    End Function


    Public Sub New()
    End Sub

    ' Creates a new object using values
    Public Sub New(ByVal AccountingPackageID As Integer, ByVal PackageName As String, ByVal DLLFileName As String)
        m_AccountingPackageID = AccountingPackageID
        m_PackageName = PackageName
        m_DLLFileName = DLLFileName
    End Sub

    ' Creates a new class object from a DataRow
    Public Sub New(ByVal Data As DataRow)
        ' All three column names must be present in the row; each value is converted implicitly to
        ' the field's type.
        m_AccountingPackageID = Data.Item("AccountingPackageID")
        m_PackageName = Data.Item("PackageName")
        m_DLLFileName = Data.Item("DLLFileName")
    End Sub

    ' Returns, or sets, the ID code
    Public Property AccountingPackageID() As Integer
        Get
            Return m_AccountingPackageID
        End Get
        Set(ByVal Value As Integer)
            m_AccountingPackageID = Value
        End Set
    End Property

    ' Returns, or sets, the Name
    Public Property PackageName() As String
        Get
            Return m_PackageName
        End Get
        Set(ByVal Value As String)
            m_PackageName = Value
        End Set
    End Property

    ' Returns, or sets, the DLL File Name
    Public Property DLLFileName() As String
        Get
            Return m_DLLFileName
        End Get
        Set(ByVal Value As String)
            m_DLLFileName = Value
        End Set
    End Property

End Class
End Namespace
