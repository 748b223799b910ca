' Statistics function codes: AddBooking is 1, and the rest follow as 2, 3 and 4.
Namespace DAL
Public Enum enuStatsFunctions
    AddBooking = 1
    EditBooking
    Refresh
    Searches
End Enum
End Namespace
