Imports DevExpress.XtraEditors

''' <summary>
''' Picks one file to attach, with its description and whether operators see it. As with a file
''' dropped on ctrFileAttachment, a saved source (SourceId &gt; 0) or a Script source stores the file
''' at once; otherwise FileAttachment comes back pending, with FileAttachmentId 0 and the local path
''' in FullSourceFile, for ctrFileAttachment.Save to store later.
''' </summary>
Public Class AddAttachmentDialog
    Inherits XtraForm

    ''' <summary>
    ''' mSourceId and mSourceType are copied into the returned FileAttachment, and in cmdOK_Click
    ''' they decide whether the file is stored at once (SourceId above 0, or a Script source) or
    ''' left pending.
    ''' </summary>
    Private mSourceId As Long
    Private mSourceType As DAL.SourceType
    Private mLocationType As DAL.FileLocations.FileLocationTypes
    ''' <summary>
    ''' writeLog may be Nothing, so every call to it is guarded.
    ''' </summary>
    Private writeLog As Utils.WriteLogDelegate
    Friend WithEvents txtFile As New TextEdit()
    Friend WithEvents cmdBrowse As New SimpleButton()
    Friend WithEvents txtDescription As New TextEdit()
    Friend WithEvents chkViewable As New CheckEdit()
    Friend WithEvents cmdOK As New SimpleButton()
    Friend WithEvents cmdCancel As New SimpleButton()

    ''' <summary>
    ''' OnLoad reads this once, so it must be set before the dialog is shown. While the box is
    ''' hidden it stays checked, so isViewable comes back True.
    ''' </summary>
    Public Property DisableShowHideFromOperator As Boolean
    ''' <summary>
    ''' This stays Nothing unless OK gets through every check and any storing; it is the only result
    ''' a caller can read.
    ''' </summary>
    Public Property FileAttachment As DAL.FileAttachment
    ''' <summary>
    ''' The grid's name check: False keeps the file from being stored and the dialog open.
    ''' </summary>
    Public Property CheckName As Func(Of String, Boolean)

    Public Sub New(ByVal SourceId As Long, ByVal SourceType As DAL.SourceType, ByVal LocationType As DAL.FileLocations.FileLocationTypes, ByVal logFunc As Utils.WriteLogDelegate)
        mSourceId = SourceId
        mSourceType = SourceType
        mLocationType = LocationType
        writeLog = logFunc

        Text = "Add Attachment"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ClientSize = New Size(460, 150)
        Controls.Add(New Label() With {.Text = "File", .Location = New Point(12, 15), .AutoSize = True})
        txtFile.SetBounds(100, 12, 310, 22)
        cmdBrowse.Text = "..."
        cmdBrowse.SetBounds(416, 11, 32, 24)
        Controls.Add(New Label() With {.Text = "Description", .Location = New Point(12, 45), .AutoSize = True})
        txtDescription.SetBounds(100, 42, 348, 22)
        chkViewable.Text = "Show to operator"
        chkViewable.Checked = True
        chkViewable.SetBounds(100, 72, 200, 22)
        cmdOK.Text = "OK"
        cmdOK.SetBounds(292, 110, 75, 26)
        cmdCancel.Text = "Cancel"
        ' cmdOK has no DialogResult of its own, so a failed check leaves the dialog open until
        ' cmdOK_Click sets the result itself.
        cmdCancel.DialogResult = DialogResult.Cancel
        cmdCancel.SetBounds(373, 110, 75, 26)
        Controls.AddRange(New Control() {txtFile, cmdBrowse, txtDescription, chkViewable, cmdOK, cmdCancel})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        chkViewable.Visible = Not DisableShowHideFromOperator
    End Sub

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        Using dlg As New OpenFileDialog()
            ' Script sources take .sql files only, as in a drop.
            If mSourceType = DAL.SourceType.Script Then dlg.Filter = "SQL files (*.sql)|*.sql"
            If dlg.ShowDialog(Me) = DialogResult.OK Then txtFile.Text = dlg.FileName
        End Using
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        ' This starts at 0 so the Catch deletes a record only when save_FileAttachment has already
        ' created one.
        Dim fileAttachmentId As Integer = 0
        Try
            Dim fileName As String = txtFile.Text.Trim()
            ' An empty or blank box trims to "", which File.Exists rejects, so the same message
            ' covers a missing choice.
            If Not IO.File.Exists(fileName) Then
                XtraMessageBox.Show("Please choose a file to attach.", "Attachment", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' An exception from the size check lands in the Catch and its message is shown before
            ' any record exists.
            Utils.ValidateFileSize(fileName)
            Dim added As New DAL.FileAttachment()
            added.SourceType = mSourceType
            added.SourceId = mSourceId
            added.Name = IO.Path.GetFileName(fileName)
            ' Only the file name is checked, e.g. C:\docs\report.pdf gives report.pdf. A False
            ' result returns with no message and the dialog stays open.
            If CheckName IsNot Nothing AndAlso Not CheckName(added.Name) Then Exit Sub
            ' A blank description falls back to the name without extension, so report.pdf is
            ' described as report.
            added.Description = If(txtDescription.Text.Trim().Length > 0, txtDescription.Text.Trim(), IO.Path.GetFileNameWithoutExtension(fileName))
            added.isViewable = chkViewable.Checked
            added.SizeInKB = Utils.SizeInKB(fileName)
            added.FullSourceFile = fileName
            ' Other sources keep the default DocumentType.NA.
            If mSourceType = DAL.SourceType.Script Then added.documentType = DAL.DocumentType.Script
            If mSourceId > 0 Or mSourceType = DAL.SourceType.Script Then
                ' The record first, then the file; a failed copy deletes the record again.
                fileAttachmentId = DAL.FileAttachment.save_FileAttachment(0, mSourceType, mSourceId, added.Name, added.Description, DAL.FileAttachment.g_UserID, added.isViewable, added.documentType, False, False, added.SizeInKB)
                ' An id of 0 or less means no record was made. Throwing here reaches the Catch
                ' with fileAttachmentId still not positive, so nothing is deleted.
                If fileAttachmentId <= 0 Then Throw New Exception("File could not be attached.")
                Utils.SaveToFileSystem(fileName, added.Name, mSourceId, mSourceType, mLocationType, writeLog)
                ' The id is set only after the copy returns, so a pending or failed attachment
                ' never carries an id.
                added.FileAttachmentId = fileAttachmentId
            End If
            FileAttachment = added
            DialogResult = DialogResult.OK
        Catch ex As Exception
            If writeLog IsNot Nothing Then writeLog(ex)
            If fileAttachmentId > 0 Then DAL.FileAttachment.DeleteFileAttachment(fileAttachmentId)
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
