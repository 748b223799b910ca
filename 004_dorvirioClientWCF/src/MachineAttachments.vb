''' <summary>
''' Pairs a machine ID with an array of attachment IDs, which stays Nothing unless the second
''' constructor supplies one.
''' </summary>
Public Class MachineAttachments

    Public m_machineID As Integer = 0
    Public m_attachmentIDs() As Integer = Nothing

    Public Sub New()

    End Sub

    Public Sub New(ByVal MachineID As Integer, ByVal AttachmentIDs() As Integer)

        m_machineID = MachineID
        m_attachmentIDs = AttachmentIDs

    End Sub

End Class
