Namespace Interfaces

    ''' <summary>An adapter that imports into the time sheet and exports it.</summary>
    Public Interface IPlugin
        ReadOnly Property Name As String
        ReadOnly Property Description As String
        ReadOnly Property MainInterface As UserControl
        Property HostForm As IPluginHost
        Sub Initialize()
        Sub Dispose()
        Sub Import()
        Sub Export(dataSet As DataSet)
    End Interface
End Namespace
