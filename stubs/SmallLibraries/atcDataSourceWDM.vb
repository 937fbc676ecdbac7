' Stand-in for atcWDM.atcDataSourceWDM, the reader of WDM (Watershed Data Management) time-series
' files. The binary WDM format is not rebuilt: the file given in place of the .wdm is a CSV text
' file holding the same series, laid out as follows.
'   First line, the header: column names, in any order, not case-sensitive:
'     Location,Constituent,Date,Value        (required)
'     Scenario,Stanam                        (optional)
'   Then one row per time step per series, e.g.
'     Location,Constituent,Date,Value,Scenario,Stanam
'     PA123456,PREC,1990-01-01,0.12,OBSERVED,STATE COLLEGE
'     PA123456,ATEM,1990-01-01,28.5,OBSERVED,STATE COLLEGE
'   - Constituent: PREC (precipitation, inches per step) or ATEM (air temperature, degrees F),
'     as a WDM holds them; other constituents are read too.
'   - Date: a calendar date (yyyy-MM-dd), optionally with a time of day (yyyy-MM-dd HH:mm) for
'     steps shorter than a day; rows of a series may come in any order.
'   - Value: a number with a decimal point; an empty value is read as missing (NaN).
'   - Scenario: OBSERVED (the default) or COMPUTED; Stanam: station name (default: Location).
'   Rows with the same Scenario, Location and Constituent form one series (data set). Its step
'   is the gap between its first two dates (one day for a single row). The data sets are
'   numbered 1, 2, ... (attribute Id) in the order their first rows appear.
Imports System.Globalization
Imports System.IO
Imports atcData

Namespace atcWDM

    Public Class atcDataSourceWDM
        Private ReadOnly pDataSets As New List(Of atcTimeseries)

        ''' <summary>The series of the file (atcTimeseries), in data-set number order.</summary>
        Public ReadOnly Property DataSets As List(Of atcTimeseries)
            Get
                Return pDataSets
            End Get
        End Property

        ''' <summary>
        ''' Reads every series of the CSV file (layout at the top of this file) and registers the
        ''' source with atcDataManager; False when the file is missing or not in that layout.
        ''' </summary>
        Public Function Open(ByVal aFileName As String, Optional ByVal aAttributes As Object = Nothing) As Boolean
            Try
                Dim lLines() As String = File.ReadAllLines(aFileName)
                Dim lHeader As List(Of String) = lLines(0).Split(","c).Select(Function(s) s.Trim.Trim(""""c).ToLower).ToList
                Dim lLocation As Integer = lHeader.IndexOf("location")
                Dim lConstituent As Integer = lHeader.IndexOf("constituent")
                Dim lDate As Integer = lHeader.IndexOf("date")
                Dim lValue As Integer = lHeader.IndexOf("value")
                Dim lScenario As Integer = lHeader.IndexOf("scenario")
                Dim lStanam As Integer = lHeader.IndexOf("stanam")
                If lLocation < 0 OrElse lConstituent < 0 OrElse lDate < 0 OrElse lValue < 0 Then Return False

                ' Rows of each series, keyed by scenario|location|constituent in order of appearance.
                Dim lRows As New Dictionary(Of String, SortedDictionary(Of Double, Double))
                Dim lFirstRow As New Dictionary(Of String, String())
                For lLine As Integer = 1 To lLines.Length - 1
                    If lLines(lLine).Trim.Length = 0 Then Continue For
                    Dim lFields() As String = lLines(lLine).Split(","c).Select(Function(s) s.Trim.Trim(""""c)).ToArray
                    Dim lScenarioText As String = If(lScenario >= 0 AndAlso lFields(lScenario).Length > 0, lFields(lScenario).ToUpper, "OBSERVED")
                    Dim lKey As String = lScenarioText & "|" & lFields(lLocation) & "|" & lFields(lConstituent).ToUpper
                    If Not lRows.ContainsKey(lKey) Then
                        lRows.Add(lKey, New SortedDictionary(Of Double, Double))
                        lFirstRow.Add(lKey, {lScenarioText, lFields(lLocation), lFields(lConstituent).ToUpper, If(lStanam >= 0, lFields(lStanam), lFields(lLocation))})
                    End If
                    Dim lJulian As Double = DateTime.Parse(lFields(lDate), CultureInfo.InvariantCulture).ToOADate
                    Dim lNumber As Double = Double.NaN
                    If lFields(lValue).Length > 0 Then lNumber = Double.Parse(lFields(lValue), CultureInfo.InvariantCulture)
                    lRows(lKey)(lJulian) = lNumber
                Next

                pDataSets.Clear()
                For Each lKey As String In lRows.Keys
                    Dim lDates As List(Of Double) = lRows(lKey).Keys.ToList
                    Dim lStep As Double = If(lDates.Count > 1, lDates(1) - lDates(0), 1.0)
                    lDates.Add(lDates(lDates.Count - 1) + lStep)
                    Dim lSeries As New atcTimeseries(lRows(lKey).Values.ToArray, lDates.ToArray)
                    With lSeries.Attributes
                        .Add("Id", pDataSets.Count + 1)
                        .Add("Scenario", lFirstRow(lKey)(0))
                        .Add("Location", lFirstRow(lKey)(1))
                        .Add("Constituent", lFirstRow(lKey)(2))
                        .Add("Stanam", lFirstRow(lKey)(3))
                        .Add("Start Date", lDates(0))
                        ' The day of the last step, so that the period reads e.g. 1990/1/1-2005/12/31.
                        .Add("End Date", Math.Floor(lDates(lDates.Count - 2)))
                    End With
                    pDataSets.Add(lSeries)
                Next
                atcDataManager.OpenDataSources(Path.GetFullPath(aFileName)) = Me
                Return True
            Catch ex As Exception
                MapWinUtility.Logger.Dbg("atcDataSourceWDM.Open " & aFileName & ": " & ex.Message)
                Return False
            End Try
        End Function
    End Class

End Namespace
