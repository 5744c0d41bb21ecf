' A plugin for the host application that, after each logon, adds a "Create ZIP Query..." item to
' the contact menu and to the company group menu, and removes both before logoff. Each item opens
' a modal ZipSearch dialog over the one shared zs instance, passing True only for the company
' item. Logon also writes a default zipconfig.txt under Plugins if none exists, then runs the
' trial check in the native library. Menu code takes each item's parent to be its URN with the
' last path segment removed.
Imports System.IO

Public Class Main
    Implements Act.UI.IPlugin

#Region "Trial Version Member Variable"
  ''' <summary>
  ''' Set to True only when the trial check at logon returns 0; nothing in this class sets it back
  ''' to False.
  ''' </summary>
  Private registered As Boolean
#End Region

#Region "Menus URNs"

    Private Const CONNECTED_MENUBAR As String = "Connected Menus"
    Private Const DISCONNECTED_MENUBAR As String = "Disconnected Menus"
    Private Const CUSTOM_MENU_URN As String = "act-ui://com.act/application/menu/contact/zipquery"
    Private Const CUSTOM_MENU_TEXT As String = "Create ZIP Query..."
    ''' <summary>
    ''' Its parent is .../menu/group/company, and it uses the same caption as the contact item.
    ''' </summary>
    Private Const COMPANY_MENU_URN As String = "act-ui://com.act/application/menu/group/company/zipquery"

#End Region


    Friend HostApplication As Act.UI.ActApplication
    Friend HostFramework As Act.Framework.ActFramework

    ''' <summary>
    ''' Shared, so it holds one value for all instances, refreshed from CurrentACTOLEDB2 on each
    ''' logon.
    ''' </summary>
    Public Shared actole As String

    Private MyTabPage As TabPage

#Region "Trial Version Functions"
  Private Declare Function InitTrial Lib "ZipTrial.dll" Alias "ReadSettingsStr" (ByVal aKeyCode As String, ByVal aHWnd As IntPtr) As UInt32
  Private Declare Function DisplayRegistration Lib "ZipTrial.dll" Alias "DisplayRegistrationStr" (ByVal aKeyCode As String, ByVal aHWnd As IntPtr) As UInt32

  'ACT:ZIP Coder
  Private Shared kLibraryKey As String = "YOUR_LIBRARY_KEY"
#End Region

    ''' <summary>
    ''' The contact and company dialogs both get this single instance, so any state it keeps carries
    ''' over between openings.
    ''' </summary>
    Public Shared zs As New ZipClass

    ''' <summary>
    ''' Only stores the host references and hooks logon and logoff; menus are built per logon, not
    ''' here.
    ''' </summary>
    Friend Sub OnLoad(ByVal App As Act.UI.ActApplication) Implements Act.UI.IPlugin.OnLoad

        HostApplication = App
        HostFramework = App.ActFramework

        AddHandler HostApplication.AfterLogon, AddressOf HostApplicationAfterLogon
        AddHandler HostApplication.BeforeLogoff, AddressOf Application_BeforeLogoff

    End Sub

    Sub OnUnLoad() Implements Act.UI.IPlugin.OnUnLoad

    End Sub

    Private Sub HostApplicationAfterLogon(ByVal Sender As Object, ByVal e As EventArgs)

        Try
            actole = HostFramework.CurrentACTOLEDB2

            ' The last argument, True, gives each item a separator.
            AddMenuItem(CUSTOM_MENU_URN, CUSTOM_MENU_TEXT, AddressOf ContactZIP, True)
            AddMenuItem(COMPANY_MENU_URN, CUSTOM_MENU_TEXT, AddressOf CompanyZIP, True)

            If My.Computer.FileSystem.FileExists(Application.StartupPath & "\Plugins\zipconfig.txt") = False Then
                ' The first line is the query folder taken from the database path, e.g.
                ' "C:\Data\Contacts.ADF" gives "C:\Data\Contacts-database files\Queries\". The
                ' extension is matched in any case, so ".adf" is rewritten too.
                Dim lines() As String = {Replace(HostApplication.ActFramework.ActDatabase.DatabasePath, ".ADF", "-database files\Queries\", Compare:=CompareMethod.Text), "False", "False", "False", "False"}
                ' Written only when the file is missing, so an existing config is never
                ' overwritten.
                IO.File.WriteAllLines(Application.StartupPath & "\Plugins\zipconfig.txt", lines)
            End If

#Region "Trial Version Code"
      Dim myProcess As Process = Process.GetCurrentProcess()
      ' The current process's main window handle is passed as the owner window.
      Dim resp As UInt32 = InitTrial(kLibraryKey, myProcess.MainWindowHandle)
      If resp = 0 Then registered = True
#End Region

        Catch ex As Exception
            ' The error is shown and the host goes on; the steps after the failing one are skipped.
            MsgBox("Zip Load Error:" & ex.ToString)
        End Try


    End Sub

    Private Sub Application_BeforeLogoff(ByVal sender As Object, ByVal e As EventArgs)

        RemoveMenuItem(CUSTOM_MENU_URN)
        RemoveMenuItem(COMPANY_MENU_URN)

    End Sub

    ''' <summary>
    ''' The command string is ignored; ShowDialog blocks until the form closes, then the form is
    ''' disposed.
    ''' </summary>
    Shared Sub ContactZIP(ByVal command As String)
        Try
            Dim frmSearch As ZipSearch

            frmSearch = New ZipSearch(Act.UI.ActApplication.Instance, zs, False)
            frmSearch.ShowDialog()
            frmSearch.Dispose()

        Catch ex As Exception
            MsgBox(ex.ToString)

        End Try
    End Sub
    Shared Sub CompanyZIP(ByVal command As String)
        Try
            Dim frmSearch As ZipSearch

            ' Same as ContactZIP except for the True flag.
            frmSearch = New ZipSearch(Act.UI.ActApplication.Instance, zs, True)
            frmSearch.ShowDialog()
            frmSearch.Dispose()


        Catch ex As Exception
            MsgBox(ex.ToString)

        End Try
    End Sub

#Region "Private Helper Methods"

    ''' <summary>
    ''' An existing item with this URN is removed first, so repeated logons don't add duplicates.
    ''' Any exception, such as a missing parent control, is swallowed, and the item is then silently
    ''' absent.
    ''' </summary>
    Private Sub AddMenuItem(ByVal urn As String, ByVal text As String, ByVal Handler As Act.UI.CommandHandler, ByVal Separator As Boolean)

        Try
            If MenuItemExists(urn) Then
                RemoveMenuItem(urn)
            End If

            Dim dynamicParent As Act.UI.Core.CommandBarControl = HostApplication.Explorer.CommandBarCollection(CONNECTED_MENUBAR).ControlCollection(GetParentControlURN(urn))

            Dim MenuButton As New Act.UI.Core.CommandBarButton(text, text, Nothing, urn, Nothing, Nothing)
            MenuButton.DisplayStyle = Act.UI.Core.CommandBarControl.ItemDisplayStyle.DefaultDisplayStyle
            MenuButton.HasSeparator = Separator
            HostApplication.RegisterCommand(urn, Handler, Act.UI.RegisterType.None)
            dynamicParent.AddSubItem(MenuButton)

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Revokes the command before detaching the button; errors are ignored, so it can be called
    ''' when the item doesn't exist.
    ''' </summary>
    Private Sub RemoveMenuItem(ByVal urn As String)
        Try
            HostApplication.RevokeCommand(urn)
            Dim MenuButton As Act.UI.Core.CommandBarControl = HostApplication.Explorer.CommandBarCollection(CONNECTED_MENUBAR).ControlCollection(urn)
            HostApplication.Explorer.CommandBarCollection(CONNECTED_MENUBAR).ControlCollection(GetParentControlURN(urn)).RemoveSubItem(MenuButton)

        Catch

        End Try

    End Sub

    Private Function MenuItemExists(ByVal urn As String) As Boolean

        ' Only the connected menu bar is checked.
        Return Not HostApplication.Explorer.CommandBarCollection(CONNECTED_MENUBAR).ControlCollection(urn) Is Nothing

    End Function

    Private Function GetParentControlURN(ByVal urn As String) As String
        ' For "a/b/c" this gives "a/b"; with no "/" LastIndexOf is -1 and Substring throws, which
        ' the callers' Try blocks absorb.
        Return urn.Substring(0, urn.LastIndexOf("/"))
    End Function

#End Region

End Class
