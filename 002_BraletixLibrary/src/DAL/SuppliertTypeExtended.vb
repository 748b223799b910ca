' Looks up a supplier type by name over the full list that
' SupplierType.SelectAllAsListSupplierType returns, and turns a match into its SupplierTypeID.
Imports Braletix.Library.DAL
Imports Braletix.Library.Errors

Namespace DAL
    Public Class SuppliertTypeExtended
        ''' <summary>
        ''' Compares trimmed, lower-cased names, so " Local " matches "local", and the first match
        ''' wins. Any exception, such as one from a Nothing name, is logged and yields Nothing.
        ''' </summary>
        Public Shared Function SelectSupplierTypeByName(ByVal name As String) As SupplierType
            Try
                Dim alltypes As List(Of SupplierType) = SupplierType.SelectAllAsListSupplierType()
                If Not alltypes Is Nothing Then
                    For Each t In alltypes
                        If t.TypeName.Trim.ToLower = name.Trim.ToLower Then Return t

                    Next
                End If
                Return Nothing
            Catch ex As Exception
                LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Returns -1 both when no type matches and when the lookup failed.
        ''' </summary>
        Public Shared Function GetSupplierTypeID(ByVal name As String) As Integer
            Dim t As SupplierType = SelectSupplierTypeByName(name)

            If Not t Is Nothing Then

                Return t.SupplierTypeID
            Else
                Return -1
            End If
        End Function
    End Class
End Namespace
