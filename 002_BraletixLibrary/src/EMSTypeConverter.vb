' Returns value, but only after building an instance of the runtime type of the property's current
' value on toTypeObject. It first passes that type's base type as the constructor argument, then
' falls back to a parameterless constructor. Any exception is logged and gives Nothing.
Imports System

Public Class EMSTypeConverter

    Public Shared Function GetObjectAsValue(ByVal toType As System.Reflection.PropertyInfo, ByVal toTypeObject As Object, ByVal value As Object) As Object
        Dim oReturnObject As Object = Nothing
        Try

            ' If the property currently holds Nothing, GetType throws here, so the error is logged
            ' and Nothing is returned.
            Dim toInstanceType As Type = toType.GetValue(toTypeObject, Nothing).GetType()
            Dim sourceInstanceType As Type = toType.GetValue(toTypeObject, Nothing).GetType().BaseType

            Try
                oReturnObject = Activator.CreateInstance(toInstanceType, sourceInstanceType)
            Catch exMissing As MissingMethodException
                oReturnObject = Activator.CreateInstance(toInstanceType)
            End Try
            If oReturnObject IsNot Nothing Then
                oReturnObject = value
            End If

        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return oReturnObject
    End Function


End Class
