Imports TimeSheet.Interfaces
Imports TimeSheet.ServiceLayer

Public Class ImportExportForm
    Inherits Form
    Implements IPluginHost

    ''' <summary>
    ''' Each item is an IPlugin instance, and DisplayMember shows its Name property. DropDownList
    ''' stops the user from typing, so SelectedItem is either one of the loaded plug-ins or Nothing
    ''' when none were found.
    ''' </summary>
    Friend WithEvents PluginPicker As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .DisplayMember = "Name", .Width = 300}
    Private DescriptionLabel As New Label With {.AutoSize = True}
    Private SettingsPanel As New Panel With {.AutoSize = True}
    Friend ProjectsBox As New CheckBox With {.Text = "Projects", .Checked = True}
    Friend TasksBox As New CheckBox With {.Text = "Tasks", .Checked = True}
    Friend RulesBox As New CheckBox With {.Text = "Rules", .Checked = True}
    Friend EntriesBox As New CheckBox With {.Text = "Entries", .Checked = True}
    Friend FromPicker As New DateTimePicker With {.Width = 300}
    Friend UntilPicker As New DateTimePicker With {.Width = 300}
    Friend WithEvents ImportButton As New Button With {.Text = "Import"}
    Friend WithEvents ExportButton As New Button With {.Text = "Export"}
    Friend MessageLabel As New Label With {.AutoSize = True}
    ''' <summary>
    ''' Plug-ins reach this bar through IPluginHost, so they can set Maximum and step it while they
    ''' import.
    ''' </summary>
    Public ReadOnly Property ProgressBar As New ProgressBar With {.Width = 300} Implements IPluginHost.ProgressBar

    Public Sub New()
        Text = "Import / Export"
        Size = New Size(360, 560)
        Dim panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown}
        ' The controls stack top to bottom in this order. SettingsPanel is where the selected
        ' plug-in's own settings control is shown.
        panel.Controls.AddRange({PluginPicker, DescriptionLabel, SettingsPanel, ProjectsBox, TasksBox, RulesBox, EntriesBox, New Label With {.Text = "From"},
            FromPicker, New Label With {.Text = "Until"}, UntilPicker, ProgressBar, ImportButton, ExportButton, MessageLabel})
        Controls.Add(panel)
        ' The plug-ins: the IPlugin classes in the TimeSheet.Adapter.*.dll files beside TimeSheet.exe.
        For Each file In Directory.GetFiles(Path.GetDirectoryName(GetType(IPlugin).Assembly.Location), "TimeSheet.Adapter.*.dll")
            ' Every type in the assembly that can be assigned to IPlugin is created with
            ' Activator.CreateInstance, which needs a public parameterless constructor. An
            ' exception thrown here propagates out of the form's constructor.
            For Each type In Reflection.Assembly.LoadFrom(file).GetTypes().Where(Function(t) GetType(IPlugin).IsAssignableFrom(t))
                Dim plugin = CType(Activator.CreateInstance(type), IPlugin)
                ' Initialize runs before HostForm is set, so a plug-in cannot use its host inside
                ' Initialize.
                plugin.Initialize()
                plugin.HostForm = Me
                PluginPicker.Items.Add(plugin)
            Next
        Next
        ' Setting SelectedIndex raises SelectedIndexChanged, which fills the description and the
        ' settings panel for the first plug-in. With no plug-ins the handler never runs and both
        ' stay empty.
        If PluginPicker.Items.Count > 0 Then PluginPicker.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' These getters read the check boxes and pickers at the moment of the call, so a plug-in sees
    ''' whatever the user has set when Import runs.
    ''' </summary>
    Public ReadOnly Property ProjectsChecked As Boolean Implements IPluginHost.ProjectsChecked
        Get
            Return ProjectsBox.Checked
        End Get
    End Property

    Public ReadOnly Property TasksChecked As Boolean Implements IPluginHost.TasksChecked
        Get
            Return TasksBox.Checked
        End Get
    End Property

    Public ReadOnly Property RulesChecked As Boolean Implements IPluginHost.RulesChecked
        Get
            Return RulesBox.Checked
        End Get
    End Property

    Public ReadOnly Property EntriesChecked As Boolean Implements IPluginHost.EntriesChecked
        Get
            Return EntriesBox.Checked
        End Get
    End Property

    Public ReadOnly Property TimeSpanPickerFrom As Date Implements IPluginHost.TimeSpanPickerFrom
        Get
            Return FromPicker.Value
        End Get
    End Property

    Public ReadOnly Property TimeSpanPickerUntil As Date Implements IPluginHost.TimeSpanPickerUntil
        Get
            Return UntilPicker.Value
        End Get
    End Property

    Private Sub PluginPicker_SelectedIndexChanged(sender As Object, e As EventArgs) Handles PluginPicker.SelectedIndexChanged
        ' SelectedItem is typed as Object, so Description and MainInterface are resolved by late
        ' binding at run time.
        DescriptionLabel.Text = PluginPicker.SelectedItem.Description
        ' Clearing first ensures only the current plug-in's settings are shown. Picking a plug-in
        ' again re-adds the same UserControl it returned before.
        SettingsPanel.Controls.Clear()
        SettingsPanel.Controls.Add(PluginPicker.SelectedItem.MainInterface)
    End Sub

    ''' <summary>
    ''' Both buttons share this handler, and sender tells them apart.
    ''' </summary>
    Private Sub ImportOrExport(sender As Object, e As EventArgs) Handles ImportButton.Click, ExportButton.Click
        ' With no plug-ins loaded this is Nothing. The call below then throws, and the Catch shows
        ' the message.
        Dim plugin As IPlugin = PluginPicker.SelectedItem
        Try
            If sender Is ImportButton Then
                ' The plug-in adds to Maximum the rows that it will import, and steps once per row.
                ProgressBar.Value = 0
                ProgressBar.Maximum = 0
                ProgressBar.Step = 1
                plugin.Import()
                ' Save runs only after Import returns. If Import throws, nothing is saved, but
                ' rows added before the failure stay in the in-memory DataSet. Export never saves.
                TimeSheetData.Save()
            Else
                plugin.Export(TimeSheetData.Data)
            End If
            MessageLabel.Text = "Done."
        Catch ex As Exception
            ' Any exception becomes the message text and the form stays open.
            MessageLabel.Text = ex.Message
        End Try
    End Sub

    Private Sub ImportExportForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Each plug-in is disposed once, when the form closes.
        For Each plugin As IPlugin In PluginPicker.Items
            plugin.Dispose()
        Next
    End Sub
End Class
