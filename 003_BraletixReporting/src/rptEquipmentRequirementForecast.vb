''' <summary>
''' The equipment a customer needs over a date range; ctlEquipmentRequirementForecast binds the rows and writes the range in lblTitle.
''' </summary>
Public Class rptEquipmentRequirementForecast
    Inherits rptTableReport

    Public Sub New()
        MyBase.New("Equipment Requirement Forecast")
    End Sub

End Class
