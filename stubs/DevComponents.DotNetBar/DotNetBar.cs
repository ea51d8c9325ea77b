// Stand-in for the DevComponents DotNetBar controls, which no registry here serves: only the members that
// TimeSheet's Form1 uses. The style is kept but not drawn.
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
  public enum eStyle { VisualStudio2010Blue }

  public class Office2007Form : Form { }

  public class StyleManager : Component
  {
    public StyleManager(IContainer container) { }
    public eStyle ManagerStyle { get; set; }
    public Metro.ColorTables.MetroColorGeneratorParameters MetroColorParameters { get; set; }
  }
}

namespace DevComponents.DotNetBar.Metro.ColorTables
{
  public struct MetroColorGeneratorParameters
  {
    public MetroColorGeneratorParameters(Color canvasColor, Color baseColor) { }
  }
}
