Imports System.Windows.Forms

''' <summary>
''' Makes Plugins\ZipData.sqlite beside this program from the CSV files in its Data folder.
''' </summary>
Module ZipImport
    Sub Main()
        Dim zs As New ZipPlugin.ZipClass
        zs.ImportPostalData(Application.StartupPath & "\Data")
    End Sub
End Module
