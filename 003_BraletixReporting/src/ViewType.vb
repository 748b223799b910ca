''' <summary>
''' How GenerateBookingReports opens a report: previewed on screen, or left for the designer.
''' </summary>
Public Enum ViewType
    Preview
    Designer
End Enum
