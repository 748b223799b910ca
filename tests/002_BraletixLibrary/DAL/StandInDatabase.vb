Imports System.Data
Imports Braletix.Library

' Windows Forms under Mono breaks when forms are made on several threads at once, and test classes
' outside the "SQL stand-in" collection open forms too, so the collections run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The SQL Server stand-in for the tests: a fresh folder that the connection points at, the
''' answers written as DataSet XML, and the log of the commands that were run.
''' </summary>
Friend Class StandInDatabase
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "dal-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Dim connection As New BraletixConnection With {.ConnectionString = ConnectionString}
        GlobalApp.ActiveConnection = connection
    End Sub

    Public ReadOnly Property ConnectionString As String
        Get
            Return "Data Source=stand-in;Initial Catalog=" & Folder
        End Get
    End Property

    ''' <summary>
    ''' Writes the answer to a procedure (or the first table of a text command): one row per array
    ''' of values, columns named by the comma-separated list (see Table).
    ''' </summary>
    Public Sub Answer(ByVal name As String, ByVal columns As String, ParamArray rows()() As Object)
        Answer(name, Table(columns, rows))
    End Sub

    ''' <summary>
    ''' Writes the answer of one procedure (and mode), with its result tables in order.
    ''' </summary>
    Public Sub Answer(ByVal name As String, ParamArray tables As DataTable())
        Dim data As New DataSet("NewDataSet")
        For i = 0 To tables.Length - 1
            tables(i).TableName = "Table" & If(i = 0, "", CStr(i))
            data.Tables.Add(tables(i))
        Next
        data.WriteXml(Path.Combine(Folder, name & ".xml"), XmlWriteMode.WriteSchema)
    End Sub

    ''' <summary>
    ''' A table: columns as "name:Type", or as "name" typed by the first row (String when it has
    ''' no value there), then its rows.
    ''' </summary>
    Public Shared Function Table(ByVal columns As String, ParamArray rows()() As Object) As DataTable
        Dim result As New DataTable("Table")
        Dim names = columns.Split(","c)
        For i As Integer = 0 To names.Length - 1
            Dim p = names(i).Trim.Split(":"c)
            Dim first = If(rows.Length > 0 AndAlso i < rows(0).Length, rows(0)(i), Nothing)
            If p.Length > 1 Then
                result.Columns.Add(p(0), Type.GetType("System." & p(1)))
            Else
                result.Columns.Add(p(0), If(first Is Nothing OrElse first Is DBNull.Value, GetType(String), first.GetType))
            End If
        Next
        For Each values In rows
            result.Rows.Add(values)
        Next
        Return result
    End Function

    Public ReadOnly Property Executed As String
        Get
            Dim log = Path.Combine(Folder, "executed.log")
            Return If(File.Exists(log), File.ReadAllText(log), "")
        End Get
    End Property
End Class
