Namespace ServiceLayer

    ''' <summary>The adapters' base: each Synchronize adds its row to the time sheet, or updates the row already there.</summary>
    Public MustInherit Class BaseAdapter

        Protected Sub SynchronizeProject(name As String, active As Boolean)
            Synchronize("Projects", 1, name, If(active, "1", "0"))
        End Sub

        Protected Sub SynchronizeTask(name As String, active As Boolean)
            Synchronize("Tasks", 1, name, If(active, "1", "0"))
        End Sub

        Protected Sub SynchronizeRule(project As String, task As String, switchBackToProject As String, switchBackToTask As String, applicationTitle As String,
            applicationName As String, url As String, active As Boolean)
            Synchronize("Rules", 7, project, task, switchBackToProject, switchBackToTask, applicationTitle, applicationName, url, If(active, "1", "0"))
        End Sub

        Protected Sub SynchronizeActivity(project As String, task As String, start As Date, [stop] As Date, time As Double, commentProject As String, commentTask As String)
            Synchronize("Activities", 3, project, task, start, [stop], time, commentProject, commentTask)
        End Sub

        ' The values are the table's columns in order; the first keyCount of them find the row.
        Private Shared Sub Synchronize(tableName As String, keyCount As Integer, ParamArray values As Object())
            Dim table = TimeSheetData.Data.Tables(tableName)
            Dim row = table.Rows.Cast(Of DataRow).FirstOrDefault(Function(r) Enumerable.Range(0, keyCount).All(Function(i) r(i).Equals(values(i))))
            If row Is Nothing Then table.Rows.Add(values) Else row.ItemArray = values
        End Sub
    End Class
End Namespace
