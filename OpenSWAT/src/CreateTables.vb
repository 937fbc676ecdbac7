''' <summary>
''' Writes the model's input tables into the project database, one routine per table group, called
''' by frmWriteTables. Each drops its old table, creates it with the DBLayer routine of that name and
''' fills it with the DBLayer.Add* routine where one exists, else with an insert that names every
''' column. A column takes the value the watershed, the project tables (hrus, Sub*, crop) or the
''' parameter databases hold for it; every other column takes its default (region Defaults).
''' </summary>
Module CreateTables

#Region "Defaults"

    ''' <summary>
    ''' The model's parameters that no input holds, as "table.COLUMN", one default each. A column not
    ''' listed takes 0 (empty text): the model's "none" or "compute it yourself" value. The values are
    ''' the model's customary defaults (SWAT 2005 input documentation).
    ''' </summary>
    Private ReadOnly Defaults As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {
        {"cio.NBYR", 1}, ' years simulated, when no precipitation file gives the period
        {"cio.IYR", 2000}, ' first year simulated, likewise
        {"cio.IDAF", 1}, ' first day (julian) simulated, likewise
        {"cio.IDAL", 366}, ' last day (julian) simulated, likewise
        {"cio.PCPSIM", 2}, ' precipitation simulated by the weather generator, when no station is given
        {"cio.TMPSIM", 2}, ' temperature simulated, likewise
        {"cio.SLRSIM", 2}, ' solar radiation simulated
        {"cio.RHSIM", 2}, ' relative humidity simulated
        {"cio.WNDSIM", 2}, ' wind speed simulated
        {"cio.REXP", 1.3}, ' exponent of the exponential rainfall distribution
        {"bsn.SFTMP", 1.0}, ' snowfall temperature, deg C
        {"bsn.SMTMP", 0.5}, ' snow melt base temperature, deg C
        {"bsn.SMFMX", 4.5}, ' melt factor on June 21, mm/deg C/day
        {"bsn.SMFMN", 4.5}, ' melt factor on December 21, mm/deg C/day
        {"bsn.TIMP", 1.0}, ' snow pack temperature lag factor
        {"bsn.SNOCOVMX", 1.0}, ' snow water content at full cover, mm
        {"bsn.SNO50COV", 0.5}, ' fraction of SNOCOVMX at 50 % cover
        {"bsn.IPET", 1}, ' potential evapotranspiration by Penman-Monteith
        {"bsn.ESCO", 0.95}, ' soil evaporation compensation factor
        {"bsn.EPCO", 1.0}, ' plant uptake compensation factor
        {"bsn.EVLAI", 3.0}, ' leaf area index above which no water evaporates from the soil
        {"bsn.SURLAG", 4.0}, ' surface runoff lag coefficient
        {"bsn.PRF", 1.0}, ' peak rate adjustment factor for sediment routing
        {"bsn.SPCON", 0.0001}, ' channel sediment re-entrainment, linear parameter
        {"bsn.SPEXP", 1.0}, ' channel sediment re-entrainment, exponent
        {"bsn.RCN", 1.0}, ' nitrogen in rain, mg/L
        {"bsn.CMN", 0.0003}, ' humus mineralization rate factor
        {"bsn.N_UPDIS", 20.0}, ' nitrogen uptake distribution parameter
        {"bsn.P_UPDIS", 20.0}, ' phosphorus uptake distribution parameter
        {"bsn.NPERCO", 0.2}, ' nitrate percolation coefficient
        {"bsn.PPERCO", 10.0}, ' phosphorus percolation coefficient
        {"bsn.PHOSKD", 175.0}, ' phosphorus soil partitioning coefficient
        {"bsn.PSP", 0.4}, ' phosphorus availability index
        {"bsn.RSDCO", 0.05}, ' residue decomposition coefficient
        {"bsn.PERCOP", 0.5}, ' pesticide percolation coefficient
        {"bsn.THBACT", 1.07}, ' temperature adjustment of bacteria die-off
        {"bsn.MSK_COL1", 0.75}, ' Muskingum storage time weight, normal flow
        {"bsn.MSK_COL2", 0.25}, ' Muskingum storage time weight, low flow
        {"bsn.MSK_X", 0.2}, ' Muskingum weighting factor
        {"bsn.IWQ", 1}, ' in-stream water quality simulated
        {"bsn.EVRCH", 1.0}, ' reach evaporation adjustment factor
        {"bsn.CNCOEF", 1.0}, ' plant evapotranspiration curve number coefficient
        {"bsn.CDN", 1.4}, ' denitrification exponential rate coefficient
        {"bsn.SDNCO", 1.1}, ' denitrification threshold water content
        {"bsn.BACTMX", 10.0}, ' bacteria percolation coefficient
        {"bsn.CN_FROZ", 0.000862}, ' frozen soil infiltration parameter
        {"bsn.SMXCO", 1.0}, ' soil water adjustment of the curve number retention
        {"bsn.FIXCO", 0.5}, ' nitrogen fixation coefficient
        {"bsn.NFIXMX", 20.0}, ' maximum daily nitrogen fixation, kg/ha
        {"bsn.ANION_EXCL_BSN", 0.2}, ' fraction of porosity from which anions are excluded
        {"bsn.BC1_BSN", 0.1}, ' rate constant of ammonia oxidation, 1/day
        {"bsn.BC2_BSN", 0.1}, ' rate constant of nitrite oxidation, 1/day
        {"bsn.BC3_BSN", 0.02}, ' rate constant of organic nitrogen hydrolysis, 1/day
        {"bsn.BC4_BSN", 0.35}, ' rate constant of organic phosphorus decay, 1/day
        {"bsn.DECR_MIN", 0.01}, ' minimum daily residue decay
        {"bsn.RSD_COV", 0.3}, ' residue cover factor for soil erosion
        {"wwq.Lao", 2}, ' light averaging option
        {"wwq.Igropt", 2}, ' algal growth limitation option
        {"wwq.Ai0", 50.0}, ' chlorophyll a to algal biomass, ug/mg
        {"wwq.Ai1", 0.08}, ' nitrogen fraction of algal biomass
        {"wwq.Ai2", 0.015}, ' phosphorus fraction of algal biomass
        {"wwq.Ai3", 1.6}, ' oxygen made per unit of algal growth
        {"wwq.Ai4", 2.0}, ' oxygen used per unit of algal respiration
        {"wwq.Ai5", 3.5}, ' oxygen used per unit of ammonia oxidized
        {"wwq.Ai6", 1.07}, ' oxygen used per unit of nitrite oxidized
        {"wwq.Mumax", 2.0}, ' maximum algal growth rate, 1/day
        {"wwq.Rhoq", 2.5}, ' algal respiration rate, 1/day
        {"wwq.Tfact", 0.3}, ' fraction of solar radiation that is active
        {"wwq.K_l", 0.75}, ' half saturation of light, kJ/m2 min
        {"wwq.K_n", 0.02}, ' half saturation of nitrogen, mg/L
        {"wwq.K_p", 0.025}, ' half saturation of phosphorus, mg/L
        {"wwq.Lambda0", 1}, ' non-algal light extinction, 1/m
        {"wwq.Lambda2", 0.054}, ' non-linear algal self shading, 1/m (ug chla/L)^(2/3)
        {"wwq.P_n", 0.5}, ' algal preference for ammonia
        {"swq.RS1", 1.0}, ' local algal settling rate, m/day
        {"swq.RS2", 0.05}, ' benthic source rate of dissolved phosphorus, mg/m2 day
        {"swq.RS3", 0.5}, ' benthic source rate of ammonia, mg/m2 day
        {"swq.RS4", 0.05}, ' organic nitrogen settling rate, 1/day
        {"swq.RS5", 0.05}, ' organic phosphorus settling rate, 1/day
        {"swq.RS6", 2.5}, ' arbitrary non-algal suspended solids settling rate, 1/day
        {"swq.RS7", 2.5}, ' benthic source rate of ammonia (second), mg/m2 day
        {"swq.RK1", 1.71}, ' carbonaceous oxygen demand deoxygenation rate, 1/day
        {"swq.RK2", 50.0}, ' oxygen reaeration rate, 1/day
        {"swq.RK3", 0.36}, ' rate of loss of oxygen demand by settling, 1/day
        {"swq.RK4", 2.0}, ' benthic oxygen demand rate, mg/m2 day
        {"swq.RK5", 2.0}, ' coliform die-off rate, 1/day
        {"swq.RK6", 1.71}, ' decay rate of arbitrary non-conservative constituent, 1/day
        {"swq.BC1", 0.55}, ' rate constant of ammonia oxidation in the reach, 1/day
        {"swq.BC2", 1.1}, ' rate constant of nitrite oxidation in the reach, 1/day
        {"swq.BC3", 0.21}, ' rate constant of organic nitrogen hydrolysis in the reach, 1/day
        {"swq.BC4", 0.35}, ' rate constant of organic phosphorus decay in the reach, 1/day
        {"swq.CHPST_REA", 0.007}, ' pesticide reaction coefficient in the reach, 1/day
        {"swq.CHPST_VOL", 0.01}, ' pesticide volatilization coefficient, m/day
        {"swq.CHPST_STL", 1.0}, ' pesticide settling velocity, m/day
        {"swq.CHPST_RSP", 0.002}, ' pesticide resuspension velocity, m/day
        {"swq.CHPST_MIX", 0.001}, ' pesticide diffusion (mixing) velocity, m/day
        {"swq.SEDPST_REA", 0.05}, ' pesticide reaction coefficient in the bed sediment, 1/day
        {"swq.SEDPST_BRY", 0.002}, ' pesticide burial velocity, m/day
        {"swq.SEDPST_ACT", 0.03}, ' depth of the active sediment layer, m
        {"pnd.PSETLP1", 10.0}, ' phosphorus settling rate in ponds, first period, m/year
        {"pnd.PSETLP2", 10.0}, ' phosphorus settling rate in ponds, second period, m/year
        {"pnd.NSETLP1", 5.5}, ' nitrogen settling rate in ponds, first period, m/year
        {"pnd.NSETLP2", 5.5}, ' nitrogen settling rate in ponds, second period, m/year
        {"pnd.CHLAP", 1.0}, ' chlorophyll a production coefficient of ponds
        {"pnd.SECCIP", 1.0}, ' water clarity coefficient of ponds
        {"pnd.PSETLW1", 10.0}, ' phosphorus settling rate in wetlands, first period, m/year
        {"pnd.PSETLW2", 10.0}, ' phosphorus settling rate in wetlands, second period, m/year
        {"pnd.NSETLW1", 5.5}, ' nitrogen settling rate in wetlands, first period, m/year
        {"pnd.NSETLW2", 5.5}, ' nitrogen settling rate in wetlands, second period, m/year
        {"pnd.CHLAW", 1.0}, ' chlorophyll a production coefficient of wetlands
        {"pnd.SECCIW", 1.0}, ' water clarity coefficient of wetlands
        {"sub.CH_N1", 0.014}, ' Manning n of the tributary channels
        {"sub.CO2", 330.0}, ' carbon dioxide concentration, ppmv
        {"rte.CH_N2", 0.014}, ' Manning n of the main channel
        {"hru.SLSUBBSN", 50.0}, ' average slope length, m
        {"hru.OV_N", 0.1}, ' Manning n of overland flow, for a land use without a crop row
        {"hru.ESCO", 0.95}, ' soil evaporation compensation factor
        {"hru.EPCO", 1.0}, ' plant uptake compensation factor
        {"gw.SHALLST", 0.5}, ' initial water in the shallow aquifer, mm
        {"gw.DEEPST", 1000.0}, ' initial water in the deep aquifer, mm
        {"gw.GW_DELAY", 31.0}, ' groundwater delay, days
        {"gw.ALPHA_BF", 0.048}, ' baseflow recession constant, 1/day
        {"gw.GW_REVAP", 0.02}, ' groundwater revap coefficient
        {"gw.REVAPMN", 1.0}, ' shallow aquifer threshold for revap, mm
        {"gw.RCHRG_DP", 0.05}, ' deep aquifer percolation fraction
        {"gw.GWHT", 1.0}, ' initial groundwater height, m
        {"gw.GW_SPYLD", 0.003}, ' specific yield of the shallow aquifer
        {"mgt1.PHU_PLT", 1800.0}, ' heat units to bring the land cover to maturity
        {"mgt1.BIOMIX", 0.2}, ' biological mixing efficiency
        {"mgt1.CN2", 77.0}, ' curve number, for a land use without a crop row
        {"mgt1.USLE_P", 1.0}, ' erosion support practice factor
        {"mgt1.NROT", 1}, ' years of the rotation
        {"mgt2.YEAR", 1}} ' the rotation year of each operation

    ''' <summary>Operations are scheduled by the fraction of the heat units to maturity reached.</summary>
    Private Const PlantHeatUnits As Double = 0.15 ' plant / begin growing season
    Private Const HarvestHeatUnits As Double = 1.2 ' harvest and kill, for annual crops
    ''' <summary>Main and tributary channel width (m) = 1.29 A^0.6, depth (m) = 0.13 A^0.4, A in km2.</summary>
    Private Const WidthCoefficient As Double = 1.29
    Private Const WidthExponent As Double = 0.6
    Private Const DepthCoefficient As Double = 0.13
    Private Const DepthExponent As Double = 0.4
    ''' <summary>The model divides by channel slopes: a flat reach takes this slope, m/m.</summary>
    Private Const MinChannelSlope As Double = 0.0001

    ''' <summary>
    ''' The auto-calibration parameters (autoinpar): name, model code, lowest and highest value, and
    ''' IMET, how a trial value is applied (1 replaces the value, 3 changes it by that percentage).
    ''' TYPE and SENSGRP are 0: no parameter group.
    ''' </summary>
    Private ReadOnly CalibrationParameters()() As Object = {
        New Object() {"ALPHA_BF", 1, 0, 1, 1},
        New Object() {"GW_DELAY", 2, 0, 500, 1},
        New Object() {"GW_REVAP", 3, 0.02, 0.2, 1},
        New Object() {"RCHRG_DP", 4, 0, 1, 1},
        New Object() {"REVAPMN", 5, 0, 500, 1},
        New Object() {"GWQMN", 6, 0, 5000, 1},
        New Object() {"CANMX", 7, 0, 10, 1},
        New Object() {"CN2", 10, -25, 25, 3},
        New Object() {"SOL_K", 15, -25, 25, 3},
        New Object() {"SOL_Z", 16, -25, 25, 3},
        New Object() {"SOL_AWC", 17, -25, 25, 3},
        New Object() {"ESCO", 27, 0, 1, 1},
        New Object() {"EPCO", 28, 0, 1, 1},
        New Object() {"SURLAG", 33, 0, 10, 1}}

    ''' <summary>The outputs calibration compares with observations (autooutpar): name and model code.</summary>
    Private ReadOnly CalibrationOutputs()() As Object = {
        New Object() {"FLOW", 1},
        New Object() {"SEDIMENT", 2},
        New Object() {"ORGANIC N", 3},
        New Object() {"ORGANIC P", 4},
        New Object() {"NITRATE", 5}}

#End Region

#Region "Tables that hold no rows yet: point sources, inlets, monitoring points, time series, reservoirs"

    Public Sub createPpTable()
        NewTable("pp", AddressOf DBLayer.createPp)
    End Sub

    Public Sub createPpiTable()
        NewTable("ppi", AddressOf DBLayer.createPpi)
    End Sub

    Public Sub createMonitoringPoint()
        NewTable("MonitoringPoint", AddressOf DBLayer.createMonitoringPointTable)
    End Sub

    Public Sub createTimesSeriesTable()
        NewTable("TimeSeries", AddressOf DBLayer.createTimeSeries)
        NewTable("TSType", AddressOf DBLayer.createTSType)
    End Sub

    Public Sub createResTable()
        NewTable("res", AddressOf DBLayer.createRes)
    End Sub

#End Region

#Region "Lookup tables"

    ''' <summary>The project's crop table: a copy of the parameter database's.</summary>
    Public Sub FillCropTable()
        NewTable("crop", AddressOf DBLayer.createCropTable)
        For Each row As DataRow In ReadRows(ParameterDatabase, "SELECT * FROM crop ORDER BY ICNUM").Rows
            CallAdd("AddCrop", "crop", RowValues(row))
        Next
    End Sub

    Public Sub FillAutoinParTable()
        NewTable("autoinpar", AddressOf DBLayer.createAutoInParTable)
        For Each p() As Object In CalibrationParameters
            DBLayer.AddAutoInPar(g_OSCfg.prjConnectionString, p(0), 0, p(1), p(3), p(2), p(4), 0)
        Next
    End Sub

    Public Sub FillAutooutParTable()
        NewTable("autooutpar", AddressOf DBLayer.createAutoOutParTable)
        For Each p() As Object In CalibrationOutputs
            DBLayer.AddAutoOutpar(g_OSCfg.prjConnectionString, p(0), p(1))
        Next
    End Sub

#End Region

#Region "The watershed"

    ''' <summary>
    ''' The model's watershed configuration, TxtInOut\fig.fig: a subbasin command per subbasin, then
    ''' from each outlet up to the headwaters the routing of every reach, whose subbasin's outflow is
    ''' first added to the routed outflow of each reach upstream of it.
    ''' </summary>
    Public Sub WriteConfiFile(ByVal aWatershed As clsSWATWatershed)
        Dim fig As New Text.StringBuilder
        Dim hydrograph As Integer = 0
        Dim subbasinFlow As New Dictionary(Of Integer, Integer)
        For Each aSub As clsSWATWatershed.Subbasin In aWatershed.Subbasins
            hydrograph += 1
            subbasinFlow(aSub.Id) = hydrograph
            fig.AppendLine(FigCommand("subbasin", 1, hydrograph, aSub.Id))
            fig.AppendLine(Space(10) & ModelFileName(aSub.Id, "sub"))
        Next
        For Each aSub As clsSWATWatershed.Subbasin In aWatershed.Subbasins
            If aSub.DownstreamId = 0 Then RouteReach(aWatershed, aSub, subbasinFlow, hydrograph, fig)
        Next
        fig.AppendLine(FigCommand("finish", 0))
        IO.File.WriteAllText(g_OSCfg.SwatProjectFolder & "\Scenarios\Default\TxtInOut\fig.fig", fig.ToString)
    End Sub

    ''' <summary>Writes the routing of the reach and those above it; returns the hydrograph leaving it.</summary>
    Private Function RouteReach(ByVal aWatershed As clsSWATWatershed, ByVal aSub As clsSWATWatershed.Subbasin, ByVal aSubbasinFlow As Dictionary(Of Integer, Integer), ByRef aHydrograph As Integer, ByVal aFig As Text.StringBuilder) As Integer
        Dim flow As Integer = aSubbasinFlow(aSub.Id)
        For Each up As clsSWATWatershed.Subbasin In aWatershed.Subbasins
            If up.DownstreamId = aSub.Id Then
                Dim upFlow As Integer = RouteReach(aWatershed, up, aSubbasinFlow, aHydrograph, aFig)
                aHydrograph += 1
                aFig.AppendLine(FigCommand("add", 5, aHydrograph, flow, upFlow))
                flow = aHydrograph
            End If
        Next
        aHydrograph += 1
        aFig.AppendLine(FigCommand("route", 2, aHydrograph, aSub.Id, flow))
        aFig.AppendLine(Space(10) & ModelFileName(aSub.Id, "rte") & ModelFileName(aSub.Id, "swq"))
        Return aHydrograph
    End Function

    ''' <summary>A command line of fig.fig: its name in 10 columns, then its numbers in 6 each.</summary>
    Private Function FigCommand(ByVal aName As String, ByVal ParamArray aNumbers() As Integer) As String
        Dim line As String = aName.PadRight(10)
        For Each n As Integer In aNumbers
            line &= n.ToString.PadLeft(6)
        Next
        Return line
    End Function

    ''' <summary>The model's name of a subbasin's input file, e.g. 000010000.sub for subbasin 1.</summary>
    Private Function ModelFileName(ByVal aSubbasin As Integer, ByVal aExtension As String) As String
        Return aSubbasin.ToString("00000") & "0000." & aExtension
    End Function

    ''' <summary>
    ''' The master watershed table (cio): the period of TxtInOut\pcp1.pcp (weather definition), and
    ''' measured precipitation and temperature where SubPcp and SubTmp give the subbasins stations.
    ''' </summary>
    Public Sub createWaterhsedTable()
        NewTable("cio", AddressOf DBLayer.createCioTable)
        Dim values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Dim pcpFile As String = g_OSCfg.SwatProjectFolder & "\Scenarios\Default\TxtInOut\pcp1.pcp"
        If IO.File.Exists(pcpFile) Then
            ' Four lines of heading, then a line a day starting with its date as yyyyddd.
            Dim lines() As String = IO.File.ReadAllLines(pcpFile)
            If lines.Length > 4 Then
                values("IYR") = CInt(lines(4).Substring(0, 4))
                values("IDAF") = CInt(lines(4).Substring(4, 3))
                values("NBYR") = CInt(lines(lines.Length - 1).Substring(0, 4)) - values("IYR") + 1
                values("IDAL") = CInt(lines(lines.Length - 1).Substring(4, 3))
            End If
        End If
        For Each weather() As String In {New String() {"SubPcp", "PCPSIM", "NRGAGE", "NRTOT", "NRGFIL"}, New String() {"SubTmp", "TMPSIM", "NTGAGE", "NTTOT", "NTGFIL"}}
            Dim count As Integer = Stations(weather(0)).Values.Distinct.Count
            If count > 0 Then
                values(weather(1)) = 1 ' measured, in one file
                values(weather(2)) = 1
                values(weather(3)) = count
                values(weather(4)) = count
            End If
        Next
        Dim first As Date = New Date(ColumnValue(values, "cio", "IYR", GetType(Integer)), 1, 1)
        values("DATES") = first.AddDays(ColumnValue(values, "cio", "IDAF", GetType(Integer)) - 1).ToString("MM/dd/yyyy")
        values("DATEF") = first.AddYears(ColumnValue(values, "cio", "NBYR", GetType(Integer)) - 1).AddDays(ColumnValue(values, "cio", "IDAL", GetType(Integer)) - 1).ToString("MM/dd/yyyy")
        InsertRow("cio", values)
    End Sub

    Public Sub createWatershedGeneralData()
        NewTable("bsn", AddressOf DBLayer.createBsnTable)
        CallAdd("AddBsn", "bsn", New Dictionary(Of String, Object))
    End Sub

    Public Sub createWatershedWaterQualityData()
        NewTable("wwq", AddressOf DBLayer.createwwq)
        InsertRow("wwq", New Dictionary(Of String, Object))
    End Sub

    ''' <summary>
    ''' One row per subbasin: its area, the latitude of its centroid, its mean elevation, the order of
    ''' the stations the weather definition gave it, its reach standing for its tributary channels
    ''' (length, width from its area) with its mean land slope, and the number of its HRUs.
    ''' </summary>
    Public Sub createSubbasinGeneralData(ByVal aWatershed As clsSWATWatershed)
        NewTable("sub", AddressOf DBLayer.createSub)
        Dim gauges As New Dictionary(Of String, Dictionary(Of Integer, Object)) From {
            {"IRGAGE", Stations("SubPcp")}, {"ITGAGE", Stations("SubTmp")}, {"ISGAGE", Stations("SubSlr")},
            {"IHGAGE", Stations("SubHmd")}, {"IWGAGE", Stations("SubWnd")}}
        Dim hruCount As New Dictionary(Of Integer, Integer)
        For Each hru As Dictionary(Of String, Object) In ReadHrus()
            ' The HRUs of a subbasin come numbered 1, 2, ...: the last number is their count.
            hruCount(CInt(hru("SUBBASIN"))) = CInt(hru("HRU"))
        Next
        For Each aSub As clsSWATWatershed.Subbasin In aWatershed.Subbasins
            Dim values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {
                {"SUBBASIN", aSub.Id}, {"SUB_KM", aSub.AreaKm2}, {"SUB_LAT", aSub.Latitude}, {"SUB_ELEV", aSub.MeanElevation},
                {"CH_L1", aSub.ReachLengthKm}, {"CH_S1", Math.Max(aSub.MeanSlope, MinChannelSlope)},
                {"CH_W1", WidthCoefficient * aSub.AreaKm2 ^ WidthExponent}}
            For Each gauge As KeyValuePair(Of String, Dictionary(Of Integer, Object)) In gauges
                If gauge.Value.ContainsKey(aSub.Id) Then values(gauge.Key) = gauge.Value(aSub.Id)
            Next
            If hruCount.ContainsKey(aSub.Id) Then values("HRUTOT") = hruCount(aSub.Id)
            InsertRow("sub", values)
        Next
    End Sub

    ''' <summary>One row per reach: its length and slope, width and depth from the area it drains.</summary>
    Public Sub createMainChannelData(ByVal aWatershed As clsSWATWatershed)
        NewTable("rte", AddressOf DBLayer.createRte)
        For Each aSub As clsSWATWatershed.Subbasin In aWatershed.Subbasins
            Dim width As Double = WidthCoefficient * aSub.DrainageAreaKm2 ^ WidthExponent
            Dim depth As Double = DepthCoefficient * aSub.DrainageAreaKm2 ^ DepthExponent
            InsertRow("rte", New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {
                {"SUBBASIN", aSub.Id}, {"CH_W2", width}, {"CH_D", depth}, {"CH_S2", Math.Max(aSub.ReachSlope, MinChannelSlope)},
                {"CH_L2", aSub.ReachLengthKm}, {"CH_WDR", width / depth}})
        Next
    End Sub

    Public Sub createStreamWaterQualityData()
        NewTable("swq", AddressOf DBLayer.createSwq)
        For Each aSub As Integer In SubbasinsOfHrus()
            InsertRow("swq", New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {{"SUBBASIN", aSub}})
        Next
    End Sub

    Public Sub createPondData()
        NewTable("pnd", AddressOf DBLayer.createPndTable)
        For Each aSub As Integer In SubbasinsOfHrus()
            CallAdd("AddPnd", "pnd", New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {{"SUBBASIN", aSub}})
        Next
    End Sub

    Public Sub createWaterUseData()
        NewTable("wus", AddressOf DBLayer.createWus)
        For Each aSub As Integer In SubbasinsOfHrus()
            InsertRow("wus", New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {{"SUBBASIN", aSub}})
        Next
    End Sub

    ''' <summary>
    ''' One row per SubWgn row (weather definition): the statistics of the Statwgn station it names,
    ''' from Weather\Statwgn.dbf beside the US soils database.
    ''' </summary>
    Public Sub createWeatherGenData()
        NewTable("wgn", AddressOf DBLayer.createWgn)
        Dim weather As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & IO.Path.GetDirectoryName(g_OSCfg.US_SoilsDatabasePath) & "\Weather;Extended Properties=dBase IV"
        For Each subWgn As DataRow In ReadRows(g_OSCfg.prjConnectionString, "SELECT Subbasin, Station FROM SubWgn ORDER BY Subbasin").Rows
            Dim station As DataTable = ReadRows(weather, "SELECT * FROM Statwgn WHERE STATION = ?", Trim(subWgn("Station")))
            If station.Rows.Count = 0 Then Throw New ApplicationException("The weather station '" & subWgn("Station") & "' of subbasin " & subWgn("Subbasin") & " is not in Statwgn.")
            Dim values As Dictionary(Of String, Object) = RowValues(station.Rows(0))
            values("SUBBASIN") = subWgn("Subbasin")
            InsertRow("wgn", values)
        Next
    End Sub

#End Region

#Region "The HRUs"

    Public Sub createGroundWaterTable()
        NewTable("gw", AddressOf DBLayer.createGwTable)
        For Each hru As Dictionary(Of String, Object) In ReadHrus()
            InsertRow("gw", hru)
        Next
    End Sub

    ''' <summary>One row per HRU: its share of the subbasin, its slope and its land cover's roughness.</summary>
    Public Sub createHRUGeneralTable()
        NewTable("hru", AddressOf DBLayer.createHruTable)
        For Each hru As Dictionary(Of String, Object) In ReadHrus()
            Dim crop As DataRow = CropOf(hru("LANDUSE"))
            If crop IsNot Nothing Then hru("OV_N") = crop("OV_N")
            InsertRow("hru", hru)
        Next
    End Sub

    ''' <summary>
    ''' Per HRU, mgt1 (its land cover from the project's crop table, and the curve number of that
    ''' cover on its soil's hydrologic group) and in mgt2 its operations: every land use with a crop
    ''' is planted (begins its growing season) each year, and an annual crop is then harvested and
    ''' killed. The operations go by heat units, so the watershed adds nothing here.
    ''' </summary>
    Public Sub createMgtTables(ByVal aWatershed As clsSWATWatershed)
        NewTable("mgt1", AddressOf DBLayer.createMgt1Table)
        NewTable("mgt2", AddressOf DBLayer.createMgt2Table)
        For Each hru As Dictionary(Of String, Object) In ReadHrus()
            Dim crop As DataRow = CropOf(hru("LANDUSE"))
            If crop IsNot Nothing Then
                hru("PLANT_ID") = crop("ICNUM")
                Dim soil As DataRow = SoilOf(hru("SOIL"))
                Dim group As String = If(soil Is Nothing, "", Convert.ToString(soil("HYDGRP")).Trim.ToUpper)
                If {"A", "B", "C", "D"}.Contains(group) Then hru("CN2") = crop("CN2" & group)
            End If
            CallAdd("AddMgt1", "mgt1", hru)
            If crop Is Nothing Then Continue For
            hru("CROP") = hru("LANDUSE")
            hru("HEATUNITS") = ColumnValue(hru, "mgt1", "PHU_PLT", GetType(Double))
            hru("MGT_OP") = 1
            hru("HUSC") = PlantHeatUnits
            CallAdd("AddMgt2", "mgt2", hru)
            ' Crop classes 1, 2, 4 and 5 are annuals; 3, 6 and 7 perennials and trees.
            If {1, 2, 4, 5}.Contains(CInt(crop("IDC"))) Then
                hru("MGT_OP") = 5
                hru("HUSC") = HarvestHeatUnits
                CallAdd("AddMgt2", "mgt2", hru)
            End If
        Next
    End Sub

    ''' <summary>
    ''' One row per HRU with its soil's layers: the row of the soil's map unit (MUID) in the US soils
    ''' database's statsgo table, else the user soil table's row of that name (SNAM).
    ''' </summary>
    Public Sub createSoilDataTable()
        NewTable("sol", AddressOf DBLayer.createSolTable)
        For Each hru As Dictionary(Of String, Object) In ReadHrus()
            Dim soil As DataRow = SoilOf(hru("SOIL"))
            If soil Is Nothing Then Throw New ApplicationException("The soil '" & hru("SOIL") & "' of subbasin " & hru("SUBBASIN") & " is neither in the US soils database nor in the user soil table.")
            Dim values As Dictionary(Of String, Object) = RowValues(soil)
            For Each key As KeyValuePair(Of String, Object) In hru
                values(key.Key) = key.Value
            Next
            InsertRow("sol", values)
        Next
    End Sub

    Public Sub createSoilChemicalData()
        NewTable("chm", AddressOf DBLayer.createChmTable)
        For Each hru As Dictionary(Of String, Object) In ReadHrus()
            InsertRow("chm", hru)
        Next
    End Sub

#End Region

#Region "Reading and writing"

    Private ReadOnly Property ParameterDatabase As String
        Get
            Return "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & g_OSCfg.Swat2005ParamDbPath
        End Get
    End Property

    ''' <summary>Drops the project's table of that name and creates it anew.</summary>
    Private Sub NewTable(ByVal aName As String, ByVal aCreate As Func(Of String, Boolean))
        If DBLayer.IsTableExist(aName, g_OSCfg.prjConnectionString) Then DBLayer.dropTable(aName, g_OSCfg.prjConnectionString)
        If Not aCreate(g_OSCfg.prjConnectionString) Then Throw New ApplicationException("The table " & aName & " could not be created in " & g_OSCfg.SwatProjectName & ".")
    End Sub

    Private Function ReadRows(ByVal aConnection As String, ByVal aSql As String, ByVal ParamArray aValues() As Object) As DataTable
        Dim rows As New DataTable
        Using cn As New OleDbStandIn.OleDbConnection(aConnection)
            Dim da As New OleDbStandIn.OleDbDataAdapter(aSql, cn)
            For Each v As Object In aValues
                da.SelectCommand.Parameters.AddWithValue("@" & da.SelectCommand.Parameters.Count, v)
            Next
            da.Fill(rows)
        End Using
        Return rows
    End Function

    Private Function RowValues(ByVal aRow As DataRow) As Dictionary(Of String, Object)
        Dim values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        For Each col As DataColumn In aRow.Table.Columns
            values(col.ColumnName) = aRow(col)
        Next
        Return values
    End Function

    ''' <summary>The value a column gets: the given one, else its default, else 0 (text: empty).</summary>
    Private Function ColumnValue(ByVal aValues As Dictionary(Of String, Object), ByVal aTable As String, ByVal aColumn As String, ByVal aType As Type) As Object
        Dim v As Object = Nothing
        If Not aValues.TryGetValue(aColumn, v) OrElse IsDBNull(v) Then
            If Not Defaults.TryGetValue(aTable & "." & aColumn, v) Then v = If(aType Is GetType(String), "", CObj(0))
        End If
        Return Convert.ChangeType(v, aType, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Inserts a row that gives every column but the first, the table's own autonumber key.</summary>
    Private Sub InsertRow(ByVal aTable As String, ByVal aValues As Dictionary(Of String, Object))
        Dim columns As DataColumnCollection = ReadRows(g_OSCfg.prjConnectionString, "SELECT * FROM [" & aTable & "] WHERE 1 = 0").Columns
        Using cn As New OleDbStandIn.OleDbConnection(g_OSCfg.prjConnectionString)
            cn.Open()
            Dim cmd As New OleDbStandIn.OleDbCommand("", cn)
            Dim names As New List(Of String)
            For i As Integer = 1 To columns.Count - 1
                names.Add("[" & columns(i).ColumnName & "]")
                cmd.Parameters.AddWithValue("@" & columns(i).ColumnName, ColumnValue(aValues, aTable, columns(i).ColumnName, columns(i).DataType))
            Next
            cmd.CommandText = "INSERT INTO [" & aTable & "] (" & String.Join(", ", names) & ") VALUES (" & String.Join(", ", Enumerable.Repeat("?", names.Count)) & ")"
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Calls the DBLayer.Add* routine with each of its arguments taken as the column of that name.</summary>
    Private Sub CallAdd(ByVal aAdd As String, ByVal aTable As String, ByVal aValues As Dictionary(Of String, Object))
        Dim method As Reflection.MethodInfo = GetType(DBLayer).GetMethod(aAdd)
        Dim params() As Reflection.ParameterInfo = method.GetParameters
        Dim args(params.Length - 1) As Object
        args(0) = g_OSCfg.prjConnectionString
        For i As Integer = 1 To params.Length - 1
            args(i) = ColumnValue(aValues, aTable, params(i).Name, params(i).ParameterType)
        Next
        Try
            method.Invoke(Nothing, args)
        Catch ex As Reflection.TargetInvocationException
            Throw ex.InnerException
        End Try
    End Sub

    ''' <summary>
    ''' The HRUs of the hrus table (HRU definition) as the per-HRU tables key them: SUBBASIN, HRU
    ''' (numbered 1, 2, ... within the subbasin in HRU_ID order), LANDUSE, SOIL, SLOPE_CD; with their
    ''' share of the subbasin's HRU area (HRU_FR) and their mean slope (HRU_SLP, m/m from percent).
    ''' </summary>
    Private Function ReadHrus() As List(Of Dictionary(Of String, Object))
        Dim rows As DataTable = ReadRows(g_OSCfg.prjConnectionString, "SELECT * FROM hrus ORDER BY SUBBASIN, HRU_ID")
        Dim subbasinArea As New Dictionary(Of Double, Double)
        For Each row As DataRow In rows.Rows
            If Not subbasinArea.ContainsKey(row("SUBBASIN")) Then subbasinArea(row("SUBBASIN")) = 0
            subbasinArea(row("SUBBASIN")) += CDbl(row("ARSLP"))
        Next
        Dim hrus As New List(Of Dictionary(Of String, Object))
        Dim number As Integer = 0
        For i As Integer = 0 To rows.Rows.Count - 1
            Dim row As DataRow = rows.Rows(i)
            If i > 0 AndAlso row("SUBBASIN") <> rows.Rows(i - 1)("SUBBASIN") Then number = 0
            number += 1
            hrus.Add(New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {
                {"SUBBASIN", row("SUBBASIN")}, {"HRU", number}, {"LANDUSE", row("LANDUSE")}, {"SOIL", row("SOIL")},
                {"SLOPE_CD", row("SLP")}, {"HRU_FR", row("ARSLP") / subbasinArea(row("SUBBASIN"))}, {"HRU_SLP", row("SLOPE") / 100}})
        Next
        Return hrus
    End Function

    Private Function SubbasinsOfHrus() As List(Of Integer)
        Return ReadHrus().Select(Function(hru) CInt(hru("SUBBASIN"))).Distinct.ToList
    End Function

    ''' <summary>The OrderID of the station a Sub* table (weather definition) gives each subbasin.</summary>
    Private Function Stations(ByVal aTable As String) As Dictionary(Of Integer, Object)
        Dim found As New Dictionary(Of Integer, Object)
        If DBLayer.IsTableExist(aTable, g_OSCfg.prjConnectionString) Then
            For Each row As DataRow In ReadRows(g_OSCfg.prjConnectionString, "SELECT Subbasin, OrderID FROM [" & aTable & "]").Rows
                found(CInt(row("Subbasin"))) = row("OrderID")
            Next
        End If
        Return found
    End Function

    ''' <summary>The project crop table's row of a land use; Nothing for one without a crop (urban).</summary>
    Private Function CropOf(ByVal aLanduse As Object) As DataRow
        Dim rows As DataTable = ReadRows(g_OSCfg.prjConnectionString, "SELECT * FROM crop WHERE CPNM = ?", aLanduse)
        Return If(rows.Rows.Count > 0, rows.Rows(0), Nothing)
    End Function

    Private Function SoilOf(ByVal aSoil As Object) As DataRow
        ' A numeric soil is a STMUID of the soil grid, found through its map unit in soilsus.
        If IsNumeric(aSoil) Then
            Dim units As DataTable = ReadRows(ParameterDatabase, "SELECT MUID FROM soilsus WHERE STMUID = ?", CInt(aSoil))
            If units.Rows.Count > 0 Then aSoil = units.Rows(0)("MUID")
        End If
        Dim rows As DataTable = ReadRows("PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & g_OSCfg.US_SoilsDatabasePath, "SELECT * FROM statsgo WHERE MUID = ?", aSoil)
        If rows.Rows.Count = 0 Then rows = ReadRows(ParameterDatabase, "SELECT * FROM usersoil WHERE SNAM = ?", aSoil)
        Return If(rows.Rows.Count > 0, rows.Rows(0), Nothing)
    End Function

#End Region

End Module
