Namespace ServiceLayer

    ''' <summary>The time sheet: one DataSet, kept as one XML file in the user's application-data folder.</summary>
    Public Class TimeSheetData

        Public Shared Property FileName As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TimeSheet", "TimeSheet.xml")

        Public Shared Property Data As DataSet

        Public Shared Sub Load()
            Data = New DataSet("TimeSheet")
            ' Active is the text "1" or "0"; Start and Stop are dates; Time is in minutes.
            For Each table In {"Projects:Name,Active", "Tasks:Name,Active", "Rules:Project,Task,SwitchBackToProject,SwitchBackToTask,ApplicationTitle,ApplicationName,Url,Active",
                               "Activities:Project,Task,Start,Stop,Time,CommentProject,CommentTask"}
                Dim parts = table.Split(":"c)
                Dim columns = Data.Tables.Add(parts(0)).Columns
                For Each column In parts(1).Split(","c)
                    columns.Add(column, If(column = "Time", GetType(Double), If(column = "Start" OrElse column = "Stop", GetType(Date), GetType(String))))
                Next
            Next
            If File.Exists(FileName) Then Data.ReadXml(FileName, XmlReadMode.IgnoreSchema)
        End Sub

        Public Shared Sub Save()
            Directory.CreateDirectory(Path.GetDirectoryName(FileName))
            Data.WriteXml(FileName, XmlWriteMode.WriteSchema)
        End Sub
    End Class
End Namespace
