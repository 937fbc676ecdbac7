' Stand-in for the enumerations of the host program's interface library (MapWindow.Interfaces):
' layer types (callers compare their ToString names), preview-map update modes and legend click
' locations.

Public Enum eLayerType
    Grid
    Image
    LineShapefile
    PointShapefile
    PolygonShapefile
End Enum

Public Enum ePreviewUpdateExtents
    CurrentMapView
End Enum

' Where a legend click landed; the host stand-in raises no legend clicks, it only names the type.
Public Enum ClickLocation
    Layer
End Enum
