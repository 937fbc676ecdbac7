''' <summary>
''' Writes the model's input tables into the project database, one routine per table group, called
''' by frmWriteTables. Each creates its table with the DBLayer routine of that name and fills it with
''' the DBLayer.Add* routine where one exists.
''' </summary>
Module CreateTables

    Public Sub createPpTable()
        ' Comes with issue 14 (input tables 1).
    End Sub

    Public Sub createPpiTable()
        ' Comes with issue 14 (input tables 1).
    End Sub

    Public Sub createMonitoringPoint()
        ' Comes with issue 14 (input tables 1).
    End Sub

    Public Sub createTimesSeriesTable()
        ' Comes with issue 14 (input tables 1).
    End Sub

    Public Sub createResTable()
        ' Comes with issue 14 (input tables 1).
    End Sub

    Public Sub FillCropTable()
        ' Comes with issue 14 (input tables 1).
    End Sub

    Public Sub FillAutoinParTable()
        ' Comes with issue 14 (input tables 1).
    End Sub

    Public Sub FillAutooutParTable()
        ' Comes with issue 14 (input tables 1).
    End Sub

    Public Sub WriteConfiFile(ByVal aWatershed As clsSWATWatershed)
        ' Comes with issue 14 (input tables 1).
    End Sub

    Public Sub createMainChannelData(ByVal aWatershed As clsSWATWatershed)
        ' Comes with issue 14 (input tables 1).
    End Sub

    Public Sub createWaterhsedTable()
        ' Comes with issue 14 (input tables 1).
    End Sub

    Public Sub createPondData()
        ' Comes with issue 14 (input tables 1).
    End Sub

    Public Sub createStreamWaterQualityData()
        ' Comes with issue 14 (input tables 1).
    End Sub

    Public Sub createSubbasinGeneralData(ByVal aWatershed As clsSWATWatershed)
        ' Comes with issue 14 (input tables 1).
    End Sub

    Public Sub createWatershedGeneralData()
        ' Comes with issue 14 (input tables 1).
    End Sub

    Public Sub createWatershedWaterQualityData()
        ' Comes with issue 14 (input tables 1).
    End Sub

    Public Sub createWaterUseData()
        ' Comes with issue 14 (input tables 1).
    End Sub

    Public Sub createWeatherGenData()
        ' Comes with issue 14 (input tables 1).
    End Sub

    Public Sub createGroundWaterTable()
        ' Comes with issue 15 (input tables 2).
    End Sub

    Public Sub createHRUGeneralTable()
        ' Comes with issue 15 (input tables 2).
    End Sub

    Public Sub createMgtTables(ByVal aWatershed As clsSWATWatershed)
        ' Comes with issue 15 (input tables 2).
    End Sub

    Public Sub createSoilDataTable()
        ' Comes with issue 15 (input tables 2).
    End Sub

    Public Sub createSoilChemicalData()
        ' Comes with issue 15 (input tables 2).
    End Sub

End Module
