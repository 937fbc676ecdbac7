' Stand-in for the colour schemes and colour breaks of the MapWinGIS map control library
' (GridColorScheme, GridColorBreak, ShapefileColorScheme, ShapefileColorBreak): plain values
' that the host keeps with a layer; nothing renders them here.

Public Class GridColorBreak
    Public Property Caption As String = ""
    Public Property LowColor As UInteger
    Public Property HighColor As UInteger
    Public Property LowValue As Double
    Public Property HighValue As Double
End Class

Public Class GridColorScheme
    Friend ReadOnly Breaks As New List(Of GridColorBreak)

    Public Sub InsertBreak(ByVal aBreak As GridColorBreak)
        Breaks.Add(aBreak)
    End Sub

    ' A ramp of four breaks over [low, high]: green lowlands to brown and white summits.
    Public Sub UsePredefined(ByVal LowValue As Double, ByVal HighValue As Double, ByVal Preset As PredefinedColorScheme)
        Dim colors() As UInteger = {RGB(0, 128, 0), RGB(160, 200, 80), RGB(150, 110, 60), RGB(255, 255, 255)}
        Breaks.Clear()
        Dim stepSize As Double = (HighValue - LowValue) / (colors.Length - 1)
        For i As Integer = 0 To colors.Length - 2
            Dim b As New GridColorBreak
            b.LowValue = LowValue + i * stepSize
            b.HighValue = LowValue + (i + 1) * stepSize
            b.LowColor = colors(i)
            b.HighColor = colors(i + 1)
            b.Caption = b.LowValue.ToString("0.##") & " - " & b.HighValue.ToString("0.##")
            Breaks.Add(b)
        Next
    End Sub
End Class

Public Class ShapefileColorBreak
    Public Property Caption As String = ""
    Public Property StartValue As Object
    Public Property EndValue As Object
    Public Property StartColor As UInteger
    Public Property EndColor As UInteger
End Class

Public Class ShapefileColorScheme
    Friend ReadOnly Breaks As New List(Of ShapefileColorBreak)
    Public Property FieldIndex As Integer

    Public Sub Add(ByVal aBreak As ShapefileColorBreak)
        Breaks.Add(aBreak)
    End Sub
End Class
