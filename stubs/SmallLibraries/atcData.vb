' Stand-in for atcData, the time-series library of the hydrology tool set: a series of values
' with dates and attributes, the data manager's list of open sources, and the series math the
' weather selector uses (subset by date, daily aggregation, Fahrenheit to Celsius, scaling).
Imports System.IO

Namespace atcData

    Public Enum atcTimeUnit
        TUDay
    End Enum

    ''' <summary>How values are combined into a longer time step.</summary>
    Public Enum atcTran
        ''' <summary>Sum of the values (e.g. rain totals).</summary>
        TranSumDiv
        ''' <summary>Mean of the values (e.g. temperatures).</summary>
        TranAverSame
    End Enum

    ''' <summary>Named attributes of a series (names compared without case).</summary>
    Public Class atcDataAttributes
        Private ReadOnly pValues As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>Sets an attribute, replacing any value it had.</summary>
        Public Sub Add(ByVal aName As String, ByVal aValue As Object)
            pValues(aName) = aValue
        End Sub

        ''' <summary>The attribute's value, or aDefault when it is not set.</summary>
        Public Function GetValue(ByVal aName As String, Optional ByVal aDefault As Object = Nothing) As Object
            Dim lValue As Object = Nothing
            If pValues.TryGetValue(aName, lValue) Then Return lValue
            Return aDefault
        End Function

        Public Sub Clear()
            pValues.Clear()
        End Sub

        Friend Sub CopyTo(ByVal aOther As atcDataAttributes)
            For Each lPair As KeyValuePair(Of String, Object) In pValues
                aOther.Add(lPair.Key, lPair.Value)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' A time series. Values(i), i = 0 .. numValues - 1, is the value of the step that starts at
    ''' Dates.Values(i); Dates holds numValues + 1 Julian dates, the last one being the end of
    ''' the last step.
    ''' </summary>
    Public Class atcTimeseries
        Private pValues() As Double = {}
        Private pNumValues As Integer
        Private pDates As atcTimeseries
        Private ReadOnly pAttributes As New atcDataAttributes

        ''' <summary>An empty series of a data source.</summary>
        Public Sub New(ByVal aDataSource As Object)
        End Sub

        ''' <summary>A series of aValues with its step dates (one more date than values).</summary>
        Friend Sub New(ByVal aValues() As Double, ByVal aDates() As Double)
            pValues = aValues
            pNumValues = aValues.Length
            pDates = New atcTimeseries(Nothing)
            pDates.pValues = aDates
            pDates.pNumValues = aValues.Length
        End Sub

        Public ReadOnly Property Attributes As atcDataAttributes
            Get
                Return pAttributes
            End Get
        End Property

        ''' <summary>The series of step dates (Nothing for a series of dates).</summary>
        Public ReadOnly Property Dates As atcTimeseries
            Get
                Return pDates
            End Get
        End Property

        Public ReadOnly Property numValues As Integer
            Get
                Return pNumValues
            End Get
        End Property

        Public ReadOnly Property Value(ByVal aIndex As Integer) As Double
            Get
                Return pValues(aIndex)
            End Get
        End Property

        Public ReadOnly Property Values As Double()
            Get
                Return pValues
            End Get
        End Property

        ''' <summary>Set by callers done with the values; the data source keeps them in memory.</summary>
        Public Property ValuesNeedToBeRead As Boolean

        ''' <summary>A new series with every value multiplied by aFactor.</summary>
        Public Shared Operator *(ByVal aSeries As atcTimeseries, ByVal aFactor As Double) As atcTimeseries
            Return aSeries.Derived(Function(v) v * aFactor)
        End Operator

        ''' <summary>A new series on the same dates and attributes with each value mapped.</summary>
        Friend Function Derived(ByVal aMap As Func(Of Double, Double)) As atcTimeseries
            Dim lValues(pNumValues - 1) As Double
            For lIndex As Integer = 0 To pNumValues - 1
                lValues(lIndex) = aMap(pValues(lIndex))
            Next
            Dim lResult As New atcTimeseries(lValues, CType(pDates.pValues.Clone, Double()))
            pAttributes.CopyTo(lResult.Attributes)
            Return lResult
        End Function
    End Class

    ''' <summary>The data sources opened so far, by the full path of their file.</summary>
    Public Class atcDataManager
        Friend Shared ReadOnly OpenDataSources As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>The already-open data source of that file, or Nothing.</summary>
        Public Shared Function DataSourceBySpecification(ByVal aSpecification As String) As Object
            Dim lSource As Object = Nothing
            OpenDataSources.TryGetValue(Path.GetFullPath(aSpecification), lSource)
            Return lSource
        End Function
    End Class

    Public Module modTimeseriesMath

        ''' <summary>Half a second in days: dates closer than this are taken as equal.</summary>
        Private Const Tolerance As Double = 0.5 / 86400

        ''' <summary>
        ''' A new series of the steps that start from aStartDate through the end of the day of
        ''' aEndDate.
        ''' </summary>
        Public Function SubsetByDate(ByVal aSeries As atcTimeseries, ByVal aStartDate As Double, ByVal aEndDate As Double, ByVal aDataSource As Object) As atcTimeseries
            Dim lDates() As Double = aSeries.Dates.Values
            Dim lLimit As Double = Math.Floor(aEndDate + Tolerance) + 1 - Tolerance
            Dim lFirst As Integer = 0
            Do While lFirst < aSeries.numValues AndAlso lDates(lFirst) < aStartDate - Tolerance
                lFirst += 1
            Loop
            Dim lLast As Integer = lFirst - 1
            Do While lLast + 1 < aSeries.numValues AndAlso lDates(lLast + 1) < lLimit
                lLast += 1
            Loop
            Dim lValues(lLast - lFirst) As Double
            Dim lNewDates(lLast - lFirst + 1) As Double
            Array.Copy(aSeries.Values, lFirst, lValues, 0, lValues.Length)
            Array.Copy(lDates, lFirst, lNewDates, 0, lNewDates.Length)
            Dim lResult As New atcTimeseries(lValues, lNewDates)
            aSeries.Attributes.CopyTo(lResult.Attributes)
            Return lResult
        End Function

        ''' <summary>
        ''' A new series of steps of aNumber days, each the sum (TranSumDiv) or mean (TranAverSame)
        ''' of the values whose steps start on those days. Days without values are left out.
        ''' </summary>
        Public Function Aggregate(ByVal aSeries As atcTimeseries, ByVal aTimeUnit As atcTimeUnit, ByVal aNumber As Integer, ByVal aTran As atcTran, ByVal aDataSource As Object) As atcTimeseries
            Dim lValues As New List(Of Double)
            Dim lDates As New List(Of Double)
            Dim lDayOne As Double = Math.Floor(aSeries.Dates.Value(0) + Tolerance)
            Dim lGroup As Integer = -1
            Dim lSum As Double = 0
            Dim lCount As Integer = 0
            For lIndex As Integer = 0 To aSeries.numValues
                Dim lThisGroup As Integer = -2
                If lIndex < aSeries.numValues Then
                    lThisGroup = CInt(Math.Floor((Math.Floor(aSeries.Dates.Value(lIndex) + Tolerance) - lDayOne) / aNumber))
                End If
                If lThisGroup <> lGroup AndAlso lCount > 0 Then
                    lValues.Add(If(aTran = atcTran.TranAverSame, lSum / lCount, lSum))
                    lDates.Add(lDayOne + lGroup * aNumber)
                    lSum = 0
                    lCount = 0
                End If
                If lIndex < aSeries.numValues Then
                    lGroup = lThisGroup
                    lSum += aSeries.Value(lIndex)
                    lCount += 1
                End If
            Next
            If lDates.Count > 0 Then lDates.Add(lDates(lDates.Count - 1) + aNumber)
            Dim lResult As New atcTimeseries(lValues.ToArray, lDates.ToArray)
            aSeries.Attributes.CopyTo(lResult.Attributes)
            Return lResult
        End Function

        ''' <summary>
        ''' The operation aOperation on the series in aArgs("timeseries"): "ftoc" gives a new
        ''' series converted from degrees Fahrenheit to Celsius.
        ''' </summary>
        Public Function DoMath(ByVal aOperation As String, ByVal aArgs As atcDataAttributes) As atcTimeseries
            Dim lSeries As atcTimeseries = aArgs.GetValue("timeseries")
            Select Case aOperation.ToLower
                Case "ftoc"
                    Return lSeries.Derived(Function(v) (v - 32) * 5 / 9)
                Case Else
                    Throw New ArgumentException("Unknown time-series operation '" & aOperation & "'")
            End Select
        End Function

    End Module

End Namespace
