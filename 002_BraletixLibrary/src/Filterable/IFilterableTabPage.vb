' Contract for an object holding a replaceable FilterInfo as its filter.
Namespace Filterable
Public Interface IFilterableTabPage
    Property Filter As FilterInfo
End Interface
End Namespace
