' Wraps database access for WHS records, WHS types, machine links and generated WHS documents, and
' renders stored document templates to PDF or Word files. Almost every method builds an array of
' input SqlParameters and passes it to SqlHelper with the shared Utils.ConnectionString. Calls to
' ProcWHS and spGenerateWHSDocument pick their action with a @mode string, so one procedure serves
' several methods. DoProcessWSH and generateWHSDocument read template bytes through getWHSByID,
' write them to a temporary file, load that into a RichEditControl, let BookingTagsTranslation
' replace tags, then export. Both report their outcome as a string: the output path, an empty
' string when the save dialog is cancelled, or text starting with "ERROR:".
Imports System.Data.SqlClient
Imports Braletix.Library.DAL
Imports DevExpress.XtraEditors
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSplashScreen
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraPrinting
Imports System.ComponentModel

Namespace DAL
    Public Class WHS
        Public Shared Function save_Generate(Optional ByVal Full As Boolean = False) As DataTable

            Dim arParams(0) As SqlParameter
            arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = IIf(Full = True, "all_whs", "related_whs")

            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "ProcWHS", arParams)
            Return ds.Tables(0)

        End Function

        ''' <summary>
        ''' Returns the first table from ProcWHS. Full = False, the default, selects mode
        ''' "related_whs", and True selects "all_whs".
        ''' </summary>
        Public Shared Function getWHS(Optional ByVal Full As Boolean = False) As DataTable

            Dim arParams(0) As SqlParameter
            arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = IIf(Full = True, "all_whs", "related_whs")

            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "ProcWHS", arParams)
            Return ds.Tables(0)

        End Function

        ''' <summary>
        ''' Lists WHS types through ProcWHS mode "WHSTypes". No other parameter is sent.
        ''' </summary>
        Public Shared Function getWSHType() As DataTable
            Dim arParams(0) As SqlParameter
            arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = "WHSTypes"

            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "ProcWHS", arParams)
            Return ds.Tables(0)

        End Function
        ''' <summary>
        ''' Looks up one WHSTypes row with a parameterised text query instead of ProcWHS. Returns
        ''' the first matching row, or Nothing when no row has that id, so callers must test for
        ''' Nothing before reading columns.
        ''' </summary>
        Public Shared Function getWHSTypeByID(ByVal ID As Integer) As DataRow

            Dim arParams(1) As SqlParameter
            arParams(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = ID


            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from WHSTypes where id=@id", arParams)
            If ds.Tables(0).Rows.Count > 0 Then
                Return ds.Tables(0).Rows(0)
            Else
                Return Nothing
            End If

        End Function
        ''' <summary>
        ''' Writes only the displayOrder column of one WHSTypes row. Nothing is returned, so an id
        ''' that matches no row goes unnoticed by the caller.
        ''' </summary>
        Public Shared Sub UpdateWHSTypeOrd(displayOrder As Integer, id As Long)
            Dim arParams(1) As SqlParameter
            arParams(0) = New SqlParameter("@ID", SqlDbType.BigInt)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = id

            arParams(1) = New SqlParameter("@displayOrder", SqlDbType.Int)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = displayOrder

            Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "update WHSTypes set displayOrder=@displayOrder where id=@id", arParams)

        End Sub
        Public Shared Function getWHSByMachine(ByVal MachineID As Long, ByVal IncludeAll As Boolean) As DataTable
            Dim arParams(1) As SqlParameter
            arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = IIf(IncludeAll = True, "machine_related_all", "machine_related")

            arParams(1) = New SqlParameter("@MachineID", SqlDbType.BigInt)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = MachineID

            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "ProcWHS", arParams)
            Return ds.Tables(0)

        End Function

        Public Shared Function getWHSByBookingId(ByVal BookingId As Long) As DataTable
            Dim arParams(1) As SqlParameter
            arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = "by_booking_id"

            arParams(1) = New SqlParameter("@Id", SqlDbType.BigInt)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = BookingId

            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "ProcWHS", arParams)
            Return ds.Tables(0)

        End Function


        ''' <summary>
        ''' Fetches a single WHS row through ProcWHS mode "WHS_by_id". Both document generators read
        ''' the row's "TemplateContent" bytes and "template" file name. When this returns Nothing,
        ''' they stop and return a "cannot find" error string.
        ''' </summary>
        Public Shared Function getWHSByID(ByVal ID As Integer) As DataRow

            Dim arParams(1) As SqlParameter
            arParams(0) = New SqlParameter("@WHSId", SqlDbType.BigInt)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = ID
            arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = "WHS_by_id"
            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "ProcWHS", arParams)
            ' Only the first row is used if the procedure returns several. An empty table yields
            ' Nothing rather than an exception.
            If ds.Tables(0).Rows.Count > 0 Then
                Return ds.Tables(0).Rows(0)
            Else
                Return Nothing
            End If


        End Function

        ''' <summary>
        ''' Hands save_WHSAssetLink a machine id and all WHS ids as one string. The string is passed
        ''' through unchanged, so its format must be whatever that procedure parses.
        ''' </summary>
        Public Shared Sub SaveWHSAssetLink(MachineID As Long, WHSIDs As String)
            Dim arParams(2) As SqlParameter
            arParams(0) = New SqlParameter("@MachineID", SqlDbType.BigInt)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = MachineID

            arParams(1) = New SqlParameter("@WHSIDs", SqlDbType.VarChar)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = WHSIDs

            Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_WHSAssetLink", arParams)


        End Sub

        ''' <summary>
        ''' Inserts or updates a WHS record through Save_WHS and writes the id the procedure reports
        ''' back into the ByRef Id. Afterwards the caller's variable holds the stored record's id.
        ''' The result is True whenever the call completes; database errors surface as exceptions,
        ''' not as False.
        ''' </summary>
        Public Shared Function SaveWHS(ByRef Id As Long, WHSTypeId As Integer, Name As String,
            isAssetRelated As Boolean, TemplateContent() As Byte, Template As String) As Boolean
            Dim arParams(5) As SqlParameter
            arParams(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = Id


            arParams(1) = New SqlParameter("@isAssetRelated", SqlDbType.Bit)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = isAssetRelated

            arParams(2) = New SqlParameter("@WHSTypeId", SqlDbType.SmallInt)
            arParams(2).Direction = ParameterDirection.Input
            arParams(2).Value = WHSTypeId

            arParams(3) = New SqlParameter("@Name", SqlDbType.VarChar)
            arParams(3).Direction = ParameterDirection.Input
            arParams(3).Value = Name

            arParams(4) = New SqlParameter("@TemplateContent", SqlDbType.VarBinary)
            arParams(4).Direction = ParameterDirection.Input
            ' A null byte array is mapped to DBNull because an SqlParameter whose Value is Nothing
            ' counts as not supplied, which differs from sending SQL NULL.
            If TemplateContent Is Nothing Then
                arParams(4).Value = DBNull.Value
            Else
                arParams(4).Value = TemplateContent
            End If


            arParams(5) = New SqlParameter("@Template", SqlDbType.VarChar)
            arParams(5).Direction = ParameterDirection.Input
            arParams(5).Value = Template

            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_WHS", arParams)

            ' Reads column "id" of the first row. If Save_WHS returns no row, this line throws and
            ' the ByRef Id keeps the value the caller passed.
            Id = ds.Tables(0).Rows(0)("id")

            Return True

        End Function
        ''' <summary>
        ''' Deletes by id with a plain text statement and returns True even when no row matched.
        ''' </summary>
        Public Shared Function DeleteWHS(id As Long) As Boolean

            Dim arParams(0) As SqlParameter
            arParams(0) = New SqlParameter("@id", SqlDbType.BigInt)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = id

            Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "delete from WHS where id=@id", arParams)

            Return True

        End Function
        ''' <summary>
        ''' Mirrors SaveWHS for WHS types. Save_WHSTypes receives the id, name, display order and
        ''' updating user, and the "id" column of its first result row replaces the caller's Id.
        ''' </summary>
        Public Shared Function SaveWHSTypes(ByRef Id As Long, Name As String, DisplayOrder As Integer, UpdatedBy As Integer) As Boolean


            Dim arParams(3) As SqlParameter
            arParams(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = Id

            arParams(1) = New SqlParameter("@Name", SqlDbType.VarChar)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = Name

            arParams(2) = New SqlParameter("@DisplayOrder", SqlDbType.Int)
            arParams(2).Direction = ParameterDirection.Input
            arParams(2).Value = DisplayOrder

            arParams(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int)
            arParams(3).Direction = ParameterDirection.Input
            arParams(3).Value = UpdatedBy

            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_WHSTypes", arParams)

            Id = ds.Tables(0).Rows(0)("id")

            Return True

        End Function
        ''' <summary>
        ''' Removes one WHSTypes row by id with a plain text statement; an id that matches nothing
        ''' is not reported.
        ''' </summary>
        Public Shared Sub DeleteWHSType(id As Long)
            Dim arParams(0) As SqlParameter
            arParams(0) = New SqlParameter("@id", SqlDbType.BigInt)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = id

            Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "delete from WHSTypes where id=@id", arParams)

        End Sub

        ''' <summary>
        ''' Scales an image to a target Size and returns a new Bitmap that the caller must dispose;
        ''' the source image is neither changed nor disposed. With preserveAspectRatio, one factor
        ''' is applied to both sides, so the result fits inside the target box and may be smaller on
        ''' one axis. Without it, the image is stretched to exactly the target size.
        ''' </summary>
        Public Shared Function ResizeImage(image As Image, size As Size, Optional preserveAspectRatio As Boolean = True) As Image
            Dim newWidth As Int32
            Dim newHeight As Int32
            If preserveAspectRatio Then
                Dim originalWidth As Int32 = image.Width
                Dim originalHeight As Int32 = image.Height
                ' VB's / operator divides as floating point, so a 400 target over an 800 source
                ' gives 0.5 rather than 0.
                Dim percentWidth As Single = size.Width / originalWidth
                Dim percentHeight As Single = size.Height / originalHeight
                ' Taking the smaller factor keeps both sides inside the box. For an 800x600 image
                ' and a 400x400 target, percentWidth is 0.5 and percentHeight about 0.667, so 0.5
                ' wins and the result is 400x300.
                Dim percent As Single = If(percentHeight < percentWidth, percentHeight, percentWidth)
                ' CInt rounds half to even. A width of 333 scaled by 0.5 (166.5) becomes 166,
                ' while 335 scaled by 0.5 (167.5) becomes 168.
                newWidth = CInt(originalWidth * percent)
                newHeight = CInt(originalHeight * percent)
            Else
                newWidth = size.Width
                newHeight = size.Height
            End If
            Dim newImage As Image = New Bitmap(newWidth, newHeight)
            Using graphicsHandle As Graphics = Graphics.FromImage(newImage)
                ' Bicubic interpolation is used for the scaled drawing, and the whole source is
                ' drawn into the full new rectangle at the origin.
                graphicsHandle.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                graphicsHandle.DrawImage(image, 0, 0, newWidth, newHeight)
            End Using
            Return newImage
        End Function

        ''' <summary>
        ''' Runs spGenerateWHSDocument in mode "search" with the type, customer, site address and
        ''' date range, and returns its first table. Every argument is sent as a value; none is
        ''' mapped to DBNull here.
        ''' </summary>
        Public Shared Function Search(WhsTypeId As Integer, customerid As Integer,
                                      siteaddressId As Integer, fromDate As DateTime,
                                      toDate As DateTime) As DataTable

            Dim arParams(5) As SqlParameter
            arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = "search"

            arParams(1) = New SqlParameter("@customerid", SqlDbType.Int)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = customerid

            arParams(2) = New SqlParameter("@siteaddressId", SqlDbType.Int)
            arParams(2).Direction = ParameterDirection.Input
            arParams(2).Value = siteaddressId

            arParams(3) = New SqlParameter("@fromDate", SqlDbType.DateTime)
            arParams(3).Direction = ParameterDirection.Input
            arParams(3).Value = fromDate

            arParams(4) = New SqlParameter("@toDate", SqlDbType.DateTime)
            arParams(4).Direction = ParameterDirection.Input
            arParams(4).Value = toDate

            arParams(5) = New SqlParameter("@WhsTypeId", SqlDbType.Int)
            arParams(5).Direction = ParameterDirection.Input
            arParams(5).Value = WhsTypeId


            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spGenerateWHSDocument", arParams)

            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Fetches generated-document rows by id through spGenerateWHSDocument mode "searchById"
        ''' and returns the first table.
        ''' </summary>
        Public Shared Function SearchById(Id As Integer) As DataTable

            Dim arParams(1) As SqlParameter
            arParams(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = "searchById"

            arParams(1) = New SqlParameter("@Id", SqlDbType.Int)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = Id

            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spGenerateWHSDocument", arParams)

            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Turns the WHS template identified by WSHID into a PDF, with booking tags filled from
        ''' BookingID. The save dialog appears only when AskSaveFile is True; otherwise the PDF is
        ''' named after the template and placed via getFileTempPath. Returns the output path, an
        ''' empty string on cancel, or a message starting with "ERROR:" instead of throwing. Callers
        ''' must check that prefix before using the result as a path.
        ''' </summary>
        Public Shared Function DoProcessWSH(WSHID As Long, BookingID As Long, AskSaveFile As Boolean,
                                            Optional ByVal progress As SplashScreenManager = Nothing) As String

            Try

                Dim OutputPDFFilePath As String = ""

                ' getWHSByID takes an Integer, so WSHID is narrowed from Long here. A value
                ' outside the Integer range fails the conversion and comes back through the outer
                ' Catch as an "ERROR:" string.
                Dim WHSRow As DataRow = getWHSByID(WSHID)

                If WHSRow Is Nothing Then
                    Return "ERROR:Cannot find the WSHID"
                End If

                ' If the row's TemplateContent is DBNull, this conversion throws and the outer
                ' Catch turns it into an "ERROR:" result before any file is written.
                Dim TemplateContent() As Byte = WHSRow("TemplateContent")
                ' The temporary copy keeps the template's lower-cased extension, and its GUID file
                ' name keeps separate runs from writing to the same temporary file.
                Dim WHSFileExtension As String = IO.Path.GetExtension(WHSRow("template")).ToLower
                Dim WHSFilePath As String = _dorvirio.Attachment.Utils.getFileTempPath(System.Guid.NewGuid().ToString() & WHSFileExtension)

                ' The dialog runs before any wait form is shown. Cancelling returns "", and the
                ' outer Finally still closes a wait form the caller may have opened already.
                If AskSaveFile Then
                    Dim saveDialog As New SaveFileDialog()
                    saveDialog.DefaultExt = "pdf"
                    saveDialog.Filter = "PDF|*.pdf"
                    saveDialog.FileName = IO.Path.GetFileNameWithoutExtension(WHSRow("template"))

                    If saveDialog.ShowDialog() = DialogResult.OK Then
                        OutputPDFFilePath = saveDialog.FileName

                    Else
                        Return ""

                    End If
                Else
                    ' Without a dialog, the output takes the template's base name, so two runs for
                    ' the same template target the same PDF path.
                    OutputPDFFilePath = _dorvirio.Attachment.Utils.getFileTempPath(String.Format("{0}.pdf", IO.Path.GetFileNameWithoutExtension(WHSRow("template"))))

                End If

                ' The wait form is shown only if the caller passed a manager and no splash is
                ' visible yet, so a second one is never opened.
                If progress IsNot Nothing AndAlso Not progress.IsSplashFormVisible Then
                    progress.ShowWaitForm()
                End If
                If progress IsNot Nothing Then
                    progress.SetWaitFormDescription("Query Booking Information ...")
                End If
                ' This inner Try covers writing, loading, translating and exporting. Its Finally
                ' removes the temporary template whatever happens, and the outer Finally then
                ' closes the wait form.
                Try
                    Using fs = New System.IO.FileStream(WHSFilePath, IO.FileMode.Create, IO.FileAccess.Write)
                        fs.Write(TemplateContent, 0, TemplateContent.Length)
                    End Using
                    If progress IsNot Nothing Then
                        progress.SetWaitFormDescription("Replace fields ....")
                    End If
                    ' The control only hosts the document in memory and is disposed when the Using
                    ' block ends. BeginUpdate and EndUpdate bracket the load and tag replacement.
                    Using richedit As New RichEditControl
                        richedit.BeginUpdate()
                        richedit.LoadDocument(WHSFilePath)
                        ' Tags in richedit.Document are replaced from BookingID. The document is
                        ' edited in place, so the export below sees the filled values.
                        BookingTagsTranslation.Translate(BookingID, 0, CType(Nothing, BookingMessage), richedit.Document, False, 0)
                        richedit.EndUpdate()

                        ' The template copy is no longer needed once loaded, so it is removed
                        ' before export. The Finally repeats the check in case an earlier step
                        ' threw.
                        If IO.File.Exists(WHSFilePath) Then
                            IO.File.Delete(WHSFilePath)
                        End If
                        ' Output is compressed and images are not converted to JPEG. The High
                        ' quality setting applies only to images already exported as JPEG.
                        Dim expoptpdf As PdfExportOptions = New PdfExportOptions()
                        expoptpdf.Compressed = True
                        expoptpdf.ImageQuality = PdfJpegImageQuality.High
                        expoptpdf.ConvertImagesToJpeg = False
                        richedit.ExportToPdf(OutputPDFFilePath, expoptpdf)
                    End Using
                    If progress IsNot Nothing Then
                        progress.SetWaitFormDescription("DONE")
                    End If
                    Return OutputPDFFilePath
                Catch ex As Exception
                    ' Failures at this stage come back as "ERROR:" followed by the exception
                    ' message.
                    Return "ERROR:" & ex.Message
                Finally
                    If IO.File.Exists(WHSFilePath) Then
                        IO.File.Delete(WHSFilePath)
                    End If
                End Try

            Catch ex As Exception
                ' Catches errors raised before the inner Try, such as database failures in
                ' getWHSByID or the template conversion above.
                Return "ERROR:" & ex.Message
            Finally
                ' Runs on every exit path, including the early returns for a missing WHS row or a
                ' cancelled dialog. It closes the wait form whether this method or the caller
                ' opened it.
                If progress IsNot Nothing AndAlso progress.IsSplashFormVisible Then
                    progress.CloseWaitForm()
                End If

            End Try
        End Function

        ''' <summary>
        ''' Saves a generated WHS document through save_GenerateDocument and returns the Id from the
        ''' first row of its result. Id and Status are passed through as given, and the nullable
        ''' start and end dates become SQL NULL when they have no value.
        ''' </summary>
        Public Shared Function save_GenerateDocument(Id As Integer, Status As Integer, WHSTypeId As Integer, WSHID As Long, CustomerTypeId As Integer,
                CustomerId As Long, SiteAddressId As Long, Description As String, HighRiskWorkActivityIds As String,
                ApprovedVersion As Integer, StartDate As DateTime?, endDate As DateTime?,
                SalespersonId As Integer, SupplierMachineIds As String, userId As Integer, WHSDocumentNumber As String, AssetTypeIds As String) As Integer

            Dim arParams(16) As SqlParameter
            arParams(0) = New SqlParameter("@WHSId", SqlDbType.BigInt)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = WSHID

            arParams(1) = New SqlParameter("@CustomerTypeId", SqlDbType.Int)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = CustomerTypeId

            arParams(2) = New SqlParameter("@SiteAddressId", SqlDbType.Int)
            arParams(2).Direction = ParameterDirection.Input
            arParams(2).Value = SiteAddressId

            arParams(3) = New SqlParameter("@CustomerId", SqlDbType.Int)
            arParams(3).Direction = ParameterDirection.Input
            arParams(3).Value = CustomerId

            arParams(4) = New SqlParameter("@Description", SqlDbType.VarChar)
            arParams(4).Direction = ParameterDirection.Input
            arParams(4).Value = Description

            arParams(5) = New SqlParameter("@HighRiskWorkActivityIds", SqlDbType.VarChar)
            arParams(5).Direction = ParameterDirection.Input
            arParams(5).Value = HighRiskWorkActivityIds

            arParams(6) = New SqlParameter("@ApprovedVersion", SqlDbType.Int)
            arParams(6).Direction = ParameterDirection.Input
            arParams(6).Value = ApprovedVersion

            arParams(7) = New SqlParameter("@StartDate", SqlDbType.DateTime)
            arParams(7).Direction = ParameterDirection.Input
            ' A Nullable without a value must become DBNull, because assigning Nothing would leave
            ' the parameter unsupplied.
            If StartDate.HasValue Then
                arParams(7).Value = StartDate.Value
            Else
                arParams(7).Value = DBNull.Value
            End If

            arParams(8) = New SqlParameter("@EndDate", SqlDbType.DateTime)
            arParams(8).Direction = ParameterDirection.Input
            If endDate.HasValue Then
                arParams(8).Value = endDate.Value
            Else
                arParams(8).Value = DBNull.Value
            End If

            arParams(9) = New SqlParameter("@SalespersonId", SqlDbType.Int)
            arParams(9).Direction = ParameterDirection.Input
            arParams(9).Value = SalespersonId

            arParams(10) = New SqlParameter("@SupplierMachineIds", SqlDbType.VarChar)
            arParams(10).Direction = ParameterDirection.Input
            arParams(10).Value = SupplierMachineIds


            arParams(11) = New SqlParameter("@userId", SqlDbType.Int)
            arParams(11).Direction = ParameterDirection.Input
            arParams(11).Value = userId

            arParams(12) = New SqlParameter("@WHSTypeId", SqlDbType.Int)
            arParams(12).Direction = ParameterDirection.Input
            arParams(12).Value = WHSTypeId

            arParams(13) = New SqlParameter("@Id", SqlDbType.Int)
            arParams(13).Direction = ParameterDirection.Input
            arParams(13).Value = Id

            arParams(14) = New SqlParameter("@Status", SqlDbType.Int)
            arParams(14).Direction = ParameterDirection.Input
            arParams(14).Value = Status

            arParams(15) = New SqlParameter("@WHSDocumentNumber", SqlDbType.VarChar)
            arParams(15).Direction = ParameterDirection.Input
            arParams(15).Value = WHSDocumentNumber

            arParams(16) = New SqlParameter("@AssetTypeIds", SqlDbType.VarChar)
            arParams(16).Direction = ParameterDirection.Input
            arParams(16).Value = AssetTypeIds


            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_GenerateDocument", arParams)

            ' The Id column of the first row is converted to Integer on return. An empty result
            ' throws here instead of returning a value.
            Return ds.Tables(0).Rows(0)("Id")
        End Function

        ''' <summary>
        ''' Fills tags specific to one generated WHS document. spTagProcessing, in mode
        ''' "TranslateWHSDocument", returns tag values for that document and the current user, and
        ''' TranslateFromDataTable applies them to RTFDocument and messages. The shown caller passes
        ''' Nothing for messages together with its rich-edit document.
        ''' </summary>
        Private Shared Sub translateWHSDocumentTags(ByRef messages As List(Of BookingMessage), WHSDocumentDataId As Integer, Optional ByRef RTFDocument As DevExpress.XtraRichEdit.API.Native.Document = Nothing)

            Dim arParams(2) As SqlParameter
            arParams(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = WHSDocumentDataId

            arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = "TranslateWHSDocument"

            arParams(2) = New SqlParameter("@userId", SqlDbType.Int)
            arParams(2).Direction = ParameterDirection.Input
            arParams(2).Value = GlobalApp.UsUserID

            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTagProcessing", arParams)
            ' Only the first result table is used as the source of tag values.
            BookingTagsTranslation.TranslateFromDataTable(ds.Tables(0), messages, RTFDocument, Nothing)

        End Sub

        Public Shared Function generateWHSDocument(WHSDocumentDataId As Long, AskSaveFile As Boolean,
                                            Optional ByVal progress As SplashScreenManager = Nothing, Optional toDoc As Boolean = False) As String

            Try

                Dim OutputPDFFilePath As String = ""

                ' The empty third argument sends no asset type selection. The first row of the
                ' first table is the document record read below.
                Dim whsDocumentDataDS As DataSet = callGenerateWHSDocument("edit", WHSDocumentDataId, "")

                If whsDocumentDataDS.Tables(0).Rows.Count = 0 Then
                    Return "ERROR:Cannot find the WHSDocumentDataId"
                End If

                ' Each of these ids falls back to 0 when its column is DBNull, and that 0 is still
                ' passed to its tag translation below.
                Dim customerId As Integer = 0
                If Not DBNull.Value.Equals(whsDocumentDataDS.Tables(0).Rows(0)("CustomerId")) Then
                    customerId = CType(whsDocumentDataDS.Tables(0).Rows(0)("CustomerId"), Integer)
                End If
                Dim siteAddressId As Integer = 0
                If Not DBNull.Value.Equals(whsDocumentDataDS.Tables(0).Rows(0)("SiteAddressId")) Then
                    siteAddressId = CType(whsDocumentDataDS.Tables(0).Rows(0)("SiteAddressId"), Integer)
                End If
                Dim salesPersonId As Integer = 0
                If Not DBNull.Value.Equals(whsDocumentDataDS.Tables(0).Rows(0)("SalesPersonId")) Then
                    salesPersonId = CType(whsDocumentDataDS.Tables(0).Rows(0)("SalesPersonId"), Integer)
                End If

                ' The record's WHSId column chooses the template. It is converted to Integer to
                ' match getWHSByID.
                Dim WHSRow As DataRow = getWHSByID(CType(whsDocumentDataDS.Tables(0).Rows(0)("WHSId"), Integer))

                If WHSRow Is Nothing Then
                    Return "ERROR:Cannot find the WSHID"
                End If

                Dim TemplateContent() As Byte = WHSRow("TemplateContent")
                Dim WHSFileExtension As String = IO.Path.GetExtension(WHSRow("template")).ToLower
                Dim WHSFilePath As String = _dorvirio.Attachment.Utils.getFileTempPath(System.Guid.NewGuid().ToString() & WHSFileExtension)

                If AskSaveFile Then
                    Dim saveDialog As New SaveFileDialog()
                    saveDialog.DefaultExt = IIf(toDoc = True, "doc", "pdf")
                    saveDialog.Filter = IIf(toDoc = True, "MS Word|*.docx", "PDF|*.pdf")
                    saveDialog.FileName = IO.Path.GetFileNameWithoutExtension(WHSRow("template"))

                    If saveDialog.ShowDialog() = DialogResult.OK Then
                        OutputPDFFilePath = saveDialog.FileName

                    Else
                        Return ""

                    End If
                Else
                    ' Uses the same naming rule as DoProcessWSH: the template's base name plus
                    ' .docx or .pdf, in the temporary folder.
                    OutputPDFFilePath = _dorvirio.Attachment.Utils.getFileTempPath(String.Format(IIf(toDoc = True, "{0}.docx", "{0}.pdf"), IO.Path.GetFileNameWithoutExtension(WHSRow("template"))))

                End If

                If progress IsNot Nothing AndAlso Not progress.IsSplashFormVisible Then
                    progress.ShowWaitForm()
                End If
                If progress IsNot Nothing Then
                    progress.SetWaitFormDescription("Query Booking Information ...")
                End If
                Try
                    Using fs = New System.IO.FileStream(WHSFilePath, IO.FileMode.Create, IO.FileAccess.Write)
                        fs.Write(TemplateContent, 0, TemplateContent.Length)
                    End Using
                    If progress IsNot Nothing Then
                        progress.SetWaitFormDescription("Replace fields ....")
                    End If
                    Using richedit As New RichEditControl
                        richedit.BeginUpdate()
                        richedit.LoadDocument(WHSFilePath)

                        ' Tag passes run in this order on one document, each editing what the
                        ' previous pass left. Document-specific values come first, then
                        ' salesperson, customer and site address, then the general Translate with
                        ' booking id 0.
                        translateWHSDocumentTags(Nothing, WHSDocumentDataId, richedit.Document)
                        BookingTagsTranslation.translateSalesPersonTags(Nothing, salesPersonId, richedit.Document)
                        BookingTagsTranslation.translateCustomerTags(Nothing, customerId, richedit.Document)
                        BookingTagsTranslation.translateSiteAddressTags(Nothing, siteAddressId, richedit.Document)
                        BookingTagsTranslation.Translate(0, 0, CType(Nothing, BookingMessage), richedit.Document, False, 0)
                        richedit.EndUpdate()

                        If IO.File.Exists(WHSFilePath) Then
                            IO.File.Delete(WHSFilePath)
                        End If
                        ' Word output is saved from the control in OpenXml format. Otherwise the
                        ' same PDF options as DoProcessWSH are used.
                        If toDoc = True Then
                            richedit.SaveDocument(OutputPDFFilePath, DevExpress.XtraRichEdit.DocumentFormat.OpenXml)

                        Else
                            Dim expoptpdf As PdfExportOptions = New PdfExportOptions()
                            expoptpdf.Compressed = True
                            expoptpdf.ImageQuality = PdfJpegImageQuality.High
                            expoptpdf.ConvertImagesToJpeg = False
                            richedit.ExportToPdf(OutputPDFFilePath, expoptpdf)
                        End If
                    End Using
                    If progress IsNot Nothing Then
                        progress.SetWaitFormDescription("DONE")
                    End If
                    Return OutputPDFFilePath
                Catch ex As Exception
                    Return "ERROR:" & ex.Message
                Finally
                    If IO.File.Exists(WHSFilePath) Then
                        IO.File.Delete(WHSFilePath)
                    End If
                End Try

            Catch ex As Exception
                Return "ERROR:" & ex.Message
            Finally
                If progress IsNot Nothing AndAlso progress.IsSplashFormVisible Then
                    progress.CloseWaitForm()
                End If

            End Try
        End Function

        ''' <summary>
        ''' Fetches the data for emailing a booking's plant pack from spPlantPack mode "email". It
        ''' returns the whole DataSet, so callers can read more than one table.
        ''' </summary>
        Public Shared Function emailPlantPack(BookingID As Long) As DataSet

            Dim arParams(1) As SqlParameter
            arParams(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = BookingID

            arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = "email"

            Return Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spPlantPack", arParams)

        End Function

        ''' <summary>
        ''' Central call into spGenerateWHSDocument for a mode chosen by the caller;
        ''' generateWHSDocument uses it with "edit". The current user's id from GlobalApp.UsUserID
        ''' is always added, and selectedAssetTypeIds defaults to an empty string rather than NULL.
        ''' </summary>
        Public Shared Function callGenerateWHSDocument(mode As String, id As Integer, Optional selectedAssetTypeIds As String = "") As DataSet

            Dim arParams(3) As SqlParameter
            arParams(0) = New SqlParameter("@id", SqlDbType.BigInt)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = id

            arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = mode

            arParams(2) = New SqlParameter("@selectedAssetTypeIds", SqlDbType.VarChar)
            arParams(2).Direction = ParameterDirection.Input
            arParams(2).Value = selectedAssetTypeIds

            arParams(3) = New SqlParameter("@userId", SqlDbType.Int)
            arParams(3).Direction = ParameterDirection.Input
            arParams(3).Value = GlobalApp.UsUserID

            Return Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spGenerateWHSDocument", arParams)

        End Function

        ''' <summary>
        ''' Asks spGenerateWHSDocument, in mode "delete", to remove a generated document record,
        ''' sending the current user's id with it.
        ''' </summary>
        Public Shared Sub deleteWHSDocumentData(id As Integer)

            Dim arParams(2) As SqlParameter
            arParams(0) = New SqlParameter("@id", SqlDbType.BigInt)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = id

            arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = "delete"

            arParams(2) = New SqlParameter("@userId", SqlDbType.Int)
            arParams(2).Direction = ParameterDirection.Input
            arParams(2).Value = GlobalApp.UsUserID

            Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spGenerateWHSDocument", arParams)

        End Sub

        ''' <summary>
        ''' Sets a generated document's status through spGenerateWHSDocument mode "change_status".
        ''' The user id is taken from GlobalApp, not from an argument.
        ''' </summary>
        Public Shared Sub changeStatus(id As Integer, status As Integer)

            Dim arParams(3) As SqlParameter
            arParams(0) = New SqlParameter("@id", SqlDbType.BigInt)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = id

            arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = "change_status"

            arParams(2) = New SqlParameter("@userId", SqlDbType.Int)
            arParams(2).Direction = ParameterDirection.Input
            arParams(2).Value = GlobalApp.UsUserID

            arParams(3) = New SqlParameter("@Status", SqlDbType.Int)
            arParams(3).Direction = ParameterDirection.Input
            arParams(3).Value = status

            Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spGenerateWHSDocument", arParams)

        End Sub

        ''' <summary>
        ''' Creates a revision of a generated document through mode "CreateRevision" and returns the
        ''' Id column of the first result row. Unlike the other spGenerateWHSDocument helpers here,
        ''' it takes the user id from the caller rather than GlobalApp.
        ''' </summary>
        Public Shared Function CreateRevision(id As Integer, userId As Integer) As Integer

            Dim arParams(2) As SqlParameter
            arParams(0) = New SqlParameter("@id", SqlDbType.BigInt)
            arParams(0).Direction = ParameterDirection.Input
            arParams(0).Value = id

            arParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            arParams(1).Direction = ParameterDirection.Input
            arParams(1).Value = "CreateRevision"

            arParams(2) = New SqlParameter("@userId", SqlDbType.Int)
            arParams(2).Direction = ParameterDirection.Input
            arParams(2).Value = userId

            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spGenerateWHSDocument", arParams)

            Return ds.Tables(0).Rows(0)("Id")

        End Function

    End Class
End Namespace
