Imports System.Windows.Forms

''' <summary>
''' A folder for one test: the SQL Server stand-in's catalog (one DataSet XML file per procedure
''' and mode, see PLAN.md) and, inside it, the shared attachment folder. Also pumps the test
''' thread's messages, and answers the modal dialogs that a test's click opens.
''' </summary>
Friend Class AttachmentStandIn
    Inherits StandInDatabase
    Implements IDisposable

    Public ReadOnly SharedFolder As String = Path.Combine(Folder, "files")

    Public Sub New()
        Directory.CreateDirectory(SharedFolder)
    End Sub

    Public Const AttachmentColumns As String = "FileAttachmentId:Int64,SourceType:Int32,SourceId:Int64,Name,Description,AttachDate:DateTime,isArchive:Boolean,isViewable:Boolean,AddToInvoice:Boolean,isSignable:Boolean,SignOffTemplateId:Int64,SizeInKB:Decimal,documentType:Int32"

    ''' <summary>
    ''' The writeLog handed to the code under test.
    ''' </summary>
    Public ReadOnly Logged As New List(Of Exception)

    Public Sub Log(ex As Exception)
        Logged.Add(ex)
    End Sub

    Public Shared Sub Pump(done As Func(Of Boolean))
        Dim until = DateTime.Now.AddSeconds(15)
        While Not done() AndAlso DateTime.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Assert.True(done(), "timed out")
    End Sub

    ''' <summary>
    ''' Runs click on the test thread; each modal dialog that it opens goes to answer, once, from the
    ''' dialog's own message loop (so that a dialog the answer opens is answered too).
    ''' </summary>
    Public Shared Sub Click(click As Action, answer As Action(Of Form))
        Dim answered As New HashSet(Of Form)
        Using t As New Timer() With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.IsHandleCreated AndAlso answered.Add(x)).ToList()
                                       Dim dialog = f
                                       f.BeginInvoke(New Action(Sub() answer(dialog)))
                                   Next
                               End Sub
            t.Start()
            click()
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Folder, True)
    End Sub
End Class
