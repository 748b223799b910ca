Imports System.Windows.Forms
Imports Braletix.Library
Imports DevExpress.XtraEditors
Imports MimeKit

<Collection("SQL stand-in")>
Public Class FormTests
    ''' <summary>
    ''' The subject is "Booking " and the ID, so booking 12 gives "Booking 12", which the SMTP
    ''' transcript check relies on. The one recipient uses the address as both its display name and
    ''' its address.
    ''' </summary>
    Private Shared Function Message(ByVal booking As Long, ByVal sendTo As String, ByVal content As String) As MyMessage
        Return New MyMessage With {.BookingID = booking, .Content = content, .EmailSubject = "Booking " & booking, .MsgType = SMSUtils.MessageType.SMS,
            .SentTo = New List(Of MailboxAddress) From {New MailboxAddress(sendTo, sendTo)}}
    End Function

    ''' <summary>
    ''' The tabs a layout shows.
    ''' </summary>
    Private Shared Function Tabs(ByVal layout As Control) As String()
        ' Single() throws unless the layout directly holds exactly one TabControl. The captions
        ' come back in tab order, which the array comparisons depend on.
        Return layout.Controls.OfType(Of TabControl)().Single().TabPages.Cast(Of TabPage)().Select(Function(p) p.Text).ToArray()
    End Function

    ''' <summary>
    ''' Runs twenty rounds of DoEvents so that queued messages (layout, loading, painting) are
    ''' handled before a test reads the controls. It waits a fixed number of rounds rather than for
    ''' a condition.
    ''' </summary>
    Private Shared Sub Pump()
        For i As Integer = 1 To 20
            Application.DoEvents()
        Next
    End Sub

    <Fact>
    Public Sub EditedSmsTextGoesBackIntoEveryMessageItStandsFor()
        ' Two messages for booking 12 share the same text. The one for booking 15 has different
        ' text.
        Dim msgs As New List(Of MyMessage) From {Message(12, "0400111222", "Start 7am"), Message(12, "0400333444", "Start 7am"), Message(15, "0400555666", "Start 8am")}
        Using form As New frmChangeSMSMessage("Send SMS", msgs)
            form.Show()
            ' With identical messages grouped, the two matching booking-12 messages share one
            ' editor, as the Assert.Single and the second phone number below show.
            form.chkIdentical.Checked = True
            Pump()

            Dim editors = form.XtraTabControl1.TabPages(0).Controls(0).Controls.OfType(Of ctrSMS)().ToList()
            Assert.Single(editors)
            Assert.Contains("0400333444", editors(0).Phones)
            editors(0).Content = "Start 6am"
            ' The edited text must reach both grouped messages. Booking 15's message is left as it
            ' was, giving "Start 6am", "Start 6am", "Start 8am".
            form.btnOk.PerformClick()
        End Using

        Assert.Equal({"Start 6am", "Start 6am", "Start 8am"}, msgs.Select(Function(m) m.Content))
    End Sub

    <Fact>
    Public Sub AuditShowsTheRowsHistory()
        Dim db As New StandInDatabase()
        ' Two audit rows. The second row's user is what the GetDataRow(1) check reads back.
        db.Answer("spExplainAudit", "AuditDate,UserName,Action,isDeleted", {New Date(2025, 5, 1), "ann", "Inserted", False}, {New Date(2025, 5, 2), "bob", "Deleted", True})
        Using ctr As New ctrAudit()
            ctr.InitMe("OperatorPortfolio", 9)

            Assert.Equal(2, ctr.vwContact.RowCount)
            Assert.Equal("bob", ctr.vwContact.GetDataRow(1)("UserName"))
        End Using
    End Sub

    ''' <summary>
    ''' The Supplier Types import (columns Name, required, and Color) and a sheet of one row under
    ''' the captions given, with the Error and Valid columns the validation fills.
    ''' </summary>
    Private Shared Sub SupplierTypesImport(db As StandInDatabase, captions As String(), row As Object(), ByRef sheet As DataTable, ByRef tables As DataTable)
        ' Maps each sheet column to its procedure parameter and says whether it is required. Name
        ' is required and Color is not; the later missing-mapping message depends on this.
        db.Answer("procImport.columns", "excelcol,par,isrequired", {"Name", "@Name", True}, {"Color", "@Color", False})
        ' Names the procedure and submode that validation and import call, and that show up as
        ' @submode in the log.
        db.Answer("procImport.import", "sp,SubMode", {"procSupplierTypeImport", "types"})
        sheet = New DataTable()
        For Each caption In captions
            sheet.Columns.Add(caption)
        Next
        sheet.Columns.Add("Error")
        ' Error and Valid are added after the caption columns. The tests pass them to InitMe and
        ' ValidateRows by name.
        sheet.Columns.Add("Valid", GetType(Boolean))
        ' The row gives values only for the caption columns, so Error and Valid start out empty.
        sheet.Rows.Add(row)
        tables = New DataTable()
        tables.Columns.Add("id")
        tables.Columns.Add("name")
        ' One target table. Its display name matches the sheet name used in
        ' SheetRowsAreMappedToTheImportProcedure.
        tables.Rows.Add("SupplierType", "Supplier Types")
    End Sub

    <Fact>
    Public Sub SheetRowsAreMappedToTheImportProcedure()
        Dim db As New StandInDatabase()
        Dim sheet As DataTable = Nothing, tables As DataTable = Nothing
        SupplierTypesImport(db, {"Name", "Color"}, {"Mobile crane hire", "Red"}, sheet, tables)
        ' -65536 is Color.Red.ToArgb() (0xFFFF0000 read as Int32). The import writes it back as
        ' the Color element asserted at the end.
        db.Answer("procSupplierTypeImport.import", "tablename,id,color", {"SupplierType", 7, "-65536"})
        db.Answer("SystemSetting", "SystemColors", {""})

        Using form As New Form() With {.Width = 900}, ctr As New ctrSheet() With {.ImportProc = "procImport", .Dock = DockStyle.Fill}
            form.Controls.Add(ctr)
            ' The sheet name equals the table's display name "Supplier Types". Under that name the
            ' Color column is read as a colour. The "Old list" sheets below keep it as text.
            ctr.InitMe(sheet, "Supplier Types", tables, {"Error", "Valid"})
            form.Show()
            Pump()
            ' The colour reads as its name beside a swatch of it, and the names keep the width the best fit gave them
            ' once the text colour column is hidden.
            Dim grid = ctr.GridControl1
            Dim colour = grid.Columns("colmycolor")
            Assert.Equal("Red", grid.Rows(0).Cells(colour.Index).FormattedValue)
            Using shot As New System.Drawing.Bitmap(grid.Width, grid.Height)
                grid.DrawToBitmap(shot, New System.Drawing.Rectangle(0, 0, grid.Width, grid.Height))
                Dim cell = grid.GetCellDisplayRectangle(colour.Index, 0, True)
                ' The whole displayed cell is scanned pixel by pixel for at least one pure red
                ' pixel, the swatch beside the colour's name.
                Assert.Contains(System.Drawing.Color.Red.ToArgb(), From x In Enumerable.Range(cell.Left, cell.Width) From y In Enumerable.Range(cell.Top, cell.Height) Select shot.GetPixel(x, y).ToArgb())
            End Using
            Dim name = grid.Rows(0).Cells("colName")
            Assert.True(name.OwningColumn.Width > TextRenderer.MeasureText(CStr(name.FormattedValue), name.InheritedStyle.Font).Width)
            ' An empty string from ValidateRows means that no row was marked with an error.
            Assert.Equal("", ctr.ValidateRows("Error", "Valid"))
            Assert.True(ctr.Import())
        End Using

        Dim log = db.Executed
        ' Validation is called with the colour as its ARGB integer, not as the text "Red".
        Assert.Contains("StoredProcedure procSupplierTypeImport @mode=validate @submode=types @Name=Mobile crane hire @Color=" & System.Drawing.Color.Red.ToArgb(), log)
        Assert.Contains("<SupplierType ID=""7""><Color>-65536</Color></SupplierType>", log)
    End Sub

    <Fact>
    Public Sub AMappingPickedUnderACaptionIsWhatTheSheetIsImportedBy()
        Dim db As New StandInDatabase()
        Dim sheet As DataTable = Nothing, tables As DataTable = Nothing
        SupplierTypesImport(db, {"Title", "Colour"}, {"Crane hire", "Red"}, sheet, tables)
        Dim texts As New List(Of String)
        ' FormSteps.Click runs Import and hands any message box it opens to the handler, which
        ' records the text and closes the box. An empty texts list therefore means that no box was
        ' shown.
        Dim runImport = Sub(ctr As ctrSheet) FormSteps.Click(Sub() ctr.Import(),
                                                             Sub(box)
                                                                 texts.Add(FormSteps.MessageText(box))
                                                                 box.Close()
                                                             End Sub)

        Using form As New Form(), ctr As New ctrSheet() With {.ImportProc = "procImport", .Dock = DockStyle.Fill}
            form.Controls.Add(ctr)
            ctr.InitMe(sheet, "Old list", tables, {"Error", "Valid"})
            form.Show()
            Pump()
            ' A mouse click on the mapping editor under Title's caption opens it, and a click on its first row picks
            ' "Name", which then shows there. The grid paints when something changes, not again and again while the
            ' editor stands in the header: past 100 paints the editor is hidden, so that such a loop fails the count
            ' here instead of keeping the click from returning.
            Dim view = ctr.GridView1
            ' Scans the header strip 5 px from the top for the first x whose hit test lands on the
            ' Title column.
            Dim x = Enumerable.Range(0, ctr.GridControl1.Width).First(Function(i) view.CalcHitInfo(New System.Drawing.Point(i, 5)).Column Is view.Columns("Title"))
            Dim paints = 0
            AddHandler ctr.GridControl1.Paint, Sub()
                                                   paints += 1
                                                   If paints > 100 Then ctr.GridControl1.Controls.OfType(Of LookUpEdit)().ToList().ForEach(Sub(c) c.Hide())
                                               End Sub
            ' The click lands 10 px into the column and 10 px above the bottom of the column panel
            ' row, where the mapping editor stands.
            FormSteps.MouseClick(ctr.GridControl1, New System.Drawing.Point(x + 10, view.ColumnPanelRowHeight - 10))
            Assert.InRange(paints, 0, 5)
            Dim editor = ctr.GridControl1.Controls.OfType(Of LookUpEdit)().Single()
            Assert.True(editor.IsPopupOpen)
            ' A click 8 px below the editor lands on the first row of its open popup.
            FormSteps.MouseClick(editor, New System.Drawing.Point(10, editor.Height + 8))
            Assert.Equal("Name", editor.Text)
            paints = 0
            ' A second one-second wait must also stay at 5 paints or fewer, so the grid does not
            ' keep repainting once the value has been picked.
            FormSteps.Wait(1000)
            Assert.InRange(paints, 0, 5)
            ' The editor's "(select a mapping column)" has room beside its button; a width the user
            ' drags stays through the import.
            Dim title = Function() ctr.GridControl1.Columns.Cast(Of DataGridViewColumn)().Single(Function(c) c.Tag Is view.Columns("Title"))
            ' The font height stands in for the width of the editor's button. What is left must
            ' still be wider than the null text.
            Assert.True(title().Width - ctr.cboColumns.Appearance.Font.Height > TextRenderer.MeasureText(ctr.cboColumns.NullText, ctr.cboColumns.Appearance.Font).Width)
            title().Width += 40
            Dim dragged = title().Width
            runImport(ctr)
            Pump()
            Assert.Equal(dragged, title().Width)
            Assert.Empty(texts)
            Assert.Equal("", ctr.ValidateRows("Error", "Valid"))
            ' The value from the Title caption is passed as @Name. The log shows nothing between
            ' @Name and @isValid_.
            Assert.Contains("StoredProcedure procSupplierTypeImport @mode=validate @submode=types @Name=Crane hire @isValid_", db.Executed)

            ' Cleared again (as the editor's Backspace key clears it), the required Name has no mapping.
            editor.EditValue = Nothing
            runImport(ctr)
            Assert.Equal({"Please select a mapping column for 'Name'"}, texts)
        End Using
    End Sub

    ''' <summary>
    ''' A sheet of another name keeps its Color column as text, and its rows go to the procedure of the
    ''' table picked for it.
    ''' </summary>
    <Fact>
    Public Sub AnotherSheetsColourGoesToTheProcedureOfTheTablePicked()
        Dim db As New StandInDatabase()
        Dim sheet As DataTable = Nothing, tables As DataTable = Nothing
        SupplierTypesImport(db, {"Name", "Color"}, {"Crane hire", "Red"}, sheet, tables)
        ' A second target table, so that picking one is a real choice.
        tables.Rows.Add("MachineType", "Machine Types")

        Using form As New Form(), ctr As New ctrSheet() With {.ImportProc = "procImport", .Dock = DockStyle.Fill}
            form.Controls.Add(ctr)
            ctr.InitMe(sheet, "Old list", tables, {"Error", "Valid"})
            form.Show()
            Pump()
            ' This answer is set after the form is shown, so only the table picked next is read
            ' with the machine-type procedure and submode.
            db.Answer("procImport.import", "sp,SubMode", {"procMachineTypeImport", "machines"})
            ctr.cboTable.EditValue = "MachineType"
            Assert.Equal("", ctr.ValidateRows("Error", "Valid"))
        End Using

        ' Under the "Old list" sheet name the colour goes through as its text, "Red", not as an
        ' ARGB integer.
        Assert.Contains("StoredProcedure procMachineTypeImport @mode=validate @submode=machines @Name=Crane hire @Color=Red", db.Executed)
    End Sub

    ''' <summary>
    ''' Customer 4 with the contacts Amy, Ben and Tamy.
    ''' </summary>
    Private Shared Function CustomerWithContacts() As StandInDatabase
        Dim db As New StandInDatabase()
        ' The third contact's address ends with the first contact's whole address. The whole-entry
        ' test depends on this.
        db.Answer("CustomerContact_SelectAll_ByCustomerID", "CustomerContactId,ContactName,Email", {1, "Amy", "amy@mail.test"}, {2, "Ben", "ben@mail.test"}, {3, "Tamy", "tamy@mail.test"})
        ' RowFor builds the customer row from these column names and values through the given
        ' DAL.Customer constructor. Customer_Select then answers with it.
        Dim customer = StartTests.RowFor(Sub(r)
                                             Dim c As New DAL.Customer(r)
                                         End Sub, "CustomerID,Name,IsIndividual,LastName,LastUpdated,UpdatedBy,UpdateVer,PriceListID", 4, "Bayside Civil", False, "", Date.Now, 1, New Byte() {1}, 8)
        db.Answer("Customer_Select", customer)
        Return db
    End Function

    ''' <summary>
    ''' Each tick and untick of a contact, clicked with the mouse, shows in the Emails box at once.
    ''' </summary>
    <Fact>
    Public Sub CheckedContactsMakeTheEmailList()
        Dim db = CustomerWithContacts()

        ' The Emails box starts with the first contact's address, so ticks add to that entry and
        ' unticks remove from it.
        Using form As New frmSelectContact() With {.CustomerID = 4, .AllowMany = True, .ShowEmailTextbox = True, .Emails = "amy@mail.test"}
            form.Show()
            Pump()
            ' Only the customer's tab, selected, for hidden pages have no tab.
            Assert.Equal({"Customer Contacts"}, Tabs(form.LayoutControl1))
            Dim grid = form.griCustomerContact
            Assert.True(grid.Visible)
            ' Gives the centre of the GridColumn4 cell in the given row, where a mouse click
            ' toggles the tick.
            Dim tick = Function(row As Integer)
                           Dim cell = grid.GetCellDisplayRectangle(grid.Columns("GridColumn4").Index, row, False)
                           Return New System.Drawing.Point(cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2)
                       End Function
            ' Ticking the second row appends its address after the preset entry, separated by a
            ' semicolon.
            FormSteps.MouseClick(grid, tick(1))
            Assert.Equal("amy@mail.test;ben@mail.test", form.Emails)
            FormSteps.MouseClick(grid, tick(0))
            Assert.Equal("ben@mail.test", form.Emails)
            form.btnOk.PerformClick()

            Assert.Equal("ben@mail.test", form.Emails)
            ' Only contact 2 remains selected once the first row has been unticked.
            Assert.Equal("2", form.SelectedCustomerContactIds)
            Assert.Equal(DialogResult.OK, form.DialogResult)
        End Using
    End Sub

    ''' <summary>
    ''' With one contact allowed, ticking another takes the first's address out of the Emails box; an address
    ''' is found in the box only as a whole entry, not inside a longer one.
    ''' </summary>
    <Fact>
    Public Sub TickedContactsChangeTheEmailListByWholeAddresses()
        Dim db = CustomerWithContacts()
        ' Opens a fresh form with the given mode and preset, clicks the tick cell of each listed
        ' row in turn, and returns the Emails text.
        Dim emails = Function(allowMany As Boolean, preset As String, ticks As Integer()) As String
                         Using form As New frmSelectContact() With {.CustomerID = 4, .AllowMany = allowMany, .ShowEmailTextbox = True, .Emails = preset}
                             form.Show()
                             ' Long enough after the last form's click for this one not to make a double click.
                             FormSteps.Wait(600)
                             Dim grid = form.griCustomerContact
                             For Each row In ticks
                                 Dim cell = grid.GetCellDisplayRectangle(grid.Columns("GridColumn4").Index, row, False)
                                 FormSteps.MouseClick(grid, New System.Drawing.Point(cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2))
                             Next
                             Return form.Emails
                         End Using
                     End Function

        ' With only one contact allowed, ticking row 1 after row 0 replaces the first address
        ' instead of adding to it.
        Assert.Equal("ben@mail.test", emails(False, "", {0, 1}))
        ' The preset longer address contains the first contact's address but is not taken as it.
        ' Ticking row 0 therefore appends that address.
        Assert.Equal("tamy@mail.test;amy@mail.test", emails(True, "tamy@mail.test", {0}))
        ' When the whole entry is present, clicking row 0 removes just that entry and leaves the
        ' longer address that contains it.
        Assert.Equal("tamy@mail.test", emails(True, "tamy@mail.test;amy@mail.test", {0}))
    End Sub

    <Fact>
    Public Sub EmailFormSendsEachBookingsMail()
        Dim db As New StandInDatabase()
        ' StoredSmtpServer gives the server whose Session and Transcript are read after the form
        ' sends.
        Dim smtp = MessagingTests.StoredSmtpServer(db, 5)
        db.Answer("User_Select", "UserID,FullName,Email,UpdatedBy", {5, "Depot Office", "depot@mail.test", 1})
        ' The sender is user 5, whose address appears as MAIL FROM in the transcript.
        GlobalApp.currentUser = New DAL.User With {.UserID = 5}

        Using form As New frmEmail({Message(12, "site@mail.test", "Your docket")}.ToList(), SMSUtils.EmailAttachmentSources.Free, "", AutoloadAttachment:=False)
            form.Show()
            Pump()
            ' The hidden WHS tabs and HTML content give their room: the attachments reach the bottom, Content
            ' stands under Subject.
            Dim email = DirectCast(form.XtraTabControl1.TabPages(0).Controls(0), ctrEmail)
            Assert.InRange(email.LayoutControl1.ClientSize.Height - email.griFile.Bottom, 0, 40)
            Assert.InRange(email.txtContent.Top - email.txtSubject.Bottom, 0, 30)
            form.cmdSend.PerformClick()
            Assert.Equal(DialogResult.OK, form.DialogResult)
        End Using

        ' Sending may finish after the form closes. The transcript is read only after the session
        ' ends, waiting up to ten seconds.
        smtp.Session.Wait(10000)
        Dim text = smtp.Transcript.ToString()
        Assert.Contains("MAIL FROM:<depot@mail.test>", text)
        Assert.Contains("RCPT TO:<site@mail.test>", text)
        Assert.Contains("Subject: Booking 12", text)
    End Sub

    ''' <summary>
    ''' When a later booking's mail fails after an earlier one went out, the form tells of the sent mail and
    ''' closes, so Send cannot send the first again.
    ''' </summary>
    <Fact>
    Public Sub EmailFormClosesWhenALaterBookingsMailFails()
        Dim db As New StandInDatabase()
        ' The server takes one session, so the second booking's mail finds no server.
        MessagingTests.StoredSmtpServer(db, 5)
        db.Answer("User_Select", "UserID,FullName,Email,UpdatedBy", {5, "Depot Office", "depot@mail.test", 1})
        GlobalApp.currentUser = New DAL.User With {.UserID = 5}
        ' Counts EmailSent events. It must end at 1: the first booking's mail went out and the
        ' second failed.
        Dim sent = 0

        Using form As New frmEmail({Message(12, "site@mail.test", "Your docket"), Message(15, "yard@mail.test", "Your docket")}.ToList(), SMSUtils.EmailAttachmentSources.Free, "", AutoloadAttachment:=False)
            AddHandler form.EmailSent, Sub() sent += 1
            form.Show()
            Pump()
            ' The failure's message box is closed as a user would.
            FormSteps.Click(Sub() form.cmdSend.PerformClick(), Sub(box) box.Close())
            ' Abort, not OK, marks the partly sent batch.
            Assert.Equal(DialogResult.Abort, form.DialogResult)
        End Using

        Assert.Equal(1, sent)
    End Sub

    <Fact>
    Public Sub EmailFormLoadsEachBookingsAttachmentsThroughTheStartsConnection()
        Dim db As New StandInDatabase()
        ' Minimal settings, settings-extension and user rows for the form to load.
        db.Answer("SystemSetting", StandInDatabase.Table("SystemSettingID:Int32", {1}))
        db.Answer("SystemSettingExt", StandInDatabase.Table("id:Int32", {1}))
        db.Answer("User", "UserID:Int32,FullName,UpdatedBy:Int32", {1, "Admin", 1})
        db.Answer("spEmailAttachments.CustomerEmail", "SourceId,SourceType,filename,displayname", {7, "Booking", "docket.pdf", "Docket"})
        _dorvirio.Attachment.DAL.FileAttachment.g_ConnectionString = ""
        ' InitSharedModule is given the database's connection string, the one the attachment
        ' loading is expected to use for every booking.
        SharedModule.InitSharedModule("test", db.ConnectionString)

        Using form As New frmEmail({Message(12, "site@mail.test", "Your docket"), Message(15, "yard@mail.test", "Your docket")}.ToList(), SMSUtils.EmailAttachmentSources.Free, "")
            Dim pages = form.XtraTabControl1.TabPages.Cast(Of DevExpress.XtraTab.XtraTabPage)().ToList()
            ' One tab per message, captioned "Booking ID# " and the booking ID, in list order.
            Assert.Equal({"Booking ID# 12", "Booking ID# 15"}, pages.Select(Function(p) p.Text))
            For Each page In pages
                ' Each booking's tab shows the "Docket" attachment row from spEmailAttachments.
                Dim files = DirectCast(DirectCast(page.Controls(0), ctrEmail).griFile.DataSource, DataTable)
                Assert.Equal("Docket", files.Rows(0)("displayname"))
            Next
        End Using
    End Sub

    ''' <summary>
    ''' The e-mail form's attachments: the size total stands in the footer row under Size (KB), clear of the
    ''' headers, and the top row, "Click here to add new file", adds the file chosen through its Select file.
    ''' </summary>
    <Fact>
    Public Sub EmailFormsAttachmentsShowTheirSizeTotalAndTheTopRowAddsAFile()
        Dim db As New StandInDatabase()
        db.Answer("SystemSetting", StandInDatabase.Table("SystemSettingID:Int32", {1}))
        db.Answer("SystemSettingExt", StandInDatabase.Table("id:Int32", {1}))
        db.Answer("User", "UserID:Int32,FullName,UpdatedBy:Int32", {1, "Admin", 1})
        ' SizeInKB of 0.1 is the single row's size, so the footer total must read "0.1".
        db.Answer("spEmailAttachments.CustomerEmail", "SourceId,SourceType,filename,displayname,SizeInKB", {7, "Booking", "docket.pdf", "Docket", 0.1D})
        _dorvirio.Attachment.DAL.FileAttachment.g_ConnectionString = ""
        SharedModule.InitSharedModule("test", db.ConnectionString)
        Dim plan = Path.Combine(db.Folder, "plan.pdf")
        ' A real file in the database folder for the file dialog to pick.
        File.WriteAllText(plan, "plan")

        Using form As New frmEmail({Message(12, "site@mail.test", "Your docket")}.ToList(), SMSUtils.EmailAttachmentSources.Free, "")
            ' No mail server is stored: the form's message box says so and is closed.
            FormSteps.Click(Sub() form.Show(), Sub(box) box.Close())
            Pump()
            Dim ctr = DirectCast(form.XtraTabControl1.TabPages(0).Controls(0), ctrEmail)
            Dim grid = ctr.griFile
            Dim column = Function(name As String) grid.GetColumnDisplayRectangle(grid.Columns(name).Index, False)

            ' Nothing visible sits over the top of the GridColumn1 header, so the total stays
            ' clear of the headers.
            Assert.Null(grid.GetChildAtPoint(New System.Drawing.Point(column("GridColumn1").X + 5, 5), GetChildAtPointSkip.Invisible))
            Dim size = New System.Drawing.Point(column("GridColumn29").X + 5, grid.ClientSize.Height - 5)
            ' A point 5 px above the grid's client bottom, under the size column, must fall on the
            ' footer. Its child control there shows the total.
            Dim footer = grid.GetChildAtPoint(size, GetChildAtPointSkip.Invisible)
            Assert.Equal("0.1", footer.GetChildAtPoint(New System.Drawing.Point(size.X - footer.Left, size.Y - footer.Top)).Text)

            ' Five px above the end of the header band, in the GridColumn3 column, stands the "add
            ' new file" row.
            Dim top = New System.Drawing.Point(column("GridColumn3").X + 5, grid.ColumnHeadersHeight - 5)
            Assert.Equal("Click here to add new file", grid.GetChildAtPoint(top, GetChildAtPointSkip.Invisible).Text)
            FormSteps.Click(Sub()
                                FormSteps.MouseClick(grid, top)
                                ' Select file, the first button the click offers under the row
                                FormSteps.MouseClick(grid, New System.Drawing.Point(top.X + 10, grid.ColumnHeadersHeight + 10))
                            End Sub,
                            Sub(dialog)
                                FormSteps.GoHome(dialog)
                                ' Mono's file dialog: the file name is its one editable combo box.
                                dialog.Controls.OfType(Of ComboBox)().Single(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = plan
                                ' The "&" mnemonic marker is stripped before comparing button
                                ' captions.
                                dialog.Controls.OfType(Of Button)().Single(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                            End Sub)
            Dim files = DirectCast(grid.DataSource, DataTable).Rows.Cast(Of DataRow)()
            ' The chosen file is appended after the loaded attachment. Its display name is the
            ' file name and its filename is the full path.
            Assert.Equal({"Docket", "plan.pdf"}, files.Select(Function(r) r("displayname")))
            Assert.Equal(plan, files.Last()("filename"))
        End Using
    End Sub

    <Fact>
    Public Sub AProjectsOverriddenSupplierRateIsSaved()
        Dim db As New StandInDatabase()
        GlobalApp.currentUser = New DAL.User With {.UserID = 5}
        db.Answer("RateType_SelectAll", "RateTypeID,TypeName", {1, "Hourly"}, {2, "Daily"})
        ' Project 10 has no machine or supplier set and uses rate type 2, which the save passes as
        ' @RateTypeID.
        db.Answer("CivilProjects", "CivilProjectsID,MachineID,SupplierMachineID,SupplierID,StartDate,RateTypeId,Rate", {10, DBNull.Value, DBNull.Value, DBNull.Value, New Date(2025, 7, 1), 2, 850D})
        db.Answer("SupplierMachineAttachment_SelectByMachineIDWithAttachmentsIDs", StandInDatabase.Table("SupplierMachineID:Int32"))

        Using form As New frmSetSupplierRate(10)
            form.Show()
            Pump()
            Dim rate = form.ctrSupplierRateMatrix1.spOverwriteRate
            ' A value is set first so that the box has text whose last character can be measured
            ' against the spin buttons.
            rate.Value = 900D
            ' The rate, right-aligned, ends where the spin buttons begin.
            Dim spin = rate.GetChildAtPoint(New System.Drawing.Point(rate.Width - 8, rate.Height \ 2))
            ' The gap from the last character's position to the spin buttons' left edge must be
            ' between 1 and 12 px.
            Assert.InRange(spin.Left - rate.GetPositionFromCharIndex(rate.Text.Length - 1).X, 1, 12)
            ' A rate typed and confirmed by the button's shortcut, while the rate box keeps the focus.
            rate.SelectAll()
            ' The typed text replaces the earlier value. The confirm must save 12.5, as the log
            ' check shows.
            rate.SelectedText = "12.5"
            form.btnConfirm.PerformClick()
            Assert.Equal(DialogResult.OK, form.DialogResult)
        End Using

        Assert.Contains("StoredProcedure spCivilProjects_SetSupplierRate", db.Executed)
        Assert.Contains("@isOverrideSupplierRate=True @OverrideSupplierRate=12.5 @RateTypeID=2", db.Executed)
        Assert.Contains("@CivilProjectsID=10 @userId=5", db.Executed)
    End Sub
    <Fact>
    Public Sub ASuppliersActiveComplianceItemsAreListed()
        Dim db = New StandInDatabase()
        GlobalApp.currentUser = New DAL.User With {.UserID = 5, .IsAdministrator = True}
        ' Two supplier items: one unlinked and one linked. Both must appear in this order.
        db.Answer("spPortfolio.suppliers", "OperatorPortfolioID,proftfoliotype,Name,Identifier,ExpiryDate,isArchive,PortfolioTags,isLinked",
                  {31, "Insurance", "Public liability", "PL-1", New Date(2026, 1, 31), False, "", False}, {32, "Licence", "EPA licence", "EPA-9", New Date(2025, 12, 1), False, "", True})

        Using host As New Form(), ctr As New ctrPortfolio() With {.Dock = DockStyle.Fill}
            host.Controls.Add(ctr)
            host.Show()
            ctr.Init(9, DAL.PortfolioSource.SupplierPortfolio, 9, "")
            ' Rows load after Init returns, so the test waits until two rows are shown instead of
            ' pumping a fixed number of times.
            FormSteps.Pump(Function() ctr.vwPortfolio.RowCount >= 2)

            Assert.Equal("Public liability", ctr.vwPortfolio.GetDataRow(0)("Name"))
            Assert.Equal("EPA-9", ctr.vwPortfolio.GetDataRow(1)("Identifier"))
            Assert.False(ctr.vwPortfolio.Columns("isArchive").Visible)
            Assert.True(ctr.cmdAdd.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' The stand-in with what a supplier's PortfolioForm reads as it opens: one item type, a broker,
    ''' two users and no attachments.
    ''' </summary>
    Private Shared Function PortfolioStandIn() As StandInDatabase
        Dim db = New StandInDatabase()
        GlobalApp.currentUser = New DAL.User With {.UserID = 5, .IsAdministrator = True}
        ' Attachments are stored under the database folder.
        GlobalApp.Settings = New DAL.SystemSetting(StartTests.SettingsRow("AttachmentLocation", db.Folder).Rows(0))
        db.Answer("spLabels", "Label", {"Annual"})
        db.Answer("PortfolioType_SelectAll_By_PortfolioSource", "PortfolioTypeID,TypeName,ShowBroker,Notes,DisplayOrder", {4, "Insurance", False, "Certificate of currency", 1})
        ' The list and the single select give the same type row, ID 4. Its Notes become the item's
        ' general notes when saved.
        db.Answer("PortfolioType_Select", "PortfolioTypeID,TypeName,ShowBroker,Notes,DisplayOrder", {4, "Insurance", False, "Certificate of currency", 1})
        db.Answer("Broker", "BrokerId,BrokerCompanyName", {1, "Acme Brokers"})
        db.Answer("spCompliance", "SupplierID,Name", {9, "Bayside Plant"})
        ' User 5 is preselected, which is why the save logs @selectedIds=5.
        db.Answer("spOperatorPortfolioUser", "userid,FullName,isSelected", {5, "Depot Office", True}, {6, "Yard", False})
        db.Answer("spPortfolioRequirement.Competencies_byPortfoliotype", "Id,Name", {3, "Working at heights"}, {8, "Confined space"})
        ' The item already holds competency 8. An edited item saves that set unchanged.
        db.Answer("spPortfolioRequirement.get_competencies_portfolio", "competencies", {"8"})
        ' An empty attachment table. Its arrival as the attachment grid's DataSource marks the
        ' form as loaded.
        db.Answer("FileAttachment_SelectAll_BySourceTypeAndSourceID", StandInDatabase.Table("FileAttachmentId:Int32"))
        Return db
    End Function

    ''' <summary>
    ''' Opens supplier 9's PortfolioForm on the item (0 for a new one), lets fill change it, saves
    ''' and gives the texts of the message boxes that were shown, each closed as a user would.
    ''' </summary>
    Private Shared Function SavePortfolio(ByVal portfolioID As Long, ByVal fill As Action(Of PortfolioForm)) As List(Of String)
        Dim texts As New List(Of String)
        Using form As New PortfolioForm(0, 9, portfolioID, 0, DAL.PortfolioSource.SupplierPortfolio, 0)
            ' Everything runs inside Click, so any message box shown while opening, filling or
            ' saving is recorded and closed.
            FormSteps.Click(Sub()
                                form.Show()
                                FormSteps.Pump(Function() form.FileAttachment1.griAttachments.DataSource IsNot Nothing)
                                fill(form)
                                form.cmdSave.PerformClick()
                            End Sub,
                            Sub(box)
                                texts.Add(FormSteps.MessageText(box))
                                box.Close()
                            End Sub)
            ' Closing after a save must leave DialogResult at OK.
            Assert.Equal(DialogResult.OK, form.DialogResult)
        End Using
        Return texts
    End Function

    <Fact>
    Public Sub AComplianceItemAddedThroughThePortfolioFormIsSaved()
        Dim db = PortfolioStandIn()

        Dim texts = SavePortfolio(0, Sub(form)
                                         Assert.Equal({"Details", "Documents"}, Tabs(form.LayoutControl1))
                                         ' Index 1 picks the only type, as @PortfolioTypeID=4 in
                                         ' the log shows.
                                         form.cboPortfolioType.SelectedIndex = 1
                                         form.txtName.Text = "Public liability"
                                         form.txtIdentifier.Text = "PL-1"
                                         form.dateExpiry.EditValue = New Date(2026, 1, 31)
                                     End Sub)

        Assert.Equal({"Portfolio item saved successfully."}, texts)
        Dim log = db.Executed
        Assert.Contains("StoredProcedure OperatorPortfolio_Insert @SupplierContactID=NULL @PortfolioTypeID=4 @Name=Public liability @Identifier=PL-1 @Description= @ExpiryDate=01/31/2026 00:00:00 ", log)
        ' General notes come from the type's Notes. AddedBy is the current user, 5.
        Assert.Contains("@GeneralNotes=Certificate of currency @AddedBy=5 ", log)
        Assert.Contains("@SupplierID=9 ", log)
        Assert.Contains("@mode=save @selectedIds=5", log)
    End Sub

    <Fact>
    Public Sub SaveAndKeepOpenSavesTheChosenCompetenciesWithTheNewItem()
        Dim db = PortfolioStandIn()
        Dim texts As New List(Of String)
        Using form As New PortfolioForm(0, 9, 0, 0, DAL.PortfolioSource.SupplierPortfolio, 0)
            FormSteps.Click(Sub()
                                form.Show()
                                FormSteps.Pump(Function() form.FileAttachment1.griAttachments.DataSource IsNot Nothing)
                                form.cboPortfolioType.SelectedIndex = 1
                                form.txtName.Text = "Public liability"
                                ' Picks competency 3, which the save sends as @competencies=3.
                                form.cboCompetencies.SetEditValue("3")
                                ' Save and keep open is used, so no DialogResult is checked. Only
                                ' the message and the log are.
                                form.cmdSaveAndKeep.PerformClick()
                            End Sub,
                            Sub(box)
                                texts.Add(FormSteps.MessageText(box))
                                box.Close()
                            End Sub)
        End Using

        Assert.Equal({"Portfolio item saved successfully."}, texts)
        Assert.Contains("@mode=save_competencies_portfolio @competencies=3", db.Executed)
    End Sub

    <Fact>
    Public Sub AnEditedComplianceItemIsUpdatedInPlace()
        Dim db = PortfolioStandIn()
        ' Item 31, which the form loads for editing. Its Name must show in txtName.
        db.Answer("OperatorPortfolio_Select", StartTests.RowFor(Function(r) New DAL.OperatorPortfolio(r), "OperatorPortfolioID,SupplierID,PortfolioTypeID,Name,Identifier,ExpiryDate,SMSExpiryReminder,BookingReminder,GeneralNotes,AddedBy,LastUpdated,UpdatedBy,UpdateVer",
                                          31L, 9L, 4, "Public liability", "PL-1", New Date(2026, 1, 31), False, True, "", 2, Date.Now, 2, New Byte() {7}))

        Dim texts = SavePortfolio(31, Sub(form)
                                          ' An existing item also shows the Audit tab.
                                          Assert.Equal({"Details", "Documents", "Audit"}, Tabs(form.LayoutControl1))
                                          ' Update stands next to Close, in the place of the hidden Save and keep open.
                                          Assert.InRange(form.btnCancel.Left - form.cmdSave.Right, 0, 10)
                                          Assert.Equal("Public liability", form.txtName.Text)
                                          form.txtIdentifier.Text = "PL-2"
                                      End Sub)

        Assert.Equal({"Portfolio item updated successfully."}, texts)
        Dim log = db.Executed
        Assert.Contains("StoredProcedure OperatorPortfolio_Update @OperatorPortfolioID=31 ", log)
        Assert.Contains("@Identifier=PL-2 ", log)
        ' Editing must update row 31 in place and never insert a new item.
        Assert.DoesNotContain("OperatorPortfolio_Insert", log)
        ' The competencies read for item 31 (8) are saved back under its ID.
        Assert.Contains("StoredProcedure spPortfolioRequirement @id=31 @mode=save_competencies_portfolio @competencies=8", log)
    End Sub
End Class
