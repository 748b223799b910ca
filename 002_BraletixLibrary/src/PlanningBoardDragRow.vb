''' <summary>
''' Serializable data holder for supplier, contact, machine, operator and asset identifiers, with no
''' logic of its own.
''' </summary>
<Serializable>
Public Class PlanningBoardDragRow
	Public Property SupplierMachineID As Integer
	Public Property SupplierContactID As Integer
	Public Property SupplierID As Integer
	Public Property MachineID As Integer
	Public Property OperatorName As String
	Public Property AssetId As String
End Class
