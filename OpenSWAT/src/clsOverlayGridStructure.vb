''' <summary>
''' Holds one overlay combination: a handle, a counter, the subbasin, land-use, soil and slope ids
''' as strings, the combination's area and its mean slope. All are public and filled by the
''' constructor except uniqueCombineString, which stays Nothing until assigned.
''' </summary>
Public Class clsOverlayGridStructure
    Public overlayHandle As Long
    Public uniqueCombineString As String
    Public combinationCounter As Integer
    Public subbasinId As String
    Public LUId As String
    Public soilId As String
    Public slopeId As String
    Public areaOfUniqComb As Double
    Public meanSlope As Double

    Public Sub New(ByVal _OverlayHandle As Long, ByVal _comCounter As Integer, ByVal _subbasinId As String, ByVal _LUId As String, ByVal _soilId As String, _
                   ByVal _slopeId As String, ByVal _areaOfUniqComb As Double, ByVal _meanSlope As Double)
        overlayHandle = _OverlayHandle
        combinationCounter = _comCounter
        subbasinId = _subbasinId
        LUId = _LUId
        soilId = _soilId
        slopeId = _slopeId
        areaOfUniqComb = _areaOfUniqComb
        meanSlope = _meanSlope
    End Sub


End Class
