' Resolves a country name to its ID, returning 0 when no country matches or when the lookup
' throws, after logging the exception.
Namespace DAL
Public Class CountryExtended

    Public Shared Function GetCountryID(countryName As String) As Integer
        Try
            Dim objCountry As Country = Country.getCountryByCountryName(countryName)
            If objCountry IsNot Nothing Then Return objCountry.CountryID
        Catch ex As Exception
            Braletix.Library.Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
        Return 0
    End Function
End Class
End Namespace
