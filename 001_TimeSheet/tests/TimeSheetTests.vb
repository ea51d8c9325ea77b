' The tests share the time sheet, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class TimeSheetTests

    ''' <summary>
    ''' Each test gets its own instance, and therefore its own empty temp file for the adapter to
    ''' read or write.
    ''' </summary>
    Private ReadOnly xmlFile As String = Path.GetTempFileName()

    Public Sub New()
        ' The time sheet itself goes to a separate ".sheet" path, which does not exist yet. Load
        ' therefore starts with empty tables, and Save never writes to the adapter's file.
        TimeSheetData.FileName = xmlFile & ".sheet"
        TimeSheetData.Load()
    End Sub

    Private Shared Function OpenImportExport(fileName As String) As ImportExportForm
        Dim window As New ImportExportForm
        window.Show()
        ' Relies on the selected first plug-in being the XmlFile adapter, and points its settings
        ' at fileName.
        CType(window.PluginPicker.SelectedItem.MainInterface, Adapter.XmlFile.SettingsUI).XmlFileName = fileName
        Return window
    End Function

    <Fact>
    Public Sub TrackingLeavesPausesOutAndStopRecordsTheActivity()
        Using form As New Form1
            form.Show()
            With form.TimeSheet_Manager1
                .ProjectPicker.Text = "Alpha"
                .TaskPicker.Text = "Coding"
                .StartButton.PerformClick()
                ' Moving StartTime 30 minutes back takes the place of waiting.
                .StartTime -= TimeSpan.FromMinutes(30)
                .PauseButton.PerformClick()
                ' Moving PauseTime back makes the resume add 10 minutes to PauseDuration. Elapsed
                ' time then rounds to 30 − 10 = 20 minutes.
                .PauseTime -= TimeSpan.FromMinutes(10)
                .PauseButton.PerformClick()
                .StopButton.PerformClick()
            End With
        End Using
        ' Reloading from the file shows that Stop saved the row.
        TimeSheetData.Load() ' as the next start does
        Dim row = TimeSheetData.Data.Tables("Activities").Rows.Cast(Of DataRow).Single()
        ' Dropping the Date values leaves Project, Task, Time and the two comments.
        Assert.Equal({"Alpha", "Coding", 20.0, "", ""}, row.ItemArray.Where(Function(value) TypeOf value IsNot Date))
        Assert.InRange(CDate(row("Stop")) - CDate(row("Start")), TimeSpan.FromMinutes(30), TimeSpan.FromMinutes(30.1))
    End Sub

    <Fact>
    Public Sub ImportTakesTheTickedKindsAndTheActivitiesInRangeOnce()
        Dim inRange = New Object() {"Alpha", "Coding", #12/3/2026 11:00:00 PM#, #12/3/2026 11:45:00 PM#, 45.0, "", ""}
        With TimeSheetData.Data.Tables
            .Item("Projects").Rows.Add("Alpha", "1")
            .Item("Projects").Rows.Add("Beta", "true")
            .Item("Tasks").Rows.Add("Coding", "1")
            .Item("Rules").Rows.Add("Alpha", "Coding")
            .Item("Activities").Rows.Add(inRange)
            ' This activity has only a Start, which falls before From.
            .Item("Activities").Rows.Add("Alpha", "Coding", #11/30/2026 11:00:00 PM#)
        End With
        TimeSheetData.Data.WriteXml(xmlFile) ' without a schema, as a person may write it
        ' Nothing has been saved to the .sheet file, so Load empties the time sheet. Only the
        ' import can bring these rows back.
        TimeSheetData.Load()
        Using window = OpenImportExport(xmlFile)
            window.RulesBox.Checked = False
            window.FromPicker.Value = #12/1/2026 10:00:00 AM#
            window.UntilPicker.Value = #12/3/2026 10:00:00 AM#
            window.ImportButton.PerformClick()
            ' ImportOrExport resets the bar before each run, so the second import reports 5 of 5
            ' rather than 10.
            window.ImportButton.PerformClick()
            Assert.Equal({5, 5}, {window.ProgressBar.Value, window.ProgressBar.Maximum}) ' 2 projects, 1 task, 2 activities
        End Using
        ' Form1's manager reloads from the saved file, which shows that Import saved. Only active
        ' rows are listed.
        Using form As New Form1 ' as the next start
            form.Show()
            Assert.Equal({1, 1}, {form.TimeSheet_Manager1.ProjectPicker.Items.Count, form.TimeSheet_Manager1.TaskPicker.Items.Count})
        End Using
        Dim tables = TimeSheetData.Data.Tables
        Assert.Equal({"Alpha", "1", "Beta", "0"}, tables("Projects").Rows.Cast(Of DataRow).SelectMany(Function(r) r.ItemArray))
        Assert.Empty(tables("Rules").Rows)
        ' A single activity after two imports shows the second run updated its row rather than
        ' adding another.
        Assert.Equal(inRange, tables("Activities").Rows.Cast(Of DataRow).Single().ItemArray)
    End Sub

    <Fact>
    Public Sub ExportWritesTheTimeSheetWithItsSchemaAndItImportsBack()
        Dim activity = New Object() {"Alpha", "Coding", Now, Now.AddMinutes(12.5), 12.5, "", ""}
        TimeSheetData.Data.Tables("Projects").Rows.Add("Alpha", "1")
        TimeSheetData.Data.Tables("Activities").Rows.Add(activity)
        Using window = OpenImportExport(xmlFile)
            window.ExportButton.PerformClick()
            ' Clear empties every table, so whatever follows can only come from the exported file.
            TimeSheetData.Data.Clear()
            window.ImportButton.PerformClick()
        End Using
        Assert.Contains("<xs:schema", IO.File.ReadAllText(xmlFile))
        Assert.Equal({"Alpha", "1"}, TimeSheetData.Data.Tables("Projects").Rows.Cast(Of DataRow).Single().ItemArray)
        Assert.Equal(activity, TimeSheetData.Data.Tables("Activities").Rows.Cast(Of DataRow).Single().ItemArray)
    End Sub

    <Fact>
    Public Sub AMistakeIsShownAndTheProgramGoesOn()
        ' An empty file name makes the import fail. The failure must show a message other than
        ' "Done." instead of escaping PerformClick.
        Using window = OpenImportExport("")
            window.ImportButton.PerformClick()
            Assert.DoesNotContain(window.MessageLabel.Text, {"", "Done."})
        End Using
    End Sub

    <Fact>
    Public Sub ConversionFallsBackOnMissingOrUnreadableValues()
        Dim fallback = #1/2/2003#
        ' DBNull becomes an empty string and 7 becomes "7".
        Assert.Equal({"", "7"}, {Utils.Conversion.ValidString(DBNull.Value), Utils.Conversion.ValidString(7)})
        Assert.Equal({fallback, #12/3/2026 11:00:00 PM#}, {Utils.Conversion.ValidDate(DBNull.Value, fallback), Utils.Conversion.ValidDate("2026-12-03T23:00:00", fallback)})
        Assert.Equal({3.0, 45.0}, {Utils.Conversion.ValidNumber("many", 3), Utils.Conversion.ValidNumber("45", 3)})
    End Sub
End Class
