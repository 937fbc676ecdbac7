' Stand-in for the MapWinGIS map control library: lets the other stand-ins (geoprocessing,
' small helpers, the host program) reach the Friend members that tie Shape to its
' NetTopologySuite geometry and Grid to its cells.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("MapWinGeoProc")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("SmallLibraries")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("MapWindowHost")>
