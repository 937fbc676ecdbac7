' Stand-in for the HRU overlay of D4EMDataManager, the tool set's data manager: overlays tagged
' grids and polygon shapefiles cell by cell, writes a grid of the distinct value combinations
' (hydrologic response units, HRUs) and tables them with their cell counts, mean slope and area.
Imports MapWinGIS

Namespace D4EMDataManager

    ''' <summary>One distinct combination of layer values.</summary>
    Public Class clsHru
        Friend pIds As List(Of String)
        Friend pHandle As Integer
        Friend pCellCount As Integer
        Friend pCellArea As Double
        Friend pSlopeSum As Double
        Friend pSlopeCount As Integer

        ''' <summary>The layer values joined by "_", in the order of the layers given to Overlay.</summary>
        Public ReadOnly Property Key As String
            Get
                Return String.Join("_", pIds)
            End Get
        End Property

        ''' <summary>The HRU's value in the combination grid: its position in the table.</summary>
        Public ReadOnly Property Handle As Integer
            Get
                Return pHandle
            End Get
        End Property

        Public ReadOnly Property CellCount As Integer
            Get
                Return pCellCount
            End Get
        End Property

        ''' <summary>
        ''' One value per layer, in the order of the layers given to Overlay: the grid value or
        ''' polygon id, "NoData" for a nodata cell, "Missing" where the layer does not cover the cell.
        ''' </summary>
        Public ReadOnly Property Ids As List(Of String)
            Get
                Return pIds
            End Get
        End Property

        ''' <summary>Mean of the report grid over the HRU's cells that have data there (0 if none).</summary>
        Public ReadOnly Property SlopeMean As Double
            Get
                Return If(pSlopeCount > 0, pSlopeSum / pSlopeCount, 0.0)
            End Get
        End Property

        ''' <summary>Cell count times cell area, in map units squared.</summary>
        Public ReadOnly Property Area As Double
            Get
                Return pCellCount * pCellArea
            End Get
        End Property
    End Class

    ''' <summary>The HRUs of an overlay (For Each gives clsHru) and the grid that maps them.</summary>
    Public Class clsHruTable
        Implements IEnumerable

        Private pHrus As New List(Of clsHru)
        Private ReadOnly pTags As New List(Of String)
        Friend pCellHru() As Integer
        Friend pHeader As GridHeader
        Friend pGridFileName As String

        Public ReadOnly Property Count As Integer
            Get
                Return pHrus.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal aIndex As Integer) As clsHru
            Get
                Return pHrus(aIndex)
            End Get
        End Property

        ''' <summary>The layers' tags, in the order of the layers given to Overlay.</summary>
        Public ReadOnly Property Tags As List(Of String)
            Get
                Return pTags
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return pHrus.GetEnumerator
        End Function

        ''' <summary>
        ''' Replaces the values of the layer tagged aTag: aValues(i) becomes aCodes(i). HRUs that
        ''' thereby become equal are merged; the HRUs are numbered anew and the grid rewritten.
        ''' </summary>
        Public Sub Reclassify(ByVal aTag As String, ByVal aValues As IList(Of String), ByVal aCodes As IList(Of String))
            Dim lLayer As Integer = pTags.FindIndex(Function(t) String.Equals(t, aTag, StringComparison.OrdinalIgnoreCase))
            If lLayer < 0 Then Throw New ArgumentException("No overlay layer is tagged '" & aTag & "'")
            Dim lCodes As New Dictionary(Of String, String)
            For lIndex As Integer = 0 To aValues.Count - 1
                If Not lCodes.ContainsKey(aValues(lIndex)) Then lCodes.Add(aValues(lIndex), aCodes(lIndex))
            Next

            Dim lMerged As New List(Of clsHru)
            Dim lByKey As New Dictionary(Of String, clsHru)
            Dim lNewHandle(pHrus.Count - 1) As Integer
            For Each lHru As clsHru In pHrus
                Dim lOldHandle As Integer = lHru.pHandle
                Dim lCode As String = Nothing
                If lCodes.TryGetValue(lHru.pIds(lLayer), lCode) Then lHru.pIds(lLayer) = lCode
                Dim lSame As clsHru = Nothing
                If lByKey.TryGetValue(lHru.Key, lSame) Then
                    lSame.pCellCount += lHru.pCellCount
                    lSame.pSlopeSum += lHru.pSlopeSum
                    lSame.pSlopeCount += lHru.pSlopeCount
                Else
                    lSame = lHru
                    lSame.pHandle = lMerged.Count
                    lMerged.Add(lSame)
                    lByKey.Add(lSame.Key, lSame)
                End If
                lNewHandle(lOldHandle) = lSame.pHandle
            Next
            For lCell As Integer = 0 To pCellHru.Length - 1
                If pCellHru(lCell) >= 0 Then pCellHru(lCell) = lNewHandle(pCellHru(lCell))
            Next
            pHrus = lMerged
            WriteGrid()
        End Sub

        Friend Sub AddCell(ByVal aIds() As String, ByVal aCell As Integer, ByVal aCellArea As Double, ByVal aSlope As Double, ByVal aKeys As Dictionary(Of String, clsHru))
            Dim lKey As String = String.Join("_", aIds)
            Dim lHru As clsHru = Nothing
            If Not aKeys.TryGetValue(lKey, lHru) Then
                lHru = New clsHru With {.pIds = aIds.ToList, .pHandle = pHrus.Count, .pCellArea = aCellArea}
                pHrus.Add(lHru)
                aKeys.Add(lKey, lHru)
            End If
            lHru.pCellCount += 1
            If Not Double.IsNaN(aSlope) Then
                lHru.pSlopeSum += aSlope
                lHru.pSlopeCount += 1
            End If
            pCellHru(aCell) = lHru.pHandle
        End Sub

        Friend Sub AddTag(ByVal aTag As String)
            pTags.Add(aTag)
        End Sub

        ''' <summary>Writes the grid of HRU handles (-1: cell in no HRU).</summary>
        Friend Sub WriteGrid()
            Dim lGrid As New Grid
            If Not lGrid.CreateNew(pGridFileName, pHeader, GridDataType.LongDataType, -1, True, GridFileType.UseExtension) Then
                Throw New ApplicationException("Overlay: cannot create grid " & pGridFileName)
            End If
            For lRow As Integer = 0 To pHeader.NumberRows - 1
                For lCol As Integer = 0 To pHeader.NumberCols - 1
                    lGrid.Value(lCol, lRow) = pCellHru(lRow * pHeader.NumberCols + lCol)
                Next
            Next
            If Not lGrid.Save(pGridFileName, GridFileType.UseExtension) Then
                Throw New ApplicationException("Overlay: cannot write grid " & pGridFileName)
            End If
            lGrid.Close()
        End Sub
    End Class

    Public Class clsOverlayReclassify

        ''' <summary>One layer of the overlay, read from a specification "path|Key=Value|...".</summary>
        Private Class OverlayLayer
            Public Tag As String = ""
            Public Grid As Grid
            Public Shapefile As Shapefile
            Public IdField As Integer = -1
            Public Boxes As New List(Of Extents)
            Public LastShape As Integer = -1

            Public Sub New(ByVal aSpecification As String)
                Dim lParts() As String = aSpecification.Split("|"c)
                Dim lFileName As String = lParts(0)
                Dim lIdField As String = ""
                Dim lIdName As String = ""
                For Each lPart As String In lParts.Skip(1)
                    Dim lPair() As String = lPart.Split(New Char() {"="c}, 2)
                    If lPair.Length < 2 Then Continue For
                    Select Case lPair(0).Trim.ToLower
                        Case "tag" : Tag = lPair(1).Trim
                        Case "idfield" : lIdField = lPair(1).Trim
                        Case "idname" : lIdName = lPair(1).Trim
                    End Select
                Next
                If IO.Path.GetExtension(lFileName).ToLower = ".shp" Then
                    Shapefile = New Shapefile
                    If Not Shapefile.Open(lFileName) Then Throw New ApplicationException("Overlay: cannot open shapefile " & lFileName)
                    ' The id column: IdField when it is a column number, else the column named IdName,
                    ' else none (the id is then the shape's position).
                    If IsNumeric(lIdField) AndAlso CInt(lIdField) >= 0 AndAlso CInt(lIdField) < Shapefile.NumFields Then
                        IdField = CInt(lIdField)
                    Else
                        For lField As Integer = 0 To Shapefile.NumFields - 1
                            If String.Equals(Shapefile.Field(lField).Name, lIdName, StringComparison.OrdinalIgnoreCase) Then IdField = lField
                        Next
                    End If
                    For lShape As Integer = 0 To Shapefile.NumShapes - 1
                        Boxes.Add(Shapefile.Shape(lShape).Extents)
                    Next
                    Shapefile.BeginPointInShapefile()
                Else
                    Grid = OpenGrid(lFileName)
                End If
            End Sub

            ''' <summary>The layer's value at map point (x, y).</summary>
            Public Function ValueAt(ByVal x As Double, ByVal y As Double) As String
                If Grid IsNot Nothing Then Return GridValueAt(Grid, x, y)
                If LastShape >= 0 AndAlso Shapefile.PointInShape(LastShape, x, y) Then Return ShapeId(LastShape)
                For lShape As Integer = 0 To Boxes.Count - 1
                    With Boxes(lShape)
                        If x < .xMin OrElse x > .xMax OrElse y < .yMin OrElse y > .yMax Then Continue For
                    End With
                    If Shapefile.PointInShape(lShape, x, y) Then
                        LastShape = lShape
                        Return ShapeId(lShape)
                    End If
                Next
                Return "Missing"
            End Function

            Private Function ShapeId(ByVal aShape As Integer) As String
                If IdField < 0 Then Return CStr(aShape)
                Return CStr(Shapefile.CellValue(IdField, aShape)).Trim
            End Function

            Public Sub Close()
                If Grid IsNot Nothing Then
                    Grid.Close()
                Else
                    Shapefile.EndPointInShapefile()
                    Shapefile.Close()
                End If
            End Sub
        End Class

        ''' <summary>
        ''' Overlays the layers given in aSpecifications ("path|Tag=LandUse", "path.shp|IdField=0|
        ''' IdName=PolygonID|Tag=SubBasin", ...; grids or polygon shapefiles) on the cells of the
        ''' first grid among them: each cell's centre takes each layer's value there (see
        ''' clsHru.Ids), and each distinct combination becomes one HRU. Writes the grid of HRU
        ''' handles to aOutputGridFileName and averages aReportGridFileName (the slope grid) per
        ''' HRU. With aSkipIncomplete, cells where a layer is NoData or Missing join no HRU.
        ''' </summary>
        Public Shared Function Overlay(ByVal aOutputGridFileName As String, ByVal aReportGridFileName As String, ByVal aSkipIncomplete As Boolean, ByVal aSpecifications() As String) As clsHruTable
            Dim lLayers As New List(Of OverlayLayer)
            Dim lReport As Grid = Nothing
            Try
                For Each lSpecification As String In aSpecifications
                    lLayers.Add(New OverlayLayer(lSpecification))
                Next
                Dim lBase As OverlayLayer = lLayers.FirstOrDefault(Function(l) l.Grid IsNot Nothing)
                If lBase Is Nothing Then Throw New ApplicationException("Overlay: no grid among the layers")
                lReport = OpenGrid(aReportGridFileName)

                Dim lTable As New clsHruTable
                For Each lLayer As OverlayLayer In lLayers
                    lTable.AddTag(lLayer.Tag)
                Next
                lTable.pGridFileName = aOutputGridFileName
                lTable.pHeader = New GridHeader
                lTable.pHeader.CopyFrom(lBase.Grid.Header)
                lTable.pHeader.NodataValue = -1
                Dim lCols As Integer = lTable.pHeader.NumberCols
                Dim lRows As Integer = lTable.pHeader.NumberRows
                Dim lCellArea As Double = Math.Abs(lTable.pHeader.dX * lTable.pHeader.dY)
                ReDim lTable.pCellHru(lCols * lRows - 1)

                Dim lKeys As New Dictionary(Of String, clsHru)
                Dim lIds(lLayers.Count - 1) As String
                For lRow As Integer = 0 To lRows - 1
                    For lCol As Integer = 0 To lCols - 1
                        Dim x, y As Double
                        lBase.Grid.CellToProj(lCol, lRow, x, y)
                        Dim lComplete As Boolean = True
                        For lIndex As Integer = 0 To lLayers.Count - 1
                            lIds(lIndex) = lLayers(lIndex).ValueAt(x, y)
                            If lIds(lIndex) = "NoData" OrElse lIds(lIndex) = "Missing" Then lComplete = False
                        Next
                        If aSkipIncomplete AndAlso Not lComplete Then
                            lTable.pCellHru(lRow * lCols + lCol) = -1
                        Else
                            Dim lSlope As String = GridValueAt(lReport, x, y)
                            lTable.AddCell(lIds, lRow * lCols + lCol, lCellArea, If(IsNumeric(lSlope), CDbl(lSlope), Double.NaN), lKeys)
                        End If
                    Next
                Next
                lTable.WriteGrid()
                MapWinUtility.Logger.Dbg("Overlay of " & lLayers.Count & " layers on " & lRows & " x " & lCols & " cells: " & lTable.Count & " HRUs")
                Return lTable
            Finally
                For Each lLayer As OverlayLayer In lLayers
                    lLayer.Close()
                Next
                If lReport IsNot Nothing Then lReport.Close()
            End Try
        End Function

        Private Shared Function OpenGrid(ByVal aFileName As String) As Grid
            Dim lGrid As New Grid
            If Not lGrid.Open(aFileName, GridDataType.UnknownDataType, True, GridFileType.UseExtension, Nothing) Then
                Throw New ApplicationException("Overlay: cannot open grid " & aFileName)
            End If
            Return lGrid
        End Function

        ''' <summary>The grid's value at map point (x, y) as text; "NoData" or "Missing" (outside).</summary>
        Private Shared Function GridValueAt(ByVal aGrid As Grid, ByVal x As Double, ByVal y As Double) As String
            Dim lCol, lRow As Integer
            aGrid.ProjToCell(x, y, lCol, lRow)
            If lCol < 0 OrElse lRow < 0 OrElse lCol >= aGrid.Header.NumberCols OrElse lRow >= aGrid.Header.NumberRows Then Return "Missing"
            Dim lValue As Object = aGrid.Value(lCol, lRow)
            If CDbl(lValue) = CDbl(aGrid.Header.NodataValue) Then Return "NoData"
            Return CStr(lValue)
        End Function
    End Class

End Namespace
