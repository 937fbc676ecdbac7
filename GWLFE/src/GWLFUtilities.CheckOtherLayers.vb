Option Strict Off
Option Explicit On

Imports MapWinGIS

Partial Module GWLFUtilities

    ''' <summary>
    ''' Gives a layer just added without a .mwleg beside it its default colouring: a grid gets a
    ''' colour ramp from its lowest to its highest value, a shapefile one fill colour picked by its
    ''' position in the legend. The layer is found by name and file, the last one added first.
    ''' </summary>
    Sub SetLegends(ByVal LayerPath As String, ByVal LayerName As String)
        Dim Fills() As System.Drawing.Color = {System.Drawing.Color.Khaki, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.PaleGreen, System.Drawing.Color.Plum, System.Drawing.Color.LightSalmon, System.Drawing.Color.Wheat}
        Dim Lyr As MapWindow.Interfaces.Layer
        Dim LyrGrid As Grid
        Dim Scheme As GridColorScheme
        Dim i As Integer
        For i = g_MapWin.Layers.NumLayers - 1 To 0 Step -1
            Lyr = g_MapWin.Layers(i)
            If Lyr.Name = LayerName And Lyr.FileName = LayerPath Then
                If Lyr.LayerType = MapWindow.Interfaces.eLayerType.Grid Then
                    LyrGrid = Lyr.GetGridObject
                    Scheme = New GridColorScheme
                    Scheme.UsePredefined(CDbl(LyrGrid.Minimum), CDbl(LyrGrid.Maximum), PredefinedColorScheme.SummerMountains)
                    Lyr.ColoringScheme = Scheme
                Else
                    Lyr.Color = Fills(i Mod Fills.Length)
                End If
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Checks STRMID, the stream number ShapeFileToGrid2 burns into the stream grid.
    ''' </summary>
    Private Sub ChkStreamsLayer(ByVal StreamsSf As Shapefile)
        Dim StrmIdFld As Integer = ChkFindField(StreamsSf, "Streams", "STRMID")
        ChkNumberValues(StreamsSf, StrmIdFld, "Streams", 0, Double.MaxValue)
    End Sub

    ''' <summary>
    ''' Checks the county C and P factors that CalcLSCP weights by area: C_CROP, C_PAST and P1 to
    ''' P5, each from 0 through 1. A missing field would be read from the first column instead.
    ''' </summary>
    Private Sub ChkCountiesLayer(ByVal CountiesSf As Shapefile)
        For Each FldName As String In New String() {"C_CROP", "C_PAST", "P1", "P2", "P3", "P4", "P5"}
            ChkNumberValues(CountiesSf, ChkFindField(CountiesSf, "Counties", FldName), "Counties", 0, 1)
        Next
    End Sub

    ''' <summary>
    ''' Checks the census tract number (TRACT or PLC) that joins septic clips to the full layer, and
    ''' the sewered, septic and other populations (SEW_PUB, SEW_SEPT, SEW_OTHR or their long names).
    ''' A blank population is skipped by CompareSeptTractNo, so it is only a minor problem.
    ''' </summary>
    Private Sub ChkSepticLayer(ByVal SepticSf As Shapefile)
        ChkNumberValues(SepticSf, ChkFindField(SepticSf, "Septic Systems", "TRACT", "PLC"), "Septic Systems", Double.MinValue, Double.MaxValue)
        ChkNumberValues(SepticSf, ChkFindField(SepticSf, "Septic Systems", "SEW_PUB", "SEWRPUBLIC"), "Septic Systems", 0, Double.MaxValue, True)
        ChkNumberValues(SepticSf, ChkFindField(SepticSf, "Septic Systems", "SEW_SEPT", "SEWRSEPTIC"), "Septic Systems", 0, Double.MaxValue, True)
        ChkNumberValues(SepticSf, ChkFindField(SepticSf, "Septic Systems", "SEW_OTHR", "SEWROTHER"), "Septic Systems", 0, Double.MaxValue, True)
    End Sub

    ''' <summary>
    ''' The animal density polygons are only clipped per basin, no field is read by name: the layer
    ''' must hold polygons, and its number fields no negative densities.
    ''' </summary>
    Private Sub ChkAnimalDensityLayer(ByVal AnimalDensSf As Shapefile)
        Dim i As Integer
        If AnimalDensSf.NumShapes = 0 Then
            ErrorList.Add("Minor Problem Encountered: The Animal Density layer contains no polygons; GWLF-E will create model input file(s), but model results may be unsatisfactory.")
            MinorErrs = True
        End If
        For i = 0 To AnimalDensSf.NumFields - 1
            If AnimalDensSf.Field(i).Type <> FieldType.STRING_FIELD Then
                ChkNumberValues(AnimalDensSf, i, "Animal Density", 0, Double.MaxValue, True)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Checks LAYER, whose TILE_RANDOM and TILE_SYSTEMATIC values TileDrainLayerNum turns into
    ''' LAYER_NUM 5 and 10; any other value counts as no tile drainage.
    ''' </summary>
    Private Sub ChkTileDrainLayer(ByVal TileDrainSf As Shapefile)
        Dim LayerFld As Integer = ChkFindField(TileDrainSf, "Tile Drain", "LAYER")
        Dim TileType As String
        Dim r As Integer
        If LayerFld = -1 Then Exit Sub
        For r = 0 To TileDrainSf.NumShapes - 1
            TileType = CStr(TileDrainSf.CellValue(LayerFld, r)).ToUpper
            If TileType <> "TILE_RANDOM" And TileType <> "TILE_SYSTEMATIC" Then
                ErrorList.Add("Minor Problem Encountered: A value for field LAYER in the Tile Drain layer is not TILE_RANDOM or TILE_SYSTEMATIC at record " & r.ToString & "; this area will be taken as having no tile drainage.")
                MinorErrs = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Checks the water withdrawal points read by GetExtractionData: USAGEFLAG 0 to 3, SURFGRND
    ''' "G" or "S" (upper case), and the monthly volume M3_MO of zero or more.
    ''' </summary>
    Private Sub ChkExtractionLayer(ByVal ExtractionSf As Shapefile)
        Dim UsageFld As Integer = ChkFindField(ExtractionSf, "Water Extraction", "USAGEFLAG")
        Dim SurfGrndFld As Integer = ChkFindField(ExtractionSf, "Water Extraction", "SURFGRND")
        Dim SrcType As String
        Dim r As Integer
        ChkNumberValues(ExtractionSf, UsageFld, "Water Extraction", 0, 3)
        ChkNumberValues(ExtractionSf, ChkFindField(ExtractionSf, "Water Extraction", "M3_MO"), "Water Extraction", 0, Double.MaxValue)
        If SurfGrndFld = -1 Then Exit Sub
        For r = 0 To ExtractionSf.NumShapes - 1
            SrcType = CStr(ExtractionSf.CellValue(SurfGrndFld, r))
            If SrcType <> "G" And SrcType <> "S" Then
                ErrorList.Add("Minor Problem Encountered: A value for field SURFGRND in the Water Extraction layer is not G or S at record " & r.ToString & "; this withdrawal will not be counted.")
                MinorErrs = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Checks FIPSCODE, which names each urban area's clip file and is burnt into its grid, so it
    ''' must be a number; and MCDNAME, the name kept before the first colon.
    ''' </summary>
    Private Sub ChkUAsLayer(ByVal UASf As Shapefile)
        Dim NameFld As Integer = ChkFindField(UASf, "Urban Areas", "MCDNAME")
        Dim UAName As String
        Dim r As Integer
        ChkNumberValues(UASf, ChkFindField(UASf, "Urban Areas", "FIPSCODE"), "Urban Areas", 0, Double.MaxValue)
        If NameFld = -1 Then Exit Sub
        For r = 0 To UASf.NumShapes - 1
            UAName = CStr(UASf.CellValue(NameFld, r))
            If UAName.Trim.Length = 0 Or UAName.Contains(":") Then
                ErrorList.Add("Minor Problem Encountered: A value for field MCDNAME in the Urban Areas layer is blank or holds a colon at record " & r.ToString & "; the urban area name will be incomplete.")
                MinorErrs = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Index of the first field named one of FieldNames (any case). When there is none, a major
    ''' problem is logged for the layer and -1 returned.
    ''' </summary>
    Private Function ChkFindField(ByVal Sf As Shapefile, ByVal LayerLabel As String, ByVal ParamArray FieldNames() As String) As Integer
        Dim i As Integer
        For i = 0 To Sf.NumFields - 1
            If Array.IndexOf(FieldNames, Sf.Field(i).Name.ToUpper) >= 0 Then Return i
        Next
        ErrorList.Add("Major Problem Encountered: The " & LayerLabel & " Layer does not contain an " & Join(FieldNames, " or ") & " field. Without this field GWLF-E will not run.")
        MajorErrs = True
        Return -1
    End Function

    ''' <summary>
    ''' Checks every value of field Fld: a blank one is a major problem (minor with BlankIsMinor),
    ''' text that is no number a major one, a number outside MinVal to MaxVal a minor one.
    ''' </summary>
    Private Sub ChkNumberValues(ByVal Sf As Shapefile, ByVal Fld As Integer, ByVal LayerLabel As String, ByVal MinVal As Double, ByVal MaxVal As Double, Optional ByVal BlankIsMinor As Boolean = False)
        Dim FldName As String
        Dim CellVal As Object
        Dim r As Integer
        If Fld = -1 Then Exit Sub
        FldName = Sf.Field(Fld).Name.ToUpper
        For r = 0 To Sf.NumShapes - 1
            CellVal = Sf.CellValue(Fld, r)
            If CellVal Is Nothing OrElse CellVal.ToString.Trim.Length = 0 Then
                If BlankIsMinor Then
                    ErrorList.Add("Minor Problem Encountered: A value for field " & FldName & " in the " & LayerLabel & " layer is blank at record " & r.ToString & "; GWLF-E will create model input file(s), but model results may be unsatisfactory.")
                    MinorErrs = True
                Else
                    ErrorList.Add("Major Problem Encountered: A value for field " & FldName & " in the " & LayerLabel & " layer is blank at record " & r.ToString & "; without a correctly-formatted value in this field GWLF-E will not run.")
                    MajorErrs = True
                End If
            ElseIf Not IsNumeric(CellVal) Then
                ErrorList.Add("Major Problem Encountered: A non-numeric value for field " & FldName & " in the " & LayerLabel & " layer was found at record " & r.ToString & "; GWLF-E will not run properly.")
                MajorErrs = True
            ElseIf CDbl(CellVal) < MinVal Or CDbl(CellVal) > MaxVal Then
                ErrorList.Add("Minor Problem Encountered: A value for field " & FldName & " in the " & LayerLabel & " layer is out of range at record " & r.ToString & "; GWLF-E will create model input file(s), but model results may be unsatisfactory.")
                MinorErrs = True
            End If
        Next
    End Sub

End Module
