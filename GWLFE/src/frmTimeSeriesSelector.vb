Imports atcData
Imports atcUtility
Imports atcWDM
Imports System.IO
Imports System.Text

''' <summary>
''' Lets the user pick precipitation and air temperature stations and a common period of whole
''' years, then appends monthly headers and daily "T,P" lines to WxDataList.
''' </summary>
Public Class frmTimeSeriesSelector

    Friend pPrecStations As atcCollection 'Set of Stations in WDm with precip data 
    Friend pAirTempStations As atcCollection 'Set of Stations in WDm with air temp data
    Friend lDataSourceWDM As atcWDM.atcDataSourceWDM = Nothing 'Specify the wdm file
    ''' <summary>
    ''' One listed station: its location, full period as Julian dates, display text and the whole
    ''' time series for later subsetting.
    ''' </summary>
    Friend Class StationDetails
        Public Name As String
        Public StartJDate As Double
        Public EndJDate As Double
        Public Description As String
        Public Timeseries As atcTimeseries
    End Class

    Private Sub frmTimeSeriesSelector_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form is shown first so the status text is visible while the file is read.
        Me.Show()
        InitializeUI()
        InitializeMetStationList()
    End Sub

    Sub InitializeUI()
        gbxDates.Visible = False
        gbxStatus.Visible = True
        txtProgress.Visible = False
        cmdOK.Enabled = False
    End Sub

    Sub InitializeMetStationList()
        ' If the file is missing, or cannot be opened below, both lists stay empty and OK is never
        ' enabled.
        If File.Exists(WDMFile) Then
            lDataSourceWDM = atcDataManager.DataSourceBySpecification(WDMFile)
            If lDataSourceWDM Is Nothing Then
                ' The file was not already held by the data manager, so it is opened directly.
                lDataSourceWDM = New atcWDM.atcDataSourceWDM()                 ' Try to re-open WDM
                If Not lDataSourceWDM.Open(WDMFile, Nothing) Then
                    lDataSourceWDM = Nothing
                    Exit Sub
                End If
            End If

            txtStatus.Text = "Reading Meteorologic WDM File..."
            ' Repaints now so the message appears before the long read blocks the UI thread.
            Refresh()

            'get list of stations with prec, airtemp
            pPrecStations = New atcCollection
            BuildListofValidStationNames("PREC", pPrecStations)
            For Each lStationDetail As frmTimeSeriesSelector.StationDetails In pPrecStations
                lstPrecip.Items.Add(lStationDetail.Description)
            Next

            pAirTempStations = New atcCollection
            BuildListofValidStationNames("ATEM", pAirTempStations)
            For Each lStationDetail As frmTimeSeriesSelector.StationDetails In pAirTempStations
                lstAirTemp.Items.Add(lStationDetail.Description)
            Next

            txtStatus.Text = "Select desired precip and air temp stations, specify simulation dates, then click OK to continue."
            Refresh()
        End If
    End Sub

    Friend Sub BuildListofValidStationNames(ByRef aMetConstituent As String, ByVal aStations As atcCollection)

        'populate the passed collection aStations with details of the met stations holding the desired constituent.
        'aStations is a keyed list, the key being the display description for the station, the value being
        'a stationdetails object, which holds the start and end dates as well as the complete timeseries object

        aStations.Clear()

        Dim lStationDetail As StationDetails
        Dim lLocation As String
        Dim lStanam As String
        Dim lId As Integer
        Dim lStartJDate As Double
        Dim lEndJDate As Double
        Dim lUseThis As Boolean

        'for each timeseries look at the attribs, grab sta name
        Dim lTSnum As Integer = 0
        Dim lTimeseries As atcTimeseries
        For Each lTimeseries In lDataSourceWDM.DataSets

            'look only for desired met constituent
            lUseThis = ((lTimeseries.Attributes.GetValue("Scenario") = "OBSERVED" Or lTimeseries.Attributes.GetValue("Scenario") = "COMPUTED") And lTimeseries.Attributes.GetValue("Constituent") = aMetConstituent)

            If lUseThis Then 'Save this time series
                lLocation = lTimeseries.Attributes.GetValue("Location")
                lStanam = lTimeseries.Attributes.GetValue("Stanam")
                lId = lTimeseries.Attributes.GetValue("Id")
                lStartJDate = lTimeseries.Attributes.GetValue("Start Date", 0)
                lEndJDate = lTimeseries.Attributes.GetValue("End Date", 0)
                If lStartJDate = 0.0 Then lStartJDate = lTimeseries.Dates.Value(0)
                If lEndJDate = 0.0 Then lEndJDate = lTimeseries.Dates.Value(lTimeseries.Dates.numValues)
                'for computed data skip it when there is observed data at the same location
                Dim lTimeSeriesOK As Boolean = True
                ' A computed series is dropped when an observed series of the same constituent
                ' exists at the same location.
                If lTimeseries.Attributes.GetValue("Scenario") = "COMPUTED" Then
                    Dim lObsTimeSeries As atcTimeseries
                    For Each lObsTimeSeries In lDataSourceWDM.DataSets
                        If lObsTimeSeries.Attributes.GetValue("Constituent") = aMetConstituent And lObsTimeSeries.Attributes.GetValue("Scenario") = "OBSERVED" And lObsTimeSeries.Attributes.GetValue("Location") = lLocation Then
                            'found the observed data, use it instead
                            lTimeSeriesOK = False
                            Exit For
                        End If
                    Next
                End If

                If lTimeSeriesOK Then
                    Dim lStartDate(6) As Integer
                    Dim lEndDate(6) As Integer
                    J2Date(lStartJDate, lStartDate)
                    J2Date(lEndJDate, lEndDate)
                    ' Dates read year/month/day. Example: "(1990/1/1-2005/12/31)".
                    Dim lPeriodDescriptor As String = "(" & lStartDate(0) & "/" & lStartDate(1) & "/" & lStartDate(2) & "-" & lEndDate(0) & "/" & lEndDate(1) & "/" & lEndDate(2) & ")"
                    lStationDetail = New StationDetails
                    lStationDetail.Name = lLocation
                    lStationDetail.StartJDate = lStartJDate
                    lStationDetail.EndJDate = lEndJDate
                    lStationDetail.Description = lLocation & ":" & lStanam & " " & lPeriodDescriptor
                    lStationDetail.Timeseries = lTimeseries
                    ' The display description is the key, and list items are added in this
                    ' collection's order. A list box index therefore picks the matching station.
                    aStations.Add(lStationDetail.Description, lStationDetail)
                End If
            End If
            ' Set for every data set, whether listed or not.
            lTimeseries.ValuesNeedToBeRead = True
        Next
    End Sub

    ''' <summary>
    ''' Runs on every selection change. It recomputes the period shared by all selected stations,
    ''' sets the date limits and defaults, and enables OK only when both lists have a selection.
    ''' </summary>
    Friend Sub SetDates()
        'Determine dates common to the selected timeseries and use it to set dates selection dates
        Dim lCommonSdate As Double = 0.0
        Dim lCommonEdate As Double = 0.0
        Dim lCurrentStation As StationDetails
        Dim i As Integer

        For i = 1 To lstPrecip.SelectedItems.Count
            ' The selected index picks the station because the list was filled in collection
            ' order.
            lCurrentStation = pPrecStations(lstPrecip.SelectedIndices(i - 1))
            ' The common period runs from the latest start to the earliest end. Example: stations
            ' covering 1990–2005 and 1995–2010 give 1995–2005.
            If lCurrentStation.StartJDate > lCommonSdate Then lCommonSdate = lCurrentStation.StartJDate
            ' Zero marks "no end yet", so the first station's end is always taken.
            If lCommonEdate = 0.0 Or lCurrentStation.EndJDate < lCommonEdate Then lCommonEdate = lCurrentStation.EndJDate
        Next

        For i = 1 To lstAirTemp.SelectedItems.Count
            lCurrentStation = pAirTempStations(lstAirTemp.SelectedIndices(i - 1))
            If lCurrentStation.StartJDate > lCommonSdate Then lCommonSdate = lCurrentStation.StartJDate
            If lCommonEdate = 0.0 Or lCurrentStation.EndJDate < lCommonEdate Then lCommonEdate = lCurrentStation.EndJDate

        Next

        ' With no selection both dates stay zero, which also lands in the "no common period"
        ' branch.
        If lCommonEdate > lCommonSdate Then
            'use the year of sdate and the year of edate to set limits on the available dates
            Dim lStartDate(5) As Integer
            Dim lEndDate(5) As Integer

            ' lStartDate receives the common end date and lEndDate the common start date. The code
            ' below uses them in that sense.
            J2Date(lCommonEdate, lStartDate)
            J2Date(lCommonSdate, lEndDate)
            atxSYear.HardMin = lEndDate(0)
            atxEYear.HardMin = lEndDate(0) + 1
            atxSMonth.HardMax = 1
            atxSDay.HardMin = 1
            atxEYear.HardMax = lStartDate(0)
            atxEMonth.HardMax = 12
            atxEDay.HardMin = 31
            If lEndDate(1) = 1 And lEndDate(2) = 1 Then
                'data starts on Jan 1, default to using it
                atxSYear.HardMin = lEndDate(0)
                atxEYear.HardMin = lEndDate(0) + 1
                atxSYear.Text = CStr(lEndDate(0))
                atxSMonth.Text = CStr(lEndDate(1))
                atxSDay.Text = CStr(lEndDate(2))
            Else
                'data starts later, use safe default
                atxSYear.HardMin = lEndDate(0) + 1
                atxEYear.HardMin = lEndDate(0) + 2
                atxSYear.Text = CStr(lEndDate(0) + 1)
                atxSMonth.Text = CStr(1)
                atxSDay.Text = CStr(1)
            End If
            If lStartDate(1) = 12 And lStartDate(2) = 31 Then
                'data ends on Dec 31, default to using it
                atxEYear.HardMax = lStartDate(0)
                atxSYear.HardMax = lStartDate(0) - 1
                atxEYear.Text = CStr(lStartDate(0))
                atxEMonth.Text = CStr(lStartDate(1))
                atxEDay.Text = CStr(lStartDate(2))
            Else
                'data ends earlier, use safe default
                atxEYear.HardMax = lStartDate(0) - 1
                atxSYear.HardMax = lStartDate(0) - 2
                atxEYear.Text = CStr(lStartDate(0) - 1)
                atxEMonth.Text = CStr(12)
                atxEDay.Text = CStr(31)
            End If

            gbxDates.Visible = True
            If lstPrecip.SelectedItems.Count > 0 And lstAirTemp.SelectedItems.Count > 0 Then
                cmdOK.Enabled = True
                txtStatus.Text = "Select the years you wish to generate the weather data for and click OK."
            ElseIf lstPrecip.SelectedItems.Count > 0 And lstAirTemp.SelectedItems.Count = 0 Then
                cmdOK.Enabled = False
                txtStatus.Text = "Select one or more temperature stations."
            Else
                cmdOK.Enabled = False
                txtStatus.Text = "Select one or more precipation stations."
            End If

        Else
            txtStatus.Text = "Selected timeseries have no common period." & vbCrLf & "Select timeseries with a common period."
            cmdOK.Enabled = False
            gbxDates.Visible = False
            gbxStatus.Visible = True
        End If
    End Sub

    Private Sub lstAirTemp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAirTemp.SelectedIndexChanged
        SetDates()
    End Sub

    Private Sub lstPrecip_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstPrecip.SelectedIndexChanged
        SetDates()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim lCommonSdate As Double = 0.0
        Dim lCommonEdate As Double = 0.0
        Dim lStartDate(5) As Integer
        Dim lEndDate(5) As Integer
        ' The text boxes are converted implicitly to Integer, so a non-numeric entry raises a
        ' conversion error here.
        lStartDate(0) = atxSYear.Text
        lStartDate(1) = atxSMonth.Text
        lStartDate(2) = atxSDay.Text
        lEndDate(0) = atxEYear.Text
        lEndDate(1) = atxEMonth.Text
        lEndDate(2) = atxEDay.Text
        lCommonSdate = Date2J(lStartDate)
        lCommonEdate = Date2J(lEndDate)
        WDMStart = atxSYear.Text
        WDMEnd = atxEYear.Text
        WxBegYr = CInt(WDMStart)
        WxEndYr = CInt(WDMEnd)

        ' Count of whole years, inclusive. Example: 1996 to 2005 gives 10.
        RunYrs = WxEndYr - WxBegYr + 1

        Dim lDailyPrecData As New atcCollection
        Dim lDailyPrecValues As Integer 'controls length of array
        Dim lPrecAgg As atcTimeseries
        Dim i As Integer

        For i = 1 To lstPrecip.SelectedItems.Count
            'running through every station precip
            Dim lStationDetail As frmTimeSeriesSelector.StationDetails = CType(pPrecStations(lstPrecip.SelectedIndices(i - 1)), StationDetails)
            Dim lTmp As atcTimeseries = SubsetByDate(lStationDetail.Timeseries, lCommonSdate, lCommonEdate, Nothing)
            lPrecAgg = New atcTimeseries(lDataSourceWDM)
            ' Precipitation is summed into daily totals (TranSumDiv); temperature below is
            ' averaged instead (TranAverSame), since a daily rain total is a sum and a daily
            ' temperature is a mean.
            lPrecAgg = modTimeseriesMath.Aggregate(lTmp, atcTimeUnit.TUDay, 1, atcTran.TranSumDiv, Nothing)
            ' Inches to centimetres (2.54 cm per inch), applied after the daily totals are formed.
            lPrecAgg *= 2.54
            lDailyPrecData.Add(lPrecAgg)
            ' Every station is cut to the same period, so every daily series should have this
            ' length. Both output loops index all precip and temperature series by the same day
            ' number.
            lDailyPrecValues = lPrecAgg.numValues
        Next

        'establish temp data
        Dim lDailyTempData As New atcCollection 'created for array of timeseries
        Dim lCaiAirTemp As atcTimeseries 'reads in data for aggregation
        Dim lAttributes As atcDataAttributes

        For i = 1 To lstAirTemp.SelectedItems.Count

            Dim lStationDetail As frmTimeSeriesSelector.StationDetails = CType(pAirTempStations(lstAirTemp.SelectedIndices(i - 1)), StationDetails)
            Dim lTmpt As atcTimeseries = SubsetByDate(lStationDetail.Timeseries, lCommonSdate, lCommonEdate, Nothing)
            lCaiAirTemp = New atcTimeseries(lDataSourceWDM)
            lCaiAirTemp = modTimeseriesMath.Aggregate(lTmpt, atcTimeUnit.TUDay, 1, atcTran.TranAverSame, Nothing)

            lAttributes = New atcDataAttributes
            lAttributes.Add("timeseries", lCaiAirTemp)
            ' Fahrenheit to Celsius on the daily means.
            lCaiAirTemp = modTimeseriesMath.DoMath("ftoc", lAttributes)
            lAttributes.Clear()
            lDailyTempData.Add(lCaiAirTemp)
        Next

        txtProgress.Visible = True
        txtStatus.Text = "Generating weather date list........"
        gbxStatus.Refresh()
        'establishes a progress bar
        txtProgress.Minimum = 1
        txtProgress.Maximum = lDailyPrecValues
        txtProgress.Value = 1
        txtProgress.Step = 1

        Dim lWxDataLines As New List(Of String) 'list of month header lines

        'need to determine date
        Dim lpreviousday As Integer = 0
        Dim lpreviousmonth As Integer = 0
        'acquires date to add it to wxdata.txt
        For day As Integer = 0 To lDailyPrecValues - 1
            txtProgress.PerformStep()
            Dim lThisDateJ As Double
            Dim lDate(6) As Integer

            'need to add date------
            For Each lCurrentTimeSeries As atcTimeseries In lDailyTempData
                ' Dates come from the temperature series. All of them cover the same period, so
                ' the last one's date serves for all.
                lThisDateJ = lCurrentTimeSeries.Dates.Values(day)
            Next
            J2Date(lThisDateJ, lDate)
            'compares current day with day later in array, writes to list when new month is added
            If day = lDailyPrecValues - 1 Then
                'last day, update day and month so the last month is written out below
                lpreviousday = lDate(2)
                lpreviousmonth = lDate(1)
            End If
            ' A day number that does not rise means a new month has begun. The header written then
            ' holds the previous month's last day number, name and year. Example: reaching 1 Feb
            ' 1996 writes "31,Jan,1996", and reaching 1 Jan 1997 writes "31,Dec,1996".
            If lDate(2) > lpreviousday Then
                'day has advanced, update month and day
                lpreviousday = lDate(2)
                lpreviousmonth = lDate(1)
            Else
                'new month, write out previous day/month
                Dim monthstr As String
                If lpreviousmonth = 1 Then
                    monthstr = "Jan"
                ElseIf lpreviousmonth = 2 Then
                    monthstr = "Feb"
                ElseIf lpreviousmonth = 3 Then
                    monthstr = "Mar"
                ElseIf lpreviousmonth = 4 Then
                    monthstr = "Apr"
                ElseIf lpreviousmonth = 5 Then
                    monthstr = "May"
                ElseIf lpreviousmonth = 6 Then
                    monthstr = "Jun"
                ElseIf lpreviousmonth = 7 Then
                    monthstr = "Jul"
                ElseIf lpreviousmonth = 8 Then
                    monthstr = "Aug"
                ElseIf lpreviousmonth = 9 Then
                    monthstr = "Sep"
                ElseIf lpreviousmonth = 10 Then
                    monthstr = "Oct"
                ElseIf lpreviousmonth = 11 Then
                    monthstr = "Nov"
                Else
                    monthstr = "Dec"
                End If

                lWxDataLines.Add(lpreviousday & "," & monthstr & "," & IIf(lpreviousmonth > lDate(1), lDate(0) - 1, lDate(0)))
                'update month and day
                lpreviousday = lDate(2)
                lpreviousmonth = lDate(1)
            End If
        Next
        '>-------------------------start writing of data

        txtStatus.Text = "Generating weather data........"
        gbxStatus.Refresh()
        txtProgress.Value = 1

        Dim sb As New StringBuilder
        Dim currentdate As Integer = 0
        Dim valuecount As Integer = 0
        'write out P and T data
        For day As Integer = 0 To lDailyPrecValues - 1
            txtProgress.PerformStep()
            Dim lDateArray() As Integer = New Integer(6) {}
            Dim lTempDataValue As Double = 0
            For Each lCurrentTimeSeries As atcTimeseries In lDailyPrecData
                lTempDataValue = lTempDataValue + lCurrentTimeSeries.Values(day)
            Next
            Dim PTemp As Double
            ' Station average for the day. The OK button is enabled only with at least one precip
            ' and one temperature station selected, so neither count is zero here.
            PTemp = lTempDataValue / lDailyPrecData.Count

            lTempDataValue = 0
            Dim lThisDateJ As Double
            For Each lCurrentTimeSeries As atcTimeseries In lDailyTempData
                lTempDataValue = lTempDataValue + lCurrentTimeSeries.Values(day)
                lThisDateJ = lCurrentTimeSeries.Dates.Values(day)
            Next
            Dim TTemp As Double
            TTemp = lTempDataValue / lDailyTempData.Count

            J2Date(lThisDateJ, lDateArray)
            'code to write weather data days to wxdata.txt, reads in dates, adds new temperatures
            If lDateArray(2) = 1 Then
                sb.AppendLine(lWxDataLines(currentdate))
                WxDataList.Add(lWxDataLines(currentdate))
                currentdate = currentdate + 1
            End If

            ' Line format is "temperature,precipitation": whole degrees Celsius, then centimetres
            ' to two decimals.
            sb.AppendLine(TTemp.ToString("0") & "," & PTemp.ToString("0.00"))
            WxDataList.Add(TTemp.ToString("0") & "," & PTemp.ToString("0.00"))
        Next
        '>--------------------------end writing of data

        txtStatus.Text = "Weather data successfully generated."
        txtProgress.Visible = False
        Me.Close()

    End Sub

End Class
