' Builds a truck quotation report: the constructor that takes a user ID fills the report's user
' label and subject line, then applies the stored truck-quote format. That format is read as XML
' from the system settings. It supplies the note text and a semicolon list of visible columns, and
' each unlisted column is dropped from both the header and detail tables. A BeforePrint handler
' cuts one label's text at its first hyphen as the report prints.
Imports System.Xml

Public Class rptTruckQuote


    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' InitializeComponent must run first, because it creates the labels and table cells this
    ''' constructor changes.
    ''' </summary>
    Public Sub New(ByVal UserID As Integer)

        Me.InitializeComponent()

        Dim objUser As DAL.User = Nothing
        objUser = DAL.User.SelectUser(UserID, "")
        If objUser IsNot Nothing Then
            ' Takes the text before the first pipe, so "Ann Lee|x" gives "Ann Lee". A name with no
            ' pipe is used whole. If no user is found, the label keeps its designer text.
            Me.XrLabel7.Text = Split(objUser.FullName, "|")(0)

        End If
        'Attempt to receive Company Name from SystemSetting

        Try
            ' Any exception from here on is caught and ignored, so everything not yet set keeps
            ' its designer default.
            Dim pSetting As DAL.SystemSetting = DAL.SystemSettingsExtended.SelectSystemSetting(GlobalApp.ConnectionString, enumSystemSettingID.enuSS_AllSettings)

            Me.lblSubject.Text = String.Format("{0} has pleasure in submitting a quotation for the above mentioned project as requested.", pSetting.CompanyName)

            'Set Truck Quote Format

            If pSetting.TruckQuoteFormat.Length > 0 Then
                Dim VisibleColumns As String = ""
                Dim xmlTruckQuoteFormatDocument As New XmlDocument()
                xmlTruckQuoteFormatDocument.LoadXml(pSetting.TruckQuoteFormat)

                ' Only the children of the first TruckQuoteFormat element are read, and other
                ' child names are ignored. If that element is missing, Item(0) is Nothing and the
                ' loop throws into the empty Catch.
                For Each xn As System.Xml.XmlNode In xmlTruckQuoteFormatDocument.GetElementsByTagName("TruckQuoteFormat").Item(0).ChildNodes
                    If xn.Name = DAL.SystemSettingsExtended.TruckQuoteFormat.TruckQuoteNote.ToString Then
                        Me.txtNote.Text = xn.InnerText
                    ElseIf xn.Name = DAL.SystemSettingsExtended.TruckQuoteFormat.VisibleColumns.ToString Then
                        VisibleColumns = xn.InnerText
                    End If
                Next

                If VisibleColumns.Length > 0 Then
                    Dim aryValues As New List(Of String)
                    ' Matching is exact and case-sensitive. For example, "WorkDesc;Rate" keeps
                    ' those two columns and removes the other six. An empty list skips all
                    ' removal, so every column stays.
                    aryValues.AddRange(VisibleColumns.Split(";"c))
                    ' inicjalizacja
                    tbHeader.BeginInit()
                    tbDetail.BeginInit()
                    ' akcja
                    If aryValues.Contains("WorkDesc") = False Then
                        ' The header cell and the detail cell are removed as a pair, so the header
                        ' columns stay aligned with the data columns.
                        tbHeader.Rows(0).Cells.Remove(cellHeaderWorkDesc)
                        tbDetail.Rows(0).Cells.Remove(cellDetailWorkDesc)
                    End If
                    If aryValues.Contains("TruckType") = False Then
                        tbHeader.Rows(0).Cells.Remove(cellHeaderTruckType)
                        tbDetail.Rows(0).Cells.Remove(cellDetailTruckType)
                    End If
                    If aryValues.Contains("MaterialType") = False Then
                        tbHeader.Rows(0).Cells.Remove(cellHeaderMaterial)
                        tbDetail.Rows(0).Cells.Remove(cellDetailMaterial)
                    End If
                    If aryValues.Contains("Rate") = False Then
                        tbHeader.Rows(0).Cells.Remove(cellheaderRate)
                        tbDetail.Rows(0).Cells.Remove(cellDetailRate)
                    End If
                    If aryValues.Contains("TandemRate") = False Then
                        tbHeader.Rows(0).Cells.Remove(cellHeaderTandemRate)
                        tbDetail.Rows(0).Cells.Remove(cellDetailTandemRate)
                    End If
                    If aryValues.Contains("TruckTrailerRate") = False Then
                        tbHeader.Rows(0).Cells.Remove(cellHeaderTruckTrailerRate)
                        tbDetail.Rows(0).Cells.Remove(cellDetailTruckTrailerRate)
                    End If
                    If aryValues.Contains("Unit") = False Then
                        tbHeader.Rows(0).Cells.Remove(cellHeaderUnit)
                        tbDetail.Rows(0).Cells.Remove(cellDetailUnit)
                    End If
                    If aryValues.Contains("Notes") = False Then
                        tbHeader.Rows(0).Cells.Remove(cellHeaderNotes)
                        tbDetail.Rows(0).Cells.Remove(cellDetailNotes)
                    End If
                    ' sfinalizowanie
                    tbHeader.EndInit()
                    tbDetail.EndInit()
                End If
            Else
                ' With no format stored, the note and condition texts are cleared instead of
                ' keeping designer text.
                Me.txtNote.Text = ""
                Me.txtCondition.Text = ""
            End If


            pSetting = Nothing
        Catch ex As Exception

        End Try

    End Sub

    Private Sub xrLabel_BeforePrint(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles XrLabel3.BeforePrint

    End Sub

    Private Sub xrLabel21_BeforePrint(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles XrLabel21.BeforePrint
        ' For example, "12-34" prints as "12". Text without a hyphen is left as it is.
        Dim pLabel As DevExpress.XtraReports.UI.XRLabel = CType(sender, DevExpress.XtraReports.UI.XRLabel)
        Dim strText As String = pLabel.Text
        If strText.Contains("-") Then
            pLabel.Text = Split(strText, "-")(0)
        Else
            pLabel.Text = strText
        End If

    End Sub

    Private Sub xrTableCell1_BeforePrint(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cellDetailWorkDesc.BeforePrint

    End Sub

    Private Sub ReportFooter_BeforePrint(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ReportFooter.BeforePrint

    End Sub
End Class
