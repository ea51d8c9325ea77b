Imports TimeSheet.ServiceLayer

Namespace Global.SmartStudio.SmartEnterprise

    ''' <summary>Times the work on a project's task, pauses left out, and records it in the time sheet.</summary>
    Public Class TimeSheet_Manager
        Inherits UserControl

        ''' <summary>
        ''' The list shows only active rows, but Stop records the box's Text. Text typed in that is
        ''' not in the list is therefore recorded as it stands.
        ''' </summary>
        Friend ProjectPicker As New ComboBox With {.DisplayMember = "Name"}
        Friend TaskPicker As New ComboBox With {.DisplayMember = "Name"}
        Friend WithEvents StartButton As New Button With {.Text = "Start"}
        Friend WithEvents PauseButton As New Button With {.Text = "Pause", .Enabled = False}
        Friend WithEvents StopButton As New Button With {.Text = "Stop", .Enabled = False}
        Friend WithEvents ImportExportButton As New Button With {.Text = "Import / Export", .AutoSize = True}
        Private ElapsedLabel As New Label With {.Text = "00:00:00", .AutoSize = True}
        ''' <summary>
        ''' While timing, ticks every second to recompute ElapsedTime and refresh the label.
        ''' </summary>
        Private WithEvents Clock As New Timer With {.Interval = 1000}

        ' StartTime is a time of day; PauseTime is Nothing unless paused; ElapsedTime leaves pauses out.
        Public Property StartTime As TimeSpan
        Public Property HasStarted As Boolean
        ''' <summary>
        ''' PauseTime is a Date, so Nothing here is Date.MinValue. Every "= Nothing" test in this
        ''' class checks for that value.
        ''' </summary>
        Public Property PauseTime As Date
        Public Property PauseDuration As TimeSpan
        Public Property ElapsedTime As TimeSpan

        Public Sub New()
            ForeColor = Color.White ' readable on Form1's black background
            ' Loading here replaces TimeSheetData.Data. The views and grid below bind to the new
            ' tables, so the load must come first.
            TimeSheetData.Load()
            ' The filter compares Active as text, so only rows holding exactly "1" are listed,
            ' sorted by Name.
            ProjectPicker.DataSource = New DataView(TimeSheetData.Data.Tables("Projects"), "Active = '1'", "Name", DataViewRowState.CurrentRows)
            TaskPicker.DataSource = New DataView(TimeSheetData.Data.Tables("Tasks"), "Active = '1'", "Name", DataViewRowState.CurrentRows)
            Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
            bar.Controls.AddRange({ProjectPicker, TaskPicker, StartButton, PauseButton, StopButton, ElapsedLabel, ImportExportButton})
            ' The grid is bound to the Activities table itself, so rows added on Stop appear in it
            ' at once.
            Controls.AddRange({New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .DataSource = TimeSheetData.Data.Tables("Activities")}, bar})
        End Sub

        Private Sub StartButton_Click(sender As Object, e As EventArgs) Handles StartButton.Click
            ' Only the time of day is kept. Started rebuilds the full date from it.
            StartTime = Now.TimeOfDay
            HasStarted = True
            Clock.Start()
            ShowState()
        End Sub

        Private Sub PauseButton_Click(sender As Object, e As EventArgs) Handles PauseButton.Click
            ' The first click pauses. The next click resumes and adds the pause to PauseDuration:
            ' for example, pausing at 10:00 and resuming at 10:10 adds 10 minutes.
            If PauseTime = Nothing Then
                PauseTime = Now
            Else
                PauseDuration += Now - PauseTime
                PauseTime = Nothing
            End If
            ShowState()
        End Sub

        Private Sub StopButton_Click(sender As Object, e As EventArgs) Handles StopButton.Click
            ' A pause still open at Stop is ended first, so it is counted in PauseDuration.
            If PauseTime <> Nothing Then PauseButton_Click(sender, e)
            ' Recomputes ElapsedTime one last time. The pause has just been closed, so the
            ' calculation runs.
            Clock_Tick(sender, e)
            ' Stop minus Start includes pauses, but Time does not. A 30-minute run with a
            ' 10-minute pause records a 30-minute span and Time 20.
            TimeSheetData.Data.Tables("Activities").Rows.Add(ProjectPicker.Text, TaskPicker.Text, Started(), Now, Math.Round(ElapsedTime.TotalMinutes, 2), "", "")
            TimeSheetData.Save()
            Clock.Stop()
            HasStarted = False
            StartTime = TimeSpan.Zero
            PauseDuration = TimeSpan.Zero
            ElapsedTime = TimeSpan.Zero
            ShowState()
        End Sub

        Private Sub Clock_Tick(sender As Object, e As EventArgs) Handles Clock.Tick
            ' While paused, ElapsedTime is left unchanged, so the label freezes.
            If PauseTime = Nothing Then ElapsedTime = Now - Started() - PauseDuration
            ShowState()
        End Sub

        Private Sub ImportExportButton_Click(sender As Object, e As EventArgs) Handles ImportExportButton.Click
            ' The dialog is modal. Closing it raises FormClosed, which disposes the plug-ins
            ' before Using disposes the form.
            Using window As New TimeSheet.ImportExportForm
                window.ShowDialog(Me)
            End Using
        End Sub

        ' StartTime today, or yesterday when that is still to come.
        Private Function Started() As Date
            ' With StartTime 23:30 and Now 00:10, today at 23:30 lies in the future. Started is
            ' therefore yesterday at 23:30, giving 40 minutes.
            Started = Today + StartTime
            If Started > Now Then Started = Started.AddDays(-1)
        End Function

        Private Sub ShowState()
            ' The hh format shows only the hours part of the TimeSpan, so whole days are not
            ' displayed.
            ElapsedLabel.Text = ElapsedTime.ToString("hh\:mm\:ss")
            StartButton.Enabled = Not HasStarted
            PauseButton.Enabled = HasStarted
            StopButton.Enabled = HasStarted
            PauseButton.Text = If(PauseTime = Nothing, "Pause", "Resume")
        End Sub
    End Class
End Namespace
