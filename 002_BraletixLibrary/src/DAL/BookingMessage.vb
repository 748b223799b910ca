' Holds one message text and its message type, taken from SystemSettingsExtended by type and
' machine or passed in as custom text. A caller builds one, calls TranslateField_New once per
' placeholder to fill bracketed fields in the stored text, and then reads Message. The shared
' helpers pick a message's text out of a list by type or by id. All work is done in place on
' mMessage, and there is nothing else to tear down.
Imports System.Collections.Generic
Imports System.Text.RegularExpressions
Imports System.Text
Namespace DAL
    Public Class BookingMessage
        ''' <summary>
        ''' Every constructor except the custom-text one leaves this as a string, never Nothing.
        ''' </summary>
        Private mMessage As String = ""
        Private m_Type As SystemSettingsExtended.BookingMessage
        Private _Id As Integer

        Public Property MessageId As Integer
            Get
                Return _Id
            End Get
            Set(value As Integer)
                _Id = value
            End Set
        End Property

        Public Sub New(ByVal messageType As SystemSettingsExtended.BookingMessage, MachineID As Integer)
            m_Type = messageType
            ' The settings lookup may return Nothing or empty; both become String.Empty.
            mMessage = SystemSettingsExtended.SelectBookingMessage(m_Type, MachineID)
            If String.IsNullOrEmpty(mMessage) Then
                mMessage = String.Empty
            End If
        End Sub

        ''' <summary>
        ''' Credit subject and content come from fixed columns of the credit template row. Other
        ''' types use the booking's machine when it is above 0. Failing that, they use the machine
        ''' from the pick-up/delivery record, and failing that, machine 0.
        ''' </summary>
        Public Sub New(ByVal messageType As SystemSettingsExtended.BookingMessage, Booking As Booking, BpudID As Integer)
            m_Type = messageType
            If m_Type = SystemSettingsExtended.BookingMessage.InvoiceCreditSubject Then
                Dim row = SystemSettingsExtended.getCreditStatementTemplates()
                mMessage = row("CreditEmailSubject").ToString()
            ElseIf m_Type = SystemSettingsExtended.BookingMessage.InvoiceCreditContent Then
                Dim row = SystemSettingsExtended.getCreditStatementTemplates()
                mMessage = row("CreditEmailContent").ToString()
            Else
                If Booking IsNot Nothing AndAlso Booking.MachineID > 0 Then
                    mMessage = SystemSettingsExtended.SelectBookingMessage(m_Type, Booking.MachineID)
                Else
                    If BpudID > 0 Then
                        ' If BpudID is above 0 but no record is found, the message stays at its
                        ' initial empty value.
                        Dim _Bpud = BookingPickUpDelivery.SelectBookingPickUpDelivery(BpudID)
                        If _Bpud IsNot Nothing Then
                            Dim _pMachineID As Integer = 0
                            ' SupplierMachineIds must hold a single integer; a value such as "3,5"
                            ' fails to parse and machine 0 is used.
                            Integer.TryParse(_Bpud.SupplierMachineIds, _pMachineID)
                            mMessage = SystemSettingsExtended.SelectBookingMessage(m_Type, _pMachineID)
                        End If

                    Else
                        mMessage = SystemSettingsExtended.SelectBookingMessage(m_Type, 0)
                    End If
                End If
            End If


            If String.IsNullOrEmpty(mMessage) Then
                mMessage = String.Empty
            End If
        End Sub

        ''' <summary>
        ''' Passing no id leaves MessageId at 0. The message text is stored as given, including
        ''' Nothing.
        ''' </summary>
        Public Sub New(ByVal msg As String, Optional ByVal id As Integer = Nothing)
            m_Type = SystemSettingsExtended.BookingMessage.Custom
            MessageId = id
            mMessage = msg
        End Sub

        Public ReadOnly Property MessageType() As SystemSettingsExtended.BookingMessage
            Get
                Return m_Type
            End Get
        End Property

        Public ReadOnly Property Message() As String
            Get
                Return mMessage
            End Get
        End Property


        ''' <summary>
        ''' Wraps each listed character as ~~x~~ or, with isReverse, unwraps it. For example, "$5"
        ''' becomes "~~$~~5" and back. This keeps characters such as "$" from being read as
        ''' substitution tokens by Regex.Replace. Reversing also unwraps any ~~x~~ that was already
        ''' in the text.
        ''' </summary>
        Private Function SpecialCharacters(source As String, isReverse As Boolean) As String
            Dim specials As String() = New String() {".", "[", "!", "$", "+", "-", "\", "(", ")", "|", "^", "*"}
            For Each item As String In specials
                If isReverse Then
                    source = source.Replace(String.Format("~~{0}~~", item), item)
                Else
                    source = source.Replace(item, String.Format("~~{0}~~", item))
                End If
            Next
            Return source
        End Function

        ''' <summary>
        ''' Fields are bracketed spans such as "Hi[ Name,] there". With tag "Name" and "Ann", that
        ''' becomes "Hi Ann, there"; with "", the whole field goes, giving "Hi there". Each pass
        ''' rewrites one field, and the loop runs until no whole-word match sits inside a field.
        ''' tagName is used as a regex pattern between \b anchors.
        ''' </summary>
        Public Sub TranslateField_New(ByVal tagName As String, ByVal ReplaceBy As String)
            Try
                Dim tagFound As Boolean = True
                While tagFound
                    Dim source As String = mMessage
                    ' An empty message ends the loop at once. A message of Nothing throws here,
                    ' and the empty Catch leaves it unchanged.
                    If source.Length = 0 Then Return
                    Dim match As Match = System.Text.RegularExpressions.Regex.Match(source, String.Format("\b{0}\b", tagName))

                    Dim index As Integer = -1
                    If match.Success Then
                        index = match.Index
                        Dim indexStartBracket As Integer = -1
                        Dim i As Integer = index
                        ' Scans left from the tag's first character. A "[" found before any "]"
                        ' means the tag is inside a field.
                        While i >= 0
                            If source.Substring(i, 1) = "[" Then
                                indexStartBracket = i
                                Exit While
                            ElseIf (source.Substring(i, 1) = "]") Then
                                indexStartBracket = -1
                                Exit While
                            Else
                                i -= 1
                            End If
                        End While
                        ' Tries later occurrences in order until one is inside a field. If none
                        ' is, the pass ends with no change.
                        If indexStartBracket = -1 Then
                            'not found ... let find next
                            Dim matches As MatchCollection = System.Text.RegularExpressions.Regex.Matches(source, String.Format("\b{0}\b", tagName))
                            If matches.Count > 0 Then
                                For j As Integer = 0 To matches.Count - 1
                                    Dim item = matches(j)
                                    If item.Index > index Then
                                        index = item.Index
                                        indexStartBracket = -1
                                        i = index
                                        While i >= 0
                                            If source.Substring(i, 1) = "[" Then
                                                indexStartBracket = i
                                                Exit While
                                            ElseIf source.Substring(i, 1) = "]" Then
                                                Exit While
                                            End If
                                            i -= 1
                                        End While
                                        If indexStartBracket >= 0 Then Exit For
                                    End If
                                Next
                            End If
                        End If

                        Dim indexEndBracket As Integer = -1
                        i = index
                        ' The field ends at the first "]" at or after the tag.
                        While i <= source.Length - 1
                            If (source.Substring(i, 1) = "]") Then
                                indexEndBracket = i
                                Exit While
                            End If
                            i += 1
                        End While
                        If indexStartBracket >= 0 AndAlso indexEndBracket >= 0 Then
                            Dim item = source.Substring(indexStartBracket, indexEndBracket - indexStartBracket + 1)
                            If ReplaceBy <> "" Then
                                Dim str = SpecialCharacters(ReplaceBy, False)
                                Dim pat As String = String.Format("\b{0}\b", tagName)
                                ' Replaces every whole-word occurrence of the tag within this one
                                ' field.
                                item = System.Text.RegularExpressions.Regex.Replace(item, pat, str)
                                item = SpecialCharacters(item, True)
                                ' All brackets are stripped after substitution, including any that
                                ' came from ReplaceBy.
                                item = item.Replace("[", "")
                                item = item.Replace("]", "")
                            Else
                                item = ""
                            End If

                            ' Rebuilds the message as the text before the field, the processed
                            ' field, and the text after it. The loop then searches the new text
                            ' again.
                            Dim value As String = source.Substring(0, indexStartBracket)
                            value += item
                            value += source.Substring(indexEndBracket + 1)
                            mMessage = value
                            tagFound = True
                        Else
                            tagFound = False
                        End If
                    Else
                        tagFound = False
                    End If
                End While
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Returns the first message of that type. A null list gives "", and no match gives
        ''' String.Empty.
        ''' </summary>
        Public Shared Function getMessageByType(type As SystemSettingsExtended.BookingMessage, msgs As List(Of BookingMessage)) As String
            If msgs Is Nothing Then Return ""
            For Each item As BookingMessage In msgs
                If item.MessageType = type Then Return item.Message
            Next
            Return String.Empty
        End Function

        ''' <summary>
        ''' Messages built without an id have MessageId 0, so an id of 0 matches the first of those.
        ''' </summary>
        Public Shared Function getMessageById(id As Integer, msgs As List(Of BookingMessage)) As String
            If msgs Is Nothing Then Return ""
            For Each item As BookingMessage In msgs
                If item.MessageId = id Then Return item.Message
            Next
            Return String.Empty
        End Function
    End Class
End Namespace
