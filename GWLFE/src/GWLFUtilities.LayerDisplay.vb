' Writes MapWindow rendering files (.mwsr) for three named point shapefiles, adds TIF or ADF grids
' to the map as hidden layers, and hides fixed sets of named grid and shapefile layers. Every
' routine works through the shared MapWindow handle PublicVariables.g_MapWin. Grid loading also
' records load failures in the shared PublicVariables.ErrorList, ErrCount and MinorErrs. Layers
' are picked by exact name or file extension, so names and paths that don't match are left alone.
' The rendering files are rewritten on each call, so one left from an earlier run is replaced by
' the fixed contents below.
Option Strict Off
Option Explicit On

Imports System.Text.RegularExpressions
Imports atcControls
Imports MapWinUtility
Imports atcUtility
Imports MapWinGeoProc.Utils

Partial Module GWLFUtilities
    ''' <summary>
    ''' Writes a fixed XML rendering description next to the shapefile, but only when SfName is
    ''' "Weather", "AFOs" or "Water Extraction"; for any other name nothing is written and no file
    ''' is touched. The three blocks share one layout and differ only in layer name, colours, point
    ''' size and embedded images. The Path attribute holds SfPath as given, while the file itself
    ''' goes to SrPath.
    ''' </summary>
    Private Sub WriteMwsrFiles(ByVal SfPath As String, ByVal SfName As String)
        Dim SrPath As String
        Dim sw As IO.StreamWriter

        ' Every ".shp" in the path is replaced, ignoring case. For example, "C:\data\Weather.SHP"
        ' becomes "C:\data\Weather.mwsr", which places the rendering file beside the shapefile
        ' under the same base name.
        SrPath = Replace(SfPath, ".shp", ".mwsr", 1, -1, CompareMethod.Text)

        'Now write the following files because MapWindow decides to pick up/ use out of date mwsr files
        'Write the MWSR files
        If SfName = "Weather" Then
            ' The single-argument StreamWriter constructor creates the file or overwrites an
            ' existing one. Because of that, each call replaces the whole rendering file rather
            ' than appending a second SFRendering element to it.
            sw = New IO.StreamWriter(SrPath)
            sw.WriteLine("<SFRendering>")
            ' The Layer Name written here matches the SfName test above. The shapefile path is
            ' inserted with its XML special characters escaped.
            sw.WriteLine("  <Layer Name=""Weather"" GroupName=""Data Layers"" Type=""1"" Path=""" & System.Security.SecurityElement.Escape(SfPath) & """ Tag="""" LegendPicture="""" Visible=""True"" LabelsVisible=""True"" Expanded=""False"">")
            ' The legend icon is written as one literal line of encoded image data; replace it
            ' only as a whole string, because any partial edit changes or breaks the picture.
            sw.WriteLine("    <Image Type=""Icon"">AAABAAEAICAAAAEAIACoEAAAFgAAACgAAAAgAAAAQAAAAAEAIAAAAAAAgBAAAAAAAAAAAAAAAAAAAAAAAAD/////////////////////////////////////////////////////////////////////AN//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////AN////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////8A3///AN////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////8A3/////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////8A3///AN///wDf//8A3/////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////8A3///AN///wDf//8A3////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////wDf//8A3////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////wDf//8A3////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////wDf////////AN///wDf//8A3///////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////AN///wDf//8A3///AN///wDf////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////AN///wDf//8A3///AN///wDf//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////8A3///AN///wDf/////////////wDf/////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////wDf//8A3///AN///wDf////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////AN///wDf//8A3///AN//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////AN///wDf//8A3///AN////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////8A3///AN///wDf//8A3////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////4CAgP+AgID/gICA/4CAgP+AgID/gICA/4CAgP+AgID/AN///wDf/////////////////////////////////////////////////////////////////////////////////////////////4CAgP+AgID/gICA/4CAgP+AgID/gICA//Dw9P/w8PT/8PD0//Dw9P+AgID/gICA/4CAgP+AgID/gICA//////+AgID/gICA/4CAgP+AgID/gICA/4CAgP////////////////////////////////////////////////+AgID/8PD0//Dw9P+AgID/gICA/4CAgP+AgID/gICA//Dw9P/w8PT/8PD0/4CAgP/w8PT/8PD0/4CAgP+AgID/gICA/4CAgP+AgID/gICA/4CAgP+AgID/gICA/4CAgP/////////////////////////////////////QgICA//Dw9P/w8PT/8PD0//Dw9P+AgID/gICA/4CAgP+AgID/gICA//Dw9P/w8PT/8PD0//Dw9P/w8PT/gICA/4CAgP+AgID/gICA/4CAgP+AgID/gICA/4CAgP+AgID/gICA/4CAgP+AgID/gICA/////+b//////////////8aAgID/8PD0//Dw9P/w8PT/8PD0//Dw9P+AgID/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P+AgID/8PD0//Dw9P/w8PT/gICA/4CAgP/w8PT/8PD0//Dw9P/w8PT/gICA//Dw9P+AgID/gICA//////b/////////9f////+AgID/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P+AgID/gICA//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/gICA/////////////////4CAgP+AgID/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/gICA//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P+Ojo7/////////////////gICA/4CAgP/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P+AgID/8PD0/4CAgP+AgID/gICA/////9////////////////+AgID/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/gICA////////////gICA///////////g/////////////////////4CAgP/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0/4CAgP+AgID/gICA/4CAgP+AgID///////////////////////////z///////////////////////////////+AgID/gICA/4CAgP/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P+AgID/gICA////////////////////////////////////////////////////////////////////////////////////////////gICA/4CAgP/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/8PD0/4CAgP+AgID/////////////////////////////////////////////////////////////////////////////////////////////////gICA//Dw9P/w8PT/8PD0/4CAgP+AgID/8PD0//Dw9P/w8PT/8PD0//Dw9P/w8PT/gICA/4CAgP//////////////////////////////////////////////////////////////////////////////////////////////////////gICA/4CAgP+AgID/gICA//////+AgID/8PD0//Dw9P/w8PT/8PD0/4CAgP+AgID///////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////+AgID/gICA/4CAgP+AgID/gICA/4CAgP//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////gICA/4CAgP//////////////////////////////////////////////////////////////////////AAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAA=</Image>")
            ' All display settings are fixed literals. Compared with the other two layers, Weather
            ' differs in Color and in its smaller LineOrPointSize of 0.7; the others use 1.
            sw.WriteLine("    <ShapeFileProperties LabelsVisible=""True"" MapTooltipField=""-1"" MapTooltipsEnabled=""False"" VerticesVisible=""True"" Color=""55295"" DrawFill=""True"" TransparencyPercent=""1"" FillStipple=""0"" LineOrPointSize=""0.7"" LineStipple=""0"" OutLineColor=""0"" PointType=""7"" CustomLineStipple=""0"" UseTransparency=""False"" TransparencyColor=""16777215"">")
            sw.WriteLine("      <CustomPointType>")
            sw.WriteLine("        <Image Type=""IPictureDisp"">iVBORw0KGgoAAAANSUhEUgAAACAAAAAgCAYAAABzenr0AAAAAXNSR0IArs4c6QAAAARnQU1BAACxjwv8YQUAAAAgY0hSTQAAeiYAAICEAAD6AAAAgOgAAHUwAADqYAAAOpgAABdwnLpRPAAAASpJREFUWEflVkkOwyAMTF8e+EC+2C/k0DuNI7l1wAbbkDRSkTi0MsyMlyGPtK2pc8UY9xvmebbfBAS8K4SQuG25b9IE5yBwBv57rethY5zmToxpEsiBECQHx99WElUCLTCOxBACNOWS0lMywNXVSgDiLY15KMEoAlxzYtMBBl0FgTNJ5NnZPYiy8TQdp1ZbtmVZSgLaw7U4rRCI+2RASr2mJFqvwDg6qlUCXDfXZl+y5tpUiFPQAqeqtcCcRRdOKF0m+T6NxzfC7QPSI9JSmJ6bDtiO5TuFQAj8nwQGqC+c0FTCWxGgPWFSkb0FprN5Bi6dgkHg/h5AtZSIKX3f4DE+4AT3ZwBOdpiP+EVkEvLTMRwE3lcCLIMpbWWwvwlv0QOd6v0lcLoex/cNLt5uAYewdIsAAAAASUVORK5CYII=</Image>")
            sw.WriteLine("      </CustomPointType>")
            ' Only the Weather layer writes this empty point image scheme; a FieldIndex of -1 and
            ' empty child elements mean no field-driven images are listed.
            sw.WriteLine("      <PointImageScheme FieldIndex=""-1"">")
            sw.WriteLine("        <ImageData />")
            sw.WriteLine("        <ItemData />")
            sw.WriteLine("        <ItemVisibility />")
            sw.WriteLine("      </PointImageScheme>")
            sw.WriteLine("    </ShapeFileProperties>")
            sw.WriteLine("    <DynamicVisibility UseDynamicVisibility=""False"" xMin=""0"" yMin=""0"" xMax=""0"" yMax=""0"" />")
            sw.WriteLine("  </Layer>")
            sw.WriteLine("</SFRendering>")
            ' Closing flushes the buffered lines to disk and releases the file; until then the
            ' rendering file may be incomplete and still held open.
            sw.Close()
        End If

        ' These are separate If blocks rather than ElseIf, but because the three names are
        ' distinct, at most one block runs per call.
        If SfName = "AFOs" Then
            sw = New IO.StreamWriter(SrPath)
            sw.WriteLine("<SFRendering>")
            sw.WriteLine("  <Layer Name=""AFOs"" GroupName=""Data Layers"" Type=""1"" Path=""" & System.Security.SecurityElement.Escape(SfPath) & """ Tag="""" LegendPicture="""" Visible=""True"" LabelsVisible=""True"" Expanded=""False"">")
            ' AFOs writes an Image element with an empty Type and no content, so this layer
            ' carries no legend icon, unlike the other two.
            sw.WriteLine("    <Image Type="""">")
            sw.WriteLine("    </Image>")
            sw.WriteLine("    <ShapeFileProperties LabelsVisible=""True"" MapTooltipField=""-1"" MapTooltipsEnabled=""False"" VerticesVisible=""True"" Color=""755384"" DrawFill=""True"" TransparencyPercent=""1"" FillStipple=""0"" LineOrPointSize=""1"" LineStipple=""0"" OutLineColor=""0"" PointType=""7"" CustomLineStipple=""0"" UseTransparency=""False"" TransparencyColor=""16777215"">")
            sw.WriteLine("      <CustomPointType>")
            sw.WriteLine("        <Image Type=""IPictureDisp"">iVBORw0KGgoAAAANSUhEUgAAABUAAAAVCAYAAACpF6WWAAAAAXNSR0IArs4c6QAAAARnQU1BAACxjwv8YQUAAAAgY0hSTQAAeiYAAICEAAD6AAAAgOgAAHUwAADqYAAAOpgAABdwnLpRPAAAAq5JREFUOE+tlF1IU3EYxrdugtVVGlZY9HUjJDU3L9RuuqiLMqnIyCyh8KoMIm9C6iJXF4VBEIGYFSVCrFVMN6hthmy0dDO1bVabs5xu4mRBUfdP53nH0W3hB6sX/pzzPx+/93mf9z1HCyU0/zsIZWi1q9TTfz5qVML7QS/stjeIx+Jyift8Yx5KQH3dabgcLuzYvjNfnrw3D/0yHMTAWw94fP2yF6/uPobH5ZZEzVdaYGq9gVQyhUgogsTnSYwFwwgFQjh0sFqEOHvs8LvfIegPLEC7Hj5Bv92JPSWlsHZb4O6woKHmJM6eaRC/jVX7ULx5G+bic5iKTkmChLJ4/3rLVdmbrrWiz9m/AGWWSHBMsvHIjHzwQuN5mG7egqHMiM6OTqS+zeLHzHdRSP/5zKDif3J6BmvWFuDAsdo01GJ+LrBR75AAVShLZKmJ6STabrdh8lNUoLTg8sVmqYBgAmPjEwItVKrR/P75S7wM+0ZEHcHcswzu6RvL5ZGw2a9xsaCu9oT4zGuqJXsrq3C0uiat1GlzIOj7IBCe+z0+gfJ82P9RlI6MhqQ5hHIfHY9hIpYARdECJo2Go2g815iGcsNOq8GXCFPhW/S7sf/wERk1KiOQjTOWV4pKaRJVK9ax2VlzmjucQz4/WJJuU5F4RVVUy1WiN2KXoQJ8hosNZbXLQpmEzdmqAGmF1zMgVelW69DUdElGjCDOdfudezLjWcO/2CfEprF55qfdAuCLHHROQ4/5hSwmKVhXKA1eEdRmscLt6MOD++0CU9VkiqgwlGN94UYZyxVBCVKD3gUCw38VRVvYJN5fFsrMdmtvFoRDnhu8xorUhEt2n37xa8kMKsqNZ4+6pKFqLAlVPcqE8I+UG/XHT4nveUPpX24UF23IurSo0rJSvfwnc4N/q+XiD6k8sqQL+gAoAAAAAElFTkSuQmCC</Image>")
            sw.WriteLine("      </CustomPointType>")
            sw.WriteLine("    </ShapeFileProperties>")
            sw.WriteLine("    <DynamicVisibility UseDynamicVisibility=""False"" xMin=""0"" yMin=""0"" xMax=""0"" yMax=""0"" />")
            sw.WriteLine("  </Layer>")
            sw.WriteLine("</SFRendering>")
            sw.Close()
        End If

        If SfName = "Water Extraction" Then
            sw = New IO.StreamWriter(SrPath)
            sw.WriteLine("<SFRendering>")
            sw.WriteLine("  <Layer Name=""Water Extraction"" GroupName=""Data Layers"" Type=""1"" Path=""" & System.Security.SecurityElement.Escape(SfPath) & """ Tag="""" LegendPicture="""" Visible=""True"" LabelsVisible=""True"" Expanded=""False"">")
            sw.WriteLine("    <Image Type=""Icon"">AAABAAEAEBAAAAEAIABoBAAAFgAAACgAAAAQAAAAIAAAAAEAIAAAAAAAQAQAAAAAAAAAAAAAAAAAAAAAAAD/////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////rKQU/6ykFP+spBT//////////////////////6ykFP+spBT/rKQU/6ykFP+spBT/rKQU/6ykFP+spBT/rKQU/6ykFP+spBT/rKQU/6ykFP+spBT/rKQU/6ykFP+spBT/rKQU/6ykFP+spBT/rKQU/6ykFP+spBT/rKQU/6ykFP+spBT/rKQU/6ykFP+spBT/rKQU/6ykFP+spBT/rKQU/6ykFP+spBT/rKQU/6ykFP+spBT/rKQU/6ykFP+spBT/rKQU/6ykFP+spBT/rKQU/6ykFP+spBT/rKQU/6ykFP+spBT/rKQU////////////////////////////rKQU/6ykFP+spBT/rKQU/6ykFP///////////////////////////////////////////////////////////6ykFP6spBT/rKQU/6ykFP+spBTy/////////////////////////////////////////////////////////////////////6ykFP///////////////////////////////////////////////////////////6ykFP+spBT/rKQU/6ykFP+spBT/rKQU/6ykFP+spBT/rKQU/////8b/////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////AAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAA==</Image>")
            ' Water Extraction is the only layer here with a TransparencyColor different from the
            ' others. UseTransparency is still False, so that colour is written but not switched
            ' on.
            sw.WriteLine("    <ShapeFileProperties LabelsVisible=""True"" MapTooltipField=""-1"" MapTooltipsEnabled=""False"" VerticesVisible=""True"" Color=""15570276"" DrawFill=""True"" TransparencyPercent=""1"" FillStipple=""0"" LineOrPointSize=""1"" LineStipple=""0"" OutLineColor=""0"" PointType=""7"" CustomLineStipple=""0"" UseTransparency=""False"" TransparencyColor=""13828096"">")
            sw.WriteLine("      <CustomPointType>")
            sw.WriteLine("        <Image Type=""IPictureDisp"">iVBORw0KGgoAAAANSUhEUgAAABAAAAAQCAYAAAAf8/9hAAAAAXNSR0IArs4c6QAAAARnQU1BAACxjwv8YQUAAAAgY0hSTQAAeiYAAICEAAD6AAAAgOgAAHUwAADqYAAAOpgAABdwnLpRPAAAAGxJREFUOE9jZGC4/J+BMgAygBJMkWaw6ymxHcmANy9v/BdZsoYgBqlDtRTqApAEOgYZiE0cqwEwQVwuwbQZ6nVcNqN7B5s6sKHE+BufGooMUFqxlgouwOU3ZGdjix2YPPUSEvkpklpJmVwXAAAy2SGdWPhjvgAAAABJRU5ErkJggg==</Image>")
            sw.WriteLine("      </CustomPointType>")
            sw.WriteLine("    </ShapeFileProperties>")
            sw.WriteLine("    <DynamicVisibility UseDynamicVisibility=""False"" xMin=""0"" yMin=""0"" xMax=""0"" yMax=""0"" />")
            sw.WriteLine("  </Layer>")
            sw.WriteLine("</SFRendering>")
            ' Closes this writer the same way as the Weather block; each block opens and closes
            ' its own writer.
            sw.Close()
        End If
    End Sub

    ''' <summary>
    ''' Adds one grid to the map, hidden, after first checking that MapWinGIS can open it. The file
    ''' kind comes from the path's ending: ".tif" is opened as an Image and ".adf" as a Grid. A path
    ''' with any other ending does nothing. When no ".mwleg" file sits beside the grid, SetLegends
    ''' is called with the same path and name after the layer is added.
    ''' </summary>
    Private Sub AddGridLayers(ByVal GrPath As String, ByVal GrName As String, ByVal i As Integer)
        'Adds Grids to the view
        Dim ErrStr As String
        Dim MwsrFile As String
        Dim MwleFile As String

        ' Both patterns are anchored to the end of the path and are case-sensitive, so "dem.TIF"
        ' matches neither and the grid is silently skipped.
        Dim reGd As New Regex("\.tif$")
        Dim reAdf As New Regex("\.adf$")
        Dim MapImg As New MapWinGIS.Image
        Dim MapGrd As New MapWinGIS.Grid
        Dim LoadOk As Boolean

        If reGd.IsMatch(GrPath) = True Then '.tif
            ' Derived names keep the folder and base name. For example, "D:\proj\dem.tif" gives
            ' "D:\proj\dem.mwleg"; only the .mwleg name is then checked.
            MwsrFile = Replace(GrPath, ".tif", ".mwsr")
            MwleFile = Replace(GrPath, ".tif", ".mwleg")
            'Try to open Grd directly so that we can retrieve file stats
            LoadOk = MapImg.Open(GrPath)
            ' A file that can't be opened only shows a message and returns. It is not added to
            ' ErrorList or counted in ErrCount, unlike a failure in the add below.
            If LoadOk = False Then
                MsgBox(GrName & " grid could not be opened")
                Exit Sub
            End If
            Try
                ' Both branches add the layer hidden in the same way. The only difference is that
                ' a grid with no existing .mwleg file is also passed to SetLegends.
                If System.IO.File.Exists(MwleFile) = True Then
                    PublicVariables.g_MapWin.Layers.Add(GrPath, GrName).Visible = False
                Else
                    PublicVariables.g_MapWin.Layers.Add(GrPath, GrName).Visible = False
                    SetLegends(GrPath, GrName)
                End If
            Catch ex As Exception
                ' A failed add counts as a minor error: the full exception text goes into
                ' ErrorList with a banner, ErrCount rises by one, MinorErrs is set, and the same
                ' text is shown. Execution then continues, so the test handle is still closed
                ' below.
                ErrStr = "Exception " & ex.ToString
                PublicVariables.ErrorList.Add("Minor Problem Encountered: GWLF-E could not load the data layer " & GrName & " into the view." & vbCrLf & "This caused the following error to occur:" & vbCrLf & "***************************" & vbCrLf & ErrStr)
                PublicVariables.ErrCount = (PublicVariables.ErrCount + 1)
                PublicVariables.MinorErrs = True
                MsgBox(ErrStr)
            End Try
            ' Releases the image opened for the test. Because the Catch doesn't leave the method,
            ' this runs whether the add succeeded or failed.
            MapImg.Close()
            MapImg = Nothing
        End If

        If reAdf.IsMatch(GrPath) = True Then '.adf
            ' ADF grids follow the same naming rule. For example, "D:\proj\landuse\w001001.adf"
            ' gives "D:\proj\landuse\w001001.mwleg".
            MwsrFile = Replace(GrPath, ".adf", ".mwsr")
            MwleFile = Replace(GrPath, ".adf", ".mwleg")
            'Try to open Grd directly so that we can retrieve file stats
            LoadOk = MapGrd.Open(GrPath, MapWinGIS.GridDataType.UnknownDataType, True, MapWinGIS.GridFileType.UseExtension)
            If LoadOk = False Then
                MsgBox(GrName & " grid could not be opened")
                Exit Sub
            End If
            Try
                If System.IO.File.Exists(MwleFile) = True Then
                    PublicVariables.g_MapWin.Layers.Add(GrPath, GrName).Visible = False
                Else
                    PublicVariables.g_MapWin.Layers.Add(GrPath, GrName).Visible = False
                    SetLegends(GrPath, GrName)
                End If
            Catch ex As Exception
                ErrStr = "Exception " & ex.ToString
                PublicVariables.ErrorList.Add("Minor Problem Encountered: GWLF-E could not load the data layer " & GrName & " into the view." & vbCrLf & "This caused the following error to occur:" & vbCrLf & "***************************" & vbCrLf & ErrStr)
                PublicVariables.ErrCount = (PublicVariables.ErrCount + 1)
                PublicVariables.MinorErrs = True
                MsgBox(ErrStr)
            End Try
            ' Releases the grid opened for the test, matching the Image branch above.
            MapGrd.Close()
            MapGrd = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Hides the layers named exactly "DEM", "Landuse", "GWN", "Soil Test P" and "Soil Total P". No
    ''' layer is made visible here, so any other layer keeps its current visibility. If several
    ''' layers share one of these names, each of them is hidden.
    ''' </summary>
    Private Sub GridsVisible()
        'Turns off all of the Grids except which are used for daily output.
        'This allows for a subset of the grids to be seen at any one time
        'on the map.
        Dim i As Short
        Dim lname As String
        ' Walks every layer by index from 0 to NumLayers - 1. The upper bound is read once at the
        ' start, which holds because the loop only changes visibility and never adds or removes
        ' layers.
        For i = 0 To PublicVariables.g_MapWin.Layers.NumLayers - 1
            ' Each layer has its own Try, so an error on one layer shows its message and the loop
            ' moves on to the next index.
            Try
                lname = PublicVariables.g_MapWin.Layers.Item(i).Name
                If lname = "DEM" Then
                    PublicVariables.g_MapWin.Layers.Item(i).Visible = False
                End If
                If lname = "Landuse" Then
                    PublicVariables.g_MapWin.Layers.Item(i).Visible = False
                End If
                If lname = "GWN" Then
                    PublicVariables.g_MapWin.Layers.Item(i).Visible = False
                End If
                If lname = "Soil Test P" Then
                    PublicVariables.g_MapWin.Layers.Item(i).Visible = False
                End If
                If lname = "Soil Total P" Then
                    PublicVariables.g_MapWin.Layers.Item(i).Visible = False
                End If
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Hides eight named shapefile layers and switches off their fill, then zooms the map to any
    ''' layer named "Basins". If more than one layer is named Basins, the zoom happens for each, so
    ''' the last one by index decides the final view. Layers with other names are left as they are.
    ''' </summary>
    Private Sub ShapesVisible()
        'Ensures that all Shapefiles that might be used for daily output are made invisible.
        'In this way we can guarantee that we will not choke MapWindow on rendering too
        'many different shape files.
        Dim i As Integer
        Dim lname As String
        For i = 0 To PublicVariables.g_MapWin.Layers.NumLayers - 1
            Try
                lname = PublicVariables.g_MapWin.Layers.Item(i).Name
                If lname = "Roads" Then
                    PublicVariables.g_MapWin.Layers.Item(i).Visible = False
                    ' Fill is switched off as well as visibility. A layer later made visible again
                    ' therefore draws without fill until DrawFill is set back.
                    PublicVariables.g_MapWin.Layers.Item(i).DrawFill = False
                End If
                If lname = "Streams" Then
                    PublicVariables.g_MapWin.Layers.Item(i).Visible = False
                    PublicVariables.g_MapWin.Layers.Item(i).DrawFill = False
                End If
                If lname = "Unpaved" Then
                    PublicVariables.g_MapWin.Layers.Item(i).Visible = False
                    PublicVariables.g_MapWin.Layers.Item(i).DrawFill = False
                End If
                If lname = "Soils" Then
                    PublicVariables.g_MapWin.Layers.Item(i).Visible = False
                    PublicVariables.g_MapWin.Layers.Item(i).DrawFill = False
                End If
                If lname = "Physiographic Provinces" Then
                    PublicVariables.g_MapWin.Layers.Item(i).Visible = False
                    PublicVariables.g_MapWin.Layers.Item(i).DrawFill = False
                End If
                If lname = "Animal Density" Then
                    PublicVariables.g_MapWin.Layers.Item(i).Visible = False
                    PublicVariables.g_MapWin.Layers.Item(i).DrawFill = False
                End If
                If lname = "Septic Systems" Then
                    PublicVariables.g_MapWin.Layers.Item(i).Visible = False
                    PublicVariables.g_MapWin.Layers.Item(i).DrawFill = False
                End If
                If lname = "Urban Areas" Then
                    PublicVariables.g_MapWin.Layers.Item(i).Visible = False
                    PublicVariables.g_MapWin.Layers.Item(i).DrawFill = False
                End If
                If lname = "Basins" Then
                    ' Zooming doesn't change visibility; Basins is neither hidden nor shown here,
                    ' and only the view extent moves to it.
                    PublicVariables.g_MapWin.Layers.Item(i).ZoomTo()
                End If
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        Next
    End Sub

End Module
