Imports Braletix.Library.DAL

<Collection("SQL stand-in")>
Public Class LookupTests
    <Fact>
    Public Sub LookupsAnswerWithTheRowAskedFor()
        Dim db As New StandInDatabase()
        db.Answer("spSalesPerson.by_name", "Id,Name", {7L, "Jo Smith"})
        ' The row answered by by_name is returned and read here by its Id column.
        Assert.Equal(7L, SalesPerson.getSalesPersonByName("Jo Smith")("Id"))
        db.Answer("spSafetyChecklist.byid", "Id,Question", {5L, "Harness checked?"})
        Assert.Equal("Harness checked?", SafetyChecklist.getById(5)("Question"))
    End Sub

    <Fact>
    Public Sub UpdatesSendEveryValueGiven()
        Dim db As New StandInDatabase()
        ' The update returns 0. Only the key and the presence of @UpdateVer are checked, not how
        ' the byte array is written.
        Assert.Equal(0, CustomerNote.UpdateCustomerNote(3, 9, "Gate code 1234", 2, New Date(2025, 5, 2), New Byte() {0, 0, 0, 0, 0, 0, 7, 209}, False, False))
        Assert.Contains("StoredProcedure CustomerNote_Update @CustomerNoteID=3 ", db.Executed)
        Assert.Contains(" @UpdateVer=", db.Executed)
        ' UpdateSystemSetting_DB is given the connection string explicitly, and it logs the
        ' database user and password as they were passed in.
        Assert.Equal(0, SystemSettingsExtended.UpdateSystemSetting_DB(db.ConnectionString, 1, "db-host", "plant", False, "report_user", "pw", New Date(2025, 5, 2)))
        Assert.Contains("@DBUsername=report_user @DBPassword=pw", db.Executed)
    End Sub

    <Fact>
    Public Sub NextWorkingDayEndsWhenNoWeekdayIsReportedWorking()
        Dim db As New StandInDatabase()
        Dim before = DateTime.Now
        ' Both overloads run on a worker thread, so a walk that never ends fails after 60 seconds
        ' instead of hanging the run. Nothing is answered here, so no weekday is reported working.
        Dim walk = Threading.Tasks.Task.Run(Function() {SystemSettingsExtended.GetNextWorkingDay(), SystemSettingsExtended.GetNextWorkingDay(New Date(2025, 5, 2))})
        Assert.True(walk.Wait(60000), "GetNextWorkingDay did not end")
        ' Both results must fall between the start of the test and its end, including the one that
        ' started from a fixed past date.
        Assert.All(walk.Result, Sub(d) Assert.InRange(d, before, DateTime.Now))
    End Sub

    <Fact>
    Public Sub DefaultSecurityPermissionsLoadAsXml()
        Dim doc As New Xml.XmlDocument()
        doc.LoadXml(SystemSettingsExtended.DefaultSecurityPermissions)
        ' The default permissions parse as XML, and their Settings/Booking/Add node reads True.
        Assert.Equal("True", doc.SelectSingleNode("/Settings/Booking/Add").InnerText)
    End Sub

    <Fact>
    Public Sub AFailedSupplierMachineSelectIsLogged()
        Dim db As New StandInDatabase()
        db.Answer("SupplierMachine_Select", "SupplierMachineID,SupplierID", {4, 9})
        ' The crash log is kept per UTC day under the common application data folder. Its length
        ' before the call marks where the new text starts.
        Dim log = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "CrashLogs", String.Format("crash_{0:yyyyMMdd}.log", DateTime.UtcNow))
        Dim logged = If(File.Exists(log), New FileInfo(log).Length, 0L)
        ' Given this two-column answer, the select must return Nothing and append an entry naming
        ' SelectSupplierMachine after the earlier length.
        Assert.Null(SupplierMachine.SelectSupplierMachine(4))
        Assert.Contains("SelectSupplierMachine", File.ReadAllText(log).Substring(CInt(logged)))
    End Sub
End Class
