' Stand-in for the CRM host's SDK (Act.UI and Act.Framework), which cannot be had. It holds only
' the types and members that ZipPlugin calls, working on a demo database read with
' DataSet.ReadXml (a contact and a company table). It is not the real SDK.
Imports System.Collections.Generic
Imports System.Data
Imports System.IO
Imports System.Linq
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace Act.UI

    Public Interface IPlugin
        Sub OnLoad(ByVal app As ActApplication)
        Sub OnUnLoad()
    End Interface

    Public Delegate Sub CommandHandler(ByVal command As String)

    Public Enum RegisterType
        None
    End Enum

    Public Class ActApplication
        Public Shared Property Instance As ActApplication
        Public ReadOnly Property ActFramework As Act.Framework.ActFramework
        Public ReadOnly Property Explorer As New Core.Explorer
        Public ReadOnly Property ApplicationState As New ApplicationState
        Public ReadOnly Property UIContactManager As UIManager
        Public ReadOnly Property UICompanyManager As UIManager
        ''' <summary>The main window's list view, where ShowListView puts the current list.</summary>
        Public ReadOnly Property ListView As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}
        Friend ReadOnly Commands As New Dictionary(Of String, CommandHandler)

        Public Event AfterLogon As EventHandler
        Public Event BeforeLogoff As EventHandler

        Public Sub New(ByVal framework As Act.Framework.ActFramework)
            ActFramework = framework
            UIContactManager = New UIManager(Me, Function() ApplicationState.CurrentContactList)
            UICompanyManager = New UIManager(Me, Function() ApplicationState.CurrentCompanyList)
        End Sub

        Public Sub RegisterCommand(ByVal urn As String, ByVal handler As CommandHandler, ByVal type As RegisterType)
            Commands(urn) = handler
        End Sub

        Public Sub RevokeCommand(ByVal urn As String)
            Commands.Remove(urn)
        End Sub

        ''' <summary>Called by the host program when the user logs on, and before logging off.</summary>
        Public Sub Logon()
            RaiseEvent AfterLogon(Me, EventArgs.Empty)
        End Sub

        Public Sub Logoff()
            RaiseEvent BeforeLogoff(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class ApplicationState
        Public Property CurrentContactList As List(Of DataRow)
        Public Property CurrentCompanyList As List(Of DataRow)

        Public Sub SetCurrentContactList(ByVal contacts As List(Of DataRow), ByVal sort As Object)
            CurrentContactList = contacts
        End Sub
    End Class

    Public Class UIManager
        Private ReadOnly app As ActApplication
        Private ReadOnly currentList As Func(Of List(Of DataRow))

        Friend Sub New(ByVal app As ActApplication, ByVal currentList As Func(Of List(Of DataRow)))
            Me.app = app
            Me.currentList = currentList
        End Sub

        Public Sub ShowListView()
            app.ListView.DataSource = currentList().CopyToDataTable()
        End Sub
    End Class

End Namespace

Namespace Act.UI.Core

    ''' <summary>A menu of the host window, or a command bar holding menus.</summary>
    Public Class CommandBarControl
        Public Enum ItemDisplayStyle
            DefaultDisplayStyle
        End Enum

        Public ReadOnly Property Urn As String
        Public ReadOnly Property MenuItem As ToolStripMenuItem
        Public ReadOnly Property SubItems As New List(Of CommandBarControl)
        Public Property DisplayStyle As ItemDisplayStyle
        Public Property HasSeparator As Boolean

        Public Sub New(ByVal text As String, ByVal urn As String)
            Me.Urn = urn
            MenuItem = New ToolStripMenuItem(text)
        End Sub

        Public Sub AddSubItem(ByVal item As CommandBarControl)
            SubItems.Add(item)
            MenuItem.DropDownItems.Add(item.MenuItem)
        End Sub

        Public Sub RemoveSubItem(ByVal item As CommandBarControl)
            SubItems.Remove(item)
            MenuItem.DropDownItems.Remove(item.MenuItem)
        End Sub

        ''' <summary>This control or the first one below it with the URN, or Nothing.</summary>
        Public ReadOnly Property ControlCollection(ByVal urn As String) As CommandBarControl
            Get
                If Me.Urn = urn Then Return Me
                Return SubItems.Select(Function(c) c.ControlCollection(urn)).FirstOrDefault(Function(c) c IsNot Nothing)
            End Get
        End Property
    End Class

    Public Class CommandBarButton
        Inherits CommandBarControl

        ''' <summary>A click runs the command registered under the URN, with the URN as its command string.</summary>
        Public Sub New(ByVal text As String, ByVal toolTip As String, ByVal image As Object, ByVal urn As String, ByVal unused1 As Object, ByVal unused2 As Object)
            MyBase.New(text, urn)
            MenuItem.ToolTipText = toolTip
            AddHandler MenuItem.Click, Sub()
                                           Dim handler As CommandHandler = Nothing
                                           If ActApplication.Instance.Commands.TryGetValue(urn, handler) Then handler(urn)
                                       End Sub
        End Sub
    End Class

    Public Class Explorer
        Private ReadOnly bars As New Dictionary(Of String, CommandBarControl)

        Public Sub New()
            Dim connected As New CommandBarControl("Connected Menus", Nothing)
            connected.AddSubItem(New CommandBarControl("Contacts", "act-ui://com.act/application/menu/contact"))
            connected.AddSubItem(New CommandBarControl("Companies", "act-ui://com.act/application/menu/group/company"))
            bars.Add("Connected Menus", connected)
        End Sub

        Public ReadOnly Property CommandBarCollection(ByVal name As String) As CommandBarControl
            Get
                Return bars(name)
            End Get
        End Property
    End Class

End Namespace

Namespace Act.Framework

    Public Class ActFramework
        Friend ReadOnly Data As New DataSet
        Public ReadOnly Property ActDatabase As New ActDatabase
        Public ReadOnly Property Contacts As Contacts.ContactManager
        Public ReadOnly Property Companies As Companies.CompanyManager
        Public ReadOnly Property Lookups As Lookups.LookupManager

        ''' <summary>Opens the database file, an XML file with a contact and a company table.</summary>
        Public Sub New(ByVal databasePath As String)
            Data.ReadXml(databasePath)
            ActDatabase.DatabasePath = Path.GetFullPath(databasePath)
            Contacts = New Contacts.ContactManager With {.Table = Data.Tables("contact")}
            Companies = New Companies.CompanyManager With {.Table = Data.Tables("company")}
            Lookups = New Lookups.LookupManager(Data)
        End Sub

        Public ReadOnly Property CurrentACTOLEDB2 As String
            Get
                Return "Provider=ACTOLEDB2;Data Source=" & ActDatabase.DatabasePath
            End Get
        End Property
    End Class

    Public Class ActDatabase
        Public Property DatabasePath As String
    End Class

    ''' <summary>A column of a table; "_" in the column name reads as a space in DisplayName.</summary>
    Public Class FieldDescriptor
        Public Property DisplayName As String
        Public Property TableName As String
        Public Property ColumnName As String

        Friend Shared Function ForTable(Of T As {FieldDescriptor, New})(ByVal table As DataTable) As T()
            Return table.Columns.Cast(Of DataColumn).Select(Function(c)
                                                                Dim field As New T
                                                                field.DisplayName = c.ColumnName.Replace("_", " ")
                                                                field.TableName = table.TableName
                                                                field.ColumnName = c.ColumnName
                                                                Return field
                                                            End Function).ToArray()
        End Function
    End Class

End Namespace

Namespace Act.Framework.Contacts

    Public Class ContactFieldDescriptor
        Inherits FieldDescriptor
    End Class

    Public Class ContactManager
        Friend Table As DataTable

        Public Function GetContactFieldDescriptors() As ContactFieldDescriptor()
            Return FieldDescriptor.ForTable(Of ContactFieldDescriptor)(Table)
        End Function
    End Class

End Namespace

Namespace Act.Framework.Companies

    Public Class CompanyFieldDescriptor
        Inherits FieldDescriptor
    End Class

    Public Class CompanyManager
        Friend Table As DataTable

        Public Function GetCompanyFieldDescriptors() As CompanyFieldDescriptor()
            Return FieldDescriptor.ForTable(Of CompanyFieldDescriptor)(Table)
        End Function
    End Class

End Namespace

Namespace Act.Framework.Lookups

    Public Enum LogicalOperator
        And_Operator
        Or_Operator
        [End]
    End Enum

    Public Enum OperatorEnum
        Equals_Operator
        Starts_Operator
        Is_Operator
    End Enum

    Public Enum ValueEnum
        None
    End Enum

    Public Class Criteria
        Public Property LogicalOperator As LogicalOperator
        Public Property LeftParentheses As Integer
        Public Property RightParentheses As Integer
        Public ReadOnly Property Column As String
        Public ReadOnly Property [Operator] As OperatorEnum
        Public ReadOnly Property Value As Object

        Public Sub New(ByVal logicalOperator As LogicalOperator, ByVal leftParentheses As Integer, ByVal rightParentheses As Integer, ByVal column As String, ByVal [operator] As OperatorEnum, ByVal value As Object)
            Me.LogicalOperator = logicalOperator
            Me.LeftParentheses = leftParentheses
            Me.RightParentheses = rightParentheses
            Me.Column = column
            Me.Operator = [operator]
            Me.Value = value
        End Sub

        ''' <summary>
        ''' This criterion as a DataTable.Select term, with its parentheses and the operator that joins
        ''' it to the next one. Equals ignores case (the table's CaseSensitive is False); Starts is a
        ''' prefix; Is None is empty or missing.
        ''' </summary>
        Friend Function ToFilter() As String
            Dim field = "[" & Column.Substring(Column.IndexOf("."c) + 1) & "]"
            Dim text = CStr(Value).Replace("'", "''")
            Dim term As String
            Select Case [Operator]
                Case OperatorEnum.Equals_Operator
                    term = field & " = '" & text & "'"
                Case OperatorEnum.Starts_Operator
                    term = field & " LIKE '" & Regex.Replace(text, "[\[\]*%]", "[$0]") & "*'"
                Case Else
                    term = "ISNULL(" & field & ", '') = ''"
            End Select
            Dim joiner = If(LogicalOperator = LogicalOperator.And_Operator, " AND ", If(LogicalOperator = LogicalOperator.Or_Operator, " OR ", ""))
            Return New String("("c, LeftParentheses) & term & New String(")"c, RightParentheses) & joiner
        End Function
    End Class

    Public Class LookupManager
        Private ReadOnly data As DataSet

        Friend Sub New(ByVal data As DataSet)
            Me.data = data
        End Sub

        ''' <summary>The column named "table.column"; throws when there is none.</summary>
        Public Function GetCriteriaColumn(ByVal name As String, ByVal unused As Boolean) As String
            Dim parts = name.Split("."c)
            If Not data.Tables(parts(0)).Columns.Contains(parts(1)) Then Throw New ArgumentException("No such field: " & name)
            Return name
        End Function

        Public Function LookupContactsReplace(ByVal criteria As Criteria(), ByVal unused1 As Boolean, ByVal unused2 As Boolean) As Lookup
            Return New Lookup(data.Tables("contact").Select(ToFilter(criteria)))
        End Function

        Public Function LookupCompaniesReplace(ByVal criteria As Criteria()) As Lookup
            Return New Lookup(data.Tables("company").Select(ToFilter(criteria)))
        End Function

        ''' <summary>Writes the lookup to the file as its filter text.</summary>
        Public Sub SaveLookupCriteria(ByVal criteria As Criteria(), ByVal fileName As String)
            File.WriteAllText(fileName, ToFilter(criteria))
        End Sub

        Friend Shared Function ToFilter(ByVal criteria As Criteria()) As String
            Return String.Concat(criteria.Select(Function(c) c.ToFilter()))
        End Function
    End Class

    Public Class Lookup
        Private ReadOnly rows As DataRow()

        Friend Sub New(ByVal rows As DataRow())
            Me.rows = rows
        End Sub

        Public Function GetContacts(ByVal sort As Object) As List(Of DataRow)
            Return rows.ToList()
        End Function

        Public Function GetCompanies(ByVal sort As Object) As List(Of DataRow)
            Return rows.ToList()
        End Function
    End Class

End Namespace
