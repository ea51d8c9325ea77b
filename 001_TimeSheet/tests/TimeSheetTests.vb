' The tests share the time sheet and the windows, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class TimeSheetTests

    Public Sub New()
        TimeSheetData.FileName = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString(), "TimeSheet.xml")
    End Sub

    <Fact>
    Public Sub TrackingLeavesPausesOutAndStopRecordsTheActivity()
        Using form As New Form1
            form.Show()
            Dim manager = form.TimeSheet_Manager1
            manager.ProjectPicker.Text = "Alpha"
            manager.TaskPicker.Text = "Coding"
            manager.StartButton.PerformClick()
            manager.StartTime -= TimeSpan.FromMinutes(30)
            manager.PauseButton.PerformClick()
            manager.PauseTime -= TimeSpan.FromMinutes(10)
            manager.PauseButton.PerformClick()
            manager.StopButton.PerformClick()
            Assert.False(manager.HasStarted)
            Assert.Equal(TimeSpan.Zero, manager.ElapsedTime)
        End Using
        TimeSheetData.Load() ' as the next start does
        Dim row = TimeSheetData.Data.Tables("Activities").Rows.Cast(Of DataRow).Single()
        Assert.Equal({"Alpha", "Coding", 20.0, "", ""}, {row("Project"), row("Task"), row("Time"), row("CommentProject"), row("CommentTask")})
        Assert.InRange(CDate(row("Stop")) - CDate(row("Start")), TimeSpan.FromMinutes(30), TimeSpan.FromMinutes(30.1))
        Assert.InRange(CDate(row("Stop")), Now.AddMinutes(-1), Now)
    End Sub
End Class
