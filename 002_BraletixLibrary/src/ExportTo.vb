' Supports exporting: GetFileName asks for a save path through a file dialog, and OpenExportedFile
' offers to open the result in the program associated with its type.
Imports System.Diagnostics
Imports System.Windows.Forms
Imports DevExpress.XtraEditors


Public Class ExportTo

    Public Shared Function GetFileName(ByVal [extension] As String, ByVal filter As String) As String

        Using saveFileDialog As New SaveFileDialog()
            saveFileDialog.Filter = filter
            saveFileDialog.DefaultExt = [extension]


            If saveFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Return saveFileDialog.FileName
            End If
        End Using
        ' A cancelled dialog returns an empty string, which callers should treat as no file
        ' chosen.
        Return String.Empty
    End Function

    Public Shared Sub OpenExportedFile(ByVal fileName As String)
        If XtraMessageBox.Show("Do you want to open this file?", "Export", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then

            Dim useShellExecute As New Process()
            Try
                useShellExecute.StartInfo.FileName = fileName
                ' Any failure to start the file, for example no program registered for its
                ' extension, is silently ignored.
                useShellExecute.Start()
            Catch
            End Try
        End If
    End Sub

End Class
