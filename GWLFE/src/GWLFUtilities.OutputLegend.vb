' Colors the watershed map layer by one load parameter, and can later return it to its plain
' default look. AssembleColorScheme splits an array of load values into five equal-width classes.
' It builds a MapWinGIS color scheme with a brown, green or blue ramp for sediment, nitrogen or
' phosphorus, and applies it to each layer named "Basins" or one of six load-layer names. It also
' renames those layers after the parameter. DefaultBasinsLegend finds layers by the same seven
' lowercase names and renames them back to "Basins", so any name either method writes must stay in
' that shared list or later calls will miss the layer.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports atcUtility
Imports atcData
Imports atcControls

Partial Module GWLFUtilities

    ''' <summary>
    ''' LoadList is read as sorted ascending: element 0 is taken as the minimum and the last element
    ''' as the maximum, and an empty array throws an IndexOutOfRangeException on the first index.
    ''' LParam picks the units, the color ramp and the new layer name, and only the six values
    ''' tested below have any effect. FldIdx becomes the scheme's FieldIndex, the attribute column
    ''' whose values are matched against the breaks.
    ''' </summary>
    Private Sub AssembleColorScheme(ByVal LoadList As Double(), ByVal LParam As String, ByVal FldIdx As Integer)

        Dim f_ColorScheme01 As MapWinGIS.Shapefile = New MapWinGIS.Shapefile
        Dim f_Break1 As MapWinGIS.ShapefileColorBreak
        Dim f_Break2 As MapWinGIS.ShapefileColorBreak
        Dim f_Break3 As MapWinGIS.ShapefileColorBreak
        Dim f_ColScheme01 As MapWinGIS.ShapefileColorScheme
        Dim f_ColScheme02 As MapWinGIS.ShapefileColorScheme
        Dim f_ColScheme03 As MapWinGIS.ShapefileColorScheme
        Dim i_Row As Integer
        Dim f_Step As Double
        Dim Break01 As Double
        Dim Break02 As Double
        Dim Break03 As Double
        Dim Break04 As Double
        Dim Break05 As Double
        Dim r_Range As Double
        Dim s_Range As Double
        Dim t_Range As Double
        Dim u_Range As Double
        Dim v_Range As Double
        Dim sLayerName As String
        Dim f_BrkVal1 As Double
        Dim f_Range As Double
        Dim r_Steps As Double
        Dim r_Units As String = ""

        'Determine Range, Then Set Steps
        f_Range = LoadList(LoadList.GetLength(0) - 1) - LoadList(0)
        ' Five equal-width classes span minimum to maximum. For example, LoadList = {0, 2, 10}
        ' gives f_Range = 10 and f_Step = 2. A single-element array gives f_Step = 0, so all five
        ' breaks collapse onto the same value.
        f_Step = f_Range / 5

        'Determine Break Values
        For i_Row = 1 To 5
            ' The loop runs each branch once, in order, so every class start (s_Range to v_Range)
            ' is the previous class's end. Adjacent classes therefore share a boundary value.
            If i_Row = 1 Then
                r_Range = LoadList(0)                                      'Starting minimum Value
                ' A zero minimum is moved to 0.01, so the first class starts just above zero and
                ' zero-valued features fall only into the "No Data" class added later. With {0, 2,
                ' 10} the breaks become 2.01, 4.01, 6.01 and 8.01.
                If r_Range = 0 Then r_Range = 0.01
                Break01 = r_Range + f_Step
                ' Each break is measured from the starting value rather than from the break
                ' before it, and is kept unrounded, so the top class reaches the maximum.
            End If
            If i_Row = 2 Then
                s_Range = Break01
                Break02 = r_Range + f_Step * 2
            End If
            If i_Row = 3 Then
                t_Range = Break02
                Break03 = r_Range + f_Step * 3
            End If
            If i_Row = 4 Then
                u_Range = Break03
                Break04 = r_Range + f_Step * 4
            End If
            If i_Row = 5 Then
                v_Range = Break04
                ' Math.Max keeps the top class from ending below the largest load. With the 0.01
                ' shift the sum is larger: 0.01 + 10 = 10.01 against a maximum of 10. Without a
                ' shift the two values are normally equal, apart from floating-point error.
                Break05 = Math.Max(r_Range + f_Step * 5, LoadList(LoadList.GetLength(0) - 1))
            End If
            If i_Row < 5 Then
                f_BrkVal1 = LoadList(0) + (f_Step * i_Row)
            End If
            If i_Row = 5 Then
                r_Steps = f_BrkVal1 + LoadList(LoadList.GetLength(0) - 1)
            End If
        Next i_Row

        f_ColScheme03 = Nothing
        f_ColScheme01 = Nothing
        f_ColScheme02 = Nothing
        ' An LParam outside the six recognized values leaves r_Units empty and builds no scheme,
        ' so all three scheme variables stay Nothing.
        If LParam = "Sediment" Then r_Units = "(Metric Tons)"
        If LParam = "TotN" Or LParam = "TotP" Then r_Units = "(Kg)"
        If LParam = "SedimentHa" Or LParam = "TotNHa" Or LParam = "TotPHa" Then r_Units = "(Kg/Ha)"
        ' Sediment uses a five-step brown ramp from light to dark. Captions print the unrounded
        ' doubles produced by the break arithmetic, followed by the units.
        If LParam = "Sediment" Or LParam = "SedimentHa" Then

            f_Break3 = New MapWinGIS.ShapefileColorBreak
            f_ColScheme03 = New MapWinGIS.ShapefileColorScheme
            ' The same scheme object collects all five classes and the optional "No Data" class;
            ' f_Break3 is replaced with a new break before each Add.
            f_ColScheme03.FieldIndex = FldIdx

            f_Break3.Caption = r_Range.ToString + " - " + Break01.ToString + " " + r_Units
            f_Break3.StartValue = r_Range
            f_Break3.EndValue = Break01
            f_Break3.StartColor = RGB(255, 217, 179)
            f_Break3.EndColor = RGB(255, 217, 179)
            f_ColScheme03.Add(f_Break3)

            f_Break3 = New MapWinGIS.ShapefileColorBreak
            f_Break3.Caption = s_Range.ToString + " - " + Break02.ToString + " " + r_Units
            f_Break3.StartValue = s_Range
            f_Break3.EndValue = Break02
            f_Break3.StartColor = RGB(219, 174, 143)
            f_Break3.EndColor = RGB(219, 174, 143)
            f_ColScheme03.Add(f_Break3)

            f_Break3 = New MapWinGIS.ShapefileColorBreak
            f_Break3.Caption = t_Range.ToString + " - " + Break03.ToString + " " + r_Units
            f_Break3.StartValue = t_Range
            f_Break3.EndValue = Break03
            f_Break3.StartColor = RGB(183, 131, 107)
            f_Break3.EndColor = RGB(183, 131, 107)
            f_ColScheme03.Add(f_Break3)

            f_Break3 = New MapWinGIS.ShapefileColorBreak
            f_Break3.Caption = u_Range.ToString + " - " + Break04.ToString + " " + r_Units
            f_Break3.StartValue = u_Range
            f_Break3.EndValue = Break04
            f_Break3.StartColor = RGB(147, 88, 71)
            f_Break3.EndColor = RGB(147, 88, 71)
            f_ColScheme03.Add(f_Break3)

            f_Break3 = New MapWinGIS.ShapefileColorBreak
            f_Break3.Caption = v_Range.ToString + " - " + Break05.ToString + " " + r_Units
            f_Break3.StartValue = v_Range
            f_Break3.EndValue = Break05
            f_Break3.StartColor = RGB(111, 45, 35)
            f_Break3.EndColor = RGB(111, 45, 35)
            f_ColScheme03.Add(f_Break3)

            'Special Care for Projects with No Data for Parameter
            If LoadList(0) = 0 Then
                ' This zero-width white class catches exactly the zero values, which the 0.01
                ' shift left out of the first class. It is added only when the minimum is 0.
                f_Break3 = New MapWinGIS.ShapefileColorBreak
                f_Break3.Caption = "No Data"
                f_Break3.StartValue = 0
                f_Break3.EndValue = 0
                f_Break3.StartColor = RGB(255, 255, 255)
                f_Break3.EndColor = RGB(255, 255, 255)
                f_ColScheme03.Add(f_Break3)
            End If
        End If

        ' Nitrogen builds the same five classes as sediment, with the same boundaries and
        ' captions, but uses a green ramp from light to dark.
        If LParam = "TotN" Or LParam = "TotNHa" Then

            f_Break2 = New MapWinGIS.ShapefileColorBreak
            f_ColScheme02 = New MapWinGIS.ShapefileColorScheme
            f_ColScheme02.FieldIndex = FldIdx

            f_Break2.Caption = r_Range.ToString + " - " + Break01.ToString + " " + r_Units
            f_Break2.StartValue = r_Range
            f_Break2.EndValue = Break01
            f_Break2.StartColor = RGB(255, 254, 129)
            f_Break2.EndColor = RGB(255, 254, 129)
            f_ColScheme02.Add(f_Break2)

            f_Break2 = New MapWinGIS.ShapefileColorBreak
            f_Break2.Caption = s_Range.ToString + " - " + Break02.ToString + " " + r_Units
            f_Break2.StartValue = s_Range
            f_Break2.EndValue = Break02
            f_Break2.StartColor = RGB(171, 216, 103)
            f_Break2.EndColor = RGB(171, 216, 103)
            f_ColScheme02.Add(f_Break2)

            f_Break2 = New MapWinGIS.ShapefileColorBreak
            f_Break2.Caption = t_Range.ToString + " - " + Break03.ToString + " " + r_Units
            f_Break2.StartValue = t_Range
            f_Break2.EndValue = Break03
            f_Break2.StartColor = RGB(128, 178, 77)
            f_Break2.EndColor = RGB(128, 178, 77)
            f_ColScheme02.Add(f_Break2)

            f_Break2 = New MapWinGIS.ShapefileColorBreak
            f_Break2.Caption = u_Range.ToString + " - " + Break04.ToString + " " + r_Units
            f_Break2.StartValue = u_Range
            f_Break2.EndValue = Break04
            f_Break2.StartColor = RGB(85, 140, 51)
            f_Break2.EndColor = RGB(85, 140, 51)
            f_ColScheme02.Add(f_Break2)

            f_Break2 = New MapWinGIS.ShapefileColorBreak
            f_Break2.Caption = v_Range.ToString + " - " + Break05.ToString + " " + r_Units
            f_Break2.StartValue = v_Range
            f_Break2.EndValue = Break05
            f_Break2.StartColor = RGB(42, 102, 25)
            f_Break2.EndColor = RGB(42, 102, 25)
            f_ColScheme02.Add(f_Break2)

            'Special Care for Projects with No Data for Parameter
            If LoadList(0) = 0 Then
                f_Break2 = New MapWinGIS.ShapefileColorBreak
                f_Break2.Caption = "No Data"
                f_Break2.StartValue = 0
                f_Break2.EndValue = 0
                f_Break2.StartColor = RGB(255, 255, 255)
                f_Break2.EndColor = RGB(255, 255, 255)
                f_ColScheme02.Add(f_Break2)
            End If
        End If

        ' Phosphorus builds the same five classes again with a blue ramp. Only one of the three
        ' schemes is ever non-Nothing, because the LParam tests do not overlap.
        If LParam = "TotP" Or LParam = "TotPHa" Then

            f_Break1 = New MapWinGIS.ShapefileColorBreak
            f_ColScheme01 = New MapWinGIS.ShapefileColorScheme
            f_ColScheme01.FieldIndex = FldIdx

            f_Break1.Caption = r_Range.ToString + " - " + Break01.ToString + " " + r_Units
            f_Break1.StartValue = r_Range
            f_Break1.EndValue = Break01
            f_Break1.StartColor = RGB(187, 255, 255)
            f_Break1.EndColor = RGB(187, 255, 255)
            f_ColScheme01.Add(f_Break1)

            f_Break1 = New MapWinGIS.ShapefileColorBreak
            f_Break1.Caption = s_Range.ToString + " - " + Break02.ToString + " " + r_Units
            f_Break1.StartValue = s_Range
            f_Break1.EndValue = Break02
            f_Break1.StartColor = RGB(150, 204, 230)
            f_Break1.EndColor = RGB(150, 204, 230)
            f_ColScheme01.Add(f_Break1)

            f_Break1 = New MapWinGIS.ShapefileColorBreak
            f_Break1.Caption = t_Range.ToString + " - " + Break03.ToString + " " + r_Units
            f_Break1.StartValue = t_Range
            f_Break1.EndValue = Break03
            f_Break1.StartColor = RGB(113, 153, 205)
            f_Break1.EndColor = RGB(113, 153, 205)
            f_ColScheme01.Add(f_Break1)

            f_Break1 = New MapWinGIS.ShapefileColorBreak
            f_Break1.Caption = u_Range.ToString + " - " + Break04.ToString + " " + r_Units
            f_Break1.StartValue = u_Range
            f_Break1.EndValue = Break04
            f_Break1.StartColor = RGB(76, 102, 180)
            f_Break1.EndColor = RGB(76, 102, 180)
            f_ColScheme01.Add(f_Break1)

            f_Break1 = New MapWinGIS.ShapefileColorBreak
            f_Break1.Caption = v_Range.ToString + " - " + Break05.ToString + " " + r_Units
            f_Break1.StartValue = v_Range
            f_Break1.EndValue = Break05
            f_Break1.StartColor = RGB(39, 51, 155)
            f_Break1.EndColor = RGB(39, 51, 155)
            f_ColScheme01.Add(f_Break1)

            'Special Care for Projects with No Data for Parameter
            If LoadList(0) = 0 Then
                f_Break1 = New MapWinGIS.ShapefileColorBreak
                f_Break1.Caption = "No Data"
                f_Break1.StartValue = 0
                f_Break1.EndValue = 0
                f_Break1.StartColor = RGB(255, 255, 255)
                f_Break1.EndColor = RGB(255, 255, 255)
                f_ColScheme01.Add(f_Break1)
            End If
        End If

        ' Layers are matched by lowercased name rather than by handle, so a layer already renamed
        ' by an earlier call to either method is found again. Every matching layer receives the
        ' scheme, not just the first one.
        For i_Row = 0 To g_MapWin.Layers.NumLayers - 1
            sLayerName = g_MapWin.Layers(i_Row).Name.ToLower
            If sLayerName = "basins" Or sLayerName = "tot sed (metric tons)" Or sLayerName = "tot n (kg)" Or sLayerName = "tot p (kg)" Or
                sLayerName = "tot sed (kg/ha)" Or sLayerName = "tot n (kg/ha)" Or sLayerName = "tot p (kg/ha)" Then
                ' This is set for every matched layer before the LParam tests, so it also happens
                ' when LParam is unrecognized and no scheme is applied.
                g_MapWin.Layers(i_Row).ShapeLayerFillTransparency = 1.0F
                'Coloring Scheme for Tot Sed
                If LParam = "Sediment" Or LParam = "SedimentHa" Then
                    g_MapWin.Layers(i_Row).Color = System.Drawing.Color.SaddleBrown
                    g_MapWin.Layers(i_Row).OutlineColor = System.Drawing.Color.LightGreen
                    ' The new name is chosen so that its lowercase form is still one of the seven
                    ' matched names. For example, "Tot Sed (Kg/ha)" lowercases to "tot sed
                    ' (kg/ha)", which keeps the layer findable.
                    g_MapWin.Layers(i_Row).ColoringScheme = f_ColScheme03
                    If LParam = "Sediment" Then g_MapWin.Layers(i_Row).Name = "Tot Sed (Metric Tons)"
                    If LParam = "SedimentHa" Then g_MapWin.Layers(i_Row).Name = "Tot Sed (Kg/ha)"
                End If
                'Coloring Scheme for Tot N
                If LParam = "TotN" Or LParam = "TotNHa" Then
                    g_MapWin.Layers(i_Row).Color = System.Drawing.Color.DarkGreen
                    g_MapWin.Layers(i_Row).OutlineColor = System.Drawing.Color.LightGreen
                    g_MapWin.Layers(i_Row).ColoringScheme = f_ColScheme02
                    If LParam = "TotN" Then g_MapWin.Layers(i_Row).Name = "Tot N (Kg)"
                    If LParam = "TotNHa" Then g_MapWin.Layers(i_Row).Name = "Tot N (Kg/ha)"
                End If
                'Coloring Scheme for Tot P
                If LParam = "TotP" Or LParam = "TotPHa" Then
                    g_MapWin.Layers(i_Row).Color = System.Drawing.Color.Blue
                    g_MapWin.Layers(i_Row).OutlineColor = System.Drawing.Color.LightGreen
                    g_MapWin.Layers(i_Row).ColoringScheme = f_ColScheme01
                    If LParam = "TotP" Then g_MapWin.Layers(i_Row).Name = "Tot P (Kg)"
                    ' The lowercase "p" here makes no difference to matching, because comparisons
                    ' use ToLower.
                    If LParam = "TotPHa" Then g_MapWin.Layers(i_Row).Name = "Tot p (Kg/ha)"
                End If
            End If
        Next i_Row
    End Sub

    ''' <summary>
    ''' Undoes AssembleColorScheme on every layer whose lowercased name is "basins" or one of the
    ''' six load-layer names. It clears the coloring scheme, restores a single fill and outline
    ''' style, and renames the layer to "Basins". It needs no input data and can run whether or not
    ''' a scheme was ever applied.
    ''' </summary>
    Public Sub DefaultBasinsLegend()
        Dim NewList As New List(Of Integer)
        Dim f_ColorScheme01 As MapWinGIS.Shapefile = New MapWinGIS.Shapefile
        Dim i_Row As Integer
        Dim sLayerName As String

        For i_Row = 0 To g_MapWin.Layers.NumLayers - 1

            sLayerName = g_MapWin.Layers(i_Row).Name.ToLower
            If sLayerName = "basins" Or sLayerName = "tot sed (metric tons)" Or sLayerName = "tot n (kg)" Or sLayerName = "tot p (kg)" Or
                sLayerName = "tot sed (kg/ha)" Or sLayerName = "tot n (kg/ha)" Or sLayerName = "tot p (kg/ha)" Then

                'Set Layer to default color scheme, outline color, fill, and name
                g_MapWin.Layers(i_Row).ColoringScheme = Nothing
                g_MapWin.Layers(i_Row).OutlineColor = System.Drawing.Color.Fuchsia
                g_MapWin.Layers(i_Row).Color = System.Drawing.Color.MistyRose
                g_MapWin.Layers(i_Row).LineOrPointSize = 2
                g_MapWin.Layers(i_Row).DrawFill = True
                ' This restores partial fill transparency in place of the 1.0 value that
                ' AssembleColorScheme sets.
                g_MapWin.Layers(i_Row).ShapeLayerFillTransparency = 0.3
                ' Renaming to "Basins" keeps the layer inside the shared name list, so a later
                ' AssembleColorScheme call can color it again.
                g_MapWin.Layers(i_Row).Name = "Basins"
                ' CurrentLayer is set inside the loop, so when several layers match, the last
                ' matching layer ends up selected.
                g_MapWin.Layers.CurrentLayer = g_MapWin.Layers(i_Row).Handle
            End If

        Next i_Row

    End Sub

End Module
