Imports System.IO

Public Class ZipOptions
    ''' <summary>
    ''' Read on load and on update to choose the line pair.
    ''' </summary>
    Private parent As ZipSearch

    Sub New(parent As ZipSearch)
        Me.parent = parent

        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    Private Sub btnUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdate.Click
        ' A missing file or missing lines take the values of a new file: no folder, "False".
        Dim lines() As String = If(File.Exists(Application.StartupPath & "\Plugins\zipconfig.txt"), File.ReadAllLines(Application.StartupPath & "\Plugins\zipconfig.txt"), New String() {})
        ' Pads to five lines: with two lines, Skip(2) appends "False" three times; with five or
        ' more, nothing is added and extra lines are kept.
        lines = lines.Concat({"", "False", "False", "False", "False"}.Skip(lines.Length)).ToArray()
        Dim index = IIf(parent.companyLookup, 2, 0)
        If Not chkField1.Checked Then
            lines(1 + index) = "disabled"
        Else
            If txtField1.TextLength > 0 Then
                lines(1 + index) = txtField1.Text
            Else
                lines(1 + index) = "false"
            End If
        End If
        If Not chkField2.Checked Then
            lines(2 + index) = "disabled"
        Else
            If txtField2.TextLength > 0 Then
                lines(2 + index) = txtField2.Text
            Else
                lines(2 + index) = "false"
            End If
        End If
        File.WriteAllLines(Application.StartupPath & "\Plugins\zipconfig.txt", lines)

        ' Setting DialogResult closes the form when it is shown modally.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' A missing or unreadable file throws into the empty Catch, leaving the designer's control
    ''' values.
    ''' </summary>
    Private Sub ZipOptions_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Dim index = IIf(parent.companyLookup, 2, 0)

            Dim lines() As String = File.ReadAllLines(Application.StartupPath & "\Plugins\zipconfig.txt")
            ' A short file is ignored here, though update will pad it.
            If lines.Count < 5 Then Return
            ' Comparison ignores case and spaces, so the padded "False" leaves the box empty.
            If lines(1 + index).ToLower().Trim() = "disabled" Then
                chkField1.Checked = False
            ElseIf lines(1 + index).ToLower().Trim() <> "false" Then
                txtField1.Text = lines(1 + index)
            End If

            If lines(2 + index).ToLower().Trim() = "disabled" Then
                chkField2.Checked = False
            ElseIf lines(2 + index).ToLower().Trim() <> "false" Then
                txtField2.Text = lines(2 + index)
            End If

        Catch ex As Exception

        End Try
    End Sub
End Class
