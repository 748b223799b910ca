Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data
Imports System
Imports System.Web
Imports System.Data.OleDb
Imports Braletix.Library.Enums
Imports Braletix.Library.Objects
Namespace DAL
Public Class PortfolioTypeRequirements

    Public Enum PortfolioTypeRequirementSources
        siteaddress = 0
        customer = 1
        workertype = 2
        portfolio = 3
    End Enum

    ''' <summary>
    ''' Unfiltered list of all competencies.
    ''' </summary>
    Public Shared Function allCompetencies() As System.Data.DataTable
        Dim params(0) As System.Data.SqlClient.SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "Competencies"
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spPortfolioRequirement", params)
        Return ds.Tables(0)
    End Function

    Public Shared Function CompetenciesByType(ByVal PortfolioTypeID As Integer) As System.Data.DataTable
        Dim params(1) As System.Data.SqlClient.SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "Competencies_byPortfoliotype"
        ' Here @Id is an Int carrying a portfolio type id. In the methods below, @Id is a BigInt
        ' carrying a source record id.
        params(1) = New System.Data.SqlClient.SqlParameter("@Id", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = PortfolioTypeID
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spPortfolioRequirement", params)
        Return ds.Tables(0)
    End Function

    Public Shared Function getRequirements(sourceId As Long, source As PortfolioTypeRequirementSources, IncludeAllPortfolioType As Boolean) As system.Data.DataTable
        Dim params(2) As SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        ' The flag only swaps the mode between "list_all" and "requirements"; the submode and id
        ' are the same either way. Example: sourceId 42, source workertype and the flag False send
        ' mode "requirements", submode "workertype" and @Id 42.
        If IncludeAllPortfolioType Then
            params(0).Value = "list_all"
        Else
            params(0).Value = "requirements"
        End If
        params(1) = New System.Data.SqlClient.SqlParameter("@submode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = source.ToString
        params(2) = New System.Data.SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = sourceId
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spPortfolioRequirement", params)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Reads the "linkCount" column of the first row and throws if no row comes back.
    ''' </summary>
    Public Shared Function countLinkedObjects(sourceId As Long, source As PortfolioTypeRequirementSources) As Integer
        Dim params(2) As SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "count_linkObjects"
        params(1) = New System.Data.SqlClient.SqlParameter("@submode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = source.ToString
        ' For a fixed-length type such as BigInt, SqlClient ignores the size 4, so the full Long
        ' value of sourceId is sent.
        params(2) = New System.Data.SqlClient.SqlParameter("@Id", SqlDbType.BigInt, 4)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = sourceId
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spPortfolioRequirement", params)
        ' CInt converts the column value. A NULL linkCount arrives as DBNull, and the conversion
        ' then throws rather than returning 0.
        Return CInt(ds.Tables(0).Rows(0)("linkCount"))
    End Function
    ''' <summary>
    ''' selectedPortfolioTypeIds is passed through unchanged as one VarChar. Its format is up to the
    ''' procedure and is not checked here.
    ''' </summary>
    Public Shared Sub updateLinkedObjects(sourceId As Long, selectedPortfolioTypeIds As String, source As PortfolioTypeRequirementSources)

        Dim params(3) As SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "UpdateLinkObjects"
        params(1) = New System.Data.SqlClient.SqlParameter("@submode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = source.ToString
        params(2) = New System.Data.SqlClient.SqlParameter("@Id", SqlDbType.BigInt, 4)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = sourceId
        params(3) = New System.Data.SqlClient.SqlParameter("@Ids", SqlDbType.VarChar)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = selectedPortfolioTypeIds

        ' No result is read. Each call runs as an independent command, and nothing in this class
        ' ties updateLinkedObjects, Delete and save together.
        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spPortfolioRequirement", params)

    End Sub
    ''' <summary>
    ''' Takes the same id-list string as updateLinkedObjects, sent with mode delete.
    ''' </summary>
    Public Shared Sub Delete(sourceID As Long, selectedPortfolioTypeIds As String, source As PortfolioTypeRequirementSources)
        ' Same parameter set as updateLinkedObjects, differing only in the mode value "delete", so
        ' both accept the same id-list string.
        Dim params(3) As System.Data.SqlClient.SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "delete"
        params(1) = New System.Data.SqlClient.SqlParameter("@submode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = source.ToString
        params(2) = New System.Data.SqlClient.SqlParameter("@Id", SqlDbType.BigInt, 4)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = sourceID
        params(3) = New System.Data.SqlClient.SqlParameter("@Ids", SqlDbType.VarChar)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = selectedPortfolioTypeIds

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spPortfolioRequirement", params)
    End Sub
    ''' <summary>
    ''' isSupplier, isOperator and isAsset are Integers sent as SmallInt, so values outside -32768
    ''' to 32767 fail when the command runs. competencyIds is passed unchanged as one string.
    ''' Returns the "id" column of the first returned row.
    ''' </summary>
    Public Shared Function save(sourceId As Long, source As PortfolioTypeRequirementSources,
                                PortfolioTypeID As Integer, isSupplier As Integer, isOperator As Integer, isAsset As Integer, competencyIds As String) As Long
        ' All eight slots are filled, one per procedure parameter.
        Dim params(7) As SqlParameter
        params(0) = New System.Data.SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "save"
        params(1) = New System.Data.SqlClient.SqlParameter("@submode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = source.ToString
        ' source and sourceId choose the owning record, while PortfolioTypeID picks the portfolio
        ' type that the flags and competencies are saved against.
        params(2) = New System.Data.SqlClient.SqlParameter("@Id", SqlDbType.BigInt, 4)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = sourceId
        params(3) = New System.Data.SqlClient.SqlParameter("@isSupplier", SqlDbType.SmallInt)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = isSupplier
        params(4) = New System.Data.SqlClient.SqlParameter("@isOperator", SqlDbType.SmallInt)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = isOperator
        params(5) = New System.Data.SqlClient.SqlParameter("@isAsset", SqlDbType.SmallInt)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = isAsset
        params(6) = New System.Data.SqlClient.SqlParameter("@PortfolioTypeID", SqlDbType.Int)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = PortfolioTypeID
        ' competencyIds goes through as one VarChar in @competencies, the same way the id lists go
        ' to @Ids in the linked-object methods.
        params(7) = New System.Data.SqlClient.SqlParameter("@competencies", SqlDbType.VarChar)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = competencyIds

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spPortfolioRequirement", params)
        ' If the procedure returns no row, Rows(0) throws even though the command has already
        ' executed, so the caller gets an exception instead of an id.
        Return CLng(ds.Tables(0).Rows(0)("id"))
    End Function

End Class
End Namespace
