' Holds the estimation settings (margin, quote file location, and quote email subject and body)
' and reads and writes them. SelectEstimationSetting fetches the first row of EstimationSetting
' with a text query and builds the object through the DataRow constructor, which turns null string
' columns into empty strings. Writes are split across two stored procedures: Update sends only the
' margin and file location, and UpdateQuoteEmail sends only the subject and content.
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Utils
Imports System.Data.SqlClient

Namespace DAL
Public Class EstimationSetting
#Region "Fields"
    Private m_EstimationMargin As Double = 0
    Private m_QuoteFileLocation As String = ""
    Private m_QuoteEmailSubject As String = ""
    Private m_QuoteEmailContent As String = ""
#End Region

#Region "Constructors/Destructors"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The parameter order puts content before subject, the reverse of the field order, so swapped
    ''' arguments would be stored in the wrong fields without any error.
    ''' </summary>
    Public Sub New(ByVal EstimationMargin As Double,
                    ByVal QuoteFileLocation As String,
                    ByVal QuoteEmailContent As String,
                    ByVal QuoteEmailSubject As String)
        m_EstimationMargin = EstimationMargin
        m_QuoteFileLocation = QuoteFileLocation
        m_QuoteEmailContent = QuoteEmailContent
        m_QuoteEmailSubject = QuoteEmailSubject
    End Sub

    Public Sub New(ByVal Data As DataRow)
        ' EstimationMargin must not be null, because CDbl of DBNull throws InvalidCastException;
        ' only the three string columns have a fallback.
        m_EstimationMargin = CDbl(Data("EstimationMargin"))
        ' The empty-string preset means a null column leaves "" rather than Nothing, so callers
        ' can use the strings without null checks.
        m_QuoteFileLocation = ""
        If Not IsDBNull(Data("QuoteFileLocation")) Then
            m_QuoteFileLocation = Data("QuoteFileLocation").ToString()
        End If
        m_QuoteEmailSubject = ""
        If Not IsDBNull(Data("QuoteEmailSubject")) Then
            m_QuoteEmailSubject = Data("QuoteEmailSubject").ToString()
        End If
        m_QuoteEmailContent = ""
        If Not IsDBNull(Data("QuoteEmailContent")) Then
            m_QuoteEmailContent = Data("QuoteEmailContent").ToString()
        End If
    End Sub
#End Region

#Region "Public Methods"

    Public Shared Function SelectEstimationSetting() As EstimationSetting
        Try

            ' No parameters are passed because the query text has none. If the table is empty,
            ' Rows(0) throws instead of returning Nothing.
            Dim LnSet As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "Select top 1 * from EstimationSetting", Nothing)
            Return New EstimationSetting(LnSet.Tables(0).Rows(0))
        Catch LnExp As Exception
            Throw LnExp
        End Try
    End Function
    Public Shared Function Update(EstimationMargin As Double, QuoteFileLocation As String) As Integer
        Dim sqlParameters(1) As SqlParameter

        sqlParameters(0) = New SqlParameter("@EstimationMargin", SqlDbType.Decimal)
        sqlParameters(0).Direction = ParameterDirection.Input
        sqlParameters(0).Value = EstimationMargin

        ' The declared size of 1000 limits how much of the location string is sent.
        sqlParameters(1) = New SqlParameter("@QuoteFileLocation", SqlDbType.VarChar, 1000)
        sqlParameters(1).Direction = ParameterDirection.Input
        sqlParameters(1).Value = QuoteFileLocation

        Try

            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "EstimationSetting_Update", sqlParameters)
            Return 0
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Stores the subject and body through EstimationSetting_UpdateQuoteEmail, returning 0 on
    ''' success and rethrowing on failure. The subject is sent as VarChar (non-Unicode), while the
    ''' content is NVarChar, so it keeps any Unicode characters. Neither parameter has a size, so
    ''' SqlClient infers it from the value.
    ''' </summary>
    Public Shared Function UpdateQuoteEmail(QuoteEmailSubject As String, QuoteEmailContent As String) As Integer
        Dim sqlParameters(1) As SqlParameter

        sqlParameters(0) = New SqlParameter("@QuoteEmailSubject", SqlDbType.VarChar)
        sqlParameters(0).Direction = ParameterDirection.Input
        sqlParameters(0).Value = QuoteEmailSubject

        sqlParameters(1) = New SqlParameter("@QuoteEmailContent", SqlDbType.NVarChar)
        sqlParameters(1).Direction = ParameterDirection.Input
        sqlParameters(1).Value = QuoteEmailContent

        Try

            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "EstimationSetting_UpdateQuoteEmail", sqlParameters)
            Return 0
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Properties"
    Public Property EstimationMargin() As Double
        Get
            Return m_EstimationMargin
        End Get
        Set(ByVal Value As Double)
            m_EstimationMargin = Value
        End Set
    End Property

    Public Property QuoteFileLocation() As String
        Get
            Return m_QuoteFileLocation
        End Get
        Set(ByVal Value As String)
            m_QuoteFileLocation = Value
        End Set
    End Property
    Public Property QuoteEmailSubject() As String
        Get
            Return m_QuoteEmailSubject
        End Get
        Set(ByVal Value As String)
            m_QuoteEmailSubject = Value
        End Set
    End Property
    Public Property QuoteEmailContent() As String
        Get
            Return m_QuoteEmailContent
        End Get
        Set(ByVal Value As String)
            m_QuoteEmailContent = Value
        End Set
    End Property
#End Region

End Class
End Namespace
