''' <summary>
''' A folder for one test: the SQL Server stand-in's catalog (one DataSet XML file per procedure
''' and mode, see README) and, inside it, the shared attachment folder.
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

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Folder, True)
    End Sub
End Class
