' Stand-in for the enumerations of the MapWinGIS map control library (shape types, field types,
' grid data and file types, selection mode, colour presets, cursors, label and point styles).

Public Enum ShpfileType
    SHP_NULLSHAPE = 0
    SHP_POINT = 1
    SHP_POLYLINE = 3
    SHP_POLYGON = 5
    SHP_MULTIPOINT = 8
End Enum

Public Enum FieldType
    STRING_FIELD = 0
    INTEGER_FIELD = 1
    DOUBLE_FIELD = 2
End Enum

Public Enum GridDataType
    ShortDataType = 0
    LongDataType = 1
    FloatDataType = 2
    DoubleDataType = 3
    UnknownDataType = 5
    ByteDataType = 6
End Enum

Public Enum GridFileType
    Ascii = 0
    Binary = 1
    GeoTiff = 6
    UseExtension = 9
End Enum

Public Enum SelectMode
    INTERSECTION = 0
End Enum

Public Enum PredefinedColorScheme
    SummerMountains = 4
End Enum

Public Enum tkCursor
    crsrMapDefault = 0
    crsrArrow = 2
    crsrCross = 3
    crsrWait = 11
End Enum

Public Enum tkCursorMode
    cmZoomIn = 0
    cmSelection = 3
    cmNone = 4
End Enum

Public Enum tkDrawReferenceList
    dlSpatiallyReferencedList = 1
End Enum

Public Enum tkHJustification
    hjCenter = 1
End Enum

Public Enum tkPointType
    ptCustomBitmap = 4
End Enum
