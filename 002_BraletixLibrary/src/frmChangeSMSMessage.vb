' Lets the user edit SMS texts grouped by booking before they are used, writing the edits back
' into the shared message list. LoadMessage builds one tab per distinct booking ID, each holding a
' scrolling panel of ctrSMS editors. When chkIdentical is checked, messages with equal text share
' one editor whose Tag holds their message IDs joined by ";". Only OK copies each editor's text
' back through updateMessage; Cancel closes without touching the messages.
Imports DevExpress.XtraEditors
Public Class frmChangeSMSMessage
    Private m_objMsgs As List(Of MyMessage)
    ''' <summary>
    ''' Nothing shown changes this, so it stays Integer.MaxValue; it sets each editor's MaxText and
    ''' the truncation length in updateMessage.
    ''' </summary>
    Private m_MaxAllow As Integer = Integer.MaxValue
    Public ReadOnly Property Messages As List(Of MyMessage)
        Get
            ' Returns the list given to or built by the constructor, so callers see the Content
            ' changes made on OK.
            Return Me.m_objMsgs
        End Get
    End Property
    Public Sub New(ByVal title As String, ByVal Msgs As List(Of MyMessage))
        ' This call is required by the designer.
        InitializeComponent()

        Me.Text = title
        Me.m_objMsgs = Msgs

    End Sub
    Public Sub New(ByVal title As String, ByVal msg As String, ByVal type As SMSUtils.MessageTypeExt, ByVal mobile As String)
        ' This call is required by the designer.
        InitializeComponent()

        Me.Text = title
        ' Wraps a single text in a list through MyMessage.CreateMessage so both constructors feed
        ' the same list-based editing.
        Me.m_objMsgs = MyMessage.CreateMessage(0, 0, mobile, msg, type, False, "Braletix - Job Notification", False, "")
    End Sub
    ''' <summary>
    ''' Tabs are first built when the form is shown; toggling chkIdentical rebuilds them.
    ''' </summary>
    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        LoadMessage()
    End Sub
    ''' <summary>
    ''' Exact text match on the first ctrSMS in the panel; Nothing tells the caller to create a new
    ''' editor.
    ''' </summary>
    Private Function getMSGByContent(ByVal content As String, ByVal scroll As XtraScrollableControl) As ctrSMS
        For Each ctll As Control In scroll.Controls
            If TypeOf ctll Is ctrSMS AndAlso CType(ctll, ctrSMS).Content = content Then
                Return CType(ctll, ctrSMS)
            End If
        Next
        Return Nothing
    End Function
    Private Function BookingIds() As List(Of Long)
        Dim objids As New List(Of Long)
        For Each msg As MyMessage In Me.m_objMsgs
            If Not objids.Contains(msg.BookingID) Then
                objids.Add(msg.BookingID)
            End If
        Next


        ' Distinct IDs in ascending order set the tab order, e.g. bookings 7, 3, 7 give tabs 3
        ' then 7.
        Return objids.OrderBy(Function(x) x).ToList()
    End Function
    Private Sub LoadMessage()
        Dim bkIds = Me.BookingIds()
        Try
            Me.XtraTabControl1.BeginUpdate()
            Dim oldTabs As New List(Of DevExpress.XtraTab.XtraTabPage)
            ' Each tab is expected to hold its scroll panel at Controls(0); editors and panels are
            ' detached before disposal, and pages are disposed only after TabPages.Clear removes
            ' them.
            For Each tb As DevExpress.XtraTab.XtraTabPage In Me.XtraTabControl1.TabPages
                Dim oldScr = CType(tb.Controls(0), XtraScrollableControl)
                Dim oldCtls = oldScr.Controls.Cast(Of Control)().ToList()
                oldScr.Controls.Clear()
                tb.Controls.Clear()
                For Each c As Control In oldCtls
                    c.Dispose()
                Next
                oldScr.Dispose()
                oldTabs.Add(tb)
            Next
            Me.XtraTabControl1.TabPages.Clear()
            For Each tb As DevExpress.XtraTab.XtraTabPage In oldTabs
                tb.Dispose()
            Next
            For Each bk As Long In bkIds
                Dim scr = CType(createNewTab(bk).Controls(0), XtraScrollableControl)
                scr.MinimumSize = New Size(50, 150)
                Me.loadMessageByBookingId(bk, scr)
            Next
            ' With no messages there is no tab, so TabPages(0) throws; the empty Catch absorbs it
            ' and Finally still ends the update.
            Me.XtraTabControl1.SelectedTabPage = Me.XtraTabControl1.TabPages(0)
            If bkIds.Count = 1 Then
                Me.XtraTabControl1.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False
            End If
        Catch ex As Exception

        Finally
            Me.XtraTabControl1.EndUpdate()
        End Try

    End Sub
    Private Sub loadMessageByBookingId(ByVal BookingID As Long, ByVal scroll As XtraScrollableControl)
        Dim data = From m In Me.m_objMsgs Where m.BookingID = BookingID
        scroll.Controls.Clear()
        Dim rs As ctrSMS = Nothing
        Dim indx As Integer = 0
        For Each m As MyMessage In data
            If m.BookingID = BookingID Then
                Dim sms As ctrSMS = Nothing
                ' Merging only applies when checked, so unchecked every message gets its own
                ' editor even with identical text.
                If Me.chkIdentical.Checked Then
                    sms = getMSGByContent(m.Content, scroll)
                End If
                If sms Is Nothing Then

                    sms = New ctrSMS()
                    sms.Tag = ""

                    sms.MaxText = Me.m_MaxAllow

                    sms.Height = 150
                    sms.Dock = DockStyle.Top
                    scroll.Controls.Add(sms)
                    ' With Dock Top, bringing each new editor to the front docks it below earlier
                    ' ones, keeping list order top to bottom.
                    sms.BringToFront()
                    rs = sms
                    indx = indx + 1
                End If
                ' Only each message's first recipient is shown: two merged messages to A and B
                ' read "Sent to: A (type), B (type)".
                If sms.Phones.Length = 0 Then
                    If m.SentTo IsNot Nothing AndAlso m.SentTo.Count > 0 AndAlso Not m.SentTo(0).Address Is Nothing AndAlso m.SentTo(0).Address.Length > 0 Then
                        sms.Phones = String.Format("Sent to: {0} ({1})", m.SentTo(0).Address, m.MsgType.ToString)
                    End If

                Else
                    If m.SentTo IsNot Nothing AndAlso m.SentTo.Count > 0 AndAlso Not m.SentTo(0).Address Is Nothing AndAlso m.SentTo(0).Address.Length > 0 Then
                        sms.Phones = sms.Phones + ", " + String.Format("{0} ({1})", m.SentTo(0).Address, m.MsgType.ToString)
                    End If

                End If
                sms.Content = m.Content
                ' IDs accumulate per editor, e.g. "" then "12" then "12;15", which updateMessage
                ' later splits.
                sms.Tag = sms.Tag & IIf(sms.Tag.ToString.Length > 0, ";", "") & m.MessageID
            End If
        Next
        ' indx counts editors created; a single editor fills the panel instead of keeping its
        ' 150-pixel height.
        If indx = 1 Then
            rs.Dock = DockStyle.Fill
        End If
    End Sub
    Private Function createNewTab(ByVal BookingID As Long) As DevExpress.XtraTab.XtraTabPage
        Dim tab As New DevExpress.XtraTab.XtraTabPage
        tab.Tag = BookingID
        tab.Text = String.Format("Booking ID {0}", BookingID)
        Dim scroll As New XtraScrollableControl
        tab.Controls.Add(scroll)
        Me.XtraTabControl1.TabPages.Add(tab)
        scroll.Dock = DockStyle.Fill
        Return tab
    End Function
    Private Sub updateMessage(ByVal ids As String, ByVal newcontent As String)
        Dim objms = ids.Split(";"c)
        ' Text longer than the cap keeps only its first m_MaxAllow characters.
        If newcontent.Length > Me.m_MaxAllow Then
            newcontent = newcontent.Substring(0, Me.m_MaxAllow)
        End If
        For Each ms As MyMessage In Me.m_objMsgs
            For Each id As String In objms
                ' Every message whose ID appears in the editor's list gets the same new text.
                If ms.MessageID = id Then
                    ms.Content = newcontent
                End If
            Next
        Next

    End Sub
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Me.DialogResult = DialogResult.OK
        'update content
        For Each tb As DevExpress.XtraTab.XtraTabPage In Me.XtraTabControl1.TabPages
            Dim scr = CType(tb.Controls(0), XtraScrollableControl)
            For Each ctl As Control In scr.Controls
                If TypeOf ctl Is ctrSMS Then
                    ' Tag is the ";"-joined ID list built in loadMessageByBookingId.
                    Me.updateMessage(CStr(ctl.Tag), CType(ctl, ctrSMS).Content)
                End If
            Next

        Next

        Me.Close()
    End Sub

    Private Sub BaseButton1_Click(sender As Object, e As EventArgs) Handles BaseButton1.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub chkIdentical_CheckedChanged(sender As Object, e As EventArgs) Handles chkIdentical.CheckedChanged
        ' The rebuild reloads from m_objMsgs, so text typed in editors but not yet saved by OK is
        ' lost.
        Me.LoadMessage()
    End Sub
End Class
