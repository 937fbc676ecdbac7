' Assigns each subwatershed polygon its nearest weather station and records the pairing in the
' project database. cmdUSD_Click searches the Statwgn table next to the US soils database. The
' per-type buttons pass a user-chosen dBase file to LoadUserTable. Both take each subwatershed's
' centroid, scan every station row, keep the closest by findShortDisantceFromTwoPoints, and insert
' one row per shape through DBLayer into a Sub* table that is dropped and recreated first.
' cmdOK_Click later reads the precipitation and temperature text boxes, which LoadUserTable may
' have rewritten, to build the weather files.
Imports OleDbStandIn
Imports MapWinUtility

Public Class frmWeatherDataDefinition

    ''' <summary>
    ''' A user close is cancelled and turned into Hide, so the form instance keeps its text boxes
    ''' and option states for later reopening; other close reasons such as application shutdown
    ''' proceed normally.
    ''' </summary>
    Private Sub frmWeatherDataDefinition_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
    ''' <summary>
    ''' Fills SubWgn from the bundled weather generator station list, one row per subwatershed
    ''' shape, each row naming the nearest station by straight scan.
    ''' </summary>
    Private Sub cmdUSD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUSD.Click
        ' and wgn stations from database and add them in database
        Dim tmpSoilTable As New Hashtable
        Dim tmpID As Integer = 1
        ' Set before any work, so the flag is True even when the shapefile later fails to open;
        ' cmdWSD_Click sets it back to False.
        g_OSCfg.USWeatherDatabaseOn = True
        ' Whether or not SubWgn existed, it ends up freshly created and empty, so each run
        ' replaces all earlier station assignments instead of appending to them.
        If Not DBLayer.IsTableExist("SubWgn", g_OSCfg.prjConnectionString) Then
            DBLayer.createSubWgnTable(g_OSCfg.prjConnectionString)
        Else
            DBLayer.dropTable("SubWgn", g_OSCfg.prjConnectionString)
            DBLayer.createSubWgnTable(g_OSCfg.prjConnectionString)
        End If
        ' if does not exist in database then grind and add it here
        Dim Shapefile As New MapWinGIS.Shapefile

        ' When Open fails, the Else branch only reports the problem; SubWgn has already been
        ' recreated and stays empty.
        If Shapefile.Open(g_OSCfg.SubWatershedFileName) Then
            Dim Centroid As MapWinGIS.Point
            For xx As Integer = 0 To Shapefile.NumShapes - 1 Step 1
                Centroid = New MapWinGIS.Point
                Dim Shape As MapWinGIS.Shape
                Shape = New MapWinGIS.Shape
                Dim XProject As Boolean = False
                Dim ProjStr As String = "+proj=longlat +ellps=WGS84 +datum=WGS84 +no_defs"
                Shape = Shapefile.Shape(xx)
                ' The centroid of shape xx is the single point used to measure distance to every
                ' station for that subwatershed.
                Centroid = MapWinGeoProc.Utils.Centroid(Shape)
                Dim CenX As Double = 0
                Dim CenY As Double = 0
                CenX = Centroid.x
                CenY = Centroid.y
                ' The target string is WGS84 longitude/latitude, the same kind of values as the
                ' station WLONGITUDE/WLATITUDE columns compared below; with no project projection
                ' set, the message appears once per shape and the loop goes on with the centroid
                ' as read.
                If Not g_MapWin.Project.ProjectProjection = Nothing Then
                    XProject = MapWinGeoProc.SpatialReference.ProjectPoint(CenX, CenY, g_MapWin.Project.ProjectProjection, ProjStr)
                Else
                    Logger.Message("Please define a projection for the project", "Project projection", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                Dim ds As New DataSet
                Dim daWgn As OleDbStandIn.OleDbDataAdapter
                Dim daMet As OleDbStandIn.OleDbDataAdapter
                Dim sqlWgn As String
                Dim sqlMet As String
                Dim Connection As OleDbStandIn.OleDbConnection
                Dim strConnection As String

                Try
                    ' With the Jet provider and dBase IV, Data Source is a folder and each .dbf
                    ' file in it is a table named by its file name, so Statwgn must be a file in
                    ' the Weather folder beside the soils database.
                    strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _
                                                System.IO.Path.GetDirectoryName(g_OSCfg.US_SoilsDatabasePath) & "\Weather" _
                                                & ";Extended Properties=dBase IV"
                    Connection = New OleDbStandIn.OleDbConnection(strConnection)
                    Connection.Open()

                    ' Read the locations table
                    sqlWgn = "SELECT STATION,WLATITUDE,WLONGITUDE, WELEV  FROM Statwgn"
                    ' The whole station table is opened, read and closed again for every shape,
                    ' inside that shape's own Try.
                    daWgn = New OleDbStandIn.OleDbDataAdapter(sqlWgn, Connection)
                    daWgn.Fill(ds, "tableData")

                    Dim CurStn As Integer = 0
                    Dim [Long] As Double = 0
                    Dim Lat As Double = 0
                    Dim sName As String = ""
                    Dim sDist As Double = 0
                    Dim Wgn_Elv As Double = 0
                    Dim ShrtDist As Double = 0
                    Dim sLong As Double = 0
                    Dim sLat As Double = 0
                    Dim ShrtElev As Double = 0
                    Dim ShrtStn As Integer = 0
                    Dim ShrtName As String = ""
                    Dim ShrtWgnElev As Double = 0


                    For i As Integer = 0 To ds.Tables("tableData").Rows.Count - 1 Step 1
                        sName = ds.Tables("tableData").Rows(i).Item("STATION")
                        [Long] = ds.Tables("tableData").Rows(i).Item("WLONGITUDE")
                        Lat = ds.Tables("tableData").Rows(i).Item("WLATITUDE")
                        Wgn_Elv = ds.Tables("tableData").Rows(i).Item("WELEV")

                        ' ShrtDist is seeded from row 0, and the >= test lets a later row with an
                        ' equal distance replace an earlier one; with distances 5, 3, 3 the third
                        ' row wins and ShrtStn becomes 3. ShrtStn is the 1-based row position, not
                        ' a value from the table.
                        sDist = findShortDisantceFromTwoPoints(CenX, CenY, [Long], Lat)
                        CurStn = i + 1
                        If i = 0 Then ShrtDist = sDist
                        If ShrtDist >= sDist Then
                            ShrtDist = sDist
                            sLong = [Long]
                            sLat = Lat
                            ShrtName = sName
                            ShrtElev = Wgn_Elv
                            ShrtStn = CurStn
                        End If
                    Next
                    ' Example: if shapes 1, 2 and 3 pick stations A, B and A, the IDs stored are
                    ' 1, 2 and 1, because tmpID only advances when a name is seen for the first
                    ' time.
                    If Not tmpSoilTable.Contains(Trim(ShrtName)) Then
                        tmpSoilTable.Add(Trim(ShrtName), tmpID)
                        tmpID = tmpID + 1
                    End If
                    ' insert subwatershed value with MUID in g_OSCfg.prjConnectionString
                    ' Subwatershed numbers are 1-based (shape index + 1), as in LoadUserTable.
                    DBLayer.AddSubWgn(g_OSCfg.prjConnectionString, xx + 1, ShrtDist, ShrtStn, ShrtName, tmpSoilTable(Trim(ShrtName)))
                    Connection.Close()
                Catch ex As System.Exception
                    ' An error affects only the current shape: its message is shown, it gets no
                    ' SubWgn row, and the For loop moves on to the next shape.
                    MsgBox(ex.Message, , "Open Weather Database")
                End Try
            Next

        Else
            ' there is no subwatershed present for this project
            If g_OSCfg.SubWatershedFileName.Length = 0 Then
                Logger.Msg( _
                "No subwatershed shapefile has been specified.  " & vbCrLf & vbCrLf & _
                "Use the 'Subwatershed Definition' menu option under the 'Reclassify'" & vbCrLf & _
                "toolbar button to set the subwatershed shapefile.", _
                "Weather Generator Problem")

            Else
                Logger.Msg( _
                "Unable to open subwatershed shapefile " & g_OSCfg.SubWatershedFileName, _
                "Weather Generator Problem")
            End If

        End If
    End Sub

    ''' <summary>
    ''' Hides without touching the database, so Sub* tables already written by earlier button clicks
    ''' remain as they are.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Me.Hide()
    End Sub

    ''' <summary>
    ''' Generic loader for a user station file: aDataType ("Wgn", "Tmp", "Pcp", "Hmd", "Slr" or
    ''' "Wnd") picks which Sub table is reset and filled. aFileName is ByRef so a rename below can
    ''' be reported back. Any other type string still reads the file but resets and fills no table.
    ''' </summary>
    Private Sub LoadUserTable(ByVal aDataType As String, ByRef aFileName As String)
        Dim tmpSoilTable As New Hashtable
        Dim tmpID As Integer = 1

        ' Each branch drops and recreates its own table, so loading one type clears only that
        ' type's previous assignments.
        Try
            ' and wgn stations from database and add them in database
            If aDataType = "Wgn" Then
                If Not DBLayer.IsTableExist("SubWgn", g_OSCfg.prjConnectionString) Then
                    DBLayer.createSubWgnTable(g_OSCfg.prjConnectionString)
                Else
                    DBLayer.dropTable("SubWgn", g_OSCfg.prjConnectionString)
                    DBLayer.createSubWgnTable(g_OSCfg.prjConnectionString)
                End If
            ElseIf aDataType = "Tmp" Then
                If Not DBLayer.IsTableExist("SubTmp", g_OSCfg.prjConnectionString) Then
                    DBLayer.createSubTmpTable(g_OSCfg.prjConnectionString)
                Else
                    DBLayer.dropTable("SubTmp", g_OSCfg.prjConnectionString)
                    DBLayer.createSubTmpTable(g_OSCfg.prjConnectionString)

                End If
            ElseIf aDataType = "Pcp" Then
                If Not DBLayer.IsTableExist("SubPcp", g_OSCfg.prjConnectionString) Then
                    DBLayer.createSubPcpTable(g_OSCfg.prjConnectionString)
                Else
                    DBLayer.dropTable("SubPcp", g_OSCfg.prjConnectionString)
                    DBLayer.createSubPcpTable(g_OSCfg.prjConnectionString)

                End If
            ElseIf aDataType = "Hmd" Then
                If Not DBLayer.IsTableExist("SubHmd", g_OSCfg.prjConnectionString) Then
                    DBLayer.createSubHmdTable(g_OSCfg.prjConnectionString)
                Else
                    DBLayer.dropTable("SubHmd", g_OSCfg.prjConnectionString)
                    DBLayer.createSubHmdTable(g_OSCfg.prjConnectionString)

                End If
            ElseIf aDataType = "Slr" Then
                If Not DBLayer.IsTableExist("SubSlr", g_OSCfg.prjConnectionString) Then
                    DBLayer.createSubSlrTable(g_OSCfg.prjConnectionString)
                Else
                    DBLayer.dropTable("SubSlr", g_OSCfg.prjConnectionString)
                    DBLayer.createSubSlrTable(g_OSCfg.prjConnectionString)

                End If
            ElseIf aDataType = "Wnd" Then
                If Not DBLayer.IsTableExist("SubWnd", g_OSCfg.prjConnectionString) Then
                    DBLayer.createSubWndTable(g_OSCfg.prjConnectionString)
                Else
                    DBLayer.dropTable("SubWnd", g_OSCfg.prjConnectionString)
                    DBLayer.createSubWndTable(g_OSCfg.prjConnectionString)

                End If
            End If
            ' if does not exist in database then grind and add it here
            Dim Grid As New MapWinGIS.Grid

            Grid.Open(g_OSCfg.DEMFolderPath)

            Dim strConn As String
            Dim sFolderName As String
            Dim sFileName As String

            sFolderName = System.IO.Path.GetDirectoryName(Trim(aFileName))
            sFileName = System.IO.Path.GetFileNameWithoutExtension(Trim(aFileName))

            ' The folder becomes the dBase data source and the bare file name, without extension,
            ' becomes the table name in the SELECT below.
            strConn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sFolderName & ";Extended Properties=dBase IV"

            Dim Connection As New OleDbConnection(strConn)
            Dim Adapter As OleDbStandIn.OleDbDataAdapter
            Dim dSet As DataSet
            Dim sSelect As String

            Connection.Open()

            ' Names longer than 8 characters are cut to fit an 8.3 dBase table name. The user's
            ' file is renamed on disk to its first 6 characters, and aFileName (the caller's text
            ' box, which cmdOK reads) follows it. If that name is already taken, MoveTo throws and
            ' the whole load ends in the outer Catch.
            If Len(sFileName) > 8 Then
                Dim f As IO.FileInfo = New IO.FileInfo(IO.Path.Combine("" & sFolderName, sFileName & ".dbf"))
                f.MoveTo(IO.Path.Combine("" & sFolderName, Mid(sFileName, 1, 6) & ".dbf"))
                sFileName = Mid(sFileName, 1, 6)
                aFileName = IO.Path.Combine("" & sFolderName, sFileName & ".dbf")
            End If

            dSet = New DataSet

            ' Every type needs NAME, XPR and YPR columns; non-Wgn files must also carry ELEVATION
            ' or Fill throws into the outer Catch. Doubling "]" keeps a name containing that
            ' character inside the bracketed identifier.
            If aDataType = "Wgn" Then
                sSelect = "SELECT NAME, XPR, YPR FROM [" & Replace(sFileName, "]", "]]") & "]"
            Else
                sSelect = "SELECT NAME, XPR, YPR, ELEVATION FROM [" & Replace(sFileName, "]", "]]") & "]"
            End If
            Adapter = New OleDbStandIn.OleDbDataAdapter(sSelect, Connection)
            Adapter.Fill(dSet, "tableData")

            ' Read the locations table
            Dim Shapefile As New MapWinGIS.Shapefile

            ' As in cmdUSD_Click, a failed open leaves the freshly recreated table empty and only
            ' reports the cause.
            If Shapefile.Open(g_OSCfg.SubWatershedFileName) Then
                Dim Centroid As MapWinGIS.Point
                Dim [Long] As Double = 0
                Dim Lat As Double = 0
                Dim sName As String = ""
                Dim sDist As Double = 0
                Dim Wgn_Elv As Double = 0
                Dim ShrtDist As Double = 0
                Dim sLong As Double = 0
                Dim sLat As Double = 0
                Dim ShrtElev As Double = 0
                Dim ShrtStn As Integer = 0
                Dim ShrtName As String = ""
                Dim ShrtWgnElev As Double = 0
                Dim tmpCol As Integer = 0
                Dim tmpRow As Integer = 0

                Dim CurStn As Integer = 0


                For xx As Integer = 0 To Shapefile.NumShapes - 1 Step 1
                    ' The running values are declared outside the shape loop, so they are reset
                    ' here; otherwise an empty station table would carry the previous shape's
                    ' station name and number into this shape's insert.
                    [Long] = 0
                    Lat = 0
                    sDist = 0
                    Wgn_Elv = 0
                    ShrtDist = 0
                    sLong = 0
                    sLat = 0
                    ShrtElev = 0
                    ShrtStn = 0
                    ShrtName = ""
                    ShrtWgnElev = 0
                    tmpCol = 0
                    tmpRow = 0

                    For i As Integer = 0 To dSet.Tables("tableData").Rows.Count - 1 Step 1
                        Dim tmpX As Double = 0
                        Dim tmpY As Double = 0
                        tmpX = dSet.Tables("tableData").Rows(i).Item("XPR")
                        tmpY = dSet.Tables("tableData").Rows(i).Item("YPR")
                        Grid.ProjToCell(tmpX, tmpY, tmpCol, tmpRow)
                        If aDataType <> "Wgn" Then
                            Wgn_Elv = dSet.Tables("tableData").Rows(i).Item("ELEVATION")
                        End If

                        Centroid = New MapWinGIS.Point
                        Dim Shape As MapWinGIS.Shape
                        Shape = New MapWinGIS.Shape
                        Dim XProject As Boolean = False
                        Dim ProjStr As String = "+proj=longlat +ellps=WGS84 +datum=WGS84 +no_defs"
                        ' The centroid depends only on xx, yet it is recomputed for each station
                        ' row; its coordinates are compared with XPR/YPR exactly as stored in the
                        ' file.
                        Shape = Shapefile.Shape(xx)
                        Centroid = MapWinGeoProc.Utils.Centroid(Shape)
                        Dim CenX As Double = 0
                        Dim CenY As Double = 0
                        CenX = Centroid.x
                        CenY = Centroid.y
                        sName = dSet.Tables("tableData").Rows(i).Item("NAME")
                        [Long] = dSet.Tables("tableData").Rows(i).Item("XPR")
                        Lat = dSet.Tables("tableData").Rows(i).Item("YPR")
                        If aDataType = "Wgn" Then
                            ShrtElev = Wgn_Elv
                        Else
                            ShrtElev = Wgn_Elv
                        End If

                        ' Same nearest-station rule as cmdUSD_Click: row 0 seeds ShrtDist, >=
                        ' hands ties to the later row, and ShrtStn is the 1-based row number
                        ' within the user file.
                        sDist = findShortDisantceFromTwoPoints(CenX, CenY, [Long], Lat)
                        CurStn = i + 1
                        If i = 0 Then ShrtDist = sDist
                        If ShrtDist >= sDist Then
                            ShrtDist = sDist
                            sLong = [Long]
                            sLat = Lat
                            ShrtName = sName
                            ShrtElev = Wgn_Elv
                            ShrtStn = CurStn
                        End If
                    Next
                    ' The name-to-ID numbering is shared by all shapes in this call and restarts
                    ' at 1 on every load, so IDs are consistent only within one data type's table.
                    If Not tmpSoilTable.Contains(Trim(ShrtName)) Then
                        tmpSoilTable.Add(Trim(ShrtName), tmpID)
                        tmpID = tmpID + 1
                    End If
                    ' insert subwatershed value with MUID in g_OSCfg.prjConnectionString
                    If aDataType = "Wgn" Then
                        ' The subwatershed number is xx + 1, matching the numbering used by
                        ' cmdUSD_Click, and each row carries the distance, row number, name and
                        ' sequential ID of the chosen station.
                        DBLayer.AddSubWgn(g_OSCfg.prjConnectionString, xx + 1, ShrtDist, ShrtStn, ShrtName, tmpSoilTable(Trim(ShrtName)))
                    ElseIf aDataType = "Tmp" Then
                        DBLayer.AddSubTmp(g_OSCfg.prjConnectionString, xx + 1, ShrtDist, ShrtStn, ShrtName, tmpSoilTable(Trim(ShrtName)))
                    ElseIf aDataType = "Pcp" Then
                        DBLayer.AddSubPcp(g_OSCfg.prjConnectionString, xx + 1, ShrtDist, ShrtStn, ShrtName, tmpSoilTable(Trim(ShrtName)))
                    ElseIf aDataType = "Hmd" Then
                        DBLayer.AddSubHmd(g_OSCfg.prjConnectionString, xx + 1, ShrtDist, ShrtStn, ShrtName, tmpSoilTable(Trim(ShrtName)))

                    ElseIf aDataType = "Slr" Then
                        DBLayer.AddSubSlr(g_OSCfg.prjConnectionString, xx + 1, ShrtDist, ShrtStn, ShrtName, tmpSoilTable(Trim(ShrtName)))
                    ElseIf aDataType = "Wnd" Then
                        DBLayer.AddSubWnd(g_OSCfg.prjConnectionString, xx + 1, ShrtDist, ShrtStn, ShrtName, tmpSoilTable(Trim(ShrtName)))
                    End If
                Next
                Connection.Close()
            Else
                ' there is no subwatershed present for this project
                If g_OSCfg.SubWatershedFileName.Length = 0 Then
                    Logger.Msg( _
                    "No subwatershed shapefile has been specified.  " & vbCrLf & vbCrLf & _
                    "Use the 'Subwatershed Definition' menu option under the 'Reclassify'" & vbCrLf & _
                    "toolbar button to set the subwatershed shapefile.", _
                    "Custom Weather File Problem")

                Else
                    Logger.Msg( _
                    "Unable to open subwatershed shapefile " & g_OSCfg.SubWatershedFileName, _
                    "Custom Weather File Problem")
                End If


            End If

        Catch ex As Exception
            ' Any failure, including a blocked rename, a missing column or a database error, ends
            ' the whole load here with a message; by then the selected Sub table may already be
            ' recreated and partly filled.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Switches to a custom weather generator file: clears the US-database flag and option, then
    ''' loads the chosen file into SubWgn.
    ''' </summary>
    Private Sub cmdWSD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWSD.Click
        Dim dlgResult As DialogResult
        'open file
        g_OSCfg.USWeatherDatabaseOn = False
        optUSDatabase.Checked = False
        optCustomDatabase.Checked = True
        txtWeaStn.Text = ""
        With OpenFileDialog1
            .FileName = ""
            .Filter = "DBase Files(*.dbf)|*.dbf"
        End With
        dlgResult = OpenFileDialog1.ShowDialog()
        If dlgResult = Windows.Forms.DialogResult.OK Then
            txtWeaStn.Text = OpenFileDialog1.FileName.ToString()
            If findExtension(txtWeaStn.Text) = "dbf" Then
                ' Text is a property passed to a ByRef parameter, so VB copies the value back
                ' after the call; when LoadUserTable shortens the file name, the box shows the
                ' renamed path.
                LoadUserTable("Wgn", txtWeaStn.Text)
            Else
                MsgBox("File format is not supporting or file not found")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as cmdWSD_Click for temperature stations; the text box it fills is later read
    ''' by cmdOK_Click to build temperature files.
    ''' </summary>
    Private Sub cmdTemp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTemp.Click
        'open file
        Dim dlgResult As DialogResult
        optSimCS.Checked = False
        optClimateStations.Checked = True
        txtTmp.Text = ""
        With OpenFileDialog1
            .FileName = ""
            .Filter = "DBase Files(*.dbf)|*.dbf"
        End With
        dlgResult = OpenFileDialog1.ShowDialog()
        If dlgResult = Windows.Forms.DialogResult.OK Then
            txtTmp.Text = OpenFileDialog1.FileName.ToString()
            If findExtension(txtTmp.Text) = "dbf" Then
                LoadUserTable("Tmp", txtTmp.Text)
            Else
                MsgBox("File format is not supporting or file not found")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads precipitation gauges into SubPcp; txtPcp is later read by cmdOK_Click to build
    ''' precipitation files, so it must hold the possibly renamed path.
    ''' </summary>
    Private Sub cmdRain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRain.Click
        Dim dlgResult As DialogResult
        optSimRG.Checked = False
        optRaingages.Checked = True
        txtPcp.Text = ""
        With OpenFileDialog1
            .FileName = ""
            .Filter = "DBase Files(*.dbf)|*.dbf"
        End With
        dlgResult = OpenFileDialog1.ShowDialog()
        If dlgResult = Windows.Forms.DialogResult.OK Then
            txtPcp.Text = OpenFileDialog1.FileName.ToString()
            If findExtension(txtPcp.Text) = "dbf" Then
                LoadUserTable("Pcp", txtPcp.Text)
            Else
                MsgBox("File format is not supporting or file not found")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Relative humidity counterpart of the loaders above, filling SubHmd; no file generation in
    ''' cmdOK_Click depends on txtRelH.
    ''' </summary>
    Private Sub cmdRelHD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRelHD.Click
        Dim dlgResult As DialogResult
        optSimRHG.Checked = False
        optRHGages.Checked = True
        txtRelH.Text = ""
        With OpenFileDialog1
            .FileName = ""
            .Filter = "DBase Files(*.dbf)|*.dbf"
        End With
        dlgResult = OpenFileDialog1.ShowDialog()
        If dlgResult = Windows.Forms.DialogResult.OK Then
            txtRelH.Text = OpenFileDialog1.FileName.ToString()
            If findExtension(txtRelH.Text) = "dbf" Then
                LoadUserTable("Hmd", txtRelH.Text)
            Else
                MsgBox("File format is not supporting or file not found")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Solar radiation counterpart, filling SubSlr; the option pair is switched to gauges before
    ''' the dialog opens, even if the user then cancels.
    ''' </summary>
    Private Sub cmSlr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmSlr.Click
        Dim dlgResult As DialogResult
        optSimSG.Checked = False
        optSolargages.Checked = True
        txtSlr.Text = ""
        With OpenFileDialog1
            .FileName = ""
            .Filter = "DBase Files(*.dbf)|*.dbf"
        End With
        dlgResult = OpenFileDialog1.ShowDialog()
        If dlgResult = Windows.Forms.DialogResult.OK Then
            txtSlr.Text = OpenFileDialog1.FileName.ToString()
            If findExtension(txtSlr.Text) = "dbf" Then
                LoadUserTable("Slr", txtSlr.Text)
            Else
                MsgBox("File format is not supporting or file not found")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Wind counterpart, filling SubWnd with the same nearest-station rule and 1-based subwatershed
    ''' numbers.
    ''' </summary>
    Private Sub cmdWind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWind.Click
        Dim dlgResult As DialogResult
        optSimWG.Checked = False
        optWindgages.Checked = True
        txtWnd.Text = ""
        With OpenFileDialog1
            .FileName = ""
            .Filter = "DBase Files(*.dbf)|*.dbf"
        End With
        dlgResult = OpenFileDialog1.ShowDialog()
        If dlgResult = Windows.Forms.DialogResult.OK Then
            txtWnd.Text = OpenFileDialog1.FileName.ToString()
            If findExtension(txtWnd.Text) = "dbf" Then
                LoadUserTable("Wnd", txtWnd.Text)
            Else
                MsgBox("File format is not supporting or file not found")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the precipitation and temperature boxes lead to file creation here; each call gets the
    ''' folder and base name of the file named in the box, which is the shortened name after any
    ''' rename done in LoadUserTable.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Cursor = Cursors.WaitCursor
        If txtPcp.Text.Length > 0 Then
            createPcpFiles(System.IO.Path.GetDirectoryName(Trim(txtPcp.Text)), _
            System.IO.Path.GetFileNameWithoutExtension(Trim(txtPcp.Text)))
        End If
        If txtTmp.Text.Length > 0 Then
            createTmpFiles(System.IO.Path.GetDirectoryName(Trim(txtTmp.Text)), _
            System.IO.Path.GetFileNameWithoutExtension(Trim(txtTmp.Text)))
        End If
        Me.Cursor = Cursors.Default
        MsgBox("Weather data definition successfully completed!", MsgBoxStyle.Information, "Weather data definition")

        ' The success message and this flag follow whether or not either box was filled, so the
        ' key is set even when no files were created.
        g_OSCfg.WeatherStationKey = True
        Me.Hide()
        Exit Sub
    End Sub
End Class
