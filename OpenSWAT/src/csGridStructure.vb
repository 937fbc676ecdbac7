''' <summary>
''' Plain data holders set once by their constructors: a slope range given as two numeric limits,
''' and a grid described by name, path and type strings.
''' </summary>
Public Class clsGridSlopeStructure
    Public minLimit As Double
    Public maxLimit As Double

    Public Sub New(ByVal _minLimit As Double, ByVal _maxLimit As Double)
        minLimit = _minLimit
        maxLimit = _maxLimit
    End Sub
End Class

Public Class clsGridStructure
    Public gridName As String = ""
    Public gridPath As String = ""
    Public gridType As String = ""

    Public Sub New(ByVal _gridName As String, ByVal _gridPath As String, ByVal _gridType As String)
        '' Must pass in complete path.
        gridName = _gridName
        ' Stored exactly as given; nothing here checks the path.
        gridPath = _gridPath
        gridType = _gridType
    End Sub

End Class
