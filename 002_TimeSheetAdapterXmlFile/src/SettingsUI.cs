using System.Windows.Forms;

namespace TimeSheet.Adapter.XmlFile
{
  /// <summary>The adapter's settings: the XML file that it imports and exports.</summary>
  public class SettingsUI : UserControl
  {
    private readonly TextBox fileNameBox = new TextBox { Dock = DockStyle.Top };

    public SettingsUI()
    {
      Controls.Add(fileNameBox);
      Controls.Add(new Label { Text = "XML file name", Dock = DockStyle.Top });
      Size = new System.Drawing.Size(300, 45);
    }

    public string XmlFileName
    {
      get { return fileNameBox.Text; }
      set { fileNameBox.Text = value; }
    }
  }
}
