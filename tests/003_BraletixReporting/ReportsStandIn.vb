Imports System.Windows.Forms
Imports Braletix.Library
Imports Braletix.Reporting

''' <summary>
''' A SQL Server stand-in folder for one test (one DataSet XML file per procedure and mode, see
''' README), reached the way the program's start reaches its database, and a Reports Centre shown
''' on it. A modal dialog that a step opens is closed and its text kept, so a test fails on it
''' instead of waiting.
''' </summary>
Friend Class ReportsStandIn
    Inherits StandInDatabase
    Implements IDisposable

    Public Const ReportList As String = "groupname,reportname,reportdesc,reportid"
    Public ReadOnly Dialogs As New List(Of String)
    Private mCentre As ReportsCenter

    Public Sub New()
        Answer("spReport2020.reportlist", Table(ReportList))
        ' One SystemSetting row keeps SelectTopSystemSetting from inserting one.
        Answer("SystemSetting", Table("SystemSettingID:Int32", {1}))
        Answer("SystemSettingExt", Table("id:Int32", {1}))
        ' The administrator the start takes as its user.
        Answer("User", "UserID:Int32,FullName,UpdatedBy:Int32", {1, "Admin", 1})
        SharedModule.InitSharedModule("test", ConnectionString)
        ' The settings the reports read (IsFleet), without the settings row's hundred columns.
        GlobalApp.Settings = DirectCast(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(DAL.SystemSetting)), DAL.SystemSetting)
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
        FormSteps.Click(Sub()
                            stepToRun()
                            Application.DoEvents()
                        End Sub,
                        Sub(f)
                            Dialogs.Add(f.Text & ": " & String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                            f.Close()
                        End Sub)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If mCentre IsNot Nothing Then mCentre.Dispose()
        Directory.Delete(Folder, True)
    End Sub

End Class
