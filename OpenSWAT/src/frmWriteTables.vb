' A dialog that lets the user pick which project database tables to write, then writes them
' through CreateTables. Clicking the write button first opens a clsSWATWatershed from the
' configured subwatershed, stream and DEM paths. It then writes a fixed group of general tables
' every time, followed by each selected table in a fixed order, and passes the opened watershed to
' the writers that take it. The "write all" box and the individual boxes stay linked: checking it
' checks every box, and unchecking any single box clears it. Closing the window only hides it, so
' the instance and its selections survive between uses.
Option Explicit On

Imports MapWinUtility

Public Class frmWriteTables

    ''' <summary>
    ''' Only the checked state is acted on, so unchecking "write all" leaves the individual boxes as
    ''' they are. Each assignment below fires that box's own CheckedChanged handler, but those
    ''' handlers only react to unchecking, so nothing feeds back into this handler.
    ''' </summary>
    Private Sub chkWriteAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWriteAll.CheckedChanged
        If chkWriteAll.Checked = True Then
            chkGroundWaterData.Checked = True
            chkHRUGeneralData.Checked = True
            chkMainChannelData.Checked = True
            chkManagementData.Checked = True
            chkMasterWatershedFile.Checked = True
            chkPondData.Checked = True
            chkSoil.Checked = True
            chkSoilChemicalData.Checked = True
            chkStreamWaterQualityData.Checked = True
            chkSubbasinGeneralData.Checked = True
            chkWatershedGeneralData.Checked = True
            chkWatershedWaterQualityData.Checked = True
            chkWaterUseData.Checked = True
            chkWeatherGenerator.Checked = True
            chkWriteConfig.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Runs the whole write in one Try block, so the first exception from any step stops all the
    ''' steps after it. The catch then restores the cursor, shows the message and hides the form.
    ''' The progress label is updated before each step so the user can tell which table was being
    ''' written if a failure occurs.
    ''' </summary>
    Private Sub cmdWriteTables_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWriteTables.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            grpProgress.Visible = True
            lblProgress.Text = "Populating Subwatershed Properties"
            Dim aWatershed As New clsSWATWatershed
            ' Open reports problems through its return value rather than by throwing. A non-empty
            ' result is treated as error text, and an empty one as success. Because returnValue is
            ' declared as Object, its length is looked up at run time.
            Dim returnValue As Object = aWatershed.Open(g_OSCfg.SubWatershedFileName, g_OSCfg.StreamFileName, g_OSCfg.DEMFolderPath)
            If returnValue.length > 0 Then
                Logger.Msg(returnValue, vbOKOnly, "Problem Populating Subwatershed Properties")
                ' On this early exit nothing else is written. The form is hidden and the cursor
                ' reset here by hand, because the catch block is not reached.
                Me.Hide()
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            lblProgress.Text = "Writing General Tables"
            ' The tables from here down to FillAutooutParTable are written on every run, whatever
            ' is checked. They always come before any selected table.
            CreateTables.createPpTable()
            CreateTables.createPpiTable()


            CreateTables.createMonitoringPoint()
            CreateTables.createTimesSeriesTable()
            CreateTables.createResTable()

            CreateTables.FillCropTable()
            CreateTables.FillAutoinParTable()
            CreateTables.FillAutooutParTable()

            ' Each block below follows the same pattern: write the table if its box is checked,
            ' otherwise clear "write all". This keeps "write all" consistent with the selection
            ' even if it was left checked. Its handler ignores unchecking, so the assignment has
            ' no further effect.
            If chkWriteConfig.Checked = True Then
                lblProgress.Text = "Writing Configuration File"
                ' The configuration file is the first selected output and takes the opened
                ' watershed. It therefore depends on the successful Open above.
                CreateTables.WriteConfiFile(aWatershed)
            Else
                chkWriteAll.Checked = False
            End If
            If chkGroundWaterData.Checked = True Then
                lblProgress.Text = "Writing Ground Water Table"

                ' Like most of the table writers here, this one takes no arguments. Whatever data
                ' it needs must come from state outside this form rather than from aWatershed.
                CreateTables.createGroundWaterTable()
            Else
                chkWriteAll.Checked = False
            End If
            If chkHRUGeneralData.Checked = True Then
                lblProgress.Text = "Writing HRUGeneralData Table"
                CreateTables.createHRUGeneralTable()
            Else
                chkWriteAll.Checked = False
            End If
            If chkMainChannelData.Checked = True Then
                lblProgress.Text = "Writing MainChannelData Table"
                ' Main channel, management and subbasin data are the only selected tables that
                ' receive the opened watershed. Any change to how Open populates it affects these
                ' writers.
                CreateTables.createMainChannelData(aWatershed)
            Else
                chkWriteAll.Checked = False
            End If
            If chkManagementData.Checked = True Then
                lblProgress.Text = "Writing ManagementData Table(s)"
                CreateTables.createMgtTables(aWatershed)
            Else
                chkWriteAll.Checked = False
            End If
            If chkMasterWatershedFile.Checked = True Then
                lblProgress.Text = "Writing MasterWatershedFile Table"
                CreateTables.createWaterhsedTable()
            Else
                chkWriteAll.Checked = False
            End If
            If chkPondData.Checked = True Then
                lblProgress.Text = "Writing PondData Table"
                CreateTables.createPondData()
            Else
                chkWriteAll.Checked = False
            End If
            If chkSoil.Checked = True Then
                lblProgress.Text = "Writing SoilData Table"
                CreateTables.createSoilDataTable()
            Else
                chkWriteAll.Checked = False
            End If
            If chkSoilChemicalData.Checked = True Then
                lblProgress.Text = "Writing SoilChemicalData Table"
                CreateTables.createSoilChemicalData()
            Else
                chkWriteAll.Checked = False
            End If
            If chkStreamWaterQualityData.Checked = True Then
                lblProgress.Text = "Writing WaterQualityData Table"
                CreateTables.createStreamWaterQualityData()
            Else
                chkWriteAll.Checked = False
            End If
            If chkSubbasinGeneralData.Checked = True Then
                lblProgress.Text = "Writing SubbasinGeneralData Table"
                CreateTables.createSubbasinGeneralData(aWatershed)
            Else
                chkWriteAll.Checked = False
            End If
            If chkWatershedGeneralData.Checked = True Then
                lblProgress.Text = "Writing WatershedGeneralData Table"
                CreateTables.createWatershedGeneralData()
            Else
                chkWriteAll.Checked = False
            End If
            If chkWatershedWaterQualityData.Checked = True Then
                lblProgress.Text = "Writing WatershedWaterQualityData Table"
                CreateTables.createWatershedWaterQualityData()
            Else
                chkWriteAll.Checked = False
            End If
            If chkWaterUseData.Checked = True Then
                lblProgress.Text = "Writing WaterUseData Table"
                CreateTables.createWaterUseData()
            Else
                chkWriteAll.Checked = False
            End If
            If chkWeatherGenerator.Checked = True Then
                lblProgress.Text = "Writing WeatherGenerator Table"
                CreateTables.createWeatherGenData()
            Else
                chkWriteAll.Checked = False
            End If
            ' Reached only when every selected step finished without throwing. The form is hidden
            ' before the completion message appears.
            Me.Hide()
            Me.Cursor = Cursors.Default
            Logger.Msg("Writing Tables Complete", vbOKOnly, "Writing Tables")

        Catch ex As Exception
            ' Tables written before the failing step are not undone here, and the remaining
            ' selected tables are skipped.
            Me.Cursor = Cursors.Default
            Logger.Msg(ex.Message, vbOKOnly, "Writing Tables Problem")
            Me.Hide()
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Cancel only hides the form, so the checkbox selections are still in place the next time
        ' it is shown.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Unchecking any single table means "write all" no longer holds, so it is cleared. Checking a
    ''' box does not re-check "write all", even if every box ends up checked. The handlers that
    ''' follow repeat this rule for each of the other boxes.
    ''' </summary>
    Private Sub chkSoil_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSoil.CheckedChanged
        If chkSoil.Checked = False Then
            chkWriteAll.Checked = False
        End If
    End Sub

    Private Sub chkWeatherGenerator_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWeatherGenerator.CheckedChanged
        If chkWeatherGenerator.Checked = False Then
            chkWriteAll.Checked = False
        End If
    End Sub

    Private Sub chkSubbasinGeneralData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSubbasinGeneralData.CheckedChanged
        If chkSubbasinGeneralData.Checked = False Then
            chkWriteAll.Checked = False
        End If
    End Sub

    Private Sub chkHRUGeneralData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHRUGeneralData.CheckedChanged
        If chkHRUGeneralData.Checked = False Then
            chkWriteAll.Checked = False
        End If
    End Sub

    Private Sub chkMainChannelData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMainChannelData.CheckedChanged
        If chkMainChannelData.Checked = False Then
            chkWriteAll.Checked = False
        End If
    End Sub

    Private Sub chkGroundWaterData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGroundWaterData.CheckedChanged
        If chkGroundWaterData.Checked = False Then
            chkWriteAll.Checked = False
        End If
    End Sub

    Private Sub chkWaterUseData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWaterUseData.CheckedChanged
        If chkWaterUseData.Checked = False Then
            chkWriteAll.Checked = False
        End If
    End Sub

    Private Sub chkManagementData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkManagementData.CheckedChanged
        If chkManagementData.Checked = False Then
            chkWriteAll.Checked = False
        End If
    End Sub

    Private Sub chkSoilChemicalData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSoilChemicalData.CheckedChanged
        If chkSoilChemicalData.Checked = False Then
            chkWriteAll.Checked = False
        End If
    End Sub
    Private Sub chkPondData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPondData.CheckedChanged
        If chkPondData.Checked = False Then
            chkWriteAll.Checked = False
        End If
    End Sub

    Private Sub chkStreamWaterQualityData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStreamWaterQualityData.CheckedChanged
        If chkStreamWaterQualityData.Checked = False Then
            chkWriteAll.Checked = False
        End If
    End Sub

    Private Sub chkWatershedGeneralData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWatershedGeneralData.CheckedChanged
        If chkWatershedGeneralData.Checked = False Then
            chkWriteAll.Checked = False
        End If
    End Sub

    Private Sub chkWatershedWaterQualityData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWatershedWaterQualityData.CheckedChanged
        If chkWatershedWaterQualityData.Checked = False Then
            chkWriteAll.Checked = False
        End If
    End Sub

    Private Sub chkMasterWatershedFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMasterWatershedFile.CheckedChanged
        If chkMasterWatershedFile.Checked = False Then
            chkWriteAll.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' "Write all" is cleared first. Each later uncheck then fires its box's handler, which clears
    ''' "write all" again with no further effect.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        chkWriteAll.Checked = False
        chkGroundWaterData.Checked = False
        chkHRUGeneralData.Checked = False
        chkMainChannelData.Checked = False
        chkManagementData.Checked = False
        chkMasterWatershedFile.Checked = False
        chkPondData.Checked = False
        chkSoil.Checked = False
        chkSoilChemicalData.Checked = False
        chkStreamWaterQualityData.Checked = False
        chkSubbasinGeneralData.Checked = False
        chkWatershedGeneralData.Checked = False
        chkWatershedWaterQualityData.Checked = False
        chkWaterUseData.Checked = False
        chkWeatherGenerator.Checked = False
        chkWriteConfig.Checked = False
    End Sub

    Private Sub frmWriteTables_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user-initiated close, such as the title-bar close button, is cancelled and turned
        ' into a hide, which keeps the form reusable. Closes for other reasons, such as the
        ' application exiting, go ahead normally.
        If e.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub frmWriteTables_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The instruction text is set in code when the form loads. Because the form is only hidden
        ' and never closed by the user, this normally runs once per instance.
        lblInstructions.Text = "Please select the table(s) that you want to write to the project database."
    End Sub

    ''' <summary>
    ''' The configuration file box follows the same rule as the table boxes, even though it is not a
    ''' table. Unchecking it clears "write all".
    ''' </summary>
    Private Sub chkWriteConfig_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWriteConfig.CheckedChanged
        If chkWriteConfig.Checked = False Then
            chkWriteAll.Checked = False
        End If
    End Sub
End Class
