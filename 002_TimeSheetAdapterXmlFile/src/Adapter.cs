/*
 * Moves TimeSheet data between the host application and an XML file whose path comes from the
 * settings control. Import loads the file into a DataSet and raises the host's progress bar
 * maximum by the rows it will process. It then walks the Projects, Tasks, Rules and Activities
 * tables in that order, passing each row to the base-class synchronize methods when the host's
 * matching checkbox is set. Export writes a DataSet to the same path with its schema inline.
 * HostForm must be assigned before Import runs, because both the progress bar and the filters read
 * it.
 */
using System;
using System.Data;
using System.Windows.Forms;
using TimeSheet.Interfaces;
using TimeSheet.ServiceLayer;
using TimeSheet.Utils;
using System.Xml;

namespace TimeSheet.Adapter.XmlFile
{
  public class Adapter : BaseAdapter, IPlugin
  {
    public string Name {
      get { return "XML File"; }
    }

    public string Description {
      get { return "Adapter used to export and import XML files to and from TimeSheet"; }
    }

    public UserControl MainInterface {
      get { return settingsUI; }
    }

    #region Public Methods

    public void Initialize()
    {
    }

    public void Dispose()
    {
    }

    public void Import()
    {
      DataSet dataSet = new DataSet();
      // DTDs are ignored and no resolver is set, so the reader does not fetch DTDs or external
      // entities referenced by the file.
      XmlReaderSettings readerSettings = new XmlReaderSettings { DtdProcessing = DtdProcessing.Ignore, XmlResolver = null };
      using (XmlReader reader = XmlReader.Create(this.settingsUI.XmlFileName, readerSettings))
        dataSet.ReadXml(reader);
      // A new reader is opened because the first one has already been read to its end.
      using (XmlReader reader = XmlReader.Create(this.settingsUI.XmlFileName, readerSettings))
        dataSet.ReadXmlSchema(reader);

      if (dataSet != null)
      {
        // Each row processed below calls UpdateProgressBar once, matching the counts added here.
        SetProgressBarMaximum(dataSet);

        if (dataSet.Tables.Contains("Projects") && HostForm.ProjectsChecked)
        {
          foreach (DataRow row in dataSet.Tables["Projects"].Rows)
          {
            UpdateProgressBar();
            // A row counts as active only when its Active cell equals the string "1"; any other
            // value gives inactive.
            SynchronizeProject(
              row["Name"].ToString(), row["Active"].Equals("1"));
          }
        }

        if (dataSet.Tables.Contains("Tasks") && HostForm.TasksChecked)
        {
          foreach (DataRow row in dataSet.Tables["Tasks"].Rows)
          {
            UpdateProgressBar();
            SynchronizeTask(
              row["Name"].ToString(), row["Active"].Equals("1"));
          }
        }

        if (dataSet.Tables.Contains("Rules") && HostForm.RulesChecked)
        {
          foreach (DataRow row in dataSet.Tables["Rules"].Rows)
          {
            UpdateProgressBar();
            SynchronizeRule(
              Conversion.ValidString(row["Project"]),
              Conversion.ValidString(row["Task"]),
              Conversion.ValidString(row["SwitchBackToProject"]),
              Conversion.ValidString(row["SwitchBackToTask"]),
							Conversion.ValidString(row["ApplicationTitle"]),
							Conversion.ValidString(row["ApplicationName"]), 
							Conversion.ValidString(row["Url"]),
              row["Active"].Equals("1")
              );
          }
        }

        if (dataSet.Tables.Contains("Activities") && HostForm.EntriesChecked)
        {
          foreach (DataRow row in dataSet.Tables["Activities"].Rows)
          {
            UpdateProgressBar();
            // DateTime.Now is passed as the fallback when Start cannot be used.
            DateTime start = Conversion.ValidDate(row["Start"], DateTime.Now);
            // Only the date parts are compared, and both ends are inclusive, so an entry at 23:00
            // on the Until day is still imported.
            if (start.Date >= HostForm.TimeSpanPickerFrom.Date && start.Date <= HostForm.TimeSpanPickerUntil.Date)
              SynchronizeActivity(
                Conversion.ValidString(row["Project"]),
                Conversion.ValidString(row["Task"]),
                start,
                Conversion.ValidDate(row["Stop"], start),
                Conversion.ValidNumber(row["Time"], 0),
                Conversion.ValidString(row["CommentProject"]),
                Conversion.ValidString(row["CommentTask"])
                );
          }
        }
      }
    }

    public void Export(DataSet dataSet)
    {
      // The schema is written inline so that Import's ReadXmlSchema can restore the table
      // structure.
      dataSet.WriteXml(this.settingsUI.XmlFileName, XmlWriteMode.WriteSchema);
    }

    /// <summary>
    /// Set by the host before use.
    /// </summary>
    public IPluginHost HostForm { get; set; }

    #endregion

    #region Private Members

    private void UpdateProgressBar()
    {
      // PerformStep advances by the bar's Step value, and DoEvents lets the form repaint during
      // the long import loop.
      HostForm.ProgressBar.PerformStep();
      Application.DoEvents();
    }

    private void SetProgressBarMaximum(DataSet dataSet)
    {
      if (dataSet.Tables.Contains("Projects") && HostForm.ProjectsChecked)
        HostForm.ProgressBar.Maximum =
          dataSet.Tables["Projects"].Rows.Count + HostForm.ProgressBar.Maximum;

      if (dataSet.Tables.Contains("Tasks") && HostForm.TasksChecked)
        HostForm.ProgressBar.Maximum =
          dataSet.Tables["Tasks"].Rows.Count + HostForm.ProgressBar.Maximum;

      if (dataSet.Tables.Contains("Rules") && HostForm.RulesChecked)
        HostForm.ProgressBar.Maximum =
          dataSet.Tables["Rules"].Rows.Count + HostForm.ProgressBar.Maximum;

      if (dataSet.Tables.Contains("Activities") && HostForm.EntriesChecked)
        HostForm.ProgressBar.Maximum =
          dataSet.Tables["Activities"].Rows.Count + HostForm.ProgressBar.Maximum;
    }
    #endregion

    /// <summary>
    /// Created with the adapter; it is both the plugin's MainInterface and the source of the file
    /// path.
    /// </summary>
    private SettingsUI settingsUI = new SettingsUI();

  }
}
