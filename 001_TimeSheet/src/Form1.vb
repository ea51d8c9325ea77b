' Applies the Visual Studio 2010 blue DotNetBar theme through StyleManager1 when the form first
' loads.
Imports DevComponents.DotNetBar
Imports SmartStudio.SmartEnterprise
Public Class Form1 : Inherits Office2007Form

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StyleManager1.ManagerStyle = DevComponents.DotNetBar.eStyle.VisualStudio2010Blue

    End Sub
End Class
