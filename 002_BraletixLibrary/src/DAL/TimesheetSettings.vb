' Reads and saves timesheet and leave-request settings, and fetches data for a leave-request
' message. The alert user list is read straight from the first SystemSettingExt row. The two save
' methods pass their values to stored procedures that perform the write. sendMessage calls
' spLeaveRequest in send_message mode and returns its first row. Every call goes through SqlHelper
' with Utils.ConnectionString, and the class keeps no state.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
  Public Class TimesheetSettings

#Region "Static Methods"

    ''' <summary>
    ''' Returns the first SystemSettingExt row's LeaveRequestAlertUserIds as stored. It returns an
    ''' empty string when there is no row or when the column is NULL; any exception raised while
    ''' reading is passed on to the caller.
    ''' </summary>
    Public Shared Function LeaveRequestAlertUserIds() As String
        Dim dsStatus As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select top 1 LeaveRequestAlertUserIds from SystemSettingExt")
        If dsStatus.Tables(0).Rows.Count > 0 AndAlso Not System.DBNull.Value.Equals(dsStatus.Tables(0).Rows.Item(0).Item("LeaveRequestAlertUserIds")) Then
      Return dsStatus.Tables(0).Rows.Item(0).Item("LeaveRequestAlertUserIds").ToString()
        End If
      Return String.Empty
    End Function

    Public Shared Sub save_Setting_LeaveRequest(LeaveRequestAlertUserIds As String, LeaveRequestAccepted As String, LeaveRequestDeclined As String)
      Dim params(2) As SqlParameter
      params(0) = New SqlParameter("@LeaveRequestAlertUserIds", SqlDbType.VarChar)
      params(0).Direction = ParameterDirection.Input
      ' The user id list is passed as a single string exactly as given, with no parsing or
      ' checking here.
      params(0).Value = LeaveRequestAlertUserIds

      ' The accepted and declined texts are sent as NVarChar, which keeps Unicode text, unlike the
      ' VarChar user id list.
      params(1) = New SqlParameter("@LeaveRequestAccepted", SqlDbType.NVarChar)
      params(1).Direction = ParameterDirection.Input
      params(1).Value = LeaveRequestAccepted

      params(2) = New SqlParameter("@LeaveRequestDeclined", SqlDbType.NVarChar)
      params(2).Direction = ParameterDirection.Input
      params(2).Value = LeaveRequestDeclined


      SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_TimesheetSetting_LeaveRequest", params)
    End Sub
    Public Shared Function getList() As DataTable
      ' Returns every TimesheetSettings row with all its columns; the table is empty if no rows
      ' exist.
      Dim sql As String = "select * from TimesheetSettings"
      Dim ds As DataSet
      ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, sql)
      Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Each argument without a value is sent as NULL rather than as a default such as zero. For
    ''' example, a BreakLength of Nothing sends NULL, while 30 sends 30.
    ''' </summary>
    Public Shared Sub Save(StartTime As Nullable(Of DateTime), FinishTime As Nullable(Of DateTime), BreakLength As Nullable(Of Integer), DailyRDODeduction As Nullable(Of Decimal))
      Dim params(3) As SqlParameter
      params(0) = New SqlParameter("@StartTime", SqlDbType.DateTime)
      params(0).Direction = ParameterDirection.Input
      If StartTime.HasValue Then
        params(0).Value = StartTime.Value
      Else
        params(0).Value = DBNull.Value
      End If

      params(1) = New SqlParameter("@FinishTime", SqlDbType.DateTime)
      params(1).Direction = ParameterDirection.Input
      If FinishTime.HasValue Then
        params(1).Value = FinishTime.Value
      Else
        params(1).Value = DBNull.Value
      End If
      params(2) = New SqlParameter("@BreakLength", SqlDbType.Int)
      params(2).Direction = ParameterDirection.Input
      If BreakLength.HasValue Then
        params(2).Value = BreakLength.Value
      Else
        params(2).Value = DBNull.Value
      End If

      params(3) = New SqlParameter("@DailyRDODeduction", SqlDbType.Decimal)
      params(3).Direction = ParameterDirection.Input
      If DailyRDODeduction.HasValue Then
        params(3).Value = DailyRDODeduction.Value
      Else
        params(3).Value = DBNull.Value
      End If
      SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_TimesheetSettings", params)
    End Sub
    ''' <summary>
    ''' This method itself only reads data: it runs spLeaveRequest in send_message mode for the
    ''' given leave request and returns the first row, or Nothing when there is none.
    ''' </summary>
    Public Shared Function sendMessage(LeaveRequestId As Integer) As DataRow
      Dim params(1) As SqlParameter
      params(0) = New SqlParameter("@Id", SqlDbType.Int)
      params(0).Direction = ParameterDirection.Input
      params(0).Value = LeaveRequestId

      params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
      params(1).Direction = ParameterDirection.Input
      params(1).Value = "send_message"

      Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spLeaveRequest", params)
      ' Tables.Count is checked first because Tables(0) would throw if the procedure returned no
      ' result set.
      If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
        Return ds.Tables(0).Rows(0)
      End If
      Return Nothing
    End Function
#End Region

  End Class
End Namespace
