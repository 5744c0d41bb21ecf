' Imports postal-code CSV files for three countries into a password-protected SQLite file, and
' finds the postal codes lying within a distance band around a given code. Each country's
' FileHelpers record class maps its own comma-separated columns onto the shared
' PostalCodeImportRecord. ImportPostalData writes those public fields by reflection into one table
' per country. SearchNew looks up the start code's coordinates and narrows candidates with a
' latitude/longitude box built by CalculateLatitudeCoordinate and CalculateLongitudeCoordinate. It
' then keeps codes whose great-circle distance in miles falls between the minimum and maximum.
' ImportPostalData must have created a country's table before SearchNew can query it.
Imports System
Imports System.Data
Imports System.Diagnostics
Imports System.Text.RegularExpressions
Imports FileHelpers

''' <summary>
''' Country-neutral row shape. Its public field names double as the SQL parameter names that
''' ImportPostalData binds, so renaming a field breaks the insert.
''' </summary>
Public Class PostalCodeImportRecord

    Public PostalCode As String
    Public PlaceName As String
    Public State As String
    Public StateAbbr As String
    Public County As String
    Public City As String
    ''' <summary>
    ''' Latitude and longitude are in degrees, which is what Deg2Rad expects during the search.
    ''' </summary>
    Public Latitude As Single
    Public Longitude As Single

    Public Overrides Function ToString() As String
        Return String.Format("Postal Code: {0}, PlaceName: {1}, State: {2}, StateAbbr: {3}, County: {4}, City: {5}, Latitude: {6}, Longitude: {7}", PostalCode, PlaceName, State, StateAbbr, County, City, Latitude, Longitude)
    End Function

End Class

''' <summary>
''' Columns are read in declared field order after the header line is skipped. FSA, FSA1,
''' FSAProvince and AreaType are parsed but dropped by the conversion.
''' </summary>
<DelimitedRecord(",")>
<IgnoreFirst(1)>
Public Class PostalCodeImportRecordCA

    Public PostalCode As String
    Public FSA As String
    Public Latitude As Single
    Public Longitude As Single
    Public PlaceName As String
    Public FSA1 As String
    Public FSAProvince As String
    Public AreaType As String

    ''' <summary>
    ''' State, StateAbbr and City become empty strings, while County is never set and stays Nothing.
    ''' </summary>
    Public Function ConvertToPostalCodeImportRecord() As PostalCodeImportRecord
        Dim importRecord As New PostalCodeImportRecord
        importRecord.PostalCode = PostalCode
        importRecord.PlaceName = PlaceName
        importRecord.State = String.Empty
        importRecord.StateAbbr = String.Empty
        importRecord.City = String.Empty
        importRecord.Latitude = Latitude
        importRecord.Longitude = Longitude
        Return importRecord
    End Function


End Class

''' <summary>
''' MX columns already match the shared shape one for one, in the same order, so the conversion
''' copies every field.
''' </summary>
<DelimitedRecord(",")>
<IgnoreFirst(1)>
Public Class PostalCodeImportRecordMX

    Public PostalCode As String
    Public PlaceName As String
    Public State As String
    Public StateAbbr As String
    Public County As String
    Public City As String
    Public Latitude As Single
    Public Longitude As Single

    Public Function ConvertToPostalCodeImportRecord() As PostalCodeImportRecord
        Dim importRecord As New PostalCodeImportRecord
        importRecord.PostalCode = PostalCode
        importRecord.PlaceName = PlaceName
        importRecord.State = State
        importRecord.StateAbbr = StateAbbr
        importRecord.County = County
        importRecord.City = City
        importRecord.Latitude = Latitude
        importRecord.Longitude = Longitude
        Return importRecord
    End Function

End Class

<DelimitedRecord(",")>
<IgnoreFirst(1)>
Public Class PostalCodeImportRecordUS

    Public ZipCode As String
    Public ZipType As String
    Public CityName As String
    Public CityType As String
    Public StateName As String
    Public StateAbbr As String
    Public AreaCode As String
    Public Latitude As Single
    Public Longitude As Single

    ''' <summary>
    ''' County is never set. Example: CityName "Springfield" with StateAbbr "IL" gives PlaceName
    ''' "Springfield IL".
    ''' </summary>
    Public Function ConvertToPostalCodeImportRecord() As PostalCodeImportRecord
        Dim importRecord As New PostalCodeImportRecord
        importRecord.PostalCode = ZipCode
        importRecord.PlaceName = CityName + " " + StateAbbr
        importRecord.State = StateName
        importRecord.StateAbbr = StateAbbr
        importRecord.City = CityName
        importRecord.Latitude = Latitude
        importRecord.Longitude = Longitude
        Return importRecord
    End Function

End Class

Public Class ZipClass

    Private SQLiteDBPassword As String = "<sqlite-db-password>"
    ''' <summary>
    ''' Earth radius in miles, so every distance in this class is in miles, including MinDistance
    ''' and MaxDistance.
    ''' </summary>
    Public Const EARTH_RADIUS As Single = 3956.0884
    Public radCvtFactor As Single = 0.017453292519943295
    Public zipCodeRadius As Integer = 25
    Public currentPlace As String = ""
    Public OFFSET As Single = 1.5
    ''' <summary>
    ''' Set to True by the constructor.
    ''' </summary>
    Public ready As Boolean = False

    Public Sub New()

        ready = True

    End Sub

    Private ReadOnly Property ConnectionString As String
        Get
            ' Points at ZipData.sqlite in the Plugins folder beside the executable.
            ' ImportPostalData creates that folder before opening.
            Return "Data Source=" + Application.StartupPath + "\Plugins\ZipData.sqlite;Version=3;Password=" & SQLiteDBPassword
        End Get
    End Property

    ''' <summary>
    ''' Returns the distinct postal codes whose distance from Needle is between MinDistance and
    ''' MaxDistance miles inclusive, or Nothing when Needle has no row in the chosen table. A
    ''' bounding-box query fetches candidates and an exact distance check filters them, so the box
    ''' only has to contain the circle.
    ''' </summary>
    Public Function SearchNew(ByVal Needle As String, ByVal SearchUSA As Boolean, ByVal MinDistance As Integer, ByVal MaxDistance As Integer) As List(Of String)

        Dim HaystackPlace As String
        Dim HaystackLat As Decimal
        Dim HaystackLong As Decimal
        Dim result As New List(Of String)
        Dim TableName As String

        EventLog.WriteEntry("Zip Plugin", "Searching for Zip: " & Needle & ", search USA = " & CStr(SearchUSA) & ", min: " & CStr(MinDistance) & ", Max: " & CStr(MaxDistance))
        Dim minLat As Single
        Dim minLon As Single
        Dim maxLat As Single
        Dim maxLon As Single

        Dim distance As Double
        Dim secondHaystackLat As Decimal
        Dim secondHaystackLon As Decimal
        Dim name As String

        TableName = "PostalDataUS"
        ' Example: " k1a 0b1 " becomes "K1A0B1", and "12345-6789" becomes "123456789".
        Needle = Trim(Needle.ToUpper)
        Needle = Needle.Replace(" ", "")
        Needle = Needle.Replace("-", "")

        ' A leading letter means the Canadian table, and SearchUSA = False overrides both choices
        ' with the Mexican table. An empty Needle throws here, because Substring(0, 1) needs one
        ' character.
        If Regex.IsMatch(Needle.Substring(0, 1), "[A-Z]") Then TableName = "PostalDataCA"
        If SearchUSA = False Then

            TableName = "PostalDataMX"

        ElseIf TableName = "PostalDataUS" Then

            ' Keeps only the five-digit ZIP, so "123456789" becomes "12345"; a Canadian code is
            ' kept whole. Input shorter than five characters throws.
            Needle = Needle.Substring(0, 5)

        End If

        Using conn As New SQLite.SQLiteConnection(ConnectionString)
            conn.Open()
            Using sqlite_cmd As New SQLite.SQLiteCommand(conn)
                ' Only the three fixed table names are ever concatenated in; the code itself is
                ' bound as a parameter.
                sqlite_cmd.CommandText = "Select PostalCode,Latitude,Longitude from " + TableName + " Where PostalCode = @param1"
                sqlite_cmd.Parameters.AddWithValue("@param1", Needle)
                Using data = sqlite_cmd.ExecuteReader

                    ' If several rows share the code, the last row read supplies the start
                    ' coordinates.
                    While data.Read()
                        HaystackPlace = data.GetString(0)
                        HaystackLat = data.GetDecimal(1)
                        HaystackLong = data.GetDecimal(2)
                    End While

                End Using

                ' Both coordinates stay 0 when no row matched, which counts as not found. A stored
                ' point at exactly 0,0 is treated the same way.
                If HaystackLong = 0 And HaystackLat = 0 Then

                    Return Nothing

                End If

                EventLog.WriteEntry("Zip Plugin", "Starting Lat: " & CStr(HaystackLat) & ", Starting Lon: " & CStr(HaystackLong))

                ' Bearings 180 and 0 move due south and north by the angular distance. With
                ' MaxDistance 25, 25 / 3956.0884 ≈ 0.00632 rad ≈ 0.362°, so a start at 40.000
                ' gives 39.638 to 40.362.
                minLat = Rad2Deg(CalculateLatitudeCoordinate(Deg2Rad(HaystackLat), EARTH_RADIUS, Deg2Rad(180), MaxDistance))
                maxLat = Rad2Deg(CalculateLatitudeCoordinate(Deg2Rad(HaystackLat), EARTH_RADIUS, Deg2Rad(0), MaxDistance))
                ' East and west take the start latitude as the end point's, so the box spans the
                ' whole radius there.
                minLon = Rad2Deg(CalculateLongitudeCoordinate(Deg2Rad(HaystackLong), Deg2Rad(HaystackLat), Deg2Rad(HaystackLat), EARTH_RADIUS, Deg2Rad(270), MaxDistance))
                ' At 40° latitude the same 25 miles spans about 0.47° of longitude each way, wider
                ' than 0.362° because meridians converge toward the poles.
                maxLon = Rad2Deg(CalculateLongitudeCoordinate(Deg2Rad(HaystackLong), Deg2Rad(HaystackLat), Deg2Rad(HaystackLat), EARTH_RADIUS, Deg2Rad(90), MaxDistance))

                ' The command object is reused, so @param1 stays attached but this query ignores
                ' it.
                sqlite_cmd.CommandText = "Select PostalCode,Latitude,Longitude from " + TableName + " Where Latitude <= @maxlat And Latitude >= @minlat And Longitude >= @minlong And Longitude <= @maxlong"

                sqlite_cmd.Parameters.AddWithValue("@minlat", minLat)
                sqlite_cmd.Parameters.AddWithValue("@maxlat", maxLat)
                sqlite_cmd.Parameters.AddWithValue("@minlong", minLon)
                sqlite_cmd.Parameters.AddWithValue("@maxlong", maxLon)

                EventLog.WriteEntry("Zip Plugin", "Starting Lat: " & CStr(HaystackLat) & ", Starting Lon: " & CStr(HaystackLong))
                EventLog.WriteEntry("Zip Plugin", String.Format("Bounding MinLat: {0:f6}, MaxLat: {1:f6}, MinLon: {2:f6}, MaxLon: {3:f6}", minLat, maxLat, minLon, maxLon))
                Using data = sqlite_cmd.ExecuteReader

                    While data.Read()

                        name = data.GetString(0)
                        secondHaystackLat = data.GetDecimal(1)
                        secondHaystackLon = data.GetDecimal(2)

                        'Calculate the distance between the two points

                        distance = Math.Acos(
Math.Sin(Deg2Rad(HaystackLat)) _
* Math.Sin(Deg2Rad(secondHaystackLat)) _
+ Math.Cos(Deg2Rad(HaystackLat)) _
* Math.Cos(Deg2Rad(secondHaystackLat)) _
* Math.Cos(Deg2Rad(secondHaystackLon) - Deg2Rad(HaystackLong))) * EARTH_RADIUS


                        ' The box corners lie beyond MaxDistance, and this check removes them. A
                        ' MinDistance above 0 turns the circle into a ring that excludes nearby
                        ' codes.
                        If distance >= MinDistance AndAlso distance <= MaxDistance Then

                            result.Add(name)

                        End If

                    End While

                End Using

            End Using
            conn.Close()
        End Using

        ' The logged count is taken before Distinct, so it can exceed the number of codes
        ' returned.
        EventLog.WriteEntry("Zip Plugin", "Matching Postal Codes: " & result.Count)
        Return result.Distinct.ToList

    End Function


    ''' <summary>
    ''' Fills the file that SearchNew reads from PostalDataUS.csv, PostalDataCA.csv and
    ''' PostalDataMX.csv in dataFolder. Each row is converted to a PostalCodeImportRecord; a table
    ''' that GetListTables already lists is left as it is.
    ''' </summary>
    Public Sub ImportPostalData(ByVal dataFolder As String)

        ' ReadFile parses each whole CSV into an array up front, so a missing or malformed file
        ' throws before the database is touched. Only the Select conversion is deferred until the
        ' insert loop.
        Dim tables As New Dictionary(Of String, IEnumerable(Of PostalCodeImportRecord)) From {
            {"PostalDataUS", New FileHelperEngine(Of PostalCodeImportRecordUS)().ReadFile(dataFolder & "\PostalDataUS.csv").Select(Function(r) r.ConvertToPostalCodeImportRecord())},
            {"PostalDataCA", New FileHelperEngine(Of PostalCodeImportRecordCA)().ReadFile(dataFolder & "\PostalDataCA.csv").Select(Function(r) r.ConvertToPostalCodeImportRecord())},
            {"PostalDataMX", New FileHelperEngine(Of PostalCodeImportRecordMX)().ReadFile(dataFolder & "\PostalDataMX.csv").Select(Function(r) r.ConvertToPostalCodeImportRecord())}}

        ' Opening the connection creates ZipData.sqlite, which needs this folder to exist.
        IO.Directory.CreateDirectory(Application.StartupPath + "\Plugins")
        Using conn As New SQLite.SQLiteConnection(ConnectionString)
            conn.Open()
            Dim existing = GetListTables(conn)
            ' A table that already exists is skipped whole, even if an earlier import filled it
            ' only partly, so re-running adds no duplicate rows.
            For Each table In tables.Where(Function(t) Not existing.Contains(t.Key))
                Using sqlite_cmd As New SQLite.SQLiteCommand(conn)
                    sqlite_cmd.CommandText = "Create Table " + table.Key + " (PostalCode Text, PlaceName Text, State Text, StateAbbr Text, County Text, City Text, Latitude Decimal, Longitude Decimal)"
                    sqlite_cmd.ExecuteNonQuery()
                    sqlite_cmd.CommandText = "Insert Into " + table.Key + " Values (@PostalCode, @PlaceName, @State, @StateAbbr, @County, @City, @Latitude, @Longitude)"
                    For Each record In table.Value
                        ' Parameters are rebuilt for each record from PostalCodeImportRecord's
                        ' public fields, whose names match the @ placeholders. Binding is by name,
                        ' so the order GetFields returns does not matter.
                        sqlite_cmd.Parameters.Clear()
                        For Each field In GetType(PostalCodeImportRecord).GetFields()
                            sqlite_cmd.Parameters.AddWithValue("@" + field.Name, field.GetValue(record))
                        Next
                        sqlite_cmd.ExecuteNonQuery()
                    Next
                End Using
            Next
        End Using

    End Sub

    ''' <summary>
    ''' Reads table names from the connection's "Tables" schema collection, where column 2 holds the
    ''' table name.
    ''' </summary>
    Public Function GetListTables(conn As SQLite.SQLiteConnection) As List(Of String)

        Dim lstTables As New List(Of String)
        Dim dt = conn.GetSchema("Tables")

        For Each dataRow In dt.Rows
            Dim tablename As String = dataRow(2)
            lstTables.Add(tablename)
        Next

        Return lstTables

    End Function

    ''' <summary>
    ''' Works in Single precision. Decimal coordinates passed in are narrowed to Single, which keeps
    ''' about seven significant digits.
    ''' </summary>
    Public Function Deg2Rad(sglDegrees As Single) As Single

        Deg2Rad = sglDegrees * (Math.PI / 180)

    End Function

    Public Function Rad2Deg(sglRadians As Single) As Single

        Rad2Deg = sglRadians * (180 / Math.PI)

    End Function

    'lat1  Latitude of point
    'Radius - Radius of the sphere
    ' - Bearing from starting point in radians
    ' - Distance from starting point in miles
    Public Function CalculateLatitudeCoordinate(sglLat1 As Single, radius As Single, sglBearing As Single, intDistance As Integer) As Single

        ' Destination latitude on a sphere, given a start latitude and bearing in radians.
        ' intDistance / radius is the angular distance, so distance and radius must share a unit.
        CalculateLatitudeCoordinate = Math.Asin(Math.Sin(sglLat1) * Math.Cos(intDistance / radius) + Math.Cos(sglLat1) * Math.Sin(intDistance / radius) * Math.Cos(sglBearing))

    End Function


    'lon1  Longitude of point
    'lat1  Latitude of point
    'lat2  Latitude of specified end point
    'Radius - Radius of the sphere
    '  - Bearing from starting point in radians
    'Distance from starting point in miles
    Public Function CalculateLongitudeCoordinate(sglLon1 As Single, sglLat1 As Single, sglLat2 As Single, radius As Single, sglBearing As Single, intDistance As Integer) As Single

        ' Adds the longitude change to sglLon1. With sglLat2 equal to sglLat1, bearings 90° and
        ' 270° give changes of equal size, positive and negative respectively.
        CalculateLongitudeCoordinate = sglLon1 + Math.Atan2(Math.Sin(sglBearing) * Math.Sin(intDistance / radius) * Math.Cos(sglLat1), Math.Cos(intDistance / radius) - Math.Sin(sglLat1) * Math.Sin(sglLat2))

    End Function

End Class
