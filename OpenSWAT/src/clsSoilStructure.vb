''' <summary>
''' Pairs an integer soil id with its soil code, both public fields set by the constructor.
''' </summary>
Public Class clsSoilStructure
    Public g_soilId As Integer
    Public g_soilCode As String

    'Class constructor
    Public Sub New(ByVal _soilId As Integer, ByVal _soilCode As String)
        g_soilId = _soilId
        g_soilCode = _soilCode
    End Sub

End Class
