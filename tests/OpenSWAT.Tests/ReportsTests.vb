Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>The reports list from OpenSWAT's menu: the project's reports, one opened for reading.</summary>
Public Class ReportsTests

    <Fact>
    Public Sub ListShowsTheReportsTheProjectHoldsAndOkOpensTheChosenOne()
        Using ws As New WatershedWorkspace
            Dim folder As String = Path.Combine(ws.ProjectFolder, "Watershed", "text")
            ' The list reads the project's Watershed\text folder. One report is written there
            ' before the list is first shown.
            File.WriteAllText(Path.Combine(folder, "HRULandUseSoilSlopeReport.txt"), "HRU report" & vbCrLf & "  1  FRSD/PA001/0-5")
            Dim handled As Boolean
            ws.Plugin.ItemClicked("OpenSWAT_Reports", handled)
            ' The form is found among the open forms by its name, because ItemClicked does not
            ' return it.
            Dim f As Form = Application.OpenForms.Cast(Of Form)().First(Function(x) x.Name = "frmReports")
            Dim list As ListBox = UiDriver.Find(Of ListBox)(f, "lstReports")
            Assert.Equal({"HRULandUseSoilSlopeReport.txt"}, list.Items.Cast(Of String)().ToArray())
            UiDriver.Click(f, "Cancel")
            Assert.False(f.Visible)

            ' Shown again, the list holds what the project holds now.
            File.WriteAllText(Path.Combine(folder, "LandUseSoilSlopeReport.txt"), "Land use report")
            ws.Plugin.ItemClicked("OpenSWAT_Reports", handled)
            ' The file written second is expected first. OK starts disabled while nothing is
            ' selected.
            Assert.Equal({"LandUseSoilSlopeReport.txt", "HRULandUseSoilSlopeReport.txt"}, list.Items.Cast(Of String)().ToArray())
            Assert.False(UiDriver.Find(Of Button)(f, "cmdOK").Enabled)
            list.SelectedIndex = 1
            UiDriver.Click(f, "OK")
            ' The viewer is found by its title, which is the report's file name, and must show the
            ' file's text unchanged. Opening a report also hides the list.
            Dim viewer As Form = Application.OpenForms.Cast(Of Form)().First(Function(x) x.Text = "HRULandUseSoilSlopeReport.txt")
            Assert.Equal("HRU report" & vbCrLf & "  1  FRSD/PA001/0-5", UiDriver.Find(Of TextBox)(viewer, "txtReport").Text)
            viewer.Close()
            Assert.False(f.Visible)
        End Using
    End Sub
End Class
