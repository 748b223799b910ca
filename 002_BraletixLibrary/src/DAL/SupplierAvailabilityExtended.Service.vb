Namespace DAL
    Partial Public Class SupplierAvailabilityExtended

        ''' <summary>
        ''' The schedule's availability for the suppliers and dates: an asset table when
        ''' isShowAsset is set and an operator table when isShowOperator is set, each as
        ''' BookingExtended.SelectDataForSchedule gives it.
        ''' </summary>
        Public Shared Function CreateAvailabilityDataTable(ByVal SupplierIDs As String, ByVal MachineIDs As String, ByVal FromDate As Date, ByVal ToDate As Date,
                                                           ByVal isShowAsset As Boolean, ByVal isShowOperator As Boolean, ByVal showAccumulatedHours As Boolean,
                                                           ByVal FilterBySupplierMachineID As Integer, ByVal FilterBySupplierContactID As Integer, ByVal isHour As Boolean,
                                                           ByVal AvailableOnly As Boolean, ByVal NormalCellColor As String) As DataSet
            ' If both isShowAsset and isShowOperator are false, this set is returned with no
            ' tables.
            Dim ds As New DataSet
            ' The fixed order puts the asset table before the operator table. With both flags set,
            ' asset is Tables(0) and operator is Tables(1); with only one set, that table is
            ' Tables(0).
            For Each showType As ScheduleShowType In {ScheduleShowType.AssetOnly, ScheduleShowType.OperatorOnly}
                If showType = ScheduleShowType.AssetOnly AndAlso Not isShowAsset Then Continue For
                If showType = ScheduleShowType.OperatorOnly AndAlso Not isShowOperator Then Continue For
                ' One schedule query runs for each enabled type, with identical filters apart from
                ' showType.
                Dim schedule As DataSet = BookingExtended.SelectDataForSchedule(SupplierIDs, MachineIDs, FromDate, ToDate, showType, showAccumulatedHours,
                                                                                FilterBySupplierMachineID, FilterBySupplierContactID, isHour, AvailableOnly, NormalCellColor)
                ' A schedule with no table is skipped, so a set flag does not guarantee that its
                ' table is present.
                If schedule.Tables.Count > 0 Then
                    ' A copy is needed because a DataTable can belong to only one DataSet, and
                    ' adding the original, still owned by schedule, would throw.
                    Dim table As DataTable = schedule.Tables(0).Copy()
                    ' Naming each table after its enum value ("AssetOnly" or "OperatorOnly") keeps
                    ' the names distinct, so Add does not fail on a duplicate and callers can find
                    ' each table by name.
                    table.TableName = showType.ToString()
                    ds.Tables.Add(table)
                End If
            Next
            Return ds
        End Function

    End Class
End Namespace
