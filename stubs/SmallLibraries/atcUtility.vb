' Stand-in for atcUtility, a general helper library of the hydrology tool set: a keyed
' collection that is an ArrayList, Julian-date conversions, and deleting a shapefile's files.
Imports System.IO

Namespace atcUtility

    ''' <summary>
    ''' An ordered collection of values, each with an optional key. It is an ArrayList, so an
    ''' ArrayList variable set to it is the same live object; For Each and Item(index) give values.
    ''' </summary>
    Public Class atcCollection
        Inherits ArrayList

        Private ReadOnly pKeys As New ArrayList

        ''' <summary>Adds a value under a key, at the end.</summary>
        Public Overloads Sub Add(ByVal aKey As Object, ByVal aValue As Object)
            MyBase.Add(aValue)
            pKeys.Add(aKey)
        End Sub

        ''' <summary>Adds a value without a key, at the end; returns its position.</summary>
        Public Overloads Overrides Function Add(ByVal aValue As Object) As Integer
            pKeys.Add(Nothing)
            Return MyBase.Add(aValue)
        End Function

        ''' <summary>Removes the first occurrence of a value, with its key.</summary>
        Public Overrides Sub Remove(ByVal aValue As Object)
            Dim lIndex As Integer = IndexOf(aValue)
            If lIndex >= 0 Then
                pKeys.RemoveAt(lIndex)
                MyBase.RemoveAt(lIndex)
            End If
        End Sub

        Public Overrides Sub Clear()
            pKeys.Clear()
            MyBase.Clear()
        End Sub
    End Class

    ''' <summary>
    ''' Julian dates as the tool set uses them: a Double count of days, here the OLE Automation
    ''' date number (day 0 = 30 Dec 1899; the fraction is the time of day).
    ''' </summary>
    Public Module modDate

        ''' <summary>
        ''' Fills aDate with year, month, day, hour, minute, second of a Julian date (as many
        ''' parts as the array holds), rounded to the second.
        ''' </summary>
        Public Sub J2Date(ByVal aJulianDate As Double, ByRef aDate() As Integer)
            Dim lDate As DateTime = DateTime.FromOADate(aJulianDate)
            lDate = New DateTime(CLng(Math.Round(lDate.Ticks / TimeSpan.TicksPerSecond)) * TimeSpan.TicksPerSecond)
            Dim lParts() As Integer = {lDate.Year, lDate.Month, lDate.Day, lDate.Hour, lDate.Minute, lDate.Second}
            For lIndex As Integer = 0 To Math.Min(aDate.Length, lParts.Length) - 1
                aDate(lIndex) = lParts(lIndex)
            Next
        End Sub

        ''' <summary>Julian date of year, month, day and, when given, hour, minute, second.</summary>
        Public Function Date2J(ByVal aDate() As Integer) As Double
            Dim lParts(5) As Integer
            Array.Copy(aDate, lParts, Math.Min(aDate.Length, 6))
            Dim lDate As New DateTime(lParts(0), lParts(1), lParts(2))
            Return lDate.AddHours(lParts(3)).AddMinutes(lParts(4)).AddSeconds(lParts(5)).ToOADate()
        End Function

    End Module

    Public Module modFile

        ''' <summary>
        ''' Deletes a shapefile and the files beside it that share its name (.shx, .dbf, .prj,
        ''' indexes, the host's .mwsr/.mwleg); True when none of them is left.
        ''' </summary>
        Public Function TryDeleteShapefile(ByVal aShapefileName As String) As Boolean
            Dim lBase As String = Path.ChangeExtension(aShapefileName, Nothing)
            Dim lAllGone As Boolean = True
            For Each lExtension As String In {".shp", ".shx", ".dbf", ".prj", ".cpg", ".sbn", ".sbx", ".qix", ".shp.xml", ".mwsr", ".mwleg"}
                Dim lFileName As String = lBase & lExtension
                Try
                    If File.Exists(lFileName) Then File.Delete(lFileName)
                Catch
                End Try
                If File.Exists(lFileName) Then lAllGone = False
            Next
            Return lAllGone
        End Function

    End Module

End Namespace
