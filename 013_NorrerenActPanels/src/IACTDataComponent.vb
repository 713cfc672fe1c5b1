''' <summary>
''' A data component that reads Act! data: a dashboard component whose table the Designer can
''' filter by record manager, user and group.
''' </summary>
Public Interface IACTDataComponent
    Inherits IDataComponent, TeldaFen.IFilterableTableComponent

End Interface

Namespace Global.TeldaFen

    ''' <summary>
    ''' A component over a table that can be filtered by its record manager field, with the
    ''' select-user and select-group buttons shown or not.
    ''' </summary>
    Public Interface IFilterableTableComponent
        ReadOnly Property fdRecordManager() As Norreren.IField
        ReadOnly Property ShowSelectUserButton() As Boolean
        ReadOnly Property ShowSelectGroupButton() As Boolean
    End Interface

End Namespace
