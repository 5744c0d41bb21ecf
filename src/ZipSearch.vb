' Builds and runs an Act! lookup that finds contacts, or companies when companyLookup is set, by
' postal-code distance or by phone area code, optionally narrowed by up to two field-value pairs.
' The constructor fills the field pickers, applies zipconfig.txt through LoadFields and restores
' the last inputs through LoadSettings, then a background task waits for the ZipClass data before
' enabling Search and Save. Both buttons share getCriteria, which validates the inputs and turns
' them into a parenthesised Criteria array. Search replaces the current Act! list with the matches
' and closes the form, while Save writes the same criteria to a .qry file.
Imports Act.Framework
Imports Act.Framework.Queries
Imports Act.Framework.MutableEntities
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Persistence

Public Class ZipSearch

  'General purpose dialouge form for querying data using an Act! ADF database

  Private HostApplication As Act.UI.ActApplication
  ''' <summary>
  ''' Holds the "Table.Column" name that GetTableField resolves for the postal-code field, and
  ''' getCriteria builds its ZIP search column from it.
  ''' </summary>
  Private zipfield
  ''' <summary>
  ''' Supplies the postal codes within a distance range; its ready flag gates the Search and Save
  ''' buttons.
  ''' </summary>
  Private zs As ZipClass
  ''' <summary>
  ''' Folder that the Save dialog opens in, recomputed on each Save click.
  ''' </summary>
  Private queryPath
  ''' <summary>
  ''' Chooses contacts or companies for field lists, settings keys, field lookups and the final
  ''' search.
  ''' </summary>
  Public companyLookup As Boolean

  ''' <summary>
  ''' Caches display name to "Table.Column" for contact fields, keyed by the exact string passed to
  ''' GetTableField.
  ''' </summary>
  Private fieldDict As New Dictionary(Of String, String)
  ''' <summary>
  ''' Same cache for company fields, kept apart because the two modes resolve names against
  ''' different descriptors.
  ''' </summary>
  Private fieldDictCompany As New Dictionary(Of String, String)

  Public Sub New(ByVal HostApplication As Act.UI.ActApplication, ByVal zs As ZipClass, ByVal companyLookup As Boolean)

    Try
      InitializeComponent()
      ' Must be set before GetTableField runs on the next line, because that method picks the
      ' contact or company descriptors from this flag.
      Me.companyLookup = companyLookup

      zipfield = GetTableField("ZIP Code")
      ' Falls back to the shorter "ZIP" display name when no "ZIP Code" field is found.
      If zipfield = "" Then zipfield = GetTableField("ZIP")
      Me.zs = zs
      Me.HostApplication = HostApplication
      ' A blank first entry lets each picker show no selection.
      dropField1.Items.Add("")
      dropField2.Items.Add("")
      dropAct1.Items.Add("")
      dropAct2.Items.Add("")

      Dim f = Act.UI.ActApplication.Instance.ActFramework

      If Not companyLookup Then
        For Each fieldDesc As Act.Framework.Contacts.ContactFieldDescriptor In f.Contacts.GetContactFieldDescriptors
          dropAct1.Items.Add(fieldDesc.DisplayName)
          dropAct2.Items.Add(fieldDesc.DisplayName)
        Next
      Else
        ' The "[Unit]" and "[Serial]" entries are offered only when a company field named unit10
        ' or serial10 exists, and getCriteria expands each one into ten fields.
        If GetTableField("unit10") IsNot Nothing Then
          dropAct1.Items.Add("[Unit]")
          dropAct2.Items.Add("[Unit]")
        End If
        If GetTableField("serial10") IsNot Nothing Then
          dropAct1.Items.Add("[Serial]")
          dropAct2.Items.Add("[Serial]")
        End If
        For Each fieldDesc As Act.Framework.Companies.CompanyFieldDescriptor In f.Companies.GetCompanyFieldDescriptors
          dropAct1.Items.Add(fieldDesc.DisplayName)
          dropAct2.Items.Add(fieldDesc.DisplayName)
        Next
      End If

      ' LoadFields runs before LoadSettings so the configured value lists exist before the saved
      ' selections are put back into them.
      LoadFields()

      LoadSettings()

      ' Runs on a pool thread so the form can open while the postal data is still loading.
      Task.Factory.StartNew(Sub() Me.WaitForDataLoad())

    Catch ex As Exception
      ' Any setup failure is shown as text and the form still opens, with whatever controls were
      ' filled so far.
      MsgBox(ex.ToString)
    End Try

  End Sub

  ''' <summary>
  ''' Polls zs.ready every half second on the background thread and then hands off to DoneLoading;
  ''' it never times out.
  ''' </summary>
  Public Sub WaitForDataLoad()
    While zs.ready = False
      System.Threading.Thread.Sleep(500)
    End While

    DoneLoading()
  End Sub

  Public Sub DoneLoading()
    ' The loop above runs off the UI thread, so the call is marshalled back with Invoke before any
    ' control is touched.
    If Me.InvokeRequired Then
      Me.Invoke(New System.Action(AddressOf DoneLoading))
    Else
      btnSave.Enabled = True
      btnSearch.Enabled = True
    End If
  End Sub

  ''' <summary>
  ''' Restores the previous inputs, using the "Comp" setting keys in company mode so each mode keeps
  ''' its own values.
  ''' </summary>
  Public Sub LoadSettings()

    If Not companyLookup Then
      txtZip.Text = My.Settings.zip
      txtLower.Text = My.Settings.rangeLower
      txtUpper.Text = My.Settings.rangeUpper
      dropField1.SelectedItem = My.Settings.field1
      dropField2.SelectedItem = My.Settings.field2
      ' The saved field value goes to both the text box and the dropdown because UpdateSettings
      ' stores whichever of the two was visible.
      txtField1.Text = My.Settings.field1
      txtField2.Text = My.Settings.field2
      dropAct1.SelectedItem = My.Settings.act1
      dropAct2.SelectedItem = My.Settings.act2
      txtArea.Text = My.Settings.area
      rbZIP.Checked = My.Settings.searchZIP
      rbAnd.Checked = My.Settings.logBoth
      rbUSA.Checked = My.Settings.zipUSA
    Else
      txtZip.Text = My.Settings.zipComp
      txtLower.Text = My.Settings.rangeLowerComp
      txtUpper.Text = My.Settings.rangeUpperComp
      dropField1.SelectedItem = My.Settings.field1Comp
      dropField2.SelectedItem = My.Settings.field2Comp
      txtField1.Text = My.Settings.field1Comp
      txtField2.Text = My.Settings.field2Comp
      dropAct1.SelectedItem = My.Settings.act1Comp
      dropAct2.SelectedItem = My.Settings.act2Comp
      txtArea.Text = My.Settings.areaComp
      rbZIP.Checked = My.Settings.searchZIPComp
      rbAnd.Checked = My.Settings.logBothComp
      rbUSA.Checked = My.Settings.zipCompUSA
    End If
    ' Each pair of radio buttons is set to the opposite of its partner, so only the rbZIP, rbAnd
    ' and rbUSA values need storing.
    rbArea.Checked = Not rbZIP.Checked
    rbOr.Checked = Not rbAnd.Checked
    rbMexico.Checked = Not rbUSA.Checked

  End Sub

  ''' <summary>
  ''' Saves the current inputs under the contact or company keys. Search and Options call it before
  ''' doing anything else, so inputs are kept even when validation later fails.
  ''' </summary>
  Public Sub UpdateSettings()

    If Not companyLookup Then
      My.Settings.zip = txtZip.Text
      My.Settings.rangeLower = txtLower.Text
      My.Settings.rangeUpper = txtUpper.Text
      ' Stores the visible control's value through getField1, so a disabled field is saved as
      ' empty.
      My.Settings.field1 = getField1()
      My.Settings.field2 = getField2()
      My.Settings.act1 = dropAct1.SelectedItem
      My.Settings.act2 = dropAct2.SelectedItem
      My.Settings.area = txtArea.Text
      My.Settings.searchZIP = rbZIP.Checked
      My.Settings.logBoth = rbAnd.Checked
      My.Settings.zipUSA = rbUSA.Checked
    Else
      My.Settings.zipComp = txtZip.Text
      My.Settings.rangeLowerComp = txtLower.Text
      My.Settings.rangeUpperComp = txtUpper.Text
      My.Settings.field1Comp = getField1()
      My.Settings.field2Comp = getField2()
      My.Settings.act1Comp = dropAct1.SelectedItem
      My.Settings.act2Comp = dropAct2.SelectedItem
      My.Settings.areaComp = txtArea.Text
      My.Settings.searchZIPComp = rbZIP.Checked
      My.Settings.logBothComp = rbAnd.Checked
      My.Settings.zipCompUSA = rbUSA.Checked
    End If
    ' Mono saves a setting that still holds its default as empty, so each is set before saving.
    For Each value As System.Configuration.SettingsPropertyValue In My.Settings.PropertyValues
      value.PropertyValue = value.PropertyValue
    Next
    My.Settings.Save()
  End Sub

  Public Sub LoadFields()

    Try
      ' Clearing also removes the blank entry the constructor added, and the configured values
      ' below replace it.
      dropField1.Items.Clear()
      dropField2.Items.Clear()

      ' Defaults to free-text value boxes. These stay in place when the config file is missing,
      ' unreadable or too short, because the Catch below swallows the error.
      dropAct1.Visible = True
      txtField1.Visible = True
      dropField1.Visible = False

      dropAct2.Visible = True
      txtField2.Visible = True
      dropField2.Visible = False

      Dim lines As String() = IO.File.ReadAllLines(Application.StartupPath + "\Plugins\zipconfig.txt")

      Dim index = IIf(companyLookup, 2, 0)

      ' Fewer than five lines means the company lines are absent, so neither mode is configured
      ' and the free-text defaults stay.
      If lines.Count < 5 Then
        Exit Sub
      End If

      'For field 1
      If lines(1 + index).ToLower.Trim = "disabled" Then
        txtField1.Visible = False
        dropAct1.Visible = False
      ElseIf lines(1 + index).ToLower.Trim <> "false" Then
        txtField1.Visible = False
        dropField1.Visible = True
        For Each s In lines(1 + index).Split(",")
          dropField1.Items.Add(s.Trim)
        Next
      End If

      'For field 2
      If lines(2 + index).ToLower.Trim = "disabled" Then
        txtField2.Visible = False
        dropAct2.Visible = False
      ElseIf lines(2 + index).ToLower.Trim <> "false" Then
        txtField2.Visible = False
        dropField2.Visible = True
        For Each s In lines(2 + index).Split(",")
          dropField2.Items.Add(s.Trim)
        Next
      End If

    Catch ex As Exception

    End Try

  End Sub

  ''' <summary>
  ''' Escape closes the form and Enter starts a search from any control. Both return True so the key
  ''' is not processed further.
  ''' </summary>
  Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
    If (keyData = Keys.Escape) Then
      Me.Close()
      Return True
    ElseIf (keyData = Keys.Enter) Then
      ' Passes Nothing for sender and args, which the click handler never reads.
      btnSearch_Click(Nothing, Nothing)
      Return True
    Else
      Return MyBase.ProcessCmdKey(msg, keyData)
    End If
  End Function

  Private Function getField1() As String
    ' Reads the text box if visible, otherwise the dropdown if visible, otherwise returns "". An
    ' empty result makes getCriteria skip this field.
    Return IIf(txtField1.Visible, txtField1.Text, IIf(dropField1.Visible, dropField1.SelectedItem, ""))
  End Function

  Private Function getField2() As String
    Return IIf(txtField2.Visible, txtField2.Text, IIf(dropField2.Visible, dropField2.SelectedItem, ""))
  End Function

  ''' <summary>
  ''' Builds the full criteria list in this order: the field conditions, then the postal groups or
  ''' the phone conditions, and in ZIP mode a country filter at the front.
  ''' </summary>
  Private Function getCriteria() As Act.Framework.Lookups.Criteria()

    ' Any exception in here is shown and the function returns Nothing, which callers treat the same
    ' as a validation failure.
    Try
      ' Built before the mode check but used only in ZIP mode; area mode replaces it with the
      ' Phone column.
      Dim searchColumn = Act.UI.ActApplication.Instance.ActFramework.Lookups.GetCriteriaColumn(zipfield, True)
      Dim zipcodes As List(Of String) = Nothing

      If rbZIP.Checked Then

        ' Codes shorter than five characters after trimming are rejected before any range work.
        If txtZip.Text.Trim.Length < 5 Then
          MsgBox("Please provide a valid postal code.")
          Return Nothing
        End If

        Dim lower, upper
        Try
          ' Non-numeric bounds make CInt throw, which is reported here as invalid input.
          lower = CInt(txtLower.Text)
          upper = CInt(txtUpper.Text)
        Catch ex As Exception
          MsgBox("Invalid input")
          Return Nothing
        End Try

        ' The range needs lower < upper and upper > 0 with lower not negative; for example, 0 to
        ' 25 passes while 10 to 5 or 0 to 0 fails.
        If lower >= upper Then
          MsgBox("Invalid range")
          Return Nothing
        End If

        If lower < 0 Or upper <= 0 Then
          MsgBox("Range out of bounds")
          Return Nothing
        End If

        ' The upper bound is stored on zs before SearchNew is called with the same bounds.
        zs.zipCodeRadius = upper

        zipcodes = zs.SearchNew(txtZip.Text, rbUSA.Checked, lower, upper)

        'Convert from List(Of String) to Act.Framework.Lookups.Criteria

        If zipcodes.Count = 0 Then
          MsgBox("No items found within the specified range")
          Return Nothing
        End If
      Else
        If txtArea.Text = "" Then
          MsgBox("Invalid input")
          Return Nothing
        End If
      End If

      Dim criteria As New List(Of Act.Framework.Lookups.Criteria)

      ' Joins the field conditions to one another; the last one is later forced to And so the
      ' fields always combine with the postal part.
      Dim boolOp = IIf(rbAnd.Checked, Act.Framework.Lookups.LogicalOperator.And_Operator, Act.Framework.Lookups.LogicalOperator.Or_Operator)

      'First field
      If getField1() <> "" Then
        ' A real field is matched directly with Equals; only when the name is not a field is it
        ' checked for the "[Unit]" or "[Serial]" pseudo entries.
        If Not GetTableField(dropAct1.SelectedItem) Is Nothing Then
          Dim custCriteriaColumn1 = Act.UI.ActApplication.Instance.ActFramework.Lookups.GetCriteriaColumn(GetTableField(dropAct1.SelectedItem), True)
          criteria.Add(New Act.Framework.Lookups.Criteria(boolOp, 0, 0, custCriteriaColumn1, Act.Framework.Lookups.OperatorEnum.Equals_Operator, getField1))
        ElseIf dropAct1.SelectedItem = "[Unit]" Then
          ' Each criterion's operator joins it to the next one. Index 1 opens a parenthesis and
          ' index 10 closes it and carries boolOp, giving (unit1 = v OR ... OR unit10 = v) as one
          ' term.
          For index As Integer = 1 To 10
            Dim custCriteriaColumn1 = Act.UI.ActApplication.Instance.ActFramework.Lookups.GetCriteriaColumn(GetTableField(String.Format("unit{0}", index)), True)
            criteria.Add(New Act.Framework.Lookups.Criteria(IIf(index = 10, boolOp, Act.Framework.Lookups.LogicalOperator.Or_Operator), IIf(index = 1, 1, 0), IIf(index = 10, 1, 0), custCriteriaColumn1, Act.Framework.Lookups.OperatorEnum.Equals_Operator, getField1))
          Next
        ElseIf dropAct1.SelectedItem = "[Serial]" Then
          For index As Integer = 1 To 10
            Dim custCriteriaColumn1 = Act.UI.ActApplication.Instance.ActFramework.Lookups.GetCriteriaColumn(GetTableField(String.Format("serial{0}", index)), True)
            criteria.Add(New Act.Framework.Lookups.Criteria(IIf(index = 10, boolOp, Act.Framework.Lookups.LogicalOperator.Or_Operator), IIf(index = 1, 1, 0), IIf(index = 10, 1, 0), custCriteriaColumn1, Act.Framework.Lookups.OperatorEnum.Equals_Operator, getField1))
          Next
        End If
      End If
      'Second field
      If getField2() <> "" Then
        If Not GetTableField(dropAct2.SelectedItem) Is Nothing Then
          Dim custCriteriaColumn2 = Act.UI.ActApplication.Instance.ActFramework.Lookups.GetCriteriaColumn(GetTableField(dropAct2.SelectedItem), True)
          criteria.Add(New Act.Framework.Lookups.Criteria(boolOp, 0, 0, custCriteriaColumn2, Act.Framework.Lookups.OperatorEnum.Equals_Operator, getField2))
        ElseIf dropAct2.SelectedItem = "[Unit]" Then
          For index As Integer = 1 To 10
            Dim custCriteriaColumn2 = Act.UI.ActApplication.Instance.ActFramework.Lookups.GetCriteriaColumn(GetTableField(String.Format("unit{0}", index)), True)
            criteria.Add(New Act.Framework.Lookups.Criteria(IIf(index = 10, boolOp, Act.Framework.Lookups.LogicalOperator.Or_Operator), IIf(index = 1, 1, 0), IIf(index = 10, 1, 0), custCriteriaColumn2, Act.Framework.Lookups.OperatorEnum.Equals_Operator, getField2))
          Next
        ElseIf dropAct2.SelectedItem = "[Serial]" Then
          For index As Integer = 1 To 10
            Dim custCriteriaColumn2 = Act.UI.ActApplication.Instance.ActFramework.Lookups.GetCriteriaColumn(GetTableField(String.Format("serial{0}", index)), True)
            criteria.Add(New Act.Framework.Lookups.Criteria(IIf(index = 10, boolOp, Act.Framework.Lookups.LogicalOperator.Or_Operator), IIf(index = 1, 1, 0), IIf(index = 10, 1, 0), custCriteriaColumn2, Act.Framework.Lookups.OperatorEnum.Equals_Operator, getField2))
          Next
        End If
      End If

      'Add parenthesis for previous
      If criteria.Count > 0 Then
        criteria(0).LeftParentheses = criteria(0).LeftParentheses + 1
        criteria(criteria.Count - 1).LogicalOperator = Act.Framework.Lookups.LogicalOperator.And_Operator
        criteria(criteria.Count - 1).RightParentheses = criteria(criteria.Count - 1).RightParentheses + 1
      End If

      If rbZIP.Checked Then

        'Group zip codes based on the first 2 letters
        Dim groupDict As New Dictionary(Of String, List(Of String))
        ' Groups codes by their first two characters; for example, 12345, 12350 and 13001 form the
        ' groups "12" and "13".
        For Each zipcode In zipcodes
          ' A code shorter than two characters throws here, and the outer Catch then shows the
          ' error and returns Nothing.
          Dim prefix = zipcode.Substring(0, 2)

          Dim zipList As List(Of String)
          If groupDict.ContainsKey(prefix) Then
            zipList = groupDict(prefix)
          Else
            zipList = New List(Of String)
            groupDict.Add(prefix, zipList)
          End If
          zipList.Add(zipcode)
        Next

        'based on the group, make custom postal code critical using STARTS use (followed by OR for each postal code within)
        Dim postalCriteria As New List(Of Act.Framework.Lookups.Criteria)
        ' Each group becomes (Starts "12" AND (Starts 12345 OR Starts 12350)), and the Or on its
        ' last code joins it to the next group.
        For Each group In groupDict
          Dim subGroup As New List(Of Act.Framework.Lookups.Criteria)

          subGroup.Add(New Act.Framework.Lookups.Criteria(Act.Framework.Lookups.LogicalOperator.And_Operator, 0, 0, searchColumn, Act.Framework.Lookups.OperatorEnum.Starts_Operator, group.Key))
          For Each zip In group.Value
            subGroup.Add(New Act.Framework.Lookups.Criteria(Act.Framework.Lookups.LogicalOperator.Or_Operator, 0, 0, searchColumn, Act.Framework.Lookups.OperatorEnum.Starts_Operator, zip))
          Next

          ' Index 1 always exists because every group holds at least one code, so the inner
          ' parenthesis is safe to open.
          subGroup(0).LeftParentheses = 1
          subGroup(1).LeftParentheses = 1
          subGroup(subGroup.Count - 1).RightParentheses = 2
          postalCriteria.AddRange(subGroup)
        Next

        ' One more pair wraps all the groups so they act as one term after the field conditions'
        ' And.
        If postalCriteria.Count > 0 Then
          postalCriteria(0).LeftParentheses = postalCriteria(0).LeftParentheses + 1
          postalCriteria(postalCriteria.Count - 1).RightParentheses = postalCriteria(postalCriteria.Count - 1).RightParentheses + 1
        End If

        criteria.AddRange(postalCriteria)

        If criteria.Count > 0 Then

          ' End marks the final criterion, and the extra parenthesis pair encloses the whole list
          ' before the country filter is put in front.
          criteria(criteria.Count - 1).LogicalOperator = Act.Framework.Lookups.LogicalOperator.End
          criteria(0).LeftParentheses = criteria(0).LeftParentheses + 1

          criteria(criteria.Count - 1).RightParentheses = criteria(criteria.Count - 1).RightParentheses + 1

          'Check to see if the zip starts with a letter
          If Not System.Text.RegularExpressions.Regex.IsMatch(Trim(txtZip.Text.ToUpper).Substring(0, 1), "[A-Z]") Then
            'If it starts with a number, filter out all the locations outside of mexico and usa

            criteria(0).LeftParentheses = criteria(0).LeftParentheses + 1
            criteria(criteria.Count - 1).RightParentheses = criteria(criteria.Count - 1).RightParentheses + 1

            ' Insert(0) runs in reverse, so the finished front reads (name1 OR name2 ... OR
            ' Country is empty) AND the existing list. Records with no country still match, and
            ' only codes starting with a digit get this filter.
            criteria.Insert(0, New Act.Framework.Lookups.Criteria(Act.Framework.Lookups.LogicalOperator.And_Operator, 0, 1, Act.UI.ActApplication.Instance.ActFramework.Lookups.GetCriteriaColumn(GetTableField("Country"), True), Act.Framework.Lookups.OperatorEnum.Is_Operator, Act.Framework.Lookups.ValueEnum.None))
            If rbUSA.Checked Then
              For Each s In {"United States", "USA", "US", "U.S.A", "U.S."}
                criteria.Insert(0, New Act.Framework.Lookups.Criteria(Act.Framework.Lookups.LogicalOperator.Or_Operator, 0, 0, Act.UI.ActApplication.Instance.ActFramework.Lookups.GetCriteriaColumn(GetTableField("Country"), True), Act.Framework.Lookups.OperatorEnum.Equals_Operator, s))
              Next
            Else
              For Each s In {"Mexico", "MX", "M.X."}
                criteria.Insert(0, New Act.Framework.Lookups.Criteria(Act.Framework.Lookups.LogicalOperator.Or_Operator, 0, 0, Act.UI.ActApplication.Instance.ActFramework.Lookups.GetCriteriaColumn(GetTableField("Country"), True), Act.Framework.Lookups.OperatorEnum.Equals_Operator, s))
              Next
            End If
            ' The first inserted country name always becomes first, so it alone opens the country
            ' group's parenthesis.
            criteria(0).LeftParentheses = 1
          End If

        End If

      Else
        'CASE: using area code
        searchColumn = Act.UI.ActApplication.Instance.ActFramework.Lookups.GetCriteriaColumn(GetTableField("Phone"), True)
        ' Matches phones stored as "(555..." or "555...", and these two criteria are joined by Or
        ' inside their own parentheses.
        criteria.Add(New Act.Framework.Lookups.Criteria(Act.Framework.Lookups.LogicalOperator.Or_Operator, 1, 0, searchColumn, Act.Framework.Lookups.OperatorEnum.Starts_Operator, "(" + txtArea.Text))
        criteria.Add(New Act.Framework.Lookups.Criteria(Act.Framework.Lookups.LogicalOperator.End, 0, 1, searchColumn, Act.Framework.Lookups.OperatorEnum.Starts_Operator, txtArea.Text))
      End If

      If criteria.Count > 0 Then
        Return criteria.ToArray
      Else
        MsgBox("No matching items")
        Return Nothing
      End If

    Catch ex As Exception
      ' Falls through to return Nothing, which callers handle the same way as a validation
      ' failure.
      MsgBox(ex.ToString)
    End Try

  End Function

  Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearch.Click

    Try
      ' Disabled while running to block a second click. Each early return and an error re-enable
      ' it, and success closes the form.
      btnSearch.Enabled = False

      ' Settings are saved before validation, so bad input is still restored next time the form
      ' opens.
      UpdateSettings()

      Dim criteria = getCriteria()

      If criteria Is Nothing Then
        'Zip code search certria not found
        btnSearch.Enabled = True
        Return
      End If

      If Not companyLookup Then
        'Search for contacts
        Dim result = Act.UI.ActApplication.Instance.ActFramework.Lookups.LookupContactsReplace(criteria, True, True)
        Dim contacts = result.GetContacts(Nothing)

        If contacts.Count = 0 Then
          MsgBox("No matching contacts")
          btnSearch.Enabled = True
          Exit Sub
        End If

        Act.UI.ActApplication.Instance.ApplicationState.SetCurrentContactList(contacts, Nothing)
        Act.UI.ActApplication.Instance.UIContactManager.ShowListView()
      Else
        'Search for companies
        Dim result = Act.UI.ActApplication.Instance.ActFramework.Lookups.LookupCompaniesReplace(criteria)
        Dim companies = result.GetCompanies(Nothing)

        If companies.Count = 0 Then
          MsgBox("No matching companies")
          btnSearch.Enabled = True
          Exit Sub
        End If

        Act.UI.ActApplication.Instance.ApplicationState.CurrentCompanyList = companies
        Act.UI.ActApplication.Instance.UICompanyManager.ShowListView()
      End If

      Me.Close()

    Catch ex As Exception
      MsgBox(ex.ToString)
      btnSearch.Enabled = True
    End Try

  End Sub

  Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
    Try
      'Open the folder of all the other existing quries (assuming same format of ADF folder)
      queryPath = Replace(HostApplication.ActFramework.ActDatabase.DatabasePath(), ".ADF", "-database files\Queries\", Compare:=CompareMethod.Text)
      If Not My.Computer.FileSystem.DirectoryExists(queryPath) Then
        'Otherwise, use the folder on the first line of zipconfig.txt
        Try
          Dim configPath = IO.File.ReadAllLines(Application.StartupPath + "\Plugins\zipconfig.txt")(0)
          ' An unreadable config file or a missing folder both fall back to the user's Documents
          ' folder.
          If Not My.Computer.FileSystem.DirectoryExists(configPath) Then configPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments
          queryPath = configPath
        Catch ex As Exception
          queryPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        End Try
      End If

      Dim newQuery As Act.Framework.Lookups.Criteria()
      newQuery = getCriteria()

      ' Removes spaces and hyphens, and for USA codes keeps five characters, so "12345-6789"
      ' becomes "12345" in the file name.
      Dim zip As String = Trim(txtZip.Text).Replace(" ", "").Replace("-", "")
      If rbUSA.Checked AndAlso zip.Length > 5 Then
        zip = zip.Substring(0, 5)
      End If

      If newQuery Is Nothing Then
        Exit Sub
      Else
        Dim sfd As New SaveFileDialog
        ' In area mode these bounds are not validated by getCriteria, so a non-numeric value here
        ' throws and is shown by the outer Catch.
        Dim lower As Integer = CInt(txtLower.Text)
        Dim upper As Integer = CInt(txtUpper.Text)
        sfd.Filter = "Query Files |*.qry"
        sfd.Title = "Save Lookup"

        If rbZIP.Checked Then
          ' Produces names such as "Postal Code 12345 - 0 to 25 Miles - Gold", ending with the
          ' field 1 dropdown selection.
          sfd.FileName = String.Format("Postal Code {2} - {0} to {1} Miles - {3}", lower, upper, zip, dropField1.SelectedItem)
        Else
          sfd.FileName = String.Format("Area Code - {1} - {2}", IIf(lower = 0, "", CStr(lower) + " to "), txtArea.Text, dropField1.SelectedItem)
        End If

        sfd.InitialDirectory = queryPath
        If sfd.ShowDialog = Windows.Forms.DialogResult.OK Then
          'saved
          Act.UI.ActApplication.Instance.ActFramework.Lookups.SaveLookupCriteria(newQuery, sfd.FileName)
          MsgBox("Query successfully saved to " + vbNewLine + sfd.FileName)
        End If
      End If

    Catch ex As Exception
      MsgBox(ex.ToString)
    End Try
  End Sub

  ''' <summary>
  ''' Resets to ZIP mode with And and a 0 to 25 range, but leaves the USA or Mexico choice as it
  ''' was.
  ''' </summary>
  Private Sub btnClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClear.Click
    rbZIP.Checked = True
    rbAnd.Checked = True
    txtArea.Text = ""
    txtZip.Text = ""
    txtLower.Text = "0"
    txtUpper.Text = "25"
    dropField1.SelectedIndex = -1
    dropField2.SelectedIndex = -1
    dropAct1.SelectedIndex = -1
    dropAct2.SelectedIndex = -1
    txtField1.Text = ""
    txtField2.Text = ""

    txtZip.Focus()

  End Sub

  ''' <summary>
  ''' Resolves a display name to "Table.Column" by comparing names with case and spaces ignored, so
  ''' "zip code" matches "ZIP Code". Hits are cached per mode; empty or unmatched names return
  ''' Nothing and are searched again on every call.
  ''' </summary>
  Private Function GetTableField(ByVal strDispName As String) As String
    If strDispName = "" Then
      Return Nothing
    End If

    If Not companyLookup Then
      If fieldDict.ContainsKey(strDispName) Then
        Return fieldDict(strDispName)
      End If

      For Each fieldDesc As Act.Framework.Contacts.ContactFieldDescriptor In Act.UI.ActApplication.Instance.ActFramework.Contacts.GetContactFieldDescriptors
        If fieldDesc.DisplayName.ToLower.Replace(" ", "") = strDispName.ToLower.Replace(" ", "") Then
          fieldDict.Add(strDispName, fieldDesc.TableName & "." & fieldDesc.ColumnName)
          Return fieldDict(strDispName)
        End If
      Next
    Else
      If fieldDictCompany.ContainsKey(strDispName) Then
        Return fieldDictCompany(strDispName)
      End If
      For Each fieldDesc As Act.Framework.Companies.CompanyFieldDescriptor In Act.UI.ActApplication.Instance.ActFramework.Companies.GetCompanyFieldDescriptors
        If fieldDesc.DisplayName.ToLower.Replace(" ", "") = strDispName.ToLower.Replace(" ", "") Then
          fieldDictCompany.Add(strDispName, fieldDesc.TableName & "." & fieldDesc.ColumnName)
          Return fieldDictCompany(strDispName)
        End If
      Next
    End If

    Return Nothing

  End Function

  Private Sub btnOptions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOptions.Click
    ' Saves the inputs first, and reloads the field pickers only when the options dialog returns
    ' OK.
    UpdateSettings()
    Dim options As New ZipOptions(Me)
    If options.ShowDialog() = Windows.Forms.DialogResult.OK Then
      LoadFields()
    End If

  End Sub

  Private Sub ZipSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

  End Sub

  Private Sub rbArea_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbArea.CheckedChanged
    showPanels()
  End Sub

  Private Sub rbZIP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbZIP.CheckedChanged
    showPanels()
  End Sub

  ''' <summary>
  ''' Shared by both radio handlers so that exactly the panel for the checked mode is visible.
  ''' </summary>
  Private Sub showPanels()
    panelZIP.Visible = rbZIP.Checked
    panelArea.Visible = rbArea.Checked
  End Sub
End Class
