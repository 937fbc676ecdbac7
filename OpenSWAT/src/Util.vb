' Helper routines for a map-based watershed modelling tool. They split path strings, read a
' two-column lookup text file, reclassify raster grids and keep the value pairs in module-level
' tables, pick map colors, read projection units, find shapes, merge subwatershed polygons into
' one cached shape and write an XML config file. The precipitation and temperature writers follow
' the same order of steps. They read station order from the project database and load each
' station's dBase table. Then they look up and reproject each station's coordinates, write the
' header lines, and write one line per record whose date comes from Date2Julian.
' ReclassifyWithMask is the only code here that fills the two hashtables, and it empties the
' chosen table before refilling it on each call.
Imports System
Imports System.IO
Imports MapWinGIS
Imports System.Windows.Forms
Imports MapWinInterfaces
Imports MapWinUtility
Imports MapWinGeoProc
Imports atcUtility
Imports atcMwGisUtility.GisUtil
Imports D4EM.Data
Imports OleDbStandIn
Imports System.Xml

Module Util
    ''' <summary>
    ''' Soil class pairs stored by ReclassifyWithMask when its identifier is 2. Keys are the
    ''' zero-based row indexes of the pair array, and values are clsSoilStructure built from the old
    ''' and new value strings.
    ''' </summary>
    Private htSoilDataset As New Hashtable()
    ''' <summary>
    ''' Land-use counterpart of htSoilDataset, filled when the identifier is 1. It is Public, so
    ''' code outside this module can read the last stored pairs.
    ''' </summary>
    Public htLUDataset As New Hashtable()

    ''' <summary>
    ''' Returns the last segment of a path. For example, "C:/work/Demo" becomes "C:\work\Demo" and
    ''' then "Demo". A path ending in a separator gives an empty string, and a path with no
    ''' separator comes back unchanged.
    ''' </summary>
    Public Function findDBOutName(ByVal aProjectPath As String) As String
        ' A folder picked on this host comes with "/" separators.
        aProjectPath = aProjectPath.Replace("/", "\")
        If aProjectPath.Contains("\") Then
            Return aProjectPath.Substring(aProjectPath.LastIndexOf("\") + 1)
        Else
            Return aProjectPath
        End If
    End Function

    'Build the value join table
    Public Function getTextFileValues(ByVal path As String) As System.Data.DataTable
        ' The table always has the two text columns OldValue and NewValue. A missing file gives
        ' this empty table after a log message, so callers must cope with zero rows.
        Dim col0 As New DataColumn
        Dim col1 As New DataColumn
        Dim tableValues As New DataTable()
        col0.ColumnName = "OldValue"
        tableValues.Columns.Add(col0)
        col1.ColumnName = "NewValue"
        tableValues.Columns.Add(col1)
        If System.IO.File.Exists(path) Then
            Dim sr As StreamReader = New StreamReader(path)
            Dim line As String = Nothing
            Dim strs() As String
            While sr.Peek <> -1
                ' Each line gets CR LF plus a comma, so the file becomes one comma-separated
                ' string. A file "Old,New / 11,1 / 21,2" becomes tokens Old, New+CRLF, 11, 1+CRLF,
                ' 21, 2+CRLF and a final empty token. The loop below then yields the pairs (11,1)
                ' and (21,2).
                line += sr.ReadLine + Chr(13) + Chr(10) + ","
            End While
            sr.Close()
            strs = line.Split(Chr(44))
            ' Starting at 2 skips the first line as a header, and stopping before UBound drops the
            ' empty token after the final comma. Each line must hold exactly two fields or the
            ' pairs shift. NewValue drops the CR LF of its line.
            For i As Integer = 2 To UBound(strs) - 1 Step 2
                tableValues.Rows.Add(strs(i).ToString(), strs(i + 1).Replace(vbCrLf, ""))
            Next
        Else
            MapWinUtility.Logger.Msg("File " + path.Trim() + " Does Not Exist")
        End If
        Return tableValues
    End Function


    ''' <summary>
    ''' Opens the folder dbPath as a dBase III database through the Jet provider, where dbName names
    ''' a table file in that folder. It logs the fieldName value of every row. Any exception, such
    ''' as a missing table or field, closes the connection and returns False instead of propagating.
    ''' </summary>
    Public Function openDBF(ByVal dbPath As String, ByVal dbName As String, ByVal fieldName As String) As Boolean

        Dim dbCon As OleDbConnection = Nothing
        Try
            Dim connString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" _
      + dbPath + ";Extended Properties=dBase III"
            dbCon = New OleDbConnection(connString)
            dbCon.Open()
            Dim cmdDb As New OleDbCommand("SELECT * FROM " + dbName + "", dbCon)
            Dim dr As OleDbDataReader = cmdDb.ExecuteReader(CommandBehavior.SequentialAccess)

            While dr.Read()

                MapWinUtility.Logger.Msg(dr(fieldName).ToString())

            End While
            dbCon.Close()
            Return True
        Catch ex As Exception
            If dbCon IsNot Nothing Then dbCon.Close()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reads the input grid into memory and creates an output grid with the same header and data
    ''' type, where every cell starts at 0. Each cell whose integer value equals a first-column
    ''' entry of oldNewValues receives that first-column value. Cells with no match stay 0. The
    ''' grids are closed in Finally on both success and failure. It returns True after saving. An
    ''' exception is logged and gives False, and a grid that fails to open gives False with no
    ''' message.
    ''' </summary>
    Public Function ReclassifyWithMask(ByVal oldNewValues As String(,), ByVal mwGridpath1 As String, ByVal ReclassifyOutput As String, ByVal callBack As ICallback, ByRef rclsIdenetifier As Integer) As Boolean

        Dim SwatInputGrid As New MapWinGIS.Grid()
        Dim outputGrid As New MapWinGIS.Grid()
        Dim i As Integer
        Dim j As Integer
        Dim imax As Integer
        Dim jmax As Integer
        Dim status_counter As Integer
        Dim status_percent_complete As Integer
        Dim m As Integer
        Dim total_records As Integer
        Dim grid_gt As Double()
        Dim retval As Boolean
        Dim ghdr As MapWinGIS.GridHeader
        Dim uniquevalue As Integer
        Dim olduniquevalue As Integer
        Dim max_loop As Integer
        Dim oldvalue As Integer
        Dim newvalue As Integer
        Dim rclsDic As New Hashtable()
        Dim value As Integer
        ghdr = New GridHeader()

        If SwatInputGrid.Open(mwGridpath1, MapWinGIS.GridDataType.UnknownDataType, True, MapWinGIS.GridFileType.UseExtension, Nothing) Then

            Try
                ' Copy SWAT input grid header to SWAT output grid header
                ghdr.CopyFrom(SwatInputGrid.Header)
                ghdr.Notes = "Reclassified grid"

                ' Create the SWAT output grid
                outputGrid.CreateNew(ReclassifyOutput, SwatInputGrid.Header, SwatInputGrid.DataType, 0, True, MapWinGIS.GridFileType.UseExtension, Nothing)


                ' imax is the last row index and jmax the last column index. The loops pass j as
                ' the row and i as the column to Grid.Value, which takes the column first.
                imax = SwatInputGrid.Header.NumberRows - 1
                jmax = SwatInputGrid.Header.NumberCols - 1

                value = 1

                total_records = 0
                status_percent_complete = 0
                status_counter = 0
                uniquevalue = 0
                olduniquevalue = 0

                ' Loop through raster grid.
                For j = 0 To imax

                    For i = 0 To jmax

                        total_records = total_records + 1

                        ' A two-column array of n rows has Length 2n, so this bound runs m over
                        ' the n rows. For example, three pairs give Length 6 and m from 0 to 2.
                        ' Every pair is tested for every cell.
                        For m = 0 To oldNewValues.Length / 2 - 1
                            ' Both sides go through CInt, so a fractional cell value such as 2.6
                            ' is rounded to 3 before the comparison, and the pair's text must
                            ' parse as a number.
                            retval = CInt(SwatInputGrid.Value(i, j)) = CInt(oldNewValues(m, 0))


                            If retval = True Then
                                ' rclsDic counts the matched cells for each old value. The first
                                ' hit adds the key with a count of 1, and later hits increment it.
                                If rclsDic.Contains(CInt(oldNewValues(m, 0))) Then
                                    rclsDic.Item(CInt(oldNewValues(m, 0))) += 1
                                Else
                                    value = 1
                                    rclsDic.Add(CInt(oldNewValues(m, 0)), value)
                                End If
                                uniquevalue += 1
                                outputGrid.Value(i, j) = CInt(oldNewValues(m, 0))

                            End If
                        Next

                    Next

                    If Not callBack Is Nothing Then
                        ' The percentage comes from the finished row index. For example, imax 199
                        ' and j 100 give 50. Progress is reported only when the percentage rises,
                        ' so at most about one call per percent.
                        status_percent_complete = j / imax * 100

                        If status_counter < status_percent_complete Then
                            callBack.Progress("Status", status_percent_complete, "Reclassification : " & status_percent_complete.ToString())
                            status_counter = status_percent_complete

                            ' On reaching 100, a second Progress call with an empty message
                            ' follows the last percentage message.
                            If status_counter = 100 Then
                                callBack.Progress("Status", status_percent_complete, "")
                            End If

                        End If

                    End If

                Next

                ' Save SWAT output grid
                outputGrid.Save(ReclassifyOutput, MapWinGIS.GridFileType.UseExtension, Nothing)

                ' The pairs are stored only after the grid has been written, and only for
                ' identifiers 1 and 2; any other value stores nothing. Clearing first means the
                ' table holds only the latest call's pairs, so adding keys 0 to n-1 cannot hit a
                ' duplicate key.
                If rclsIdenetifier = 1 Then
                    If htLUDataset.Count > 0 Then
                        htLUDataset.Clear()
                    End If

                    For m = 0 To oldNewValues.Length / 2 - 1
                        htLUDataset.Add(m, New clsLUStructure(oldNewValues(m, 0), oldNewValues(m, 1)))
                    Next

                ElseIf rclsIdenetifier = 2 Then
                    If htSoilDataset.Count > 0 Then
                        htSoilDataset.Clear()
                    End If

                    For m = 0 To oldNewValues.Length / 2 - 1
                        htSoilDataset.Add(m, New clsSoilStructure(oldNewValues(m, 0), oldNewValues(m, 1)))
                    Next
                End If
                Return True
            Catch ex As Exception
                Logger.Msg(ex.ToString, MsgBoxStyle.Critical, "Reclassification Error")
            Finally
                outputGrid.Close()
                SwatInputGrid.Close()
            End Try
        End If

    End Function

    ''' <summary>
    ''' Draws red, green and blue from 0 to 255 with Rnd and returns them packed by RGB, with red in
    ''' the low byte. Uniqueness is judged by a three-character key made from the first character of
    ''' each channel's unpadded hex text. The key is added to the caller's usedColors table, which
    ''' must be kept across calls for colors to stay distinct.
    ''' </summary>
    Public Function getRandomColor(ByRef usedColors As Hashtable) As UInt32
        Dim red As Integer = CInt(Rnd() * 255)
        Dim green As Integer = CInt(Rnd() * 255)
        Dim blue As Integer = CInt(Rnd() * 255)
        Dim strInt As String
        Dim newColor As UInt32
        ' Hex has no leading zero, so 200 ("C8") and 12 ("C") give the same key character "C".
        ' Colors that differ only in later digits therefore count as already used.
        strInt = Hex(red).Substring(0, 1) + Hex(green).Substring(0, 1) + Hex(blue).Substring(0, 1)
        newColor = Convert.ToUInt32(RGB(red, green, blue))

        While usedColors.ContainsKey(strInt)
            red = CInt(Rnd() * 255)
            green = CInt(Rnd() * 255)
            blue = CInt(Rnd() * 255)
            strInt = Hex(red).Substring(0, 1) + Hex(green).Substring(0, 1) + Hex(blue).Substring(0, 1)
            newColor = Convert.ToUInt32(RGB(red, green, blue))
        End While

        usedColors.Add(strInt, strInt)

        Return newColor
    End Function

    ''' <summary>
    ''' Returns singleUnitArea as a percentage of totalArea. For example, 50 out of 200 gives 25.
    ''' Double division by zero gives Infinity, or NaN when both are zero, rather than throwing.
    ''' </summary>
    Public Function findAvgArea(ByVal totalArea As Double, ByVal singleUnitArea As Double) As Double
        Try
            Return (singleUnitArea / totalArea) * 100
        Catch ex As Exception

            Logger.Message(ex.Message, "Calculate Avg Area", MessageBoxButtons.OK, MessageBoxIcon.Information, DialogResult.OK)
        End Try

    End Function

    ''' <summary>
    ''' Reads the unit from a PROJ.4 style string, checking meters first, then feet or any to_meter
    ''' factor, then geographic. For example, "+proj=longlat +datum=WGS84" gives "Lat/Long". An
    ''' unrecognised string gives an empty string.
    ''' </summary>
    Public Function findProjectUnit(ByVal prjString As String) As String

        If prjString.Contains("units=m") Then
            Return "meters"
        ElseIf prjString.Contains("units=ft") Or prjString.Contains("to_meter") Then
            Return "feet"
        ElseIf prjString.Contains("proj=longlat") Then
            Return "Lat/Long"
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' A linear scan that returns the index of the first shape whose polygon contains (x, y), or -1
    ''' when none does. Where shapes overlap, the lowest index wins.
    ''' </summary>
    Public Function findShapeIndex(ByVal x As Double, ByVal y As Double, ByRef sf As Shapefile) As Integer
        Dim m As Integer = 0
        For m = 0 To sf.NumShapes - 1
            If sf.PointInShape(m, x, y) = True Then
                Return m
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Plain Euclidean distance on the raw coordinate differences, in the input units. For example,
    ''' (0,0) to (3,4) gives 5. Longitude and latitude are treated as flat coordinates.
    ''' </summary>
    Public Function findShortDisantceFromTwoPoints(ByVal point1Long As Double, ByVal point1Lat As Double, ByVal point2Long As Double, ByVal point2Lat As Double) As Double
        Dim shortestDistance As Double = 0
        shortestDistance = Math.Sqrt(Math.Pow(point1Long - point2Long, 2) + Math.Pow(point1Lat - point2Lat, 2))
        Return shortestDistance
    End Function

    ''' <summary>
    ''' Scans backwards for the last "." and returns the text after it. For example, "C:\a\b.shp"
    ''' stops at the dot and returns "shp". With no dot, intLoc reaches 0 and the whole string is
    ''' returned. A runtime error shows its number in a message box and returns Nothing.
    ''' </summary>
    Public Function findExtension(ByVal strPath As String) As String
        On Error GoTo L0

        Dim intLoc As Short
        Dim strChar As String
        intLoc = Len(strPath)
        While intLoc >= 1
            strChar = Mid(strPath, intLoc, 1)

            If (strChar = ".") Then
                Exit While
            End If
            intLoc -= 1
        End While

        findExtension = Right(strPath, Len(strPath) - intLoc)

        Exit Function
L0:
        MsgBox(Err.Number, MsgBoxStyle.Information, "Alert")

    End Function

    ''' <summary>
    ''' Scans backwards for the last backslash and returns everything before it. For example,
    ''' "C:\tools\app.dll" finds the backslash at position 9 and returns "C:\tools". With no
    ''' backslash, Left gets -1, which raises an error that goes to the handler below and returns
    ''' Nothing.
    ''' </summary>
    Public Function findPathName(ByVal assemblypath As String) As String
        On Error GoTo L0

        Dim intLoc As Short
        Dim strChar As String
        intLoc = Len(assemblypath)
        While intLoc >= 1
            strChar = Mid(assemblypath, intLoc, 1)

            If (strChar = "\") Then
                Exit While
            End If
            intLoc -= 1
        End While

        Dim strPathName As String = Left(assemblypath, intLoc - 1)
        findPathName = strPathName

        Exit Function
L0:
        MsgBox(Err.Number, MsgBoxStyle.Information, "Alert")

    End Function

    'Find the remaining file name
    'Take a full path and find the file name (ex. c:\temp\project.gpj == project.gpj)
    Public Function findFileName(ByVal project_path As String) As String
        Try
            ' Same backward scan as findPathName, but keeps the text after the backslash. With no
            ' backslash, intLoc ends at 0 and the whole string is returned.
            Dim intLoc As Short = Len(project_path)
            Dim strChar As String

            While intLoc >= 1

                strChar = Mid(project_path, intLoc, 1)

                If (strChar = "\") Then
                    Exit While
                End If

                intLoc -= 1
            End While
            Dim project_file = Right(project_path, Len(project_path) - intLoc)
            Return project_file

        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the year times 1000 plus the day of the year as one number. For example, the 45th
    ''' day of year Y gives Y*1000 + 45. The date of the first of January is built with day and
    ''' month both 1, so the locale's day/month order cannot change it. The week arguments do not
    ''' affect a day count.
    ''' </summary>
    Public Function Date2Julian(ByVal vDate As Date) As Long
        Dim strY As String
        Dim strF As String
        Dim lngDays As Long
        strY = Format(Year(vDate), "0000")
        lngDays = DateDiff("d", CDate("01/01/" & _
        Format(Year(vDate), "0000")), vDate, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, _
        Microsoft.VisualBasic.FirstWeekOfYear.Jan1)
        ' The day count from the first of January is zero-based, so 1 is added and padded to three
        ' digits, giving 001 to 366.
        strF = Format(lngDays + 1, "000")
        Date2Julian = CLng(strY & strF)
    End Function

    ''' <summary>
    ''' Writes pcp1.pcp in the project's TxtInOut folder, replacing any existing file. The header
    ''' line holds the current time. Lati, Long and Elev lines follow with one fixed-width entry per
    ''' station. Then comes one line per record: the Julian date taken from the first station
    ''' followed by every station's PCP value. Station order comes from SubPcp.OrderID in the
    ''' project database, and pcpFolderName is the dBase IV folder holding one table per station
    ''' plus the location table.
    ''' </summary>
    Public Sub createPcpFiles(ByVal pcpFolderName As String, ByVal pcplocTable As String)
        Dim pcpLocationFolder As String = ""
        Dim strCon As String = ""
        Dim strSQL As String = ""
        Dim oleCon As OleDbConnection = Nothing
        Dim strPcpFile As String
        Dim dsData As System.Data.DataSet = New System.Data.DataSet()
        Dim numOfPcpStations As Integer = 0
        Dim hashtableStation As New Hashtable
        Dim hashtableOfDatatable As New Hashtable
        Dim recordCounts As Integer = 0
        Dim hashtableCoordinate As New Hashtable
        Dim strOleDbCon As String = ""
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim strLongtitude As String
        Dim strLatitude As String
        Dim strElev As String
        Dim shpProjection As String
        Dim dbProjection As String
        Dim longtitude As Double
        Dim latitude As Double
        Dim bolIsSuccesfulConverted As Boolean
        Dim OleDb As OleDbDataAdapter
        Dim ds As DataSet
        Dim newPcpFile As StreamWriter

        newPcpFile = File.CreateText(g_OSCfg.SwatProjectFolder + "\Scenarios\Default\TxtInOut\pcp1.pcp")
        Try
        newPcpFile.WriteLine("Precipitation Input File pcp.pcp     {0,10:MM/dd/yyyy}   - OpenSWAT Interface", Now)
        Dim connStr As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" + g_OSCfg.SwatProjectFolder + "\" + g_OSCfg.SwatProjectName
        strSQL = "SELECT DISTINCT SubPcp.Station, SubPcp.OrderID  FROM (SubPcp) ORDER BY SubPcp.OrderID;"
        dsData = DBLayer.FetchData(connStr, strSQL)

        numOfPcpStations = dsData.Tables(0).Rows.Count

        strPcpFile = pcpFolderName
        strOleDbCon = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + strPcpFile + ";Extended Properties=dBase IV"
        oleCon = New OleDbConnection(strOleDbCon)
        oleCon.Open()
        For j = 0 To numOfPcpStations - 1 Step 1

            ' Keys are the OrderID values, and the loops below look stations up with the Integer
            ' keys 1 to N. OrderID must therefore hold exactly 1 to N as values equal to Integers,
            ' or a lookup returns Nothing. A repeated OrderID throws on Add.
            hashtableStation.Add(dsData.Tables(0).Rows(j).Item("OrderID"), dsData.Tables(0).Rows(j).Item("Station"))
        Next
        For i = 1 To hashtableStation.Count Step 1
            Dim OleDbPcpDta As System.Data.DataSet = New System.Data.DataSet()
            ' The station name is used directly as the dBase table name, so each station needs a
            ' table file of that name in the folder.
            strSQL = "SELECT DATE , PCP FROM(" & hashtableStation.Item(i) & ")"
            OleDb = New OleDbDataAdapter(strSQL, oleCon)
            OleDb.Fill(OleDbPcpDta, "tableData")
            hashtableOfDatatable.Add(hashtableStation.Item(i), OleDbPcpDta)
        Next

        longtitude = 0D
        latitude = 0D
        strLongtitude = ""
        strLatitude = ""
        strElev = ""
        bolIsSuccesfulConverted = False


        For k = 0 To numOfPcpStations - 1 Step 1

            Dim OleDbPcpLoc As System.Data.DataSet = New System.Data.DataSet()
            strSQL = "SELECT XPR, YPR, ELEVATION  FROM " + pcplocTable + " where Name = ?"

            OleDb = New OleDbDataAdapter(strSQL, oleCon)
            ' The positional parameter holds the trimmed station name. Only the first matching
            ' location row is used, and a station with no row makes Rows(0) throw. That exception
            ' leaves through Finally, which still closes the writer and the connection.
            OleDb.SelectCommand.Parameters.AddWithValue("Name", Trim(hashtableStation.Item(k + 1)))
            OleDb.Fill(OleDbPcpLoc, "tableData")

            longtitude = OleDbPcpLoc.Tables(0).Rows(0).Item("XPR")
            latitude = OleDbPcpLoc.Tables(0).Rows(0).Item("YPR")
            shpProjection = "+proj=longlat +ellps=WGS84 +datum=WGS84 +no_defs"
            ' With a project projection, the coordinates are passed to ProjectPoint to convert
            ' them from that projection to WGS84 longitude and latitude. Without one, a message is
            ' shown and the raw XPR and YPR values are written.
            If Not (OpenSwat.g_MapWin.Project.ProjectProjection = Nothing) Then
                bolIsSuccesfulConverted = SpatialReference.ProjectPoint(longtitude, latitude, OpenSwat.g_MapWin.Project.ProjectProjection, shpProjection)
            Else
                Logger.Message("Please define a projection for the project", "Project projection", MessageBoxButtons.OK, MessageBoxIcon.Information, DialogResult.OK)
            End If

            ' Entries are joined without separators, so width separates them. A negative value
            ' takes one decimal so that its sign fills a digit slot. For example, -84.37 becomes
            ' "-84.4" and 35.12 becomes "35.12", both five characters.
            If longtitude < 0 Then
                strLongtitude = strLongtitude + longtitude.ToString("00.0")
            Else
                strLongtitude = strLongtitude + longtitude.ToString("00.00")
            End If


            If latitude < 0 Then
                strLatitude = strLatitude + latitude.ToString("00.0")
            Else
                strLatitude = strLatitude + latitude.ToString("00.00")
            End If

            ' Elevation is written unformatted with two trailing spaces, so its width depends on
            ' the stored value.
            strElev = strElev + CStr(OleDbPcpLoc.Tables(0).Rows(0).Item("ELEVATION")) + "  "
        Next


        newPcpFile.WriteLine("Lati   " + strLatitude)
        newPcpFile.WriteLine("Long   " + strLongtitude)
        newPcpFile.WriteLine("Elev     " + strElev)

        ' The record count comes from the first station's table. Every other station table must
        ' have at least that many rows in the same date order, because row i of each table is read
        ' against the first station's date.
        recordCounts = hashtableOfDatatable.Item(hashtableStation.Item(1)).Tables(0).Rows.count
        For i = 0 To recordCounts - 1 Step 1
            Dim strPcpLine As String
            strPcpLine = ""
            Dim summary As Double = 0.0

            For j = 0 To numOfPcpStations - 1 Step 1


                If j = 0 Then

                    ' The Long from Date2Julian is converted to text and starts the line. Later
                    ' stations add only their values.
                    strPcpLine = Date2Julian(CDate(hashtableOfDatatable.Item(hashtableStation.Item(1)).Tables(0).Rows(i)("DATE")))

                End If

                summary = hashtableOfDatatable.Item(hashtableStation.Item(j + 1)).Tables(0).Rows(i)("PCP")
                ' Both branches give five characters for values from -99.9 to 999.9. For example,
                ' 12.5 gives "012.5" and -99 gives "-99.0".
                If (summary >= 0) Then
                    strPcpLine += summary.ToString("000.0")
                Else
                    strPcpLine += summary.ToString("00.0")
                End If

            Next
            newPcpFile.WriteLine(strPcpLine)

        Next

        Finally
            ' Runs after success or failure, so an error part way through leaves a partly written
            ' file on disk.
            newPcpFile.Close()
            If oleCon IsNot Nothing Then oleCon.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as createPcpFiles, but writes tmp1.tmp from SubTmp stations and each station's
    ''' MAX and MIN columns. Coordinates get more decimals, and each station adds two five-character
    ''' fields per line. The same preconditions hold: OrderID values must be 1 to N, every station
    ''' needs a location row, and every table needs the first table's row count.
    ''' </summary>
    Public Sub createTmpFiles(ByVal tmpLocDirectory As String, ByVal tmpTableName As String)
        Dim pcpLocationFolder As String = ""
        Dim strCon As String = ""
        Dim strSQL As String = ""
        Dim oleCon As OleDbConnection = Nothing
        Dim strtmpFile As String
        Dim dsData As System.Data.DataSet = New System.Data.DataSet()
        Dim numOftmpStations As Integer = 0
        Dim hashtableStation As New Hashtable
        Dim hashtableOfDatatable As New Hashtable
        Dim recordCounts As Integer = 0
        Dim hashtableCoordinate As New Hashtable
        Dim strOleDbCon As String = ""
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim strLongtitude As String
        Dim strLatitude As String
        Dim strElev As String
        Dim shpProjection As String
        Dim dbProjection As String
        Dim longtitude As Double
        Dim latitude As Double
        Dim bolIsSuccesfulConverted As Boolean
        Dim OleDb As OleDbDataAdapter
        Dim ds As DataSet
        Dim newtmpFile As StreamWriter

        newtmpFile = File.CreateText(g_OSCfg.SwatProjectFolder + "\Scenarios\Default\TxtInOut\tmp1.tmp")
        Try
        newtmpFile.WriteLine("Temperature Input File tmp.tmp     {0,10:MM/dd/yyyy}   - OpenSWAT Interface", Now)

        Dim connStr As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" + g_OSCfg.SwatProjectFolder + "\" + g_OSCfg.SwatProjectName
        strSQL = "SELECT DISTINCT SubTmp.Station, SubTmp.OrderID  FROM(SubTmp) ORDER BY SubTmp.OrderID;"
        dsData = DBLayer.FetchData(connStr, strSQL)

        numOftmpStations = dsData.Tables(0).Rows.Count

        strtmpFile = tmpLocDirectory
        strOleDbCon = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + strtmpFile + ";Extended Properties=dBase IV"
        oleCon = New OleDbConnection(strOleDbCon)
        oleCon.Open()
        For j = 0 To numOftmpStations - 1 Step 1

            hashtableStation.Add(dsData.Tables(0).Rows(j).Item("OrderID"), dsData.Tables(0).Rows(j).Item("Station"))
        Next
        For i = 1 To hashtableStation.Count Step 1
            Dim OleDbtmpDta As System.Data.DataSet = New System.Data.DataSet()
            ' This query names the station table without parentheses. As in the precipitation
            ' writer, the station name must match a table file in the folder.
            strSQL = "SELECT DATE , MAX, MIN  FROM " & hashtableStation.Item(i)
            OleDb = New OleDbDataAdapter(strSQL, oleCon)
            OleDb.Fill(OleDbtmpDta, "tableData")
            hashtableOfDatatable.Add(hashtableStation.Item(i), OleDbtmpDta)
        Next

        longtitude = 0D
        latitude = 0D
        strLongtitude = ""
        strLatitude = ""
        strElev = ""
        bolIsSuccesfulConverted = False


        For k = 0 To numOftmpStations - 1 Step 1

            Dim OleDbPcpLoc As System.Data.DataSet = New System.Data.DataSet()
            strSQL = "SELECT XPR, YPR, ELEVATION  FROM " + tmpTableName + " where Name = ?"

            OleDb = New OleDbDataAdapter(strSQL, oleCon)
            OleDb.SelectCommand.Parameters.AddWithValue("Name", Trim(hashtableStation.Item(k + 1)))
            OleDb.Fill(OleDbPcpLoc, "tableData")

            longtitude = OleDbPcpLoc.Tables(0).Rows(0).Item("XPR")
            latitude = OleDbPcpLoc.Tables(0).Rows(0).Item("YPR")
            shpProjection = "+proj=longlat +ellps=WGS84 +datum=WGS84 +no_defs"
            If Not (OpenSwat.g_MapWin.Project.ProjectProjection = Nothing) Then
                bolIsSuccesfulConverted = SpatialReference.ProjectPoint(longtitude, latitude, OpenSwat.g_MapWin.Project.ProjectProjection, shpProjection)
            Else
                Logger.Message("Please define a projection for the project", "Project projection", MessageBoxButtons.OK, MessageBoxIcon.Information, DialogResult.OK)
            End If

            ' A negative value takes six decimals and a positive one seven, so both fill ten
            ' characters. For example, -84.123456 and 35.1234567 are each ten characters wide.
            If longtitude < 0 Then
                strLongtitude = strLongtitude + longtitude.ToString("00.000000")
            Else
                strLongtitude = strLongtitude + longtitude.ToString("00.0000000")
            End If


            If latitude < 0 Then
                strLatitude = strLatitude + latitude.ToString("00.000000")
            Else
                strLatitude = strLatitude + latitude.ToString("00.0000000")
            End If

            strElev = strElev + CStr(OleDbPcpLoc.Tables(0).Rows(0).Item("ELEVATION")) + "       "
        Next


        newtmpFile.WriteLine("Lati   " + strLatitude)
        newtmpFile.WriteLine("Long   " + strLongtitude)
        newtmpFile.WriteLine("Elev          " + strElev)

        recordCounts = hashtableOfDatatable.Item(hashtableStation.Item(1)).Tables(0).Rows.count
        For i = 0 To recordCounts - 1 Step 1
            Dim strtmpLine As String
            strtmpLine = ""
            Dim summaryMax As Double = 0.0
            Dim summaryMin As Double = 0.0

            For j = 0 To numOftmpStations - 1 Step 1


                If j = 0 Then

                    strtmpLine = Date2Julian(CDate(hashtableOfDatatable.Item(hashtableStation.Item(1)).Tables(0).Rows(i)("DATE")))

                End If

                summaryMax = hashtableOfDatatable.Item(hashtableStation.Item(j + 1)).Tables(0).Rows(i)("MAX")
                summaryMin = hashtableOfDatatable.Item(hashtableStation.Item(j + 1)).Tables(0).Rows(i)("MIN")
                ' Each of the four sign combinations chooses formats that keep both fields at five
                ' characters. For example, a maximum of 25.3 and a minimum of -2.1 give
                ' "025.3-02.1".
                If (summaryMin >= 0) Then
                    If (summaryMax >= 0) Then
                        strtmpLine += summaryMax.ToString("000.0") + summaryMin.ToString("000.0")
                    Else
                        strtmpLine += summaryMax.ToString("00.0") + summaryMin.ToString("000.0")
                    End If
                Else
                    If (summaryMax >= 0) Then
                        strtmpLine += summaryMax.ToString("000.0") + summaryMin.ToString("00.0")
                    Else
                        strtmpLine += summaryMax.ToString("00.0") + summaryMin.ToString("00.0")
                    End If
                End If

            Next
            newtmpFile.WriteLine(strtmpLine)

        Next

        Finally
            newtmpFile.Close()
            If oleCon IsNot Nothing Then oleCon.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the name of the innermost folder containing the file. For example,
    ''' "C:\data\proj\x.shp" gives the directory "C:\data\proj". That is read backwards up to the
    ''' first backslash, giving "jorp", which is reversed to "proj". A file in a root such as
    ''' "C:\x.shp" gives an empty string, because its directory ends with a backslash.
    ''' </summary>
    Public Function findDirectory(ByVal strFileName As String) As String

        Dim strReverseFileName As String
        Dim strTrueDirectory As String
        Dim strResult As String
        strReverseFileName = Path.GetDirectoryName(strFileName)
        strTrueDirectory = ""
        strResult = ""
        Dim i As Integer
        For i = Len(strReverseFileName) - 1 To 0 Step -1
            If Not (strReverseFileName.Substring(i, 1) = "\") Then
                strTrueDirectory += strReverseFileName.Substring(i, 1)
            Else
                Exit For
            End If
        Next
        For i = Len(strTrueDirectory) - 1 To 0 Step -1
            strResult += strTrueDirectory.Substring(i, 1)
        Next

        Return strResult

    End Function

    ''' <summary>
    ''' Returns one polygon covering all subwatersheds. It keeps that polygon as a single-shape file
    ''' beside the subwatershed file and reuses it while it is current. Missing, unopenable or empty
    ''' input gives Nothing after a message. A single subwatershed is returned as is and no file is
    ''' written.
    ''' </summary>
    Public Function WholeWatershedShape(Optional ByVal aProgressBar As ProgressBar = Nothing) As Shape

        Dim SubWFileName As String = g_OSCfg.SubWatershedFileName
        ' ChangeExtension adds the dot itself, so "C:\p\subs.shp" maps to "C:\p\subs.Merge.shp".
        Dim mergeShapeFileName As String = System.IO.Path.ChangeExtension(SubWFileName, "Merge.shp")

        If Not IO.File.Exists(SubWFileName) Then
            Logger.Msg("SubwatershedFile '" & SubWFileName & "' not found", MsgBoxStyle.OkOnly, "WholeWatershedShape Problem")
            Return Nothing
        End If

        ' The cached file is used only if it is newer than the subwatershed file and holds exactly
        ' one shape. Otherwise the merge runs again and overwrites it.
        If IO.File.Exists(mergeShapeFileName) AndAlso IO.File.GetLastWriteTime(mergeShapeFileName) > IO.File.GetLastWriteTime(SubWFileName) Then
            Dim sfMerge As New Shapefile
            If sfMerge.Open(mergeShapeFileName) Then
                If sfMerge.NumShapes = 1 Then
                    Return sfMerge.Shape(0)
                End If
            End If
            'Else tried to open, but that failed.  Recreate
        End If

        Dim sfSub As New Shapefile
        If Not sfSub.Open(SubWFileName) Then
            Logger.Msg("Unable to open " & SubWFileName & vbCrLf & sfSub.ErrorMsg(sfSub.LastErrorCode), MsgBoxStyle.OkOnly, "WholeWatershedShape Problem)")
            Return Nothing
        End If

        Dim aNumShapes As Integer = sfSub.NumShapes
        If aNumShapes = 0 Then
            Logger.Msg("No Shapes in " & SubWFileName, MsgBoxStyle.OkOnly, "WholeWatershedShape Problem)")
            Return Nothing
        End If

        If aNumShapes = 1 Then
            Return sfSub.Shape(0)
        End If

        ' Shape 0 seeds the union, and the remaining shapes are queued under the keys "S1" to
        ' "S(n-1)".
        Dim aMergedShape As MapWinGIS.Shape = sfSub.Shape(0)
        Dim aNewShape As New MapWinGIS.Shape
        Dim aShapes As New atcCollection

        For i As Integer = 1 To aNumShapes - 1
            aShapes.Add("S" & i, sfSub.Shape(i))
        Next
        ' aTestList refers to the same collection as aShapes, so its count after each pass's
        ' removals is compared with the count taken at the start of that pass.
        Dim aTestList As ArrayList = aShapes
        Do While aShapes.Count > 0
            Dim aTestCount As Integer = aTestList.Count
            Dim alsoMerged As New atcCollection()

            If aProgressBar IsNot Nothing Then aProgressBar.Value = 0

            ' Each pass tries to join every remaining shape to the growing union. A shape that
            ' touches only a shape merged later in the same pass can join on a following pass. The
            ' loop ends when the queue is empty or a pass merges nothing.
            For Each aTestShape As MapWinGIS.Shape In aShapes
                If aProgressBar IsNot Nothing Then
                    With aProgressBar
                        .Minimum = 0
                        .Maximum = aTestList.Count
                        .Value += 1
                        .Parent.Refresh()
                    End With
                End If
                Try
                    ' A failed or throwing merge leaves the shape queued for the next pass.
                    ' Exceptions are ignored here.
                    If SpatialOperations.MergeShapes(aMergedShape, aTestShape, aNewShape) Then
                        aMergedShape = aNewShape
                        alsoMerged.Add(aTestShape)
                    End If
                Catch
                End Try
            Next
            For Each already As MapWinGIS.Shape In alsoMerged
                aShapes.Remove(already)
            Next

            'have we made no merges?
            If aTestList.Count = aTestCount Then
                Logger.Msg("Unable to build a single Watershed Shapefile", "Watershed Merge Problem")
                Exit Do
            End If
        Loop
        ' Before writing, any map layer showing the old merge file is removed and its files are
        ' deleted. aLayerIndex stays -1 when no such layer was loaded, and errors in this step are
        ' ignored.
        Dim aLayerIndex As Integer = -1
        Try
            If Not atcMwGisUtility.GisUtil.MappingObjectSet Then
                atcMwGisUtility.GisUtil.MappingObject = OpenSwat.g_MapWin
            End If
            If atcMwGisUtility.GisUtil.IsLayerByFileName(mergeShapeFileName) Then
                aLayerIndex = atcMwGisUtility.GisUtil.LayerIndex(mergeShapeFileName)
                atcMwGisUtility.GisUtil.RemoveLayer(aLayerIndex)
            End If
            Call atcUtility.modFile.TryDeleteShapefile(mergeShapeFileName)
        Catch
        End Try
        Dim sf As New Shapefile
        Dim ID_col As New MapWinGIS.Field

        ID_col.Name = "ID"
        ID_col.Type = MapWinGIS.FieldType.INTEGER_FIELD
        ID_col.Width = 10

        ' Each step in this chain runs only if the previous one succeeded. The first failure is
        ' written to the debug log and the rest are skipped, but the merged shape is still
        ' returned below.
        With sf
            .Projection = sfSub.Projection
            If Not .CreateNew(mergeShapeFileName, MapWinGIS.ShpfileType.SHP_POLYGON) Then
                Logger.Dbg("CreateNewmergeShapeFileProblem " & .ErrorMsg(.LastErrorCode))
            ElseIf Not .EditInsertField(ID_col, .NumFields) Then
                Logger.Dbg("EditInsertFieldProblem")
            ElseIf Not .StartEditingShapes(True) Then
                Logger.Dbg("StartEditingShapesProblem " & .ErrorMsg(.LastErrorCode))
            ElseIf Not .EditInsertShape(aMergedShape, .NumShapes) Then
                Logger.Dbg("EditInsertShapeProblem " & .ErrorMsg(.LastErrorCode))
            ElseIf Not .EditCellValue(0, .NumShapes - 1, .NumShapes) Then
                Logger.Dbg("EditCellValueProblem" & .ErrorMsg(.LastErrorCode))
            ElseIf Not .StopEditingShapes(True, True) Then
                Logger.Dbg("StopEditingShapeProblem " & .ErrorMsg(.LastErrorCode))
            ElseIf Not .Close Then
                Logger.Dbg("CloseProblem " & .ErrorMsg(.LastErrorCode))
            ElseIf aLayerIndex > -1 Then
                g_MapWin.Layers.Add(sf, "Watershed")
            End If
        End With
        ' If some shapes never merged, this is the partial union after the warning message.
        Return aMergedShape
    End Function


    'Returns an empty string if layer not found
    'Otherwise returns the layer filename
    Friend Function LayerFileName(ByVal aLayerName As String) As String
        ' Returns the file name of the first layer whose name equals aLayerName, skipping empty
        ' layer slots. With duplicate names, the lowest layer index wins.
        For lLayer As Integer = 0 To g_MapWin.Layers.NumLayers - 1
            If Not g_MapWin.Layers(lLayer) Is Nothing Then
                With g_MapWin.Layers(lLayer)
                    If .Name = aLayerName Then
                        Return .FileName
                    End If
                End With
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Builds an application config document with a startup element naming a runtime version and an
    ''' appSettings section with three add entries. It returns True once the file is saved. Any
    ''' exception shows a message and returns the default False.
    ''' </summary>
    Public Function createSWATEditorConfig(ByVal ProjectDBValue As String, ByVal SWATParameterDBValue As String, ByVal SWAT2005ExeValue As String, ByVal SWATProjectFolder As String) As Boolean
        Try

            Dim config As XmlDocument
            config = New XmlDocument
            Dim decNode As XmlDeclaration
            decNode = config.CreateXmlDeclaration("1.0", "utf-8", Nothing)

            config.AppendChild(decNode)

            Dim configNode As XmlElement
            configNode = config.CreateElement("configuration")
            config.AppendChild(configNode)

            Dim startupNode As XmlNode
            startupNode = config.CreateElement("startup")
            configNode.AppendChild(startupNode)

            Dim runTimeNode As XmlNode
            runTimeNode = config.CreateElement("supportedRuntime")
            Dim versionAttr As XmlAttribute
            versionAttr = config.CreateAttribute("version")
            versionAttr.Value = "v2.0.50727"
            runTimeNode.Attributes.Append(versionAttr)
            startupNode.AppendChild(runTimeNode)


            ' The three entries use fixed key strings, and each value is the matching argument
            ' stored exactly as passed, with no check that the path exists.
            Dim appSettingNode, ProjGDBNode, SwatGBDNode, SwatEXENode As XmlNode
            appSettingNode = config.CreateElement("appSettings")
            configNode.AppendChild(appSettingNode)

            ProjGDBNode = config.CreateElement("add")
            SwatGBDNode = config.CreateElement("add")
            SwatEXENode = config.CreateElement("add")

            Dim add1AttrKey, add1AttrValue, add2AttrKey, add2AttrValue, add3AttrKey, add3AttrValue As XmlAttribute
            add1AttrKey = config.CreateAttribute("key")
            add1AttrKey.Value = "SwatEditor_ProjGDB"
            add1AttrValue = config.CreateAttribute("value")
            add1AttrValue.Value = ProjectDBValue

            add2AttrKey = config.CreateAttribute("key")
            add2AttrKey.Value = "SwatEditor_SwatGDB"
            add2AttrValue = config.CreateAttribute("value")
            add2AttrValue.Value = SWATParameterDBValue


            add3AttrKey = config.CreateAttribute("key")
            add3AttrKey.Value = "SwatEditor_SwatEXE"
            add3AttrValue = config.CreateAttribute("value")
            add3AttrValue.Value = SWAT2005ExeValue

            ProjGDBNode.Attributes.Append(add1AttrKey)
            ProjGDBNode.Attributes.Append(add1AttrValue)
            SwatGBDNode.Attributes.Append(add2AttrKey)
            SwatGBDNode.Attributes.Append(add2AttrValue)
            SwatEXENode.Attributes.Append(add3AttrKey)
            SwatEXENode.Attributes.Append(add3AttrValue)

            appSettingNode.AppendChild(ProjGDBNode)
            appSettingNode.AppendChild(SwatGBDNode)
            appSettingNode.AppendChild(SwatEXENode)

            ' The file is written as SwatEditor.exe.config in the project folder, replacing any
            ' existing one. True tells the caller it was written.
            config.Save(SWATProjectFolder + "\SwatEditor.exe.config")
            Return True
        Catch ex As Exception
            MapWinUtility.Logger.Message("Cannot create config file for SWAT Editor!", "Create Config", MessageBoxButtons.OK, MessageBoxIcon.Information, DialogResult.OK)
        End Try

    End Function
End Module
