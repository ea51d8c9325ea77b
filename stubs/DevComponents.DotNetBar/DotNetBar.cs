// Stand-in for the DevComponents DotNetBar control suite, which no package registry here serves.
// It holds only the members that TimeSheet's Form1 uses; the styles are kept but not drawn.
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
  public enum eStyle { VisualStudio2010Blue }

  public class Office2007Form : Form { }

  public class StyleManager : Component
  {
    public StyleManager(IContainer container) { container.Add(this); }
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
