' Declares a delegate type for callbacks that receive a status string.
Namespace EventsClass

Public Delegate Sub DelegateStatusEventHandler(status As String)
End Namespace
