Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Tests the plug-in's logon and logoff handling of the "Create ZIP Query..." menu items and of
''' zipconfig.txt, using the TestHost helpers.
''' </summary>
Public Class MainTests

    ''' <summary>
    ''' Counts the items by their text instead of testing whether one exists, so a second copy added
    ''' by a repeated logon shows up as 2.
    ''' </summary>
    Private Shared Function ItemCount(ByVal app As Act.UI.ActApplication, ByVal menuUrn As String) As Integer
        Dim menu = app.Explorer.CommandBarCollection("Connected Menus").ControlCollection(menuUrn).MenuItem
        Return menu.DropDownItems.Cast(Of ToolStripItem)().Count(Function(i) i.Text = "Create ZIP Query...")
    End Function

    <Fact>
    Public Sub LogonAddsBothItemsOnceAndWritesConfig_LogoffRemovesThem()
        Dim app = Start()
        Dim database = Path.GetFullPath(Application.StartupPath & "/Demo.ADF")
        ' Start has already run OnLoad and one logon and rewrote no lines, so this is the file as
        ' the plug-in first writes it: the database path with ".ADF" replaced, e.g. ...\Demo.ADF
        ' becomes ...\Demo-database files\Queries\, then four "False" lines.
        Assert.Equal({database.Replace(".ADF", "-database files\Queries\"), "False", "False", "False", "False"}, File.ReadAllLines(ConfigPath))
        ' This is a second logon after the one inside Start, so a count of 1 shows the items are
        ' not added again.
        app.Logon()
        Assert.Equal(1, ItemCount(app, "act-ui://com.act/application/menu/contact"))
        Assert.Equal(1, ItemCount(app, "act-ui://com.act/application/menu/group/company"))
        ' The trial stand-in refuses, so the plug-in stays unregistered.
        Assert.False(CBool(GetType(ZipPlugin.Main).GetField("registered", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Plugin)))

        app.Logoff()
        Assert.Equal(0, ItemCount(app, "act-ui://com.act/application/menu/contact"))
        Assert.Equal(0, ItemCount(app, "act-ui://com.act/application/menu/group/company"))

        ' A logon after a logoff must add the items back.
        app.Logon()
        Assert.Equal(1, ItemCount(app, "act-ui://com.act/application/menu/contact"))
        Assert.Equal(1, ItemCount(app, "act-ui://com.act/application/menu/group/company"))

        ' A config file that cannot be written is reported, and the host goes on.
        File.Delete(ConfigPath)
        ' A directory at the config path makes writing the file fail.
        Directory.CreateDirectory(ConfigPath)
        ' Passing Nothing as the handler means only message boxes may appear: any other form would
        ' make the handler call throw, and Drive rethrows that.
        Dim messages = Drive(AddressOf app.Logon, Nothing)
        ' Removed before the asserts run, because Start clears the config with File.Delete, which
        ' cannot remove a directory.
        Directory.Delete(ConfigPath)
        ' Single also checks that exactly one message box was shown.
        Assert.StartsWith("Zip Load Error:", messages.Single())
        Assert.Equal(1, ItemCount(app, "act-ui://com.act/application/menu/contact"))
    End Sub
End Class
