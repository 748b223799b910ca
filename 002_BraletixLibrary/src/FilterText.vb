''' <summary>
''' Holds a filter text and a SearchTextOptions choice, and turns them into a SQL LIKE pattern
''' through SQLValue.
''' </summary>
Public Class FilterText
    Private mValue As String = ""
    Private mSearchOption As SearchTextOptions

    Public Property Value As String
        Set(value As String)
            mValue = value
        End Set
        Get
            Return mValue
        End Get
    End Property

    Public Property searchOption As SearchTextOptions
        Set(value As SearchTextOptions)
            mSearchOption = value
        End Set
        Get
            Return mSearchOption
        End Get
    End Property

    ''' <summary>
    ''' Sets the option through its field and the text through the property; both can be changed
    ''' later.
    ''' </summary>
    Public Sub New(opt As SearchTextOptions, filterValue As String)
        mSearchOption = opt
        Me.Value = filterValue
    End Sub

    ''' <summary>
    ''' Equal returns the text untouched. BeginWith ensures a trailing % ("abc" and "abc*" both give
    ''' "abc%"), EndWith ensures a leading one ("abc" or "*abc" give "%abc"), and Contain ensures
    ''' both ("abc" gives "%abc%", "" gives "%"). Only a * at the very start or end becomes %; inner
    ''' characters and any other option value pass through as typed.
    ''' </summary>
    Public ReadOnly Property SQLValue As String
        Get
            Dim f As String = Me.Value
            If Me.searchOption <> SearchTextOptions.Equal Then
                If Me.searchOption = SearchTextOptions.BeginWith Then
                    If Not f.EndsWith("*") AndAlso Not f.EndsWith("%") Then f = f & "%"
                    If f.EndsWith("*") Then
                        f = f.Substring(0, Len(f) - 1) & "%"
                    End If
                ElseIf Me.searchOption = SearchTextOptions.EndWith Then
                    If Not f.StartsWith("*") AndAlso Not f.StartsWith("%") Then f = "%" & f
                    If f.StartsWith("*") Then
                        f = "%" & f.Substring(1)
                    End If
                ElseIf Me.searchOption = SearchTextOptions.Contain Then
                    If Not f.StartsWith("*") AndAlso Not f.StartsWith("%") Then f = "%" & f
                    If f.StartsWith("*") Then
                        f = "%" & f.Substring(1)
                    End If
                    If Not f.EndsWith("*") AndAlso Not f.EndsWith("%") Then f = f & "%"
                    If f.EndsWith("*") Then
                        f = f.Substring(0, Len(f) - 1) & "%"
                    End If
                End If
            End If

            Return f
        End Get
    End Property
End Class
