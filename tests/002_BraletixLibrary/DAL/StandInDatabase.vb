Imports System.Data
Imports Braletix.Library

' Windows Forms under Mono breaks when forms are made on several threads at once, and test classes
' outside the "SQL stand-in" collection open forms too, so the collections run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The SQL Server stand-in for the DAL tests: a fresh folder that the connection points at, the
''' answers written as DataSet XML, and the log of the commands that were run.
''' </summary>
Friend Class StandInDatabase
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "dal-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Dim connection As New BraletixConnection With {.ConnectionString = "Data Source=stand-in;Initial Catalog=" & Folder}
        GlobalApp.ActiveConnection = connection
    End Sub

    ''' <summary>
    ''' Writes the answer to a procedure (or the first table of a text command): one row per array
    ''' of values, columns named by the comma-separated list and typed by the first row.
    ''' </summary>
    Public Sub Answer(ByVal name As String, ByVal columns As String, ParamArray rows()() As Object)
        Dim data As New DataSet("NewDataSet")
        data.Tables.Add(Table(columns, rows))
        data.WriteXml(Path.Combine(Folder, name & ".xml"), XmlWriteMode.WriteSchema)
    End Sub

    Public Shared Function Table(ByVal columns As String, ParamArray rows()() As Object) As DataTable
        Dim result As New DataTable("Table")
        Dim names = columns.Split(","c)
        For i As Integer = 0 To names.Length - 1
            result.Columns.Add(names(i).Trim, If(rows(0)(i) Is Nothing OrElse rows(0)(i) Is DBNull.Value, GetType(String), rows(0)(i).GetType))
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
