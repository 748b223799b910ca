' Loads and stores the single set of credentials kept in NavisionConfig. Constructing a Navision
' reads the first row and decrypts pw with EncryptUtils. If the table is empty, it writes default
' credentials through Save and uses them. Save expects pw to be encrypted already, and it updates
' or inserts depending on whether any row exists.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient


Namespace DAL
Public Class Navision
    Private _UN As String
    Public Property UN() As String
        Get
            Return _UN
        End Get
        Set(ByVal value As String)
            _UN = value
        End Set
    End Property
    Private _PW As String
    Public Property PW() As String
        Get
            Return _PW
        End Get
        Set(ByVal value As String)
            _PW = value
        End Set
    End Property

    ''' <summary>
    ''' Any exception is swallowed, so on failure UN, PW and Domain stay Nothing and callers get no
    ''' sign of the error.
    ''' </summary>
    Public Sub New()
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from NavisionConfig")
            If ds.Tables(0).Rows.Count > 0 Then
                ' Only the first row is used if several exist.
                Dim dr As DataRow = ds.Tables(0).Rows(0)
                Me.UN = dr("un").ToString
                ' The stored password is encrypted; PW holds the decrypted text.
                Me.PW = EncryptUtils.DecryptString128Bit(dr("pw").ToString)
                Me.Domain = dr("domain").ToString
            Else
                ' The password is encrypted before Save because Save stores pw as given, while the
                ' property keeps the plain value.
                Save("navservice", EncryptUtils.EncryptString128Bit("<PASSWORD>"), "corpdomain")
                Me.UN = "navservice"
                Me.PW = "<PASSWORD>"
                Me.Domain = "corpdomain"
            End If
        Catch ex As Exception
        End Try

    End Sub
    Private _Domain As String
    Public Property Domain() As String
        Get
            Return _Domain
        End Get
        Set(ByVal value As String)
            _Domain = value
        End Set
    End Property

    ''' <summary>
    ''' Writes pw exactly as passed, so callers must encrypt it first.
    ''' </summary>
    Public Shared Sub Save(ByVal un As String, ByVal pw As String, ByVal domain As String)
        ' The row count read here decides between update and insert.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from NavisionConfig")
        Dim p(2) As SqlClient.SqlParameter
        p(0) = New SqlParameter("@un", SqlDbType.VarChar, 125)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = un

        p(1) = New SqlParameter("@pw", SqlDbType.NVarChar, 255)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = pw

        p(2) = New SqlParameter("@domain", SqlDbType.VarChar, 125)
        p(2).Direction = ParameterDirection.Input
        p(2).Value = domain

        If ds.Tables(0).Rows.Count > 0 Then
            ' The update has no WHERE clause, so it rewrites every row in the table.
            SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "update NavisionConfig set un=@un, pw=@pw, domain=@domain", p)
        Else
            SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "insert into NavisionConfig(un,pw,domain) values(@un, @pw, @domain)", p)
        End If
    End Sub
End Class
End Namespace
