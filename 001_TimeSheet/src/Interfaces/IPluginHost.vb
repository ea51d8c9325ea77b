Namespace Interfaces

    ''' <summary>
    ''' This is what a plug-in reads from its host: which kinds of rows to import, the date range,
    ''' and the progress bar it advances.
    ''' </summary>
    Public Interface IPluginHost
        ReadOnly Property ProjectsChecked As Boolean
        ReadOnly Property TasksChecked As Boolean
        ReadOnly Property RulesChecked As Boolean
        ReadOnly Property EntriesChecked As Boolean
        ReadOnly Property ProgressBar As ProgressBar
        ReadOnly Property TimeSpanPickerFrom As Date
        ReadOnly Property TimeSpanPickerUntil As Date
    End Interface
End Namespace
