' Stand-in for the CRM host program, which cannot be had. It opens the database named on its
' command line, loads ZipPlugin as the host does, and shows the "Connected Menus" bar, File > Log Off
' / Log On and the list view in one window.
Imports System.Linq
Imports System.Windows.Forms

Module Host
    <STAThread>
    Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        Dim app As New Act.UI.ActApplication(New Act.Framework.ActFramework(args(0)))
        Act.UI.ActApplication.Instance = app
        Dim plugin As Act.UI.IPlugin = New ZipPlugin.Main
        plugin.OnLoad(app)
        app.Logon()

        Dim file As New ToolStripMenuItem("File")
        file.DropDownItems.Add("Log Off", Nothing, Sub() app.Logoff())
        file.DropDownItems.Add("Log On", Nothing, Sub() app.Logon())
        Dim menu As New MenuStrip
        menu.Items.Add(file)
        menu.Items.AddRange(app.Explorer.CommandBarCollection("Connected Menus").SubItems.Select(Function(c) c.MenuItem).ToArray())
        Dim window As New Form With {.Text = "Host stand-in - " & app.ActFramework.ActDatabase.DatabasePath, .Width = 900, .Height = 500}
        window.Controls.Add(app.ListView)
        window.Controls.Add(menu)
        window.MainMenuStrip = menu
        AddHandler window.FormClosed, Sub() plugin.OnUnLoad()
        Application.Run(window)
    End Sub
End Module
