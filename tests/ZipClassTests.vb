Imports System.IO
Imports System.Windows.Forms
Imports FileHelpers
Imports Xunit
Imports ZipPlugin

''' <summary>
''' xUnit creates a new instance for each test, so every test runs Start first, which builds
''' ZipData.sqlite if it is missing and resets the config.
''' </summary>
Public Class ZipClassTests
    Private ReadOnly zs As New ZipClass

    Public Sub New()
        Start()
    End Sub

    ''' <summary>
    ''' Sorting makes the comparison independent of the order SearchNew returns, and Nothing is
    ''' passed through so the unknown-code test can check for it.
    ''' </summary>
    Private Function Search(ByVal code As String, ByVal usa As Boolean, ByVal lower As Integer, ByVal upper As Integer) As String()
        Dim found = zs.SearchNew(code, usa, lower, upper)
        If found Is Nothing Then Return Nothing
        found.Sort()
        Return found.ToArray()
    End Function

    <Fact>
    Public Sub SearchNewFindsTheUsCodesInRange()
        ' The ZIP+4 suffix gives the same result as the bare code; raising the upper bound from 25
        ' to 26 adds 91706; a lower bound of 5 drops 90210 and 90211, which lie within 5 miles.
        Assert.Equal({"90210", "90211", "90401", "91101"}, Search("90210", True, 0, 25))
        Assert.Equal({"90210", "90211", "90401", "91101"}, Search("90210-1234", True, 0, 25))
        Assert.Equal({"90210", "90211", "90401", "91101", "91706"}, Search("90210", True, 0, 26))
        Assert.Equal({"90401", "91101"}, Search("90210", True, 5, 25))
        ' East of 0 degrees longitude, and at the eastern edge of a wide radius.
        Assert.Equal({"96910"}, Search("96910", True, 0, 25))
        Assert.Contains("85004", Search("90210", True, 0, 370))
    End Sub

    <Fact>
    Public Sub SearchNewUsesTheCanadianAndMexicanTables()
        ' The query has a space and the expected codes have none.
        Assert.Equal({"K1A0B1", "K1P5G4", "K2H8S6"}, Search("K1A 0B1", True, 0, 25))
        ' With usa False the Mexican table is searched.
        Assert.Equal({"03100", "06600", "06700"}, Search("06700", False, 0, 25))
    End Sub

    <Fact>
    Public Sub SearchNewGivesNothingForAnUnknownCode()
        ' An unknown code gives Nothing rather than an empty list.
        Assert.Null(Search("99999", True, 0, 25))
    End Sub

    <Fact>
    Public Sub BoundingCoordinatesMoveTheDistanceAlongTheBearing()
        Dim lat = zs.Deg2Rad(34)
        ' A degree of latitude is taken as 69.0456 miles, so 25 miles due south (bearing 180) of
        ' 34 degrees gives 34 - 0.3621 = 33.638; due east (bearing 90) a degree shrinks by cos 34
        ' = 0.829, so -118 + 25 / 57.24 = -117.563, both checked to 3 decimals.
        Assert.Equal(34 - 25 / 69.0456, zs.Rad2Deg(zs.CalculateLatitudeCoordinate(lat, ZipClass.EARTH_RADIUS, zs.Deg2Rad(180), 25)), 3)
        Assert.Equal(-118 + 25 / (69.0456 * Math.Cos(lat)), zs.Rad2Deg(zs.CalculateLongitudeCoordinate(zs.Deg2Rad(-118), lat, lat, ZipClass.EARTH_RADIUS, zs.Deg2Rad(90), 25)), 3)
    End Sub

    <Fact>
    Public Sub ImportRecordsConvertAsTheirCommentsSay()
        ' Each string begins with a one-letter line in place of a CSV header, and the record read
        ' is the first data row. For the US row, PlaceName is built as city plus state
        ' abbreviation, "Austin TX".
        Dim us = New FileHelperEngine(Of PostalCodeImportRecordUS)().ReadString("h" & vbLf & "78701,STANDARD,Austin,D,Texas,TX,512,30.27,-97.74")(0).ConvertToPostalCodeImportRecord()
        Assert.Equal("Postal Code: 78701, PlaceName: Austin TX, State: Texas, StateAbbr: TX, County: , City: Austin, Latitude: 30.27, Longitude: -97.74", us.ToString())
        Dim ca = New FileHelperEngine(Of PostalCodeImportRecordCA)().ReadString("h" & vbLf & "K1A0B1,K1A,45.42,-75.7,Ottawa,K1A,ON,Urban")(0).ConvertToPostalCodeImportRecord()
        ' The Canadian row fills only PlaceName among the place fields, and County is Nothing even
        ' though ToString shows it as empty.
        Assert.Equal("Postal Code: K1A0B1, PlaceName: Ottawa, State: , StateAbbr: , County: , City: , Latitude: 45.42, Longitude: -75.7", ca.ToString())
        Assert.Null(ca.County)
        Dim mx = New FileHelperEngine(Of PostalCodeImportRecordMX)().ReadString("h" & vbLf & "06700,Roma Norte,Ciudad de Mexico,CDMX,Cuauhtemoc,Mexico City,19.42,-99.16")(0).ConvertToPostalCodeImportRecord()
        Assert.Equal("Postal Code: 06700, PlaceName: Roma Norte, State: Ciudad de Mexico, StateAbbr: CDMX, County: Cuauhtemoc, City: Mexico City, Latitude: 19.42, Longitude: -99.16", mx.ToString())
    End Sub

    <Fact>
    Public Sub ImportFillsTheThreeTablesOfAFileThatNeedsThePassword()
        Dim file = Application.StartupPath & "\Plugins\ZipData.sqlite"
        System.IO.File.Delete(file)
        zs.ImportPostalData(Application.StartupPath & "\Data")
        Assert.Equal({"90210", "90211", "90401", "91101"}, Search("90210", True, 0, 25))
        Using conn As New System.Data.SQLite.SQLiteConnection("Data Source=" & file & ";Version=3")
            conn.Open()
            ' The connection string gives no password, so listing the tables must fail on the
            ' imported file.
            Assert.ThrowsAny(Of Exception)(Function() zs.GetListTables(conn))
        End Using
    End Sub
End Class
