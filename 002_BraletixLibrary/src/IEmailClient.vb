' Contract for a sender whose sendEmail runs as a task returning a string.
Imports System.Threading.Tasks

Public Interface IEmailClient
    Function sendEmail() As Task(Of String)
End Interface
