' Builds one-line, human-readable addresses from the fields loaded by the generated part of this
' class. Both members join parts in the same order: number, a "cnr" marker, street and type, "&"
' with the cross street and its type, then town and state. The state name is fetched from the
' database on each call when StateID is above zero. Any exception is swallowed and yields "".
Imports System.Data.SqlClient
Imports System.Web
Imports System.Drawing.Imaging
Imports System.Drawing

Namespace DAL
Partial Public Class Address

#Region " Custom Coding Area "
    ''' <summary>
    ''' Example: StreetNo "12", isCorner True, StreetName "King", AddressType "St", SecondSteetName
    ''' "Queen", SecondAddressType "Rd", Town "Ashby", StateID 0 and DefaultCountry "Australia" give
    ''' "12 cnr King St &amp; Queen Rd, Ashby, Australia".
    ''' </summary>
    Public Function AddressAsString(DefaultCountry As String) As String
        Try
            Dim x As String = m_StreetNo.Trim
            ' Corner handling requires both isCorner and a non-empty SecondSteetName; this test
            ' does not trim, so a whitespace-only cross street still adds "cnr" and "&".
            If m_isCorner = True AndAlso m_SecondSteetName <> "" Then
                x = x & " cnr"
            End If
            If m_StreetName.Trim <> "" Then
                x = x & IIf(x <> "", " ", "") & m_StreetName.Trim
            End If
            If m_AddressType.Trim <> "" Then
                x = x & IIf(x <> "", " ", "") & m_AddressType.Trim
            End If
            If m_isCorner = True AndAlso m_SecondSteetName <> "" Then
                x = x & " &"
                x = x & IIf(x <> "", " ", "") & m_SecondSteetName.Trim
                If m_SecondAddressType.Trim <> "" Then
                    x = x & IIf(x <> "", " ", "") & m_SecondAddressType.Trim
                End If

            End If

            If m_Town.Trim <> "" Then
                x = x & IIf(x <> "", ", ", "") & m_Town.Trim
            End If
            If m_StateID > 0 Then
                ' A StateID with no matching record returns Nothing and the state part is skipped,
                ' so the lookup never throws for a missing state.
                Dim _State As DAL.State = DAL.State.SelectState(m_StateID)
                If _State IsNot Nothing Then
                    x = x & IIf(x <> "", ", ", "") & _State.StateName.Trim
                End If
                _State = Nothing
            End If
            ' The country is added only when it does not already appear anywhere in the string,
            ' ignoring case. A town containing the country name therefore suppresses it, and a
            ' Nothing DefaultCountry throws, which leads to the "" result.
            If x.IndexOf(DefaultCountry, 0, StringComparison.OrdinalIgnoreCase) < 0 Then ' if not a part of address add
                x = x & IIf(x <> "", ", ", "") & DefaultCountry
            End If

            Return x
        Catch ex As Exception

        End Try

        ' Reached only after an exception, because the Try block returns on every other path.
        AddressAsString = ""
    End Function
    ''' <summary>
    ''' Same steps as AddressAsString without the country check; neither member uses UDBRef. Any
    ''' failure, including a string field set to Nothing, returns "".
    ''' </summary>
    Public ReadOnly Property AddressAsStringWithoutCountryAndUDB As String
        Get
            Try
                Dim x As String = m_StreetNo.Trim
                If m_isCorner = True AndAlso m_SecondSteetName <> "" Then
                    x = x & " cnr"
                End If
                If m_StreetName.Trim <> "" Then
                    x = x & IIf(x <> "", " ", "") & m_StreetName.Trim
                End If
                If m_AddressType.Trim <> "" Then
                    x = x & IIf(x <> "", " ", "") & m_AddressType.Trim
                End If

                If m_isCorner = True AndAlso m_SecondSteetName <> "" Then
                    x = x & " &"
                    x = x & IIf(x <> "", " ", "") & m_SecondSteetName.Trim
                    If m_SecondAddressType.Trim <> "" Then
                        x = x & IIf(x <> "", " ", "") & m_SecondAddressType.Trim
                    End If

                End If

                If m_Town.Trim <> "" Then
                    x = x & IIf(x <> "", ", ", "") & m_Town.Trim
                End If
                If m_StateID > 0 Then
                    Dim _State As DAL.State = DAL.State.SelectState(m_StateID)
                    If _State IsNot Nothing Then
                        x = x & IIf(x <> "", ", ", "") & _State.StateName.Trim
                    End If
                    _State = Nothing
                End If

                Return x
            Catch ex As Exception

            End Try

            Return ""
        End Get
    End Property

#End Region

End Class
End Namespace
