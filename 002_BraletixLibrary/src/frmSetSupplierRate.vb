' Lets a user pick a supplier rate and apply it to one civil project or to a set of bookings. The
' constructor used sets the mode, and a positive project ID selects project mode. When the form is
' shown, the rate matrix control is loaded with the machine, supplier and date from the project or
' from the first booking. Confirming reads the chosen rate back from that control and writes it
' through the data layer, closing with OK only if every write succeeds.
Imports DevExpress.XtraEditors

Public Class frmSetSupplierRate
    ''' <summary>
    ''' Set only by the booking constructor and stays Nothing in project mode.
    ''' </summary>
    Private mSelectedBookings As List(Of Integer)
    ''' <summary>
    ''' Stays zero unless the project constructor ran, and ShowSupplierRate and btnConfirm_Click
    ''' branch on it being positive.
    ''' </summary>
    Private mCivilProjectId As Integer
    Public Sub New(ByVal CivilProjectsID As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mCivilProjectId = CivilProjectsID

    End Sub
    Public Sub New(ByVal BookingIds As List(Of Integer))

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mSelectedBookings = BookingIds

    End Sub
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)

        Me.ShowSupplierRate()

    End Sub
    Private Sub ShowSupplierRate()

        If mCivilProjectId > 0 Then
            ctrSupplierRateMatrix1.SetBookingRate(mCivilProjectId)
            ' These fallbacks stay in use when the project row is missing or a column is DBNull:
            ' today's date and zero IDs.
            Dim lBookingDate As DateTime = DateTime.Now.Date()
            Dim lMachineID As Integer = 0
            Dim lSupplierMachineID As Integer = 0
            Dim lSupplierID As Integer = 0
            Dim lCivilProject As DataRow = DAL.CiviProjects.selectProject(mCivilProjectId)

            If Not lCivilProject Is Nothing Then
                If Not (DBNull.Value.Equals(lCivilProject("MachineID"))) Then lMachineID = CType(lCivilProject("MachineID"), Integer)
                If Not (DBNull.Value.Equals(lCivilProject("SupplierMachineID"))) Then lSupplierMachineID = CType(lCivilProject("SupplierMachineID"), Integer)
                If Not (DBNull.Value.Equals(lCivilProject("SupplierID"))) Then lSupplierID = CType(lCivilProject("SupplierID"), Integer)
                If Not (DBNull.Value.Equals(lCivilProject("StartDate"))) Then lBookingDate = CType(lCivilProject("StartDate"), DateTime)

            End If
            ctrSupplierRateMatrix1.RefreshMe(lBookingDate, lMachineID, lSupplierMachineID, lSupplierID, String.Empty)
        Else

            ' Only the first booking fills the matrix, but the chosen rate is still written to
            ' every selected booking on confirm.
            Dim lBooking As DAL.Booking = DAL.Booking.SelectBooking(mSelectedBookings(0))
            ctrSupplierRateMatrix1.SetBookingRate(lBooking)

            Dim lAttachmentIds As String = getAttachments(lBooking.BookingID, lBooking.MachineID)

            ctrSupplierRateMatrix1.RefreshMe(lBooking.BookingDate, lBooking.MachineID, lBooking.SupplierMachineID, lBooking.SupplierID, lAttachmentIds)

        End If

    End Sub
    ''' <summary>
    ''' Joins the attachment IDs with commas, so rows 5 and 9 give "5,9". A Nothing data set gives
    ''' an empty string, and an error returns whatever was joined so far.
    ''' </summary>
    Private Function getAttachments(ByVal BookingID As Integer, ByVal MachineID As Integer) As String

        Dim lReturn As String = ""

        Try
            Dim ds As DataSet = DAL.BookingExtended.SelectAllBookingAttachmentsByBookingID(BookingID, False)
            If Not ds Is Nothing Then

                For Each row As DataRow In ds.Tables(0).Rows
                    lReturn &= IIf(lReturn.Length > 0, ",", "") & row("AttachmentId").ToString
                Next

            End If

        Catch ex As Exception


        End Try
        Return lReturn
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()

    End Sub

    Private Sub btnConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfirm.Click

        ' A rate type ID of zero or less means no rate was chosen, so nothing is written and the
        ' dialog stays open.
        If ctrSupplierRateMatrix1.SelectedRateTypeID <= 0 Then
            XtraMessageBox.Show("Please select a rate to apply", "Set Supplier Rate", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        Try

            If mCivilProjectId > 0 Then
                'Write To CiviProject
                DAL.CiviProjects.spCivilProjects_SetSupplierRate(ctrSupplierRateMatrix1.OverrideSupplierRate, ctrSupplierRateMatrix1.SupplierRate, ctrSupplierRateMatrix1.SelectedRateTypeID, ctrSupplierRateMatrix1.SelectedRate, mCivilProjectId, GlobalApp.UsUserID)

            Else
                'Write to Booking
                For Each bookingId As Integer In mSelectedBookings
                    ' Each booking is written separately. If one call throws, earlier bookings
                    ' keep the new rate, later ones are skipped and the dialog stays open.
                    DAL.BookingExtended.SetSupplierRate(bookingId, ctrSupplierRateMatrix1.OverrideSupplierRate, ctrSupplierRateMatrix1.SupplierRate, ctrSupplierRateMatrix1.SelectedRateTypeID, ctrSupplierRateMatrix1.SelectedRate, True, GlobalApp.UsUserID)
                Next

            End If

            DialogResult = Windows.Forms.DialogResult.OK
            Close()

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

End Class
