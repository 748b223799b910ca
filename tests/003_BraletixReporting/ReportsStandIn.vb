Imports System.Windows.Forms
Imports Braletix.Library
Imports Braletix.Reporting

''' <summary>
''' A SQL Server stand-in folder for one test (one DataSet XML file per procedure and mode, see
''' PLAN.md), reached the way the program's start reaches its database, and a Reports Centre shown
''' on it. A modal dialog that a step opens is closed and its text kept, so a test fails on it
''' instead of waiting.
''' </summary>
Friend Class ReportsStandIn
    Implements IDisposable

    Public Const ReportList As String = "groupname,reportname,reportdesc,reportid"
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "p003-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Dialogs As New List(Of String)
    Private mCentre As ReportsCenter

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Answer("spReport2020.reportlist", Table(ReportList))
        ' One SystemSetting row keeps SelectTopSystemSetting from inserting one.
        Answer("SystemSetting", Table("SystemSettingID:Int32", {1}))
        Answer("SystemSettingExt", Table("id:Int32", {1}))
        SharedModule.InitSharedModule("test", "Data Source=stand-in;Initial Catalog=" & Folder)
        ' The settings the reports read (IsFleet), without the settings row's hundred columns.
        GlobalApp.Settings = DirectCast(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(DAL.SystemSetting)), DAL.SystemSetting)
    End Sub

    ''' <summary>
    ''' A table: columns as "name:Type" (String when no type), then its rows.
    ''' </summary>
    Public Shared Function Table(columns As String, ParamArray rows As Object()()) As DataTable
        Dim tb As New DataTable("Table")
        For Each c In columns.Split(","c)
            Dim p = c.Split(":"c)
            tb.Columns.Add(p(0), Type.GetType("System." & If(p.Length > 1, p(1), "String")))
        Next
        For Each r In rows
            tb.Rows.Add(r)
        Next
        Return tb
    End Function

    ''' <summary>
    ''' Writes the answer of one procedure (and mode), with its result tables in order.
    ''' </summary>
    Public Sub Answer(fileName As String, ParamArray tables As DataTable())
        Dim ds As New DataSet()
        For i = 0 To tables.Length - 1
            tables(i).TableName = "Table" & If(i = 0, "", CStr(i))
            ds.Tables.Add(tables(i))
        Next
        ds.WriteXml(Path.Combine(Folder, fileName & ".xml"), XmlWriteMode.WriteSchema)
    End Sub

    ''' <summary>
    ''' The Reports Centre, shown, with its report list loaded.
    ''' </summary>
    Public ReadOnly Property Centre As ReportsCenter
        Get
            If mCentre Is Nothing Then
                mCentre = New ReportsCenter()
                Run(Sub() mCentre.Show())
            End If
            Return mCentre
        End Get
    End Property

    ''' <summary>
    ''' Runs a step on the test thread, pumping its messages; each modal dialog it opens is closed.
    ''' </summary>
    Public Sub Run(stepToRun As Action)
        Using t As New Timer() With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                       Dialogs.Add(f.Text & ": " & String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                                       f.Close()
                                   Next
                               End Sub
            t.Start()
            stepToRun()
            Application.DoEvents()
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If mCentre IsNot Nothing Then mCentre.Dispose()
        Directory.Delete(Folder, True)
    End Sub

End Class
