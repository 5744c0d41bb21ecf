Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Act.UI

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Loads the plug-in the way the host stand-in does, on the demo database, and drives its dialogs.
''' </summary>
Public Module TestHost
    Public ReadOnly ConfigPath As String = Application.StartupPath & "\Plugins\zipconfig.txt"
    Public Const ContactItem As String = "act-ui://com.act/application/menu/contact/zipquery"
    Public Const CompanyItem As String = "act-ui://com.act/application/menu/group/company/zipquery"
    Public Plugin As ZipPlugin.Main

    ''' <summary>OnLoad, then the logon, with ZipData.sqlite and zipconfig.txt made as a new user has them.</summary>
    Public Function Start(ParamArray configLines() As String) As ActApplication
        If Not File.Exists(Application.StartupPath & "\Plugins\ZipData.sqlite") Then Call New ZipPlugin.ZipClass().ImportPostalData(Application.StartupPath & "\Data")
        File.Delete(ConfigPath)
        Dim app As New ActApplication(New Act.Framework.ActFramework(Application.StartupPath & "\Demo.ADF"))
        ActApplication.Instance = app
        Plugin = New ZipPlugin.Main
        CType(Plugin, IPlugin).OnLoad(app)
        app.Logon()
        Dim lines = File.ReadAllLines(ConfigPath)
        configLines.CopyTo(lines, 0)
        File.WriteAllLines(ConfigPath, lines)
        Return app
    End Function

    ''' <summary>
    ''' Clicks the menu item and hands each form that opens (the dialog, Options, the save dialog) to
    ''' handle; message boxes are closed and their texts returned. A dialog left open is closed, and
    ''' what handle throws is thrown here.
    ''' </summary>
    Public Function Drive(ByVal app As ActApplication, ByVal urn As String, ByVal handle As Action(Of Form)) As List(Of String)
        Return Drive(Sub() app.Explorer.CommandBarCollection("Connected Menus").ControlCollection(urn).MenuItem.PerformClick(), handle)
    End Function

    ''' <summary>As above, for any step that may open forms.</summary>
    Public Function Drive(ByVal start As Action, ByVal handle As Action(Of Form)) As List(Of String)
        Dim messages As New List(Of String)
        Dim seen As New HashSet(Of Form)
        Dim failure As Exception = Nothing
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                                       If Not seen.Add(f) Then Continue For
                                       ' Posted, so that the timer ticks on while a modal form that it opens is shown.
                                       f.BeginInvoke(Sub()
                                                         If f.GetType().Name = "MessageBoxForm" Then
                                                             messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                                             f.Close()
                                                         Else
                                                             Try
                                                                 handle(f)
                                                             Catch ex As Exception
                                                                 failure = If(failure, ex)
                                                             End Try
                                                             If (TypeOf f Is ZipPlugin.ZipSearch OrElse failure IsNot Nothing) AndAlso f.Visible Then f.Close()
                                                         End If
                                                     End Sub)
                                   Next
                               End Sub
        timer.Start()
        start()
        timer.Stop()
        If failure IsNot Nothing Then Throw failure
        Return messages
    End Function

    ''' <summary>
    ''' Types into the form: "name=value" fills a text box or picks a list item; a bare name checks a
    ''' radio button, toggles a check box or clicks a button; {Enter} and {Escape} press the key.
    ''' </summary>
    Public Sub Input(ByVal f As Form, ParamArray steps() As String)
        For Each s In steps
            If s.StartsWith("{") Then
                Dim key = If(s = "{Enter}", Keys.Enter, Keys.Escape)
                f.GetType().GetMethod("ProcessCmdKey", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {New Message(), key})
                Continue For
            End If
            Dim parts = s.Split({"="c}, 2)
            Dim c = f.Controls.Find(parts(0), True)(0)
            If parts.Length = 2 Then
                If TypeOf c Is ComboBox Then CType(c, ComboBox).SelectedItem = parts(1) Else c.Text = parts(1)
            ElseIf TypeOf c Is RadioButton Then
                CType(c, RadioButton).Checked = True
            ElseIf TypeOf c Is CheckBox Then
                CType(c, CheckBox).Checked = Not CType(c, CheckBox).Checked
            Else
                CType(c, Button).PerformClick()
            End If
        Next
    End Sub

    Public Function Buttons(ByVal c As Control) As IEnumerable(Of Button)
        Return c.Controls.OfType(Of Button)().Concat(c.Controls.Cast(Of Control)().SelectMany(AddressOf Buttons))
    End Function

    Public Function Control(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>The first column (the contact or company name) of each row of a list, sorted.</summary>
    Public Function Names(ByVal rows As List(Of System.Data.DataRow)) As String()
        Return rows.Select(Function(r) CStr(r(0))).OrderBy(Function(n) n).ToArray()
    End Function
End Module
