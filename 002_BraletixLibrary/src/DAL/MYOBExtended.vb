' Holds one client's MYOB connection settings and moves them to and from the database through the
' spMyOB stored procedure, with the @mode value sent on each call choosing the action. getMYOBKeys
' reads the settings row into a new instance. It passes the client id, secret, password and
' granted token through EncryptUtils.DecryptString128Bit and defaults blank or absent values.
' saveAccount and saveToken write the account details and the token, getCompanyFileName reads the
' company file alone, and disConnect acts on the package id only. Every method is Shared, so the
' properties carry state only on the object that getMYOBKeys returns.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class MYOBExtended

#Region " Public Properties"

    Private _clientId As String
    Public Property ClientId() As String
        Get
            Return _clientId
        End Get
        Set(ByVal value As String)
            _clientId = value
        End Set
    End Property
    Private _clientSecret As String
    Public Property clientSecret() As String
        Get
            Return _clientSecret
        End Get
        Set(ByVal value As String)
            _clientSecret = value
        End Set
    End Property
    Private _un As String
    Public Property UN() As String
        Get
            Return _un
        End Get
        Set(ByVal value As String)
            _un = value
        End Set
    End Property
    ''' <summary>
    ''' Set by getMYOBKeys to String.Empty when the stored password is blank, otherwise to the
    ''' decoded value.
    ''' </summary>
    Private _pw As String
    Public Property PW() As String
        Get
            Return _pw
        End Get
        Set(ByVal value As String)
            _pw = value
        End Set
    End Property
    ''' <summary>
    ''' Set by getMYOBKeys to String.Empty when the column is DBNull or empty.
    ''' </summary>
    Private _GrantedToken As String
    Public Property GrantedToken As String
        Get
            Return _GrantedToken
        End Get
        Set(ByVal value As String)
            _GrantedToken = value
        End Set
    End Property
    Private _RedirectURL As String
    Public Property RedirectURL As String
        Get
            Return _RedirectURL
        End Get
        Set(ByVal value As String)
            _RedirectURL = value
        End Set
    End Property
    ''' <summary>
    ''' getMYOBKeys fills this from the ConnectionString column, not from the CompanyFile column
    ''' that getCompanyFileName reads.
    ''' </summary>
    Private _companyFileName As String
    Public Property CompanyFileName As String
        Get
            Return _companyFileName
        End Get
        Set(ByVal value As String)
            _companyFileName = value
        End Set
    End Property
    Private _SyncDeactiveCustomer As Boolean
    Public Property SyncDeactiveCustomer As Boolean
        Get
            Return _SyncDeactiveCustomer
        End Get
        Set(ByVal value As Boolean)
            _SyncDeactiveCustomer = value
        End Set
    End Property
    Private _RetrieveInvoicePDF As Boolean
    Public Property RetrieveInvoicePDF As Boolean
        Get
            Return _RetrieveInvoicePDF
        End Get
        Set(ByVal value As Boolean)
            _RetrieveInvoicePDF = value
        End Set
    End Property
    Private _onlinepaymentmethod As Boolean
    Public Property onlinepaymentmethod As Boolean
        Get
            Return _onlinepaymentmethod
        End Get
        Set(ByVal value As Boolean)
            _onlinepaymentmethod = value
        End Set
    End Property
#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Builds a settings object from the first row spMyOB returns in get_setting mode for this
    ''' client and package. Blank or DBNull values become String.Empty or False.
    ''' </summary>
    Public Shared Function getMYOBKeys(ByVal clientId As String, ByVal AccountingPackageID As Integer) As MYOBExtended
        ' A VB array takes the upper bound, so (2) gives three slots, indexes 0 to 2, and each one
        ' is filled below.
        Dim arParams(2) As SqlParameter 'Create an array of parameters to be passed into the database

        arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = "get_setting"

        arParams(1) = New SqlParameter("@clientId", SqlDbType.VarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = clientId


        arParams(2) = New SqlParameter("@AccountingPackageID", SqlDbType.Int)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = AccountingPackageID

        Dim _ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spMyOB", arParams)

        ' Only the first row is used. If the procedure returns no row, Rows(0) throws, so a
        ' settings record must already exist for this client and package.
        Dim row As DataRow = _ds.Tables(0).Rows(0)
        Dim myob As New MYOBExtended
        ' The client id and secret are decoded without a blank check, unlike the password and
        ' token below, so these columns are expected to hold values that DecryptString128Bit
        ' accepts.
        myob.ClientId = EncryptUtils.DecryptString128Bit(row("ClientId").ToString)
        myob.clientSecret = EncryptUtils.DecryptString128Bit(row("clientSecret").ToString)
        ' The username is copied as stored; a DBNull value gives an empty string through ToString.
        myob.UN = row("username").ToString
        ' Trim makes a whitespace-only value count as no password. For example, "   " gives PW =
        ' String.Empty and skips decoding.
        If row("password").ToString.Trim.Length > 0 Then
            myob.PW = EncryptUtils.DecryptString128Bit(row("password").ToString)
        Else
            myob.PW = String.Empty
        End If

        myob.RedirectURL = row("RedirectURL").ToString

        ' The DBNull check and the length check together send both NULL and "" to String.Empty
        ' without calling the decoder.
        If Not DBNull.Value.Equals(row("GrantedToken")) AndAlso row("GrantedToken").ToString.Length > 0 Then
            myob.GrantedToken = EncryptUtils.DecryptString128Bit(row("GrantedToken").ToString)
        Else
            myob.GrantedToken = String.Empty
        End If
        If Not DBNull.Value.Equals(row("ConnectionString")) AndAlso row("ConnectionString").ToString.Length > 0 Then
            myob.CompanyFileName = row("ConnectionString").ToString
        Else
            myob.CompanyFileName = String.Empty
        End If

        myob.RetrieveInvoicePDF = False
        ' This column is read without Columns.Contains, so the result set must include
        ' RetrieveInvoicePDF. The two flags below instead tolerate a missing column.
        If Not DBNull.Value.Equals(row("RetrieveInvoicePDF")) Then
            myob.RetrieveInvoicePDF = CBool(row("RetrieveInvoicePDF"))
        End If
        ' Columns.Contains is checked before row(...) because indexing a missing column throws. A
        ' result set without this column therefore falls back to False.
        If _ds.Tables(0).Columns.Contains("onlinepaymentmethod") AndAlso Not DBNull.Value.Equals(row("onlinepaymentmethod")) Then
            myob.onlinepaymentmethod = CBool(row("onlinepaymentmethod"))
        Else
            myob.onlinepaymentmethod = False
        End If
        myob.SyncDeactiveCustomer = False
        If _ds.Tables(0).Columns.Contains("SyncDeactiveCustomer") AndAlso Not DBNull.Value.Equals(row("SyncDeactiveCustomer")) Then
            myob.SyncDeactiveCustomer = CBool(row("SyncDeactiveCustomer"))
        End If
        Return myob

    End Function

    ''' <summary>
    ''' Returns the CompanyFile column from the first row of get_companyFile mode; no returned row
    ''' makes Rows(0) throw.
    ''' </summary>
    Public Shared Function getCompanyFileName(ByVal clientId As String, ByVal AccountingPackageID As Integer) As String
        Dim arParams(2) As SqlParameter 'Create an array of parameters To be passed into the database
        'get company file
        arParams(0) = New SqlParameter("@clientId", SqlDbType.NVarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = clientId

        arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = "get_companyFile"

        arParams(2) = New SqlParameter("@AccountingPackageID", SqlDbType.Int)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = AccountingPackageID


        Dim _ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spMyOB", arParams)

        Dim row As DataRow = _ds.Tables(0).Rows(0)

        Return row("CompanyFile").ToString

    End Function

    ''' <summary>
    ''' Stores the token exactly as passed. getMYOBKeys runs GrantedToken through
    ''' DecryptString128Bit on read, so the value saved here must be in the form that call reads
    ''' back.
    ''' </summary>
    Public Shared Sub saveToken(ByVal GrantedToken As String, ByVal clientId As String, ByVal AccountingPackageID As Integer)

        ' (3) declares four slots, indexes 0 to 3.
        Dim arParams(3) As SqlParameter 'Create an array of parameters to be passed into the database
        'GrantedToken
        arParams(0) = New SqlParameter("@GrantedToken", SqlDbType.NVarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = GrantedToken

        arParams(1) = New SqlParameter("@clientId", SqlDbType.NVarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = clientId

        arParams(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = "save_token"

        arParams(3) = New SqlParameter("@AccountingPackageID", SqlDbType.Int)
        arParams(3).Direction = ParameterDirection.Input
        arParams(3).Value = AccountingPackageID


        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spMyOB", arParams)

    End Sub
    ''' <summary>
    ''' Sends only the package id, so the procedure decides which rows disconnect covers without any
    ''' client id.
    ''' </summary>
    Public Shared Sub disConnect(ByVal AccountingPackageID As Integer)
        ' remove data
        Dim arParams(1) As SqlParameter 'Create an array of parameters To be passed into the database

        arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = "disconnect"

        arParams(1) = New SqlParameter("@AccountingPackageID", SqlDbType.Int)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = AccountingPackageID

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spMyOB", arParams)

    End Sub
    ''' <summary>
    ''' Writes the account settings in save_account mode. The password goes in unchanged as
    ''' encrypted_PW, and getMYOBKeys decodes the password column when reading it back.
    ''' </summary>
    Public Shared Sub saveAccount(ByVal UN As String, ByVal encrypted_PW As String, ByVal clientId As String, ByVal CompanyFileName As String, ByVal AccountingPackageID As Integer, ByVal RetrieveInvoicePDF As Boolean, ByVal onlinepaymentmethod As Boolean, ByVal SyncDeactiveCustomer As Boolean)

        ' (8) declares nine slots, indexes 0 to 8, one for each stored-procedure parameter set
        ' below.
        Dim arParams(8) As SqlParameter 'Create an array of parameters to be passed into the database

        arParams(0) = New SqlParameter("@UN", SqlDbType.NVarChar)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = UN

        arParams(1) = New SqlParameter("@PW", SqlDbType.NVarChar)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = encrypted_PW

        arParams(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = "save_account"

        arParams(3) = New SqlParameter("@clientId", SqlDbType.VarChar)
        arParams(3).Direction = ParameterDirection.Input
        arParams(3).Value = clientId

        arParams(4) = New SqlParameter("@AccountingPackageID", SqlDbType.Int)
        arParams(4).Direction = ParameterDirection.Input
        arParams(4).Value = AccountingPackageID

        arParams(5) = New SqlParameter("@CompanyFileName", SqlDbType.VarChar)
        arParams(5).Direction = ParameterDirection.Input
        arParams(5).Value = CompanyFileName

        ' The three Boolean flags are sent as SQL bit values, matching the CBool reads in
        ' getMYOBKeys.
        arParams(6) = New SqlParameter("@RetrieveInvoicePDF", SqlDbType.Bit)
        arParams(6).Direction = ParameterDirection.Input
        arParams(6).Value = RetrieveInvoicePDF

        arParams(7) = New SqlParameter("@onlinepaymentmethod", SqlDbType.Bit)
        arParams(7).Direction = ParameterDirection.Input
        arParams(7).Value = onlinepaymentmethod

        arParams(8) = New SqlParameter("@SyncDeactiveCustomer", SqlDbType.Bit)
        arParams(8).Direction = ParameterDirection.Input
        arParams(8).Value = SyncDeactiveCustomer
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spMyOB", arParams)
    End Sub


#End Region
End Class
End Namespace
