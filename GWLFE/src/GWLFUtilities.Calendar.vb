' Provides calendar helpers: filling the shared CalMonth array with three-letter month names, and
' giving February's day count for a year.
Option Strict Off
Option Explicit On

Imports MapWinUtility
Imports MapWindow.Interfaces
Imports atcData
Imports atcUtility
Imports MapWinGeoProc.Utils

Partial Module GWLFUtilities

    ''' <summary>
    ''' Writes only the CalMonth entry at index m; values outside 1 to 12 leave the array unchanged.
    ''' </summary>
    Private Sub CalendarMonth(ByVal m As Integer)
        If m = 1 Then CalMonth(m) = "Jan"
        If m = 2 Then CalMonth(m) = "Feb"
        If m = 3 Then CalMonth(m) = "Mar"
        If m = 4 Then CalMonth(m) = "Apr"
        If m = 5 Then CalMonth(m) = "May"
        If m = 6 Then CalMonth(m) = "Jun"
        If m = 7 Then CalMonth(m) = "Jul"
        If m = 8 Then CalMonth(m) = "Aug"
        If m = 9 Then CalMonth(m) = "Sep"
        If m = 10 Then CalMonth(m) = "Oct"
        If m = 11 Then CalMonth(m) = "Nov"
        If m = 12 Then CalMonth(m) = "Dec"
    End Sub

    ''' <summary>
    ''' And binds tighter than Or, so 1900 gives 28, while 2000 and 2024 give 29.
    ''' </summary>
    Function LeapYear(ByVal TheYear As Long) As Integer
        'February has 29 days in a leap year 
        If TheYear Mod 4 = 0 And TheYear Mod 100 <> 0 Or TheYear Mod 400 = 0 Then
            LeapYear = 29
        Else
            LeapYear = 28
        End If
    End Function

End Module
