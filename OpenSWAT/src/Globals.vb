Module Globals
    ' Default config for the project
    Friend g_OSCfg As New clsOpenSwatConfig

    'Project editor forms.
    Friend g_PrjSetup As New frmProjectNew
    ''' <summary>
    ''' Each form is created once, when the module is first used, and the same instance is shared by
    ''' all callers.
    ''' </summary>
    Friend g_Prjcopy As New frmProjectCopy
    Friend g_PrjDelete As New frmProjectDelete
    Friend g_PrjHRUs As New frmHRUs
    Friend g_PrjLuSoilSlope As New frmLUSoilsSlope
    Friend g_PrjLULCLookupTable As New frmLULCLookupTable
    Friend g_PrjWeatherDataDefinition As New frmWeatherDataDefinition
    Friend g_PrjOpenSWATEditor As New frmLaunchSWATEditor
    Friend g_PrjProp As New frmProjectProperties
    Friend g_SubwatershedDefinition As New frmSubwatershedDefinition
    Friend g_WriteTables As New frmWriteTables

    Friend g_tblOldLU As New DataTable

    'Set the reference to MapWindow Application
    Friend g_MapWin As MapWindow.Interfaces.IMapWin
    ''' <summary>
    ''' GetExecutingAssembly returns the add-in's own assembly, not the MapWindow host's.
    ''' </summary>
    Friend g_Asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly

    'Use this dll location in all callses by AddressOf method)
    Friend g_dllLoc As System.Reflection.Assembly

    Friend g_htSTMUID_MUID As New Hashtable
End Module
