' Handles a user's saved views, which are rows in the UserView table keyed by UserID and formid,
' and sharing them with other users. Listing users and sharing a view go through the
' ProcShareUserView procedure, with the operation chosen by @mode. Lookups of view names and ids
' use parameterized inline SQL against UserView. Only SelectViewIDByName reads a single view id,
' and CheckViewExists builds on it.
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class UserViewExtended

    ''' <summary>
    ''' Sends the current user's id with mode AV_USERS and returns the first result set as the list
    ''' of users a view can be shared with.
    ''' </summary>
    Public Shared Function getUsers(ByVal currentuserid As Integer) As DataTable

        Dim params(1) As SqlClient.SqlParameter

        params(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "AV_USERS"

                params(1) = New SqlClient.SqlParameter("@CurrentUserID", SqlDbType.Int)
                params(1).Direction = ParameterDirection.Input
                params(1).Value = currentuserid


                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "ProcShareUserView", params).Tables(0)

    End Function

    ''' <summary>
    ''' Shares one view with several users at once; their ids travel together as the single VarChar
    ''' value SharedWithUserIDs.
    ''' </summary>
    Public Shared Sub performShareUserLayout(ByVal UserViewID As Integer, ByVal SharedWithUserIDs As String)
        Dim params(2) As SqlClient.SqlParameter

        params(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "SHARE"

        params(1) = New SqlClient.SqlParameter("@UserViewID", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = UserViewID

        params(2) = New SqlClient.SqlParameter("@SharedWithIDs", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = SharedWithUserIDs


        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "ProcShareUserView", params)
    End Sub

    ''' <summary>
    ''' Returns only the names, in alphabetical order, as a string array; a user with no views for
    ''' the form gets an empty array, not Nothing.
    ''' </summary>
    Public Shared Function getViewNamesByFormId_AsListOfString(ByVal userID As Integer, ByVal formid As FormIDs) As String()
        Dim params(1) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@UserID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = userID

        params(1) = New SqlClient.SqlParameter("@formid", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        ' The FormIDs enum is converted to its Integer value because the formid column is compared
        ' as Int.
        params(1).Value = CInt(formid)

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select  ViewName from UserView where UserID=@UserID and formid=@formid order by ViewName", params)

        Dim view_names() As String = (From r As DataRow In ds.Tables(0) Select ViewName = r.Item("ViewName").ToString).ToArray
        Return view_names
    End Function

    ''' <summary>
    ''' Same query as the array version, but it also returns UserViewId so a caller can pair each
    ''' name with its id.
    ''' </summary>
    Public Shared Function getViewNamesByFormId(ByVal userID As Integer, ByVal formid As FormIDs) As DataTable
        Dim params(1) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@UserID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = userID

        params(1) = New SqlClient.SqlParameter("@formid", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = CInt(formid)

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select UserViewId, ViewName from UserView where UserID=@UserID and formid=@formid order by ViewName", params).Tables(0)


    End Function


    Public Shared Function getAllViewNames(ByVal userID As Integer) As DataTable
        Dim params(1) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@UserID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = userID

        ' Rows are ordered by formid and then by name, so all of a form's views sit together.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select ViewName, formid from UserView where UserID=@UserID order by formid, ViewName", params).Tables(0)


    End Function

    ''' <summary>
    ''' An id of zero counts as "no such view". Because SelectViewIDByName returns 0 both when there
    ''' is no row and on any error, a failed lookup also gives False.
    ''' </summary>
    Public Shared Function CheckViewExists(ByVal viewName As String, ByVal userID As Integer, ByVal formid As FormIDs) As Boolean
        Return (SelectViewIDByName(userID, viewName, formid) > 0)
    End Function


    ''' <summary>
    ''' A view is identified by user, form and name together, so the same name can exist on
    ''' different forms or for different users.
    ''' </summary>
    Public Shared Function SelectViewIDByName(ByVal userID As Integer, ByVal viewName As String, ByVal formID As FormIDs) As Integer

        Try
            Dim params(2) As SqlClient.SqlParameter
            params(0) = New SqlClient.SqlParameter("@UserID", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = userID

            params(1) = New SqlClient.SqlParameter("@viewName", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = viewName

            params(2) = New SqlClient.SqlParameter("@formID", SqlDbType.Int)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = formID

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select UserViewID from UserView where UserID=@UserID and formid=@formid and viewName=@viewName", params)

            If ds.Tables(0).Rows.Count > 0 Then
                ' Only the first match is used; the value is converted implicitly to Integer.
                Return ds.Tables(0).Rows(0)("UserViewID")


            Else
                ' Nothing in a function declared As Integer becomes 0, which is what
                ' CheckViewExists tests for.
                Return Nothing
            End If


        Catch ex As Exception
            ' Every exception, including a connection failure, is caught and turned into 0, so
            ' callers cannot tell an error from a missing view.
            Return Nothing

        End Try


    End Function




End Class
End Namespace
