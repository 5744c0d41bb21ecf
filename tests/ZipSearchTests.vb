Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Drives the ZipSearch dialog through the host menu items, then checks the list handed to the host
''' and the message boxes shown.
''' </summary>
Public Class ZipSearchTests

    ''' <summary>Runs one search from a cleared dialog and returns its messages.</summary>
    Private Shared Function Run(ByVal app As Act.UI.ActApplication, ByVal urn As String, ParamArray steps() As String) As List(Of String)
        ' btnClear and rbUSA come first because the dialog remembers entries per mode between
        ' runs, and btnSearch comes last.
        Return Drive(app, urn, Sub(f) Input(f, {"btnClear", "rbUSA"}.Concat(steps).Concat({"btnSearch"}).ToArray()))
    End Function

    <Fact>
    Public Sub ContactPostalSearchKeepsUsOrEmptyCountriesInRange()
        Dim app = Start()
        ' An empty result means no message box was shown.
        Assert.Empty(Run(app, ContactItem, "txtZip=90210-1234"))
        Assert.Equal({"Alice Adams", "Bob Brown", "Carol Chen"}, Names(app.ApplicationState.CurrentContactList))
        ' The row count of the list view's table checks that the result was also shown, not only
        ' stored.
        Assert.Equal(3, CType(app.ListView.DataSource, System.Data.DataTable).Rows.Count)
    End Sub

    <Theory>
    <InlineData("txtZip=K1A 0B1", "Henri Hebert")>
    <InlineData("txtZip=k1a 0b1", "Henri Hebert")>
    <InlineData("rbMexico|txtZip=06700", "Jorge Juarez")>
    <InlineData("rbArea|txtArea=310", "Alice Adams|Bob Brown|Gina Gray")>
    Public Sub CanadianMexicanAndAreaCodeSearchesFindTheirContacts(ByVal steps As String, ByVal expected As String)
        ' Canadian codes have no country filter, Mexican ones keep Mexican countries, and an area
        ' code matches phones with and without parentheses.
        Dim app = Start()
        ' Each InlineData string holds several steps separated by "|".
        Run(app, ContactItem, steps.Split("|"c))
        Assert.Equal(expected.Split("|"c), Names(app.ApplicationState.CurrentContactList))
    End Sub

    <Fact>
    Public Sub FieldFiltersJoinByMatchBothOrAtLeastOne()
        ' These values replace the first three config lines. The third line, "Open, Closed",
        ' supplies the choices of dropField2, while "False" on the second leaves field 1 as a text
        ' box.
        Dim app = Start("", "False", "Open, Closed")
        ' The default after clearing is match-both. Lowercase "pasadena" still matches, so only
        ' Carol Chen is within range, has that city and has status Open.
        Run(app, ContactItem, "txtZip=90210", "dropAct1=City", "txtField1=pasadena", "dropAct2=Status", "dropField2=Open")
        Assert.Equal({"Carol Chen"}, Names(app.ApplicationState.CurrentContactList))
        ' With rbOr, either filter is enough: Pasadena or Closed gives two contacts.
        Run(app, ContactItem, "txtZip=90210", "rbOr", "dropAct1=City", "txtField1=Pasadena", "dropAct2=Status", "dropField2=Closed")
        Assert.Equal({"Bob Brown", "Carol Chen"}, Names(app.ApplicationState.CurrentContactList))
    End Sub

    <Fact>
    Public Sub CompanySearchExpandsUnitAndSerial()
        Dim app = Start()
        Run(app, CompanyItem, "txtZip=90210")
        Assert.Equal({"Acme Pictures", "Bayside Realty"}, Names(app.ApplicationState.CurrentCompanyList))
        ' The bracketed [Unit] and [Serial] entries each narrow the two companies near 90210 to
        ' one.
        Run(app, CompanyItem, "txtZip=90210", "dropAct1=[Unit]", "txtField1=A100")
        Assert.Equal({"Acme Pictures"}, Names(app.ApplicationState.CurrentCompanyList))
        Run(app, CompanyItem, "txtZip=90210", "dropAct1=[Serial]", "txtField1=S200")
        Assert.Equal({"Bayside Realty"}, Names(app.ApplicationState.CurrentCompanyList))
    End Sub

    <Theory>
    <InlineData(False, "txtZip=9021", "Please provide a valid postal code.")>
    <InlineData(False, "txtZip=90210|txtUpper=x", "Invalid input")>
    <InlineData(False, "txtZip=90210|txtLower=25", "Invalid range")>
    <InlineData(False, "txtZip=90210|txtLower=-5", "Range out of bounds")>
    <InlineData(False, "txtZip=10001|txtLower=1|txtUpper=5", "No items found within the specified range")>
    <InlineData(False, "rbArea", "Invalid input")>
    <InlineData(False, "txtZip=90210|dropAct1=Status|txtField1=Nope", "No matching contacts")>
    <InlineData(True, "txtZip=10001", "No matching companies")>
    Public Sub BadInputGetsItsMessage(ByVal company As Boolean, ByVal steps As String, ByVal message As String)
        Dim app = Start()
        Assert.Equal({message}, Run(app, If(company, CompanyItem, ContactItem), steps.Split("|"c)))
        ' Start builds a new host, so a list that is still Nothing shows that no search result was
        ' ever set.
        Assert.Null(If(company, app.ApplicationState.CurrentCompanyList, app.ApplicationState.CurrentContactList))
    End Sub

    <Fact>
    Public Sub SaveWritesTheLookupStartingInQueriesElseTheConfiguredFolder()
        ' The folder ends with a separator, like the folder line the plug-in writes itself.
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) & "/"
        Dim queries = Path.GetFullPath(Application.StartupPath & "/Demo-database files/Queries")
        Directory.CreateDirectory(folder)
        ' With no Queries folder beside the database, saving starts in the folder from the
        ' config's first line, which Start(folder) sets.
        If Directory.Exists(queries) Then Directory.Delete(queries, True)
        Dim app = Start(folder)
        Dim save As Action(Of Form) = Sub(f)
                                          If TypeOf f Is ZipPlugin.ZipSearch Then Input(f, "btnClear", "rbUSA", "txtZip=90210", "btnSave")
                                          ' The second form is the file save dialog, and its Save
                                          ' button accepts the name proposed from the query.
                                          If f.GetType().Name = "DialogForm" Then Buttons(f).First(Function(b) b.Text.Contains("Save")).PerformClick()
                                      End Sub
        Dim messages = Drive(app, ContactItem, save)
        ' The name comes from the code and the default 0 to 25 mile range, and Single checks that
        ' exactly one file was written.
        Dim saved = Directory.GetFiles(folder, "Postal Code 90210 - 0 to 25 Miles*").Single()
        Assert.Equal({"Query successfully saved to " & vbCrLf & saved}, messages)
        ' The saved file holds the lookup's filter text, where a ZIP code criterion becomes a
        ' prefix LIKE term.
        Assert.Contains("[ZIP_Code] LIKE '90210*'", File.ReadAllText(saved))

        Directory.CreateDirectory(queries)
        Drive(app, ContactItem, save)
        ' Once Queries exists, the save dialog starts there instead of the configured folder.
        Assert.Single(Directory.GetFiles(queries))
    End Sub

    <Fact>
    Public Sub ClearResetsTheDialog()
        Dim app = Start()
        Drive(app, ContactItem, Sub(f)
                                    Input(f, "rbArea", "txtArea=310", "rbOr", "txtZip=9", "txtUpper=3", "dropAct1=City", "txtField1=x", "btnClear")
                                    ' Clearing empties the text boxes and restores the default 0
                                    ' to 25 range, ZIP mode, match-both and no field selection.
                                    Assert.Equal({"", "", "0", "25", ""}, {"txtArea", "txtZip", "txtLower", "txtUpper", "txtField1"}.Select(Function(n) Control(Of TextBox)(f, n).Text))
                                    Assert.True(Control(Of RadioButton)(f, "rbZIP").Checked AndAlso Control(Of RadioButton)(f, "rbAnd").Checked)
                                    Assert.Equal(-1, Control(Of ComboBox)(f, "dropAct1").SelectedIndex)
                                End Sub)
    End Sub

    <Fact>
    Public Sub OptionsEditTheModesConfigLinesAndReloadTheFilters()
        Dim app = Start()
        Dim dialog As Form = Nothing
        Drive(app, ContactItem, Sub(f)
                                    ' btnOptions opens Options modally. While it is shown, Drive's
                                    ' timer passes it to this same handler, which sets the first
                                    ' field's choices, disables the second field and updates. Only
                                    ' after Options closes does the click return and the checks
                                    ' below run.
                                    If TypeOf f Is ZipPlugin.ZipOptions Then Input(f, "txtField1=Open, Closed", "chkField2", "btnUpdate")
                                    If TypeOf f IsNot ZipPlugin.ZipSearch Then Return
                                    Input(f, "btnOptions")
                                    ' Skip(1) leaves just "Open" and "Closed".
                                    Assert.Equal({"", "Open", "Closed"}.Skip(1), Control(Of ComboBox)(f, "dropField1").Items.Cast(Of String)())
                                    Assert.True(Control(Of ComboBox)(f, "dropField1").Visible)
                                    ' Disabling the second field hides both its text box and its
                                    ' field drop-down.
                                    Assert.False(Control(Of TextBox)(f, "txtField2").Visible Or Control(Of ComboBox)(f, "dropAct2").Visible)
                                End Sub)
        Drive(app, CompanyItem, Sub(f)
                                    If TypeOf f Is ZipPlugin.ZipOptions Then Input(f, "chkField1", "btnUpdate")
                                    If TypeOf f Is ZipPlugin.ZipSearch Then Input(f, "btnOptions")
                                End Sub)
        Assert.Equal({"Open, Closed", "disabled", "disabled", "false"}, File.ReadAllLines(ConfigPath).Skip(1))
        File.Delete(ConfigPath)
        Drive(app, ContactItem, Sub(f)
                                    If TypeOf f Is ZipPlugin.ZipOptions Then Input(f, "txtField1=Open", "btnUpdate")
                                    If TypeOf f Is ZipPlugin.ZipSearch Then Input(f, "btnOptions")
                                End Sub)
        ' With the file gone, the update writes an empty folder line and the lines shown for the
        ' other settings.
        Assert.Equal({"", "Open", "false", "False", "False"}, File.ReadAllLines(ConfigPath))
    End Sub

    <Fact>
    Public Sub EntriesAreRememberedPerMode()
        Dim app = Start()
        ' The contact run changes the upper bound, but the company run does not. Because each run
        ' starts with btnClear, the company dialog shows 25, which proves the two modes do not
        ' share entries.
        Run(app, ContactItem, "txtZip=91101", "txtUpper=10")
        Run(app, CompanyItem, "rbMexico", "txtZip=06700")
        Dim shown As New List(Of String)
        For Each item In {ContactItem, CompanyItem}
            ' The handler only reads the fields. Drive closes the dialog afterwards, so no search
            ' runs.
            Drive(app, item, Sub(f) shown.AddRange({Control(Of TextBox)(f, "txtZip").Text, Control(Of TextBox)(f, "txtUpper").Text, Control(Of RadioButton)(f, "rbUSA").Checked.ToString()}))
        Next
        Assert.Equal({"91101", "10", "True", "06700", "25", "False"}, shown)
    End Sub

    <Fact>
    Public Sub EnterRunsTheSearchAndEscapeCloses()
        Dim app = Start()
        Dim open As New List(Of Boolean)
        Drive(app, ContactItem, Sub(f)
                                    ' Enter runs the search and closes the dialog, so Visible is
                                    ' already False when it is read here, before Drive would close
                                    ' it.
                                    Input(f, "btnClear", "rbUSA", "txtZip=K1A0B1", "{Enter}")
                                    open.Add(f.Visible)
                                End Sub)
        Assert.Equal({"Henri Hebert"}, Names(app.ApplicationState.CurrentContactList))
        Drive(app, ContactItem, Sub(f)
                                    ' Escape closes the dialog without searching.
                                    Input(f, "{Escape}")
                                    open.Add(f.Visible)
                                End Sub)
        Assert.Equal({False, False}, open)
    End Sub
End Class
