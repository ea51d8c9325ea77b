<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits DevComponents.DotNetBar.Office2007Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.StyleManager1 = New DevComponents.DotNetBar.StyleManager(Me.components)
        Me.TimeSheet_Manager1 = New SmartStudio.SmartEnterprise.TimeSheet_Manager()
        Me.SuspendLayout()
        '
        'StyleManager1
        '
        Me.StyleManager1.ManagerStyle = DevComponents.DotNetBar.eStyle.VisualStudio2010Blue
        Me.StyleManager1.MetroColorParameters = New DevComponents.DotNetBar.Metro.ColorTables.MetroColorGeneratorParameters(System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(48, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(204, Byte), Integer)))
        '
        'TimeSheet_Manager1
        '
        Me.TimeSheet_Manager1.BackColor = System.Drawing.Color.Transparent
        Me.TimeSheet_Manager1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TimeSheet_Manager1.ElapsedTime = System.TimeSpan.Parse("00:00:00")
        Me.TimeSheet_Manager1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TimeSheet_Manager1.HasStarted = False
        Me.TimeSheet_Manager1.Location = New System.Drawing.Point(0, 0)
        Me.TimeSheet_Manager1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TimeSheet_Manager1.Name = "TimeSheet_Manager1"
        Me.TimeSheet_Manager1.PauseDuration = System.TimeSpan.Parse("00:00:00")
        Me.TimeSheet_Manager1.PauseTime = New Date(CType(0, Long))
        Me.TimeSheet_Manager1.Size = New System.Drawing.Size(1041, 619)
        Me.TimeSheet_Manager1.StartTime = System.TimeSpan.Parse("00:00:00")
        Me.TimeSheet_Manager1.TabIndex = 0
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1041, 619)
        Me.Controls.Add(Me.TimeSheet_Manager1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "Smart Time Sheet | Sample Software Ltd 2021"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents StyleManager1 As DevComponents.DotNetBar.StyleManager
    Friend WithEvents TimeSheet_Manager1 As SmartStudio.SmartEnterprise.TimeSheet_Manager
End Class
